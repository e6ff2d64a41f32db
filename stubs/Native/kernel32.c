/* Stand-in for kernel32.dll of Windows (mapped by Mono's dllmap): the module and process functions
 * EnvironmentHelper asks (GetModuleHandle, GetProcAddress, GetCurrentProcess, IsWow64Process),
 * answered for this machine, and the INI profile functions IniFile imports, reading and writing
 * real INI files by the Windows rules. Strings are Mono's ANSI strings (UTF-8), kept byte for byte;
 * backslashes in file names are taken as slashes. */
#define _GNU_SOURCE
#include <ctype.h>
#include <dlfcn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/utsname.h>

void *GetCurrentProcess(void) { return (void *)(intptr_t)-1; }

/* Mono's handle of another process names no pid here, so every process is answered like the
 * caller: WOW64 is a 32-bit process on a 64-bit kernel. */
int IsWow64Process(void *process, int *wow64)
{
    struct utsname u;
    if (!wow64 || uname(&u)) return 0;
    *wow64 = sizeof(void *) == 4 && strstr(u.machine, "64") != NULL;
    return 1;
}

/* kernel32 is this library; any other module counts only when it is already loaded. */
void *GetModuleHandle(const char *name)
{
    Dl_info self;
    void *module;
    if (name && (!strcasecmp(name, "kernel32.dll") || !strcasecmp(name, "kernel32"))
        && dladdr((void *)GetModuleHandle, &self))
        name = self.dli_fname;
    module = dlopen(name, RTLD_LAZY | RTLD_NOLOAD);
    if (module) dlclose(module); /* Windows hands out no reference */
    return module;
}

void *GetProcAddress(void *module, const char *name) { return module ? dlsym(module, name) : NULL; }

/* ---- INI files ---- */
typedef struct { char *text; size_t len; } Buf;
typedef struct { size_t start, next; const char *s; size_t n; } Line;
/* Where a section and a key of it stand: offsets of the header line, the end of the section, the
 * end of its last non-blank line and the key line (-1: missing), with the key's name and value. */
typedef struct { long sec, end, ins, key, keynext; const char *name, *val; size_t nn, vn; } Spot;
typedef struct { char *p; size_t n; } List;

static char *FileName(const char *file)
{
    char *name = strdup(file), *c;
    for (c = name; *c; c++) if (*c == '\\') *c = '/';
    return name;
}

static void Load(const char *file, Buf *b)
{
    char *name = FileName(file);
    FILE *f = fopen(name, "rb");
    long n = 0;
    free(name);
    if (f && !fseek(f, 0, SEEK_END) && (n = ftell(f)) > 0) rewind(f); else n = 0;
    b->text = malloc(n + 1);
    b->len = f && n ? fread(b->text, 1, n, f) : 0;
    if (f) fclose(f);
}

static int Save(const char *file, Buf *b, long from, long to, const char *text, size_t n)
{
    char *name = FileName(file);
    FILE *f = fopen(name, "wb");
    int ok = f && fwrite(b->text, 1, from, f) == (size_t)from && fwrite(text, 1, n, f) == n
        && fwrite(b->text + to, 1, b->len - to, f) == b->len - to;
    free(name);
    free(b->text);
    return (f && !fclose(f)) && ok;
}

static void Trim(const char **s, const char **e)
{
    while (*s < *e && isspace((unsigned char)**s)) (*s)++;
    while (*e > *s && isspace((unsigned char)(*e)[-1])) (*e)--;
}

static int NextLine(const Buf *b, size_t *pos, Line *l)
{
    const char *s = b->text + *pos, *e = memchr(s, '\n', b->len - *pos);
    if (*pos >= b->len) return 0;
    if (!e) e = b->text + b->len;
    l->start = *pos;
    l->next = *pos = e - b->text + (e < b->text + b->len);
    Trim(&s, &e);
    l->s = s; l->n = e - s;
    return 1;
}

static int Header(const Line *l, const char **name, size_t *n)
{
    const char *s = l->s + 1, *e;
    if (!l->n || l->s[0] != '[') return 0;
    e = memchr(s, ']', l->n - 1);
    if (!e) e = l->s + l->n;
    Trim(&s, &e);
    *name = s; *n = e - s;
    return 1;
}

/* A line "key=value" or "key" that is neither a header nor a ";" comment. */
static int Key(const Line *l, const char **key, size_t *kn, const char **val, size_t *vn)
{
    const char *end = l->s + l->n, *eq, *k = l->s, *v;
    if (!l->n || l->s[0] == '[' || l->s[0] == ';') return 0;
    eq = memchr(l->s, '=', l->n);
    v = eq ? eq + 1 : end;
    Trim(&k, eq ? &eq : &end);
    *key = k; *kn = (eq ? eq : end) - k;
    end = l->s + l->n;
    Trim(&v, &end);
    *val = v; *vn = end - v;
    return 1;
}

static int Same(const char *s, size_t n, const char *name)
{
    return strlen(name) == n && !strncasecmp(s, name, n);
}

/* Only the first section of a name counts, and in it the first line of a key. */
static void Find(const Buf *b, const char *app, const char *key, Spot *f)
{
    size_t pos = 0, n, vn;
    const char *s, *v;
    Line l;
    int in = 0;
    f->sec = f->key = -1;
    f->end = f->ins = b->len;
    while (NextLine(b, &pos, &l)) {
        if (Header(&l, &s, &n)) {
            if (in) { f->end = l.start; return; }
            if ((in = f->sec < 0 && Same(s, n, app))) { f->sec = l.start; f->ins = l.next; }
        } else if (in) {
            if (l.n) f->ins = l.next;
            if (key && f->key < 0 && Key(&l, &s, &n, &v, &vn) && Same(s, n, key)) {
                f->key = l.start; f->keynext = l.next;
                f->name = s; f->nn = n; f->val = v; f->vn = vn;
            }
        }
    }
}

static void Add(List *list, const char *s, size_t n, const char *s2, size_t n2)
{
    list->p = realloc(list->p, list->n + n + n2 + 2);
    memcpy(list->p + list->n, s, n);
    if (s2) { list->p[list->n + n] = '='; memcpy(list->p + list->n + n + 1, s2, n2); n += n2 + 1; }
    list->p[list->n + n] = 0;
    list->n += n + 1;
}

/* Section names (app NULL), key names, or "key=value" entries of a section, each ended by a nul. */
static void Collect(const Buf *b, const char *app, int entries, List *list)
{
    size_t pos = 0, n, vn;
    const char *s, *v;
    Line l;
    int in = 0, seen = 0;
    while (NextLine(b, &pos, &l)) {
        if (Header(&l, &s, &n)) {
            if (!app) Add(list, s, n, NULL, 0);
            else if (in) break;
            else seen = in = !seen && Same(s, n, app);
        } else if (in && Key(&l, &s, &n, &v, &vn)) {
            Add(list, s, n, entries && memchr(l.s, '=', l.n) ? v : NULL, vn);
        }
    }
}

/* A list ends with a second nul; cut short, its last string is cut and the result is size - 2. */
static int Put(List *list, char *buf, int size)
{
    int r = (int)list->n;
    if (list->n + 1 <= (size_t)size) { memcpy(buf, list->p, list->n); buf[list->n] = 0; }
    else if (size < 2) { r = 0; if (size) buf[0] = 0; }
    else { r = size - 2; memcpy(buf, list->p, r); buf[r] = buf[r + 1] = 0; }
    free(list->p);
    return r;
}

int GetPrivateProfileString(const char *app, const char *key, const char *def, char *buf, int size,
    const char *file)
{
    Buf b;
    Spot f;
    List list = {0};
    const char *v = def ? def : "";
    size_t n = strlen(v);
    if (!buf || size <= 0) return 0;
    Load(file, &b);
    if (!app || !key) {
        Collect(&b, app, 0, &list);
        free(b.text);
        return Put(&list, buf, size);
    }
    Find(&b, app, key, &f);
    if (f.key >= 0) {
        v = f.val; n = f.vn;
        if (n >= 2 && (*v == '"' || *v == '\'') && v[n - 1] == *v) { v++; n -= 2; }
    } else {
        while (n && v[n - 1] == ' ') n--;
    }
    if (n > (size_t)size - 1) n = size - 1;
    memcpy(buf, v, n);
    buf[n] = 0;
    free(b.text);
    return (int)n;
}

int GetPrivateProfileInt(const char *app, const char *key, int def, const char *file)
{
    char v[64], *s = v;
    if (!app || !key || !GetPrivateProfileString(app, key, "", v, sizeof v, file)) return def;
    while (isspace((unsigned char)*s) || *s == '-' || *s == '+') s++;
    return (int)strtol(v, NULL, strncasecmp(s, "0x", 2) ? 10 : 16);
}

int GetPrivateProfileSection(const char *app, char *buf, int size, const char *file)
{
    Buf b;
    List list = {0};
    if (!app || !buf || size <= 0) return 0;
    Load(file, &b);
    Collect(&b, app, 1, &list);
    free(b.text);
    return Put(&list, buf, size);
}

int GetPrivateProfileSectionNames(char *buf, int size, const char *file)
{
    return GetPrivateProfileString(NULL, NULL, NULL, buf, size, file);
}

/* A NULL key deletes the section, a NULL value the key; otherwise the key is set, with its section
 * added at the end of the file when missing. */
int WritePrivateProfileString(const char *app, const char *key, const char *value, const char *file)
{
    Buf b;
    Spot f;
    char *text = NULL;
    const char *nl;
    long at;
    int n, r;
    if (!app) return 0;
    Load(file, &b);
    Find(&b, app, key, &f);
    nl = b.len && b.text[b.len - 1] != '\n' ? "\r\n" : "";
    if (!key || !value) {
        if ((key ? f.key : f.sec) < 0) { free(b.text); return 1; }
        return key ? Save(file, &b, f.key, f.keynext, "", 0) : Save(file, &b, f.sec, f.end, "", 0);
    }
    at = f.key >= 0 ? f.key : f.sec >= 0 ? f.ins : (long)b.len;
    if (f.key >= 0) n = asprintf(&text, "%.*s=%s\r\n", (int)f.nn, f.name, value);
    else if (f.sec >= 0) n = asprintf(&text, "%s%s=%s\r\n", at == (long)b.len ? nl : "", key, value);
    else n = asprintf(&text, "%s[%s]\r\n%s=%s\r\n", nl, app, key, value);
    r = n >= 0 && Save(file, &b, at, f.key >= 0 ? f.keynext : at, text, n);
    free(text);
    return r;
}

/* Replaces the whole section by the nul-separated "key=value" entries; NULL deletes it. */
int WritePrivateProfileSection(const char *app, const char *entries, const char *file)
{
    Buf b;
    Spot f;
    char *text = NULL;
    size_t n = 0;
    const char *e;
    FILE *out;
    int r;
    if (!app) return 0;
    Load(file, &b);
    Find(&b, app, NULL, &f);
    if (!entries) {
        if (f.sec < 0) { free(b.text); return 1; }
        return Save(file, &b, f.sec, f.end, "", 0);
    }
    out = open_memstream(&text, &n);
    if (f.sec < 0 && b.len && b.text[b.len - 1] != '\n') fputs("\r\n", out);
    fprintf(out, "[%s]\r\n", app);
    for (e = entries; *e; e += strlen(e) + 1) fprintf(out, "%s\r\n", e);
    fclose(out);
    r = Save(file, &b, f.sec >= 0 ? f.sec : (long)b.len, f.sec >= 0 ? f.ins : (long)b.len, text, n);
    free(text);
    return r;
}

/* Stand-in for ole32.dll of Windows (mapped by Mono's dllmap): CreateBindCtx and the running
 * object table it leads to. The table lists each running E3.series stand-in (E3Standin.exe, which
 * registers itself as a file named by its process id in <temp folder>/E3Standin) as
 * "!E3Application:<pid>". Its GetObject hands back the stand-in's application object for that
 * pid, made by E3Standin.Application.RunningObject(pid) in the E3Standin.exe beside this library,
 * as a COM callable wrapper that Mono turns back into the managed object. */
#define _GNU_SOURCE
#include <dirent.h>
#include <dlfcn.h>
#include <errno.h>
#include <limits.h>
#include <signal.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define S_OK 0
#define S_FALSE 1
#define E_NOINTERFACE ((int)0x80004002)
#define E_NOTIMPL ((int)0x80004001)
#define E_POINTER ((int)0x80004003)
#define MK_E_UNAVAILABLE ((int)0x800401E3)

/* One layout for all four kinds: a moniker holds its pid, an enumerator its pids and position. */
typedef struct Obj { void **vtbl; int ref; unsigned iid; int pid, count, pos; int *pids; } Obj;

/* Every interface here is {0000000X-0000-0000-C000-000000000046}; iid holds its X. */
static int QueryInterface(Obj *o, const unsigned char *iid, void **out)
{
    static const unsigned char tail[12] = {0, 0, 0, 0, 0xC0, 0, 0, 0, 0, 0, 0, 0x46};
    unsigned x = iid[0] | iid[1] << 8 | iid[2] << 16 | (unsigned)iid[3] << 24;
    *out = NULL;
    if (memcmp(iid + 4, tail, 12) || (x != 0 && x != o->iid)) return E_NOINTERFACE;
    *out = o;
    o->ref++;
    return S_OK;
}
static int AddRef(Obj *o) { return ++o->ref; }
static int Release(Obj *o)
{
    int ref = --o->ref;
    if (ref == 0) { free(o->pids); free(o); }
    return ref;
}
static int NotImpl(void) { return E_NOTIMPL; }

static Obj *New(void **vtbl, unsigned iid)
{
    Obj *o = calloc(1, sizeof *o);
    o->vtbl = vtbl; o->ref = 1; o->iid = iid;
    return o;
}

static const char *Folder(char *buf)
{
    const char *t = getenv("TMPDIR");
    if (!t) t = getenv("TMP");
    if (!t) t = getenv("TEMP");
    snprintf(buf, PATH_MAX, "%s/E3Standin", t ? t : "/tmp");
    return buf;
}

/* IMoniker: only the display name is asked for. */
static int GetDisplayName(Obj *o, void *bindCtx, void *left, uint16_t **name)
{
    char text[40];
    int n = snprintf(text, sizeof text, "!E3Application:%d", o->pid);
    if (!name) return E_POINTER;
    *name = malloc((n + 1) * sizeof **name); /* Mono frees it as CoTaskMem, with free() */
    for (int i = 0; i <= n; i++) (*name)[i] = (unsigned char)text[i];
    return S_OK;
}
static void *MonikerVtbl[23] = {QueryInterface, AddRef, Release, NotImpl, NotImpl, NotImpl,
    NotImpl, NotImpl, NotImpl, NotImpl, NotImpl, NotImpl, NotImpl, NotImpl, NotImpl, NotImpl,
    NotImpl, NotImpl, NotImpl, NotImpl, GetDisplayName, NotImpl, NotImpl};

/* IEnumMoniker over the pids found when the table was enumerated. */
static int Next(Obj *o, unsigned count, Obj **monikers, unsigned *fetched)
{
    unsigned n = 0;
    for (; n < count && o->pos < o->count; n++) {
        monikers[n] = New(MonikerVtbl, 0xF);
        monikers[n]->pid = o->pids[o->pos++];
    }
    if (fetched) *fetched = n;
    return n == count ? S_OK : S_FALSE;
}
static int Reset(Obj *o) { o->pos = 0; return S_OK; }
static void *EnumVtbl[7] = {QueryInterface, AddRef, Release, Next, NotImpl, Reset, NotImpl};

/* IRunningObjectTable: EnumRunning lists the registered stand-ins whose process still lives. */
static int EnumRunning(Obj *o, Obj **out)
{
    char folder[PATH_MAX];
    DIR *dir = opendir(Folder(folder));
    struct dirent *e;
    Obj *en = New(EnumVtbl, 0x102);
    while (dir && (e = readdir(dir))) {
        char *end;
        long pid = strtol(e->d_name, &end, 10);
        if (*end || pid <= 0 || (kill((pid_t)pid, 0) && errno != EPERM)) continue;
        en->pids = realloc(en->pids, (en->count + 1) * sizeof *en->pids);
        en->pids[en->count++] = (int)pid;
    }
    if (dir) closedir(dir);
    *out = en;
    return S_OK;
}

typedef void *(*Fn)();
static Fn Mono(const char *name) { return (Fn)dlsym(RTLD_DEFAULT, name); }

/* The object is made by managed code in the running Mono: E3Standin.Application.RunningObject. */
static int GetObject(Obj *o, Obj *moniker, void **out)
{
    char path[PATH_MAX], *slash;
    Dl_info self;
    void *assembly, *klass, *method, *exc = NULL, *result;
    void *args[1];
    *out = NULL;
    if (!moniker || moniker->vtbl != MonikerVtbl || !Mono("mono_runtime_invoke")) return MK_E_UNAVAILABLE;
    dladdr((void *)GetObject, &self);
    snprintf(path, sizeof path, "%s", self.dli_fname);
    slash = strrchr(path, '/');
    strcpy(slash ? slash + 1 : path, "E3Standin.exe");
    assembly = Mono("mono_domain_assembly_open")(Mono("mono_domain_get")(), path);
    klass = assembly ? Mono("mono_class_from_name")(Mono("mono_assembly_get_image")(assembly), "E3Standin", "Application") : NULL;
    method = klass ? Mono("mono_class_get_method_from_name")(klass, "RunningObject", 1) : NULL;
    if (!method) return MK_E_UNAVAILABLE;
    args[0] = &moniker->pid;
    result = Mono("mono_runtime_invoke")(method, NULL, args, &exc);
    if (exc || !result) return MK_E_UNAVAILABLE;
    *out = *(void **)Mono("mono_object_unbox")(result);
    return *out ? S_OK : MK_E_UNAVAILABLE;
}
static void *RotVtbl[10] = {QueryInterface, AddRef, Release, NotImpl, NotImpl, NotImpl, GetObject,
    NotImpl, NotImpl, EnumRunning};

/* IBindCtx: only the running object table is asked for. */
static int GetRunningObjectTable(Obj *o, Obj **rot)
{
    *rot = New(RotVtbl, 0x10);
    return S_OK;
}
static void *BindCtxVtbl[12] = {QueryInterface, AddRef, Release, NotImpl, NotImpl, NotImpl,
    NotImpl, NotImpl, GetRunningObjectTable, NotImpl, NotImpl, NotImpl};

int CreateBindCtx(unsigned reserved, Obj **bindCtx)
{
    if (!bindCtx) return E_POINTER;
    *bindCtx = New(BindCtxVtbl, 0xE);
    return S_OK;
}

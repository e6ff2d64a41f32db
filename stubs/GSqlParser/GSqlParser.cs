// Stand-in for the commercial General SQL Parser (gudusoft.gsqlparser), which no package registry
// serves. It holds only the members Lordalia.E3.Database's SQLBuilder calls: a small tokenizer that
// reads plain SELECT statements, raises OnTableToken/OnFieldToken for their table and column tokens
// and gives the statement text back with the tokens the handlers changed.
using System;
using System.Collections.Generic;
using System.Text;

namespace gudusoft.gsqlparser
{
    public enum TDbVendor { DbVMsSql }

    public enum EParserError { ErrorNoError, ErrorParse }

    // Tokens that are no table or column keep the value 0.
    public enum TDBObjType { dbo_table = 1, dbo_column, dbo_view_column }

    // Tokens other than operators keep the value 0.
    public enum TTokenType { TokenOperator = 1 }

    public delegate void TTokenEvent(object sender, TSourceToken st, TCustomSqlStatement stmt);

    public class TSourceToken
    {
        internal enum Kind { Space, Word, Quoted, Text, Number, Param, Symbol }
        internal readonly Kind kind;
        internal TSourceToken(Kind kind, string text) { this.kind = kind; SourceCode = text; }
        public TDBObjType DBObjType { get; internal set; }
        public TTokenType TokenType { get; internal set; }
        public string SourceCode { get; set; }
        internal bool Is(string text) =>
            (kind == Kind.Word || kind == Kind.Symbol) && string.Equals(SourceCode, text, StringComparison.OrdinalIgnoreCase);
    }

    public class TCustomSqlStatement
    {
        internal readonly List<TSourceToken> tokens;
        internal TCustomSqlStatement(List<TSourceToken> tokens) { this.tokens = tokens; }
        public string AsText
        {
            get
            {
                var text = new StringBuilder();
                foreach (var t in tokens) text.Append(t.SourceCode);
                return text.ToString();
            }
        }
    }

    public class TSqlText { public string Text { get; set; } }

    public class TGSqlParser
    {
        static readonly HashSet<string> Keywords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT", "DISTINCT", "ALL", "AS", "FROM", "WHERE", "AND", "OR", "NOT", "IS", "NULL", "LIKE", "IN",
            "BETWEEN", "EXISTS", "GROUP", "BY", "HAVING", "ORDER", "ASC", "DESC", "JOIN", "INNER", "LEFT",
            "RIGHT", "OUTER", "CROSS", "FULL", "ON"
        };

        /// <summary>
        /// The vendor argument is ignored here and every text is read with the one grammar below,
        /// whereas the library picks its SQL dialect by the vendor it is given.
        /// </summary>
        public TGSqlParser(TDbVendor vendor) { }

        public TSqlText SqlText { get; } = new TSqlText();
        public List<TCustomSqlStatement> SqlStatements { get; } = new List<TCustomSqlStatement>();
        public event TTokenEvent OnTableToken;
        public event TTokenEvent OnFieldToken;

        public EParserError Parse()
        {
            SqlStatements.Clear();
            var tokens = Tokenize(SqlText.Text ?? "");
            if (tokens == null) return EParserError.ErrorParse;
            var statement = new List<TSourceToken>();
            foreach (var t in tokens)
            {
                if (!t.Is(";")) { statement.Add(t); continue; }
                if (!ParseStatement(statement)) return EParserError.ErrorParse;
                statement = new List<TSourceToken>();
            }
            // Text after the last ';' is a statement unless it is only white space.
            if ((SqlStatements.Count == 0 || statement.Exists(t => t.kind != TSourceToken.Kind.Space))
                && !ParseStatement(statement)) return EParserError.ErrorParse;
            return EParserError.ErrorNoError;
        }

        enum Clause { Select, From, On, Where, GroupBy, Having, OrderBy }

        bool ParseStatement(List<TSourceToken> tokens)
        {
            var sig = tokens.FindAll(t => t.kind != TSourceToken.Kind.Space);
            // This stub accepts only statements that begin with SELECT, so INSERT, UPDATE, DELETE
            // and any other statement make Parse give ErrorParse. The library parses those
            // statements too.
            if (sig.Count == 0 || !sig[0].Is("SELECT")) return false;
            var statement = new TCustomSqlStatement(tokens.GetRange(tokens.IndexOf(sig[0]),
                tokens.IndexOf(sig[sig.Count - 1]) - tokens.IndexOf(sig[0]) + 1));
            var clause = Clause.Select;
            int depth = 0, clauseTokens = 0;
            bool expectTable = false;
            for (int i = 1; i < sig.Count; i++)
            {
                TSourceToken t = sig[i], prev = sig[i - 1], next = i + 1 < sig.Count ? sig[i + 1] : null;
                bool name = t.kind == TSourceToken.Kind.Quoted || (t.kind == TSourceToken.Kind.Word && !Keywords.Contains(t.SourceCode));
                if (t.kind == TSourceToken.Kind.Word && !name)
                {
                    if (t.Is("SELECT")) return false; // sub-queries and UNION are not read
                    Clause? starts = t.Is("FROM") ? Clause.From : t.Is("JOIN") ? Clause.From : t.Is("ON") ? Clause.On
                        : t.Is("WHERE") ? Clause.Where : t.Is("GROUP") ? Clause.GroupBy : t.Is("HAVING") ? Clause.Having
                        : t.Is("ORDER") ? Clause.OrderBy : (Clause?)null;
                    if (starts == null) { clauseTokens++; continue; }
                    if (clauseTokens == 0 || depth != 0 || expectTable) return false;
                    if (t.Is("FROM") ? clause != Clause.Select : t.Is("JOIN") && clause != Clause.From && clause != Clause.On) return false;
                    if (starts == Clause.GroupBy || starts == Clause.OrderBy)
                    {
                        if (next == null || !next.Is("BY")) return false;
                        i++;
                    }
                    clause = starts.Value;
                    expectTable = clause == Clause.From;
                    clauseTokens = 0;
                    continue;
                }
                clauseTokens++;
                if (t.Is("(") && ++depth > 0 && next != null && next.Is("SELECT")) return false;
                if (t.Is(")") && --depth < 0) return false;
                if (clause == Clause.From)
                {
                    if (t.Is(".")) continue;
                    if (t.Is(",")) { if (expectTable) return false; expectTable = true; }
                    else if (expectTable)
                    {
                        if (!name) return false;
                        if (next != null && next.Is(".")) continue; // owner or schema before the table
                        expectTable = false;
                        Raise(OnTableToken, t, TDBObjType.dbo_table, statement);
                    }
                    else if (!name) return false; // only an alias may follow a table
                    continue;
                }
                if (name)
                {
                    if (next != null && (next.Is(".") || (next.Is("(") && t.kind == TSourceToken.Kind.Word))) continue;
                    if (prev.Is("AS")) continue;
                    bool afterOperand = prev.Is(")") || prev.kind == TSourceToken.Kind.Quoted || prev.kind == TSourceToken.Kind.Text
                        || prev.kind == TSourceToken.Kind.Number || prev.kind == TSourceToken.Kind.Param
                        || (prev.kind == TSourceToken.Kind.Word && !Keywords.Contains(prev.SourceCode));
                    if (clause == Clause.Select && afterOperand) continue; // alias without AS
                    Raise(OnFieldToken, t, TDBObjType.dbo_column, statement);
                }
                else if (t.Is("*") && clause == Clause.Select
                    && (prev.Is("SELECT") || prev.Is("DISTINCT") || prev.Is("ALL") || prev.Is(",") || prev.Is(".") || prev.Is("(")))
                {
                    t.TokenType = TTokenType.TokenOperator;
                    Raise(OnFieldToken, t, TDBObjType.dbo_column, statement);
                }
            }
            if (clauseTokens == 0 || depth != 0 || expectTable) return false;
            SqlStatements.Add(statement);
            return true;
        }

        void Raise(TTokenEvent handler, TSourceToken t, TDBObjType type, TCustomSqlStatement statement)
        {
            t.DBObjType = type;
            handler?.Invoke(this, t, statement);
        }

        // Splits the text into tokens whose texts together give the text back; null when a
        // character or an unclosed quote cannot be read.
        static List<TSourceToken> Tokenize(string s)
        {
            var tokens = new List<TSourceToken>();
            int i = 0;
            while (i < s.Length)
            {
                int start = i;
                char c = s[i];
                TSourceToken.Kind kind;
                if (char.IsWhiteSpace(c))
                {
                    while (i < s.Length && char.IsWhiteSpace(s[i])) i++;
                    kind = TSourceToken.Kind.Space;
                }
                else if (char.IsLetter(c) || c == '_' || c == '#' || c == '@')
                {
                    while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '#' || s[i] == '@' || s[i] == '$')) i++;
                    kind = TSourceToken.Kind.Word;
                }
                else if (char.IsDigit(c))
                {
                    while (i < s.Length && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    kind = TSourceToken.Kind.Number;
                }
                else if (c == '[' || c == '"' || c == '`' || c == '\'')
                {
                    char close = c == '[' ? ']' : c;
                    i++;
                    while (true)
                    {
                        int end = s.IndexOf(close, i);
                        if (end < 0) return null;
                        i = end + 1;
                        if (i < s.Length && s[i] == close) i++; // doubled quote inside the name or string
                        else break;
                    }
                    kind = c == '\'' ? TSourceToken.Kind.Text : TSourceToken.Kind.Quoted;
                }
                else if (c == '?')
                {
                    i++;
                    kind = TSourceToken.Kind.Param;
                }
                else if ("<>!".IndexOf(c) >= 0 && i + 1 < s.Length && "=>".IndexOf(s[i + 1]) >= 0 && !(c == '>' && s[i + 1] == '>'))
                {
                    i += 2;
                    kind = TSourceToken.Kind.Symbol;
                }
                else if ("*,().=<>+-/%;".IndexOf(c) >= 0)
                {
                    i++;
                    kind = TSourceToken.Kind.Symbol;
                }
                else return null;
                tokens.Add(new TSourceToken(kind, s.Substring(start, i - start)));
            }
            return tokens;
        }
    }
}

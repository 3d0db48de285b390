// Stand-in for SQL Server: its T-SQL dialect as PostgreSQL takes it. One translation for every path by which the
// suite's given SQL reaches the local PostgreSQL: the SQL Server stand-in (TdsSession) and GalraNo.Data's ODBC
// clients on a PostgreSQL DSN. What a PostgreSQL function can give (GETDATE, ISNULL, CONVERT's styles, DATEADD,
// DATEDIFF, LEN, + on strings, sysobjects, ...) is in db/005_tsql_functions.sql; what no function can give is
// rewritten here: TOP n, [bracketed] names, table hints ((NOLOCK), WITH (NOLOCK)), quoted column aliases
// (as 'name'), N'' literals, DELETE t WHERE, UPDATE alias SET ... FROM t alias, @@ values, #temp tables, the
// target type of CONVERT and CAST, the date part of DATEADD/DATEDIFF/DATEPART, EXEC proc, LIKE (without case).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace SqlServer
{
    public static class TSql
    {
        internal enum K { Space, Str, QIdent, Word, Num, Op, LParen, RParen, Comma, Semi, Dot }

        internal sealed class Tok
        {
            public K Kind;
            public string Text;
            public Tok(K kind, string text) { Kind = kind; Text = text; }
            public bool Is(string word) { return Kind == K.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase); }
            public override string ToString() { return Text; }
        }

        private static readonly HashSet<string> s_Hints = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "NOLOCK", "READUNCOMMITTED", "READCOMMITTED", "ROWLOCK", "PAGLOCK", "TABLOCK", "TABLOCKX", "UPDLOCK",
            "HOLDLOCK", "XLOCK", "READPAST", "NOWAIT", "SERIALIZABLE", "REPEATABLEREAD"
        };

        private static readonly HashSet<string> s_StatementStart = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "INSERT", "UPDATE", "DELETE", "DECLARE", "EXEC", "EXECUTE", "CREATE", "DROP", "ALTER", "TRUNCATE",
            "COMMIT", "ROLLBACK", "PRINT", "RETURN"
        };

        private static readonly HashSet<string> s_Other = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT", "WITH", "IF", "BEGIN", "END", "SET", "WHILE", "GRANT", "REVOKE", "DENY", "USE", "GO", "MERGE", "VALUES",
            "SAVEPOINT", "RELEASE", "START", "ABORT", "SHOW", "LOCK", "ANALYZE", "EXPLAIN", "COPY", "VACUUM", "CALL", "DO",
            "LISTEN", "NOTIFY", "UNLISTEN", "PREPARE", "DEALLOCATE", "FETCH", "CLOSE", "OPEN", "DISCARD", "RESET", "COMMENT",
            "REINDEX", "CLUSTER", "REFRESH", "TABLE", "CHECKPOINT", "RAISERROR", "THROW", "WAITFOR", "GOTO", "BREAK",
            "CONTINUE", "DBCC", "BULK", "KILL", "BACKUP", "RESTORE"
        };

        /// <summary>Types of T-SQL that PostgreSQL names otherwise (in CAST, CONVERT and CREATE TABLE).</summary>
        private static readonly Dictionary<string, string> s_Types = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "datetime", "timestamp" }, { "smalldatetime", "timestamp" }, { "datetime2", "timestamp" },
            { "uniqueidentifier", "uuid" }, { "tinyint", "smallint" }, { "nvarchar", "varchar" }, { "nchar", "char" },
            { "ntext", "text" }, { "image", "bytea" }, { "varbinary", "bytea" }, { "bit", "boolean" },
            { "money", "numeric(19,4)" }, { "smallmoney", "numeric(10,4)" }, { "float", "double precision" },
            { "sysname", "varchar(128)" }
        };

        private static readonly Dictionary<string, string> s_GlobalValues = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "@@SERVERNAME", "tsql_servername()" }, { "@@IDENTITY", "lastval()" }, { "@@VERSION", "version()" },
            { "@@SPID", "pg_backend_pid()" }, { "@@ROWCOUNT", "0" }, { "@@ERROR", "0" }, { "@@TRANCOUNT", "0" },
            { "@@DATEFIRST", "7" }, { "@@LANGUAGE", "'us_english'" }
        };

        /// <summary>The statement text as PostgreSQL takes it (parameter markers @name are left as they are).</summary>
        public static string ToPostgreSql(string text)
        {
            return ToPostgreSql(text, null);
        }

        /// <summary>
        /// As above; <paramref name="sessionValue"/> gives the value of an @@ name that the session holds
        /// (@@ROWCOUNT, @@ERROR, @@TRANCOUNT on the stand-in), or null where it holds none.
        /// </summary>
        public static string ToPostgreSql(string text, Func<string, string> sessionValue)
        {
            if (string.IsNullOrEmpty(text))
                return text;
            List<Tok> t = Tokenize(text);
            StripHints(t);
            Names(t, sessionValue);
            Exec(t);
            WordLeftOut(t, "DELETE", "FROM");
            WordLeftOut(t, "INSERT", "INTO");
            SelectListAliases(t);
            UpdateFrom(t);
            Functions(t);
            Top(t);
            InsertSelectNulls(t);
            NullColumns(t);
            CaseColumns(t);
            return Join(t);
        }

        /// <summary>
        /// SQL Server stores '' written into a whole-number column as 0; PostgreSQL refuses it. In "UPDATE t SET c = ''"
        /// and "INSERT INTO t (c, ...) VALUES ('', ...)" a '' meant for a column that <paramref name="wholeNumbers"/>
        /// names for the table (given the table's name) becomes 0.
        /// </summary>
        public static string BlankNumbers(string pg, Func<string, ICollection<string>> wholeNumbers)
        {
            if (pg == null || !pg.Contains("''"))
                return pg;
            List<Tok> t = Tokenize(pg);
            int v = Next(t, 0);
            bool update = v >= 0 && t[v].Is("UPDATE"), insert = v >= 0 && t[v].Is("INSERT");
            int tbl = update ? Next(t, v + 1) : insert ? Next(t, Next(t, v + 1) + 1) : -1;
            if (tbl < 0 || (insert && !t[Next(t, v + 1)].Is("INTO")) || (t[tbl].Kind != K.Word && t[tbl].Kind != K.QIdent))
                return pg;
            ICollection<string> numbers = wholeNumbers(t[tbl].Text.Trim('"'));
            if (numbers == null || numbers.Count == 0)
                return pg;
            Func<int, bool> blank = i => i >= 0 && t[i].Kind == K.Str && t[i].Text == "''";
            if (update)
            {
                int depth = 0;
                for (int i = tbl + 1; i < t.Count; i++)
                {
                    if (t[i].Kind == K.LParen) depth++;
                    else if (t[i].Kind == K.RParen) depth--;
                    else if (depth == 0 && (t[i].Is("FROM") || t[i].Is("WHERE"))) break;
                    int eq = Next(t, i + 1), val = eq < 0 ? -1 : Next(t, eq + 1);
                    if (depth == 0 && t[i].Kind == K.Word && numbers.Contains(t[i].Text) && eq >= 0 && t[eq].Text == "=" && blank(val))
                    {
                        int before = Prev(t, i - 1);
                        if (before >= 0 && (t[before].Is("SET") || t[before].Kind == K.Comma))
                            t[val] = new Tok(K.Num, "0");
                    }
                }
                return Join(t);
            }
            int open = Next(t, tbl + 1);
            if (open < 0 || t[open].Kind != K.LParen)
                return pg;
            int close = Close(t, open);
            var columns = new List<string>();
            foreach (int c in new[] { open }.Concat(Commas(t, open, close)))
                columns.Add(t[Next(t, c + 1)].Text.Trim('"'));
            int values = Next(t, close + 1);
            if (values < 0 || !t[values].Is("VALUES"))
                return pg;
            for (int row = Next(t, values + 1); row >= 0 && t[row].Kind == K.LParen; )
            {
                int end = Close(t, row);
                var starts = new[] { row }.Concat(Commas(t, row, end)).ToList();
                for (int n = 0; n < starts.Count && n < columns.Count; n++)
                {
                    int val = Next(t, starts[n] + 1);
                    int after = Next(t, val + 1);
                    if (blank(val) && (after == end || (after >= 0 && t[after].Kind == K.Comma)) && numbers.Contains(columns[n]))
                        t[val] = new Tok(K.Num, "0");
                }
                int comma = Next(t, end + 1);
                row = comma >= 0 && t[comma].Kind == K.Comma ? Next(t, comma + 1) : -1;
            }
            return Join(t);
        }

        /// <summary>
        /// The statements of a batch: split at semicolons and where a statement keyword starts a new
        /// statement at the outer level (T-SQL needs no separator). Each is returned as written.
        /// </summary>
        public static List<string> SplitBatch(string text)
        {
            var result = new List<string>();
            List<Tok> t = Tokenize(text ?? string.Empty);
            var current = new StringBuilder();
            int depth = 0;
            Tok first = null, prev = null;
            int caseDepth = 0;
            foreach (Tok k in t)
            {
                if (k.Kind == K.LParen) depth++;
                if (k.Kind == K.RParen) depth--;
                if (k.Is("CASE")) caseDepth++;
                if (k.Is("END") && caseDepth > 0) caseDepth--;
                bool split = false;
                if (depth == 0 && caseDepth == 0 && first != null && k.Kind == K.Word)
                {
                    if (s_StatementStart.Contains(k.Text))
                        split = !(first.Is("CREATE") || (k.Is("UPDATE") && prev != null && (prev.Is("FOR") || prev.Is("ON")))
                            || (k.Is("DELETE") && prev != null && prev.Is("ON")) || (first.Is("BEGIN") && (k.Is("TRAN") || k.Is("TRANSACTION"))));
                    else if (k.Is("SELECT"))
                        split = !(first.Is("INSERT") || first.Is("CREATE") || first.Is("DECLARE") && !(prev != null && prev.Kind == K.Semi)
                            || prev != null && (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT") || prev.Is("AS")));
                    else if (k.Is("SET"))
                        split = !(first.Is("UPDATE") || first.Is("CREATE") || first.Is("ALTER"));
                    else if (k.Is("BEGIN") || k.Is("IF"))
                        split = !first.Is("CREATE");
                }
                if (k.Kind == K.Semi && depth == 0)
                {
                    Add(result, current);
                    first = null;
                    prev = null;
                    continue;
                }
                if (split)
                {
                    Add(result, current);
                    first = null;
                }
                current.Append(k.Text);
                if (k.Kind != K.Space)
                {
                    if (first == null)
                        first = k;
                    prev = k;
                }
            }
            Add(result, current);
            return result;
        }

        private static void Add(List<string> result, StringBuilder sb)
        {
            string s = sb.ToString().Trim();
            if (s.Length > 0)
                result.Add(s);
            sb.Length = 0;
        }

        #region Tokens

        internal static List<Tok> Tokenize(string s)
        {
            var list = new List<Tok>();
            int i = 0;
            while (i < s.Length)
            {
                char c = s[i];
                int j = i + 1;
                if (char.IsWhiteSpace(c))
                {
                    while (j < s.Length && char.IsWhiteSpace(s[j])) j++;
                    list.Add(new Tok(K.Space, s.Substring(i, j - i)));
                }
                else if (c == '-' && i + 1 < s.Length && s[i + 1] == '-')
                {
                    while (j < s.Length && s[j] != '\n') j++;
                    list.Add(new Tok(K.Space, s.Substring(i, j - i)));
                }
                else if (c == '/' && i + 1 < s.Length && s[i + 1] == '*')
                {
                    int e = s.IndexOf("*/", i + 2, StringComparison.Ordinal);
                    j = e < 0 ? s.Length : e + 2;
                    list.Add(new Tok(K.Space, s.Substring(i, j - i)));
                }
                else if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < s.Length && s[i + 1] == '\'' && (i == 0 || !IsWordChar(s[i - 1]))))
                {
                    int start = c == '\'' ? i : i + 1;
                    j = start + 1;
                    while (j < s.Length)
                    {
                        if (s[j] == '\'')
                        {
                            if (j + 1 < s.Length && s[j + 1] == '\'') { j += 2; continue; }
                            j++;
                            break;
                        }
                        j++;
                    }
                    list.Add(new Tok(K.Str, s.Substring(start, Math.Min(j, s.Length) - start)));
                }
                else if (c == '$' && DollarTag(s, i) != null)
                {
                    // PostgreSQL's dollar-quoted text (function bodies): kept whole.
                    string tag = DollarTag(s, i);
                    int e = s.IndexOf(tag, i + tag.Length, StringComparison.Ordinal);
                    j = e < 0 ? s.Length : e + tag.Length;
                    list.Add(new Tok(K.Str, s.Substring(i, j - i)));
                }
                else if (c == '[' && !(i > 0 && (IsWordChar(s[i - 1]) || s[i - 1] == ')')) && !PrecededBy(list, "ARRAY"))
                {
                    int e = s.IndexOf(']', i + 1);
                    while (e >= 0 && e + 1 < s.Length && s[e + 1] == ']') e = s.IndexOf(']', e + 2);
                    j = e < 0 ? s.Length : e + 1;
                    list.Add(new Tok(K.QIdent, s.Substring(i, j - i)));
                }
                else if (c == '"')
                {
                    int e = s.IndexOf('"', i + 1);
                    j = e < 0 ? s.Length : e + 1;
                    list.Add(new Tok(K.QIdent, s.Substring(i, j - i)));
                }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < s.Length && char.IsDigit(s[i + 1])))
                {
                    while (j < s.Length && (char.IsLetterOrDigit(s[j]) || s[j] == '.')) j++;
                    // T-SQL ends a number at a letter that does not continue it (94401and): the word after it is kept apart.
                    int w = i;
                    while (w < j && (char.IsDigit(s[w]) || s[w] == '.')) w++;
                    if (w < j && !(s[i] == '0' && (s[w] == 'x' || s[w] == 'X')) && !((s[w] == 'e' || s[w] == 'E') && w + 1 < j && char.IsDigit(s[w + 1])))
                        j = w;
                    list.Add(new Tok(K.Num, s.Substring(i, j - i)));
                    if (j < s.Length && char.IsLetter(s[j]))
                        list.Add(new Tok(K.Space, " "));
                }
                else if (char.IsLetter(c) || c == '_' || c == '@' || (c == '#' && i + 1 < s.Length && (char.IsLetter(s[i + 1]) || s[i + 1] == '_' || s[i + 1] == '#')))
                {
                    while (j < s.Length && (IsWordChar(s[j]) || s[j] == '@' && j == i + 1)) j++;
                    list.Add(new Tok(K.Word, s.Substring(i, j - i)));
                }
                else if (c == '(') list.Add(new Tok(K.LParen, "("));
                else if (c == ')') list.Add(new Tok(K.RParen, ")"));
                else if (c == ',') list.Add(new Tok(K.Comma, ","));
                else if (c == ';') list.Add(new Tok(K.Semi, ";"));
                else if (c == '.') list.Add(new Tok(K.Dot, "."));
                else
                {
                    if (i + 1 < s.Length && ("<>!=:|".IndexOf(c) >= 0) && ("<>=:|".IndexOf(s[i + 1]) >= 0))
                        j = i + 2;
                    list.Add(new Tok(K.Op, s.Substring(i, j - i)));
                }
                i = j;
            }
            return list;
        }

        private static string DollarTag(string s, int i)
        {
            int j = i + 1;
            while (j < s.Length && (char.IsLetter(s[j]) || s[j] == '_'))
                j++;
            return j < s.Length && s[j] == '$' && (i == 0 || !IsWordChar(s[i - 1])) ? s.Substring(i, j - i + 1) : null;
        }

        private static bool PrecededBy(List<Tok> list, string word)
        {
            for (int i = list.Count - 1; i >= 0; i--)
                if (list[i].Kind != K.Space)
                    return list[i].Is(word);
            return false;
        }

        private static bool IsWordChar(char c)
        {
            return char.IsLetterOrDigit(c) || c == '_' || c == '#' || c == '$';
        }

        private static string Join(List<Tok> t)
        {
            var sb = new StringBuilder();
            foreach (Tok k in t)
                sb.Append(k.Text);
            return sb.ToString();
        }

        /// <summary>The next token that is not space, from index i on (or -1).</summary>
        private static int Next(List<Tok> t, int i)
        {
            for (; i < t.Count; i++)
                if (t[i].Kind != K.Space)
                    return i;
            return -1;
        }

        private static int Prev(List<Tok> t, int i)
        {
            for (; i >= 0; i--)
                if (t[i].Kind != K.Space)
                    return i;
            return -1;
        }

        /// <summary>The index of the parenthesis that closes the one at <paramref name="open"/>.</summary>
        private static int Close(List<Tok> t, int open)
        {
            int depth = 0;
            for (int i = open; i < t.Count; i++)
            {
                if (t[i].Kind == K.LParen) depth++;
                else if (t[i].Kind == K.RParen && --depth == 0) return i;
            }
            return t.Count - 1;
        }

        /// <summary>The top-level comma positions between the parentheses open..close.</summary>
        private static List<int> Commas(List<Tok> t, int open, int close)
        {
            var list = new List<int>();
            int depth = 0;
            for (int i = open + 1; i < close; i++)
            {
                if (t[i].Kind == K.LParen) depth++;
                else if (t[i].Kind == K.RParen) depth--;
                else if (t[i].Kind == K.Comma && depth == 0) list.Add(i);
            }
            return list;
        }

        private static string Text(List<Tok> t, int from, int to)
        {
            var sb = new StringBuilder();
            for (int i = from; i < to; i++)
                sb.Append(t[i].Text);
            return sb.ToString().Trim();
        }

        #endregion

        #region Rewrites

        /// <summary>
        /// A bare NULL in the select list of "INSERT INTO t (c, ...) SELECT ..." takes its target column's type on SQL
        /// Server; PostgreSQL gives it text where the query settles its own types (SELECT DISTINCT), which an int or
        /// uuid column refuses. It is made a null of the target column's type: a scalar query of that column that
        /// returns no row.
        /// </summary>
        private static void InsertSelectNulls(List<Tok> t)
        {
            int v = Next(t, 0), into = v < 0 || !t[v].Is("INSERT") ? -1 : Next(t, v + 1);
            int tbl = into < 0 || !t[into].Is("INTO") ? -1 : Next(t, into + 1);
            int open = tbl < 0 ? -1 : Next(t, tbl + 1);
            if (open < 0 || t[open].Kind != K.LParen)
                return;
            int close = Close(t, open), sel = Next(t, close + 1);
            if (sel < 0 || !t[sel].Is("SELECT"))
                return;
            var columns = new List<string>();
            foreach (int c in new[] { open }.Concat(Commas(t, open, close)))
                columns.Add(t[Next(t, c + 1)].Text);
            int item = Next(t, sel + 1), n = 0, depth = 0;
            if (item >= 0 && (t[item].Is("DISTINCT") || t[item].Is("ALL")))
                item = Next(t, item + 1);
            for (int i = item; i >= 0 && i < t.Count; i++)
            {
                if (t[i].Kind == K.LParen) depth++;
                else if (t[i].Kind == K.RParen) depth--;
                if (depth != 0 || t[i].Kind == K.Space) continue;
                if (t[i].Is("FROM") || t[i].Is("UNION") || t[i].Kind == K.Semi) break;
                if (t[i].Kind == K.Comma) { n++; item = Next(t, i + 1); continue; }
                int after = Next(t, i + 1);
                if (i == item && t[i].Is("NULL") && n < columns.Count && (after < 0 || t[after].Kind == K.Comma || t[after].Is("FROM")))
                    t[i] = new Tok(K.Word, "(SELECT " + columns[n] + " FROM " + t[tbl].Text + " WHERE false)");
            }
        }

        /// <summary>
        /// A bare NULL column of a query (SELECT NULL AS x) is an int on SQL Server, text on PostgreSQL: it is made an
        /// int where the query hands its rows back (a SELECT of its own, no INTO and no UNION whose other columns would
        /// give its type).
        /// </summary>
        private static void NullColumns(List<Tok> t)
        {
            int f = Next(t, 0);
            if (f < 0 || !t[f].Is("SELECT") || t.Exists(k => k.Is("INTO") || k.Is("UNION") || k.Is("EXCEPT") || k.Is("INTERSECT")))
                return;
            int depth = 0;
            for (int i = f + 1; i < t.Count; i++)
            {
                if (t[i].Kind == K.LParen) depth++;
                else if (t[i].Kind == K.RParen) depth--;
                else if (depth == 0 && t[i].Is("FROM"))
                    return;
                else if (depth == 0 && t[i].Is("NULL"))
                {
                    int p = Prev(t, i - 1), n = Next(t, i + 1);
                    bool column = (p == f || (p >= 0 && t[p].Kind == K.Comma))
                        && (n < 0 || t[n].Kind == K.Comma || t[n].Is("AS") || t[n].Is("FROM") || t[n].Kind == K.Semi
                            || (t[n].Kind == K.Word && !t[n].Is("IS")) || t[n].Kind == K.QIdent);
                    if (column)
                        t[i] = new Tok(K.Word, "CAST(NULL AS int)");
                }
            }
        }

        /// <summary>
        /// A select list's CASE ... END without an alias has no name on SQL Server; PostgreSQL names it after its ELSE
        /// column, which makes an ORDER BY of that column's name ambiguous. It is given PostgreSQL's name for an
        /// unnamed column.
        /// </summary>
        private static void CaseColumns(List<Tok> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("SELECT"))
                    continue;
                int item = Next(t, i + 1), depth = 0;
                for (int j = item; j >= 0 && j < t.Count; j++)
                {
                    if (t[j].Kind == K.LParen) depth++;
                    else if (t[j].Kind == K.RParen && --depth < 0) break;
                    if (depth != 0) continue;
                    if (t[j].Kind == K.Semi || t[j].Is("FROM") || t[j].Is("INTO") || t[j].Is("SELECT") && j != i) break;
                    if (t[j].Kind == K.Comma) { item = Next(t, j + 1); continue; }
                    if (j != item || !t[j].Is("CASE")) continue;
                    int end = j + 1;
                    for (int cases = 1; end < t.Count; end++)
                    {
                        if (t[end].Is("CASE")) cases++;
                        else if (t[end].Is("END") && --cases == 0) break;
                    }
                    int n = Next(t, end + 1);
                    if (end < t.Count && (n < 0 || t[n].Kind == K.Comma || t[n].Kind == K.Semi || t[n].Kind == K.RParen
                        || t[n].Is("FROM") || t[n].Is("INTO") || t[n].Is("UNION") || t[n].Is("ORDER")))
                    {
                        t.Insert(end + 1, new Tok(K.QIdent, " AS \"?column?\""));
                    }
                    j = end;
                }
            }
        }

        /// <summary>Table hints: "WITH (NOLOCK)" and "(NOLOCK)" after a table or alias go (PostgreSQL reads never block).</summary>
        private static void StripHints(List<Tok> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i].Kind != K.LParen)
                    continue;
                int close = Close(t, i);
                bool hints = close > i + 1;
                for (int j = i + 1; j < close && hints; j++)
                    hints = t[j].Kind == K.Space || t[j].Kind == K.Comma || (t[j].Kind == K.Word && s_Hints.Contains(t[j].Text));
                if (!hints || Next(t, i + 1) == close)
                    continue;
                int from = i;
                int p = Prev(t, i - 1);
                if (p >= 0 && t[p].Is("WITH"))
                    from = p;
                for (int j = from; j <= close; j++)
                    t[j] = new Tok(K.Space, j == from ? " " : string.Empty);
            }
        }

        /// <summary>
        /// [names] and #temp names, dbo. prefixes, quoted column aliases, N'' literals and @@ values.
        /// A bracketed name is PostgreSQL's quoted name in lower case (as unquoted names fold), except a
        /// column alias, which keeps its case.
        /// </summary>
        private static void Names(List<Tok> t, Func<string, string> sessionValue)
        {
            int first = Next(t, 0);
            bool ddl = first >= 0 && (t[first].Is("CREATE") || t[first].Is("DO"));
            for (int i = 0; i < t.Count; i++)
            {
                Tok k = t[i];
                int p = Prev(t, i - 1);
                bool alias = p >= 0 && t[p].Is("AS");
                if (k.Kind == K.QIdent && k.Text[0] == '[')
                {
                    string name = k.Text.Substring(1, k.Text.Length - 2).Replace("]]", "]");
                    int n = Next(t, i + 1);
                    if (string.Equals(name, "dbo", StringComparison.OrdinalIgnoreCase) && n >= 0 && t[n].Kind == K.Dot)
                    {
                        t[i] = new Tok(K.Space, string.Empty);
                        t[n] = new Tok(K.Space, string.Empty);
                        continue;
                    }
                    t[i] = new Tok(K.QIdent, "\"" + (alias ? name : name.ToLowerInvariant()).Replace("\"", "\"\"") + "\"");
                }
                else if (k.Kind == K.Str && alias && !ddl && k.Text[0] == '\'' && !InCast(t, p))
                {
                    string name = k.Text.Substring(1, k.Text.Length - 2).Replace("''", "'");
                    t[i] = new Tok(K.QIdent, "\"" + name.Replace("\"", "\"\"") + "\"");
                }
                else if (k.Kind == K.Word && k.Text.StartsWith("@@"))
                {
                    string v = sessionValue == null ? null : sessionValue(k.Text.ToUpperInvariant());
                    if (v == null)
                        s_GlobalValues.TryGetValue(k.Text, out v);
                    if (v != null)
                        t[i] = new Tok(K.Word, v);
                }
                else if (k.Kind == K.Word && k.Text.IndexOf('#') > 0)
                {
                    // a name with # inside (an index of a #temp table: XPK#TT...) is a quoted name
                    t[i] = new Tok(K.QIdent, "\"" + k.Text.ToLowerInvariant() + "\"");
                }
                else if (k.Kind == K.Word && (k.Is("CLUSTERED") || k.Is("NONCLUSTERED")))
                {
                    // index kinds SQL Server keeps and PostgreSQL has not: the index is made plain
                    t[i] = new Tok(K.Space, string.Empty);
                }
                else if (k.Kind == K.Word && k.Text[0] == '#')
                {
                    t[i] = new Tok(K.QIdent, "\"" + k.Text.ToLowerInvariant() + "\"");
                    if (p >= 0 && (t[p].Is("INTO") || t[p].Is("TABLE")))
                    {
                        int q = Prev(t, p - 1);
                        // SELECT ... INTO TEMP "#x"; CREATE TEMP TABLE "#x"
                        if (t[p].Is("INTO") && !(q >= 0 && t[q].Is("INSERT")))
                            t[p] = new Tok(K.Word, t[p].Text + " TEMP");
                        else if (t[p].Is("TABLE") && q >= 0 && t[q].Is("CREATE"))
                            t[q] = new Tok(K.Word, t[q].Text + " TEMP");
                    }
                }
                else if (k.Kind == K.Word && k.Is("dbo"))
                {
                    int n = Next(t, i + 1);
                    if (n >= 0 && t[n].Kind == K.Dot)
                    {
                        t[i] = new Tok(K.Space, string.Empty);
                        t[n] = new Tok(K.Space, string.Empty);
                    }
                }
                else if (k.Kind == K.Word && (k.Is("LIKE")))
                {
                    t[i] = new Tok(K.Word, "ILIKE");
                }
            }
        }

        /// <summary>Whether the AS at p is CAST's "AS type".</summary>
        private static bool InCast(List<Tok> t, int p)
        {
            int depth = 0;
            for (int i = p - 1; i >= 0; i--)
            {
                if (t[i].Kind == K.RParen) depth++;
                else if (t[i].Kind == K.LParen)
                {
                    if (depth == 0)
                    {
                        int f = Prev(t, i - 1);
                        return f >= 0 && (t[f].Is("CAST") || t[f].Is("CONVERT") || t[f].Is("TRY_CAST"));
                    }
                    depth--;
                }
            }
            return false;
        }

        /// <summary>"EXEC[UTE] proc args" calls the function of that name: "SELECT * FROM proc(args)" (name = value as name => value).</summary>
        private static void Exec(List<Tok> t)
        {
            int f = Next(t, 0);
            if (f < 0)
                return;
            // A batch that begins with a procedure's name (no EXEC) runs that procedure, as T-SQL does.
            string word = t[f].Text.Split(' ')[0]; // an earlier rewrite may have added to it (CREATE TEMP)
            bool bare = t[f].Kind == K.Word && !word.StartsWith("@") && !s_StatementStart.Contains(word) && !s_Other.Contains(word)
                && (Next(t, f + 1) < 0 || t[Next(t, f + 1)].Kind != K.Dot && t[Next(t, f + 1)].Kind != K.LParen && t[Next(t, f + 1)].Kind != K.Op);
            if (!bare && !(t[f].Is("EXEC") || t[f].Is("EXECUTE")))
                return;
            int n = bare ? f : Next(t, f + 1);
            if (n < 0 || t[n].Kind == K.LParen || t[n].Kind == K.Str)
                return;
            int end = n;
            while (end + 1 < t.Count && (t[end + 1].Kind == K.Word || t[end + 1].Kind == K.Dot || t[end + 1].Kind == K.QIdent))
                end++;
            string name = Text(t, n, end + 1);
            var args = new StringBuilder();
            int last = t.Count;
            while (last > 0 && (t[last - 1].Kind == K.Space || t[last - 1].Kind == K.Semi))
                last--;
            for (int i = end + 1; i < last; i++)
            {
                if (t[i].Kind == K.Word && t[i].Text.StartsWith("@") && !t[i].Text.StartsWith("@@"))
                {
                    int eq = Next(t, i + 1);
                    if (eq >= 0 && t[eq].Kind == K.Op && t[eq].Text == "=")
                    {
                        args.Append(t[i].Text.Substring(1)).Append(" =>");
                        i = eq;
                        continue;
                    }
                }
                if (t[i].Is("OUTPUT") || t[i].Is("OUT"))
                    continue;
                // A word given as a value (EXEC p 'a', N) is that text, as T-SQL takes it.
                if (t[i].Kind == K.Word && !t[i].Text.StartsWith("@") && !t[i].Is("NULL") && !t[i].Is("DEFAULT"))
                {
                    args.Append("'").Append(t[i].Text).Append("'");
                    continue;
                }
                args.Append(t[i].Text);
            }
            t.Clear();
            t.AddRange(Tokenize("SELECT * FROM " + name + "(" + args.ToString().Trim() + ")"));
        }

        /// <summary>
        /// A statement's optional word that T-SQL lets out and PostgreSQL does not: "DELETE t WHERE ..." is
        /// "DELETE FROM t WHERE ...", "INSERT t (...) VALUES|SELECT ..." is "INSERT INTO t ...".
        /// </summary>
        private static void WordLeftOut(List<Tok> t, string statement, string word)
        {
            for (int i = 0; i < t.Count; i++)
            {
                int p = Prev(t, i - 1);
                if (!t[i].Is(statement) || p >= 0 && t[p].Kind != K.Semi)
                    continue;
                int n = Next(t, i + 1);
                if (n >= 0 && (t[n].Kind == K.Word || t[n].Kind == K.QIdent) && !t[n].Is(word))
                    t[i] = new Tok(K.Word, t[i].Text + " " + word);
            }
        }

        /// <summary>A select list's "name = expression" (T-SQL's column alias) is "expression AS name".</summary>
        private static void SelectListAliases(List<Tok> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("SELECT"))
                    continue;
                int item = Next(t, i + 1), depth = 0;
                for (int j = item; j >= 0 && j < t.Count; j++)
                {
                    if (t[j].Kind == K.LParen) depth++;
                    else if (t[j].Kind == K.RParen && --depth < 0) break;
                    if (depth != 0) continue;
                    if (t[j].Kind == K.Semi || t[j].Is("FROM") || t[j].Is("INTO") || t[j].Is("SELECT") && j != i) break;
                    if (t[j].Kind == K.Comma) { item = Next(t, j + 1); continue; }
                    if (j != item || (t[j].Kind != K.Word || t[j].Text.StartsWith("@")) && t[j].Kind != K.QIdent) continue;
                    int eq = Next(t, j + 1);
                    if (eq < 0 || t[eq].Kind != K.Op || t[eq].Text != "=")
                        continue;
                    int end = eq + 1, d = 0;
                    for (; end < t.Count; end++)
                    {
                        if (t[end].Kind == K.LParen) d++;
                        else if (t[end].Kind == K.RParen && --d < 0) break;
                        else if (d == 0 && (t[end].Kind == K.Comma || t[end].Kind == K.Semi || t[end].Is("FROM") || t[end].Is("INTO"))) break;
                    }
                    while (end > eq + 1 && t[end - 1].Kind == K.Space) end--;
                    var moved = t.GetRange(eq + 1, end - eq - 1);
                    while (moved.Count > 0 && moved[0].Kind == K.Space) moved.RemoveAt(0);
                    Tok name = t[j];
                    t.RemoveRange(j, end - j);
                    moved.Add(new Tok(K.Space, " "));
                    moved.Add(new Tok(K.Word, "AS"));
                    moved.Add(new Tok(K.Space, " "));
                    moved.Add(name);
                    t.InsertRange(j, moved);
                    j += moved.Count - 1;
                }
            }
        }

        /// <summary>
        /// "UPDATE x SET ... FROM t x [, others | JOIN other ON c] WHERE w": PostgreSQL names the target in UPDATE:
        /// "UPDATE t x SET ... [FROM others] WHERE [c AND] w". Column names in SET lose the alias.
        /// </summary>
        private static void UpdateFrom(List<Tok> t)
        {
            int u = Next(t, 0);
            if (u < 0 || !t[u].Is("UPDATE"))
                return;
            int a = Next(t, u + 1);
            if (a < 0 || t[a].Kind != K.Word && t[a].Kind != K.QIdent)
                return;
            string alias = t[a].Text.Trim('"');
            int set = Next(t, a + 1);
            if (set < 0 || !t[set].Is("SET"))
                return;
            int depth = 0, from = -1, where = -1;
            for (int i = set; i < t.Count; i++)
            {
                if (t[i].Kind == K.LParen) depth++;
                else if (t[i].Kind == K.RParen) depth--;
                else if (depth == 0 && t[i].Is("FROM") && from < 0) from = i;
                else if (depth == 0 && t[i].Is("WHERE") && from >= 0) { where = i; break; }
            }
            if (from < 0)
            {
                SetColumnsLose(t, set, t.Count, alias);
                return;
            }
            int end = where < 0 ? t.Count : where;
            int tbl = Next(t, from + 1);
            int x = Next(t, tbl + 1);
            if (x >= 0 && x < end && t[x].Is("AS"))
                x = Next(t, x + 1);
            if (tbl < 0 || x < 0 || x >= end || !string.Equals(t[x].Text.Trim('"'), alias, StringComparison.OrdinalIgnoreCase))
            {
                if (tbl >= 0 && string.Equals(t[tbl].Text.Trim('"'), alias, StringComparison.OrdinalIgnoreCase))
                {
                    // The target by its name is the FROM's first table (with an alias of its own or none).
                    bool named = x >= 0 && x < end && (t[x].Kind == K.Word || t[x].Kind == K.QIdent) && !s_JoinWords.Contains(t[x].Text);
                    SelfJoin(t, a, set, from, where, t[tbl].Text, named ? t[x].Text : t[tbl].Text);
                    return;
                }
                int self = TargetInFrom(t, from, end, alias);
                if (self >= 0)
                {
                    // The target by its name further on in the FROM (after a comma or a JOIN), as SQL Server takes it:
                    // that row of the FROM is the row updated.
                    int y = Next(t, self + 1);
                    if (y >= 0 && y < end && t[y].Is("AS"))
                        y = Next(t, y + 1);
                    bool own = y >= 0 && y < end && (t[y].Kind == K.Word || t[y].Kind == K.QIdent) && !s_JoinWords.Contains(t[y].Text);
                    SelfJoin(t, a, set, from, where, t[self].Text, own ? t[y].Text : t[self].Text);
                    return;
                }
                // The FROM names other tables: the target keeps its place, and SET's columns lose its name.
                SetColumnsLose(t, set, from, alias);
                return;
            }
            string table = t[tbl].Text;
            string rest = Text(t, x + 1, end);
            string extraFrom = string.Empty, extraWhere = string.Empty;
            if (rest.StartsWith(","))
                extraFrom = " FROM " + rest.Substring(1).Trim();
            else if (rest.Length > 0)
            {
                List<Tok> r = Tokenize(rest);
                int j = Next(r, 0);
                if (j >= 0 && r[j].Is("INNER")) j = Next(r, j + 1);
                if (j < 0 || !r[j].Is("JOIN") || r.FindAll(k => k.Is("JOIN")).Count > 1)
                {
                    // An outer join or more than one join: the FROM stays as written, joined to the target by row.
                    SelfJoin(t, a, set, from, where, table, t[a].Text);
                    return;
                }
                int on = -1;
                for (int i = j; i < r.Count; i++)
                    if (r[i].Is("ON")) { on = i; break; }
                if (on < 0)
                    return;
                extraFrom = " FROM " + Text(r, j + 1, on);
                extraWhere = Text(r, on + 1, r.Count);
            }
            SetColumnsLose(t, set, from, alias);
            string whereText = where < 0 ? string.Empty : Text(t, where + 1, t.Count);
            string head = "UPDATE " + table + " " + t[a].Text + " " + Text(t, set, from) + extraFrom;
            string tail;
            if (extraWhere.Length > 0)
                tail = " WHERE " + extraWhere + (whereText.Length > 0 ? " AND (" + whereText + ")" : string.Empty);
            else
                tail = whereText.Length > 0 ? " WHERE " + whereText : string.Empty;
            t.Clear();
            t.AddRange(Tokenize(head + tail));
        }

        /// <summary>The place of the target's name as a table of the FROM (between <paramref name="from"/> and
        /// <paramref name="end"/>, after a comma or a JOIN, outside parentheses), or -1.</summary>
        private static int TargetInFrom(List<Tok> t, int from, int end, string name)
        {
            int depth = 0;
            for (int i = from + 1; i < end; i++)
            {
                if (t[i].Kind == K.LParen) depth++;
                else if (t[i].Kind == K.RParen) depth--;
                else if (depth == 0 && (t[i].Kind == K.Word || t[i].Kind == K.QIdent) && string.Equals(t[i].Text.Trim('"'), name, StringComparison.OrdinalIgnoreCase))
                {
                    int before = Prev(t, i - 1), after = Next(t, i + 1);
                    if ((t[before].Kind == K.Comma || t[before].Is("JOIN")) && (after < 0 || t[after].Kind != K.Dot))
                        return i;
                }
            }
            return -1;
        }

        private static readonly HashSet<string> s_JoinWords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "LEFT", "RIGHT", "INNER", "OUTER", "FULL", "CROSS", "JOIN", "ON", "WHERE"
        };

        /// <summary>
        /// "UPDATE x SET ... FROM t [x] JOIN ... WHERE w" whose FROM holds the target itself: "UPDATE t _u SET ... FROM
        /// (as written) WHERE _u.ctid = x.ctid [AND (w)]", the FROM's row of the target being the row updated.
        /// </summary>
        private static void SelfJoin(List<Tok> t, int a, int set, int from, int where, string table, string row)
        {
            SetColumnsLose(t, set, from, t[a].Text.Trim('"'));
            SetColumnsLose(t, set, from, row.Trim('"'));
            int end = where < 0 ? t.Count : where;
            string whereText = where < 0 ? string.Empty : Text(t, where + 1, t.Count);
            string text = "UPDATE " + table + " _u " + Text(t, set, from).TrimEnd() + " " + Text(t, from, end).TrimEnd()
                + " WHERE _u.ctid = " + row + ".ctid" + (whereText.Length > 0 ? " AND (" + whereText + ")" : string.Empty);
            t.Clear();
            t.AddRange(Tokenize(text));
        }

        /// <summary>SET x.col = ... (between SET and <paramref name="end"/>) loses the target's name or alias x.</summary>
        private static void SetColumnsLose(List<Tok> t, int set, int end, string alias)
        {
            int depth = 0;
            for (int i = set + 1; i < end; i++)
            {
                if (t[i].Kind == K.LParen) depth++;
                else if (t[i].Kind == K.RParen) depth--;
                else if (depth == 0 && t[i].Is("WHERE")) return;
                int d = Next(t, i + 1);
                if (depth == 0 && d == i + 1 && t[d].Kind == K.Dot && string.Equals(t[i].Text.Trim('"'), alias, StringComparison.OrdinalIgnoreCase))
                {
                    int before = Prev(t, i - 1);
                    if (before == set || t[before].Kind == K.Comma)
                    {
                        t[i] = new Tok(K.Space, string.Empty);
                        t[d] = new Tok(K.Space, string.Empty);
                    }
                }
            }
        }

        /// <summary>CONVERT's and CAST's target types, and the date part of DATEADD, DATEDIFF, DATEPART, DATENAME as text.</summary>
        private static void Functions(List<Tok> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i].Kind != K.Word)
                    continue;
                int open = Next(t, i + 1);
                if (open < 0 || t[open].Kind != K.LParen)
                {
                    if ((t[i].Is("TABLE")) && Prev(t, i - 1) >= 0 && t[Prev(t, i - 1)].Text.StartsWith("CREATE", StringComparison.OrdinalIgnoreCase))
                        ColumnTypes(t, i);
                    continue;
                }
                int close = Close(t, open);
                List<int> commas = Commas(t, open, close);
                if ((t[i].Is("DATEADD") || t[i].Is("DATEDIFF") || t[i].Is("DATEPART") || t[i].Is("DATENAME")) && commas.Count > 0)
                {
                    int part = Next(t, open + 1);
                    if (part >= 0 && t[part].Kind == K.Word)
                        t[part] = new Tok(K.Str, "'" + t[part].Text.ToLowerInvariant() + "'");
                }
                else if (t[i].Is("CONVERT") && commas.Count > 0)
                {
                    string type = Text(t, open + 1, commas[0]);
                    string value = Text(t, commas[0] + 1, commas.Count > 1 ? commas[1] : close);
                    string style = commas.Count > 1 ? Text(t, commas[1] + 1, close) : null;
                    string pgType = PgType(type);
                    string lower = type.ToLowerInvariant();
                    string expr;
                    if (lower.Contains("char") || lower.Contains("text"))
                        expr = "CAST(tsql_convert_text(" + value + (style == null ? string.Empty : ", " + style) + ") AS " + pgType + ")";
                    else if (style != null && (lower.Contains("date") || lower.Contains("time")))
                        expr = "tsql_convert_datetime(" + value + ", " + style + ")";
                    else
                        expr = "CAST(" + value + " AS " + pgType + ")";
                    List<Tok> repl = Tokenize(expr);
                    t.RemoveRange(i, close - i + 1);
                    t.InsertRange(i, repl);
                }
                else if (t[i].Is("CAST") || t[i].Is("TRY_CAST"))
                {
                    int depth = 0;
                    for (int j = open + 1; j < close; j++)
                    {
                        if (t[j].Kind == K.LParen) depth++;
                        else if (t[j].Kind == K.RParen) depth--;
                        else if (depth == 0 && t[j].Is("AS"))
                        {
                            string pg = PgType(Text(t, j + 1, close));
                            t.RemoveRange(j + 1, close - j - 1);
                            t.Insert(j + 1, new Tok(K.Word, " " + pg));
                            if (t[i].Is("TRY_CAST"))
                                t[i] = new Tok(K.Word, "CAST");
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>The column types of "CREATE TABLE name (col type, ...)".</summary>
        private static void ColumnTypes(List<Tok> t, int table)
        {
            int open = -1;
            for (int i = table + 1; i < t.Count; i++)
                if (t[i].Kind == K.LParen) { open = i; break; }
            if (open < 0)
                return;
            int close = Close(t, open);
            var starts = new List<int> { open };
            starts.AddRange(Commas(t, open, close));
            // from the last column back: a type rewritten into fewer tokens (char(4)) moves only what follows it
            starts.Reverse();
            foreach (int s in starts)
            {
                int col = Next(t, s + 1);
                int type = col < 0 ? -1 : Next(t, col + 1);
                if (type < 0 || type >= close || t[type].Kind != K.Word)
                    continue;
                int end = type + 1;
                int n = Next(t, end);
                if (n >= 0 && t[n].Kind == K.LParen)
                    end = Close(t, n) + 1;
                string pg = PgType(Text(t, type, end));
                t.RemoveRange(type, end - type);
                t.Insert(type, new Tok(K.Word, pg));
                close = Close(t, open);
            }
        }

        /// <summary>A T-SQL type as PostgreSQL names it: varchar(max) is text, datetime timestamp, ...</summary>
        internal static string PgType(string type)
        {
            string name = type.Trim();
            string args = string.Empty;
            int p = name.IndexOf('(');
            if (p > 0)
            {
                args = name.Substring(p).Replace(" ", string.Empty);
                name = name.Substring(0, p).Trim();
            }
            name = name.Trim('[', ']');
            if (args.Equals("(max)", StringComparison.OrdinalIgnoreCase))
                return name.IndexOf("binary", StringComparison.OrdinalIgnoreCase) >= 0 ? "bytea" : "text";
            string pg;
            if (s_Types.TryGetValue(name, out pg))
                return pg.Contains("(") || pg == "bytea" || pg == "timestamp" || pg == "uuid" || pg == "boolean" || pg == "smallint" || pg == "text" || pg == "double precision" ? pg : pg + args;
            return name + args;
        }

        /// <summary>
        /// "SELECT [DISTINCT] TOP n ..." is "SELECT [DISTINCT] ... LIMIT n", the LIMIT at the end of that SELECT
        /// (its closing parenthesis or the statement's end).
        /// </summary>
        private static void Top(List<Tok> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("TOP"))
                    continue;
                int p = Prev(t, i - 1);
                if (p >= 0 && (t[p].Is("DISTINCT") || t[p].Is("ALL")))
                    p = Prev(t, p - 1);
                if (p < 0 || !t[p].Is("SELECT"))
                    continue;
                int n = Next(t, i + 1);
                if (n < 0)
                    continue;
                int last;
                string count;
                if (t[n].Kind == K.LParen)
                {
                    last = Close(t, n);
                    count = Text(t, n + 1, last);
                }
                else
                {
                    last = n;
                    count = t[n].Text;
                }
                // The end of this SELECT: the parenthesis that closes the one it stands in, a semicolon, or the end.
                int depth = 0, end = t.Count;
                for (int j = last + 1; j < t.Count; j++)
                {
                    if (t[j].Kind == K.LParen) depth++;
                    else if (t[j].Kind == K.RParen)
                    {
                        if (depth == 0) { end = j; break; }
                        depth--;
                    }
                    else if (t[j].Kind == K.Semi && depth == 0) { end = j; break; }
                }
                while (end > 0 && t[end - 1].Kind == K.Space)
                    end--;
                t.Insert(end, new Tok(K.Word, " LIMIT " + count));
                for (int j = i; j <= last; j++)
                    t[j] = new Tok(K.Space, j == i ? string.Empty : (j == last ? string.Empty : string.Empty));
                // Keep one space where TOP n stood.
                t[i] = new Tok(K.Space, string.Empty);
            }
        }

        #endregion
    }
}

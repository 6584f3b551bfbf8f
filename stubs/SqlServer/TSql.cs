// Part of the SQL Server stand-in: splits a T-SQL batch into statements and rewrites each one for
// SQLite (TOP, N'', dbo., IDENTITY, ISNULL, GETDATE, CAST AS binary, DELETE without FROM, ...).
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>
    /// Turns T-SQL text into tokens, cuts a batch into statements and rewrites each DML or query
    /// statement into SQLite syntax, with Tokenize feeding Split and Rewrite handling one
    /// statement's tokens before NestJoins brackets chained joins. Join turns tokens back into text
    /// and requotes strings.
    /// </summary>
    enum Kind { Word, Quoted, String, Number, Blob, Var, Punct }

    class Token
    {
        public Kind Kind;
        public string Text;
        public Token(Kind kind, string text) { Kind = kind; Text = text; }
        /// <summary>The keyword this token spells, upper case; empty for anything but a plain word.</summary>
        public string Key => Kind == Kind.Word ? Text.ToUpperInvariant() : "";
        /// <summary>The identifier without brackets or quotes.</summary>
        public string Name => Kind == Kind.Quoted ? Text.Substring(1, Text.Length - 2) : Text;
        public bool IsName => Kind == Kind.Word || Kind == Kind.Quoted;
        public bool Is(string s) => Kind == Kind.Punct ? Text == s : Key == s;
        public override string ToString() => Text;
    }

    static class TSql
    {
        public static List<Token> Tokenize(string sql)
        {
            var tokens = new List<Token>();
            var i = 0;
            while (i < sql.Length)
            {
                var c = sql[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && At(sql, i + 1) == '-') { while (i < sql.Length && sql[i] != '\n') i++; continue; }
                if (c == '/' && At(sql, i + 1) == '*') { var end = sql.IndexOf("*/", i + 2); i = end < 0 ? sql.Length : end + 2; continue; }
                var start = i;
                // The N prefix is dropped, so N'x' and 'x' give the same token, whereas SQL Server
                // types the first as nvarchar and the second as varchar.
                if ((c == 'N' || c == 'n') && At(sql, i + 1) == '\'') { i++; c = '\''; start = i; }
                if (c == '\'')
                {
                    var sb = new StringBuilder();
                    i++;
                    while (i < sql.Length)
                    {
                        if (sql[i] == '\'') { if (At(sql, i + 1) == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
                        sb.Append(sql[i++]);
                    }
                    tokens.Add(new Token(Kind.String, sb.ToString()));
                    continue;
                }
                if (c == '[' || c == '"')
                {
                    var close = c == '[' ? ']' : '"';
                    var end = sql.IndexOf(close, i + 1);
                    if (end < 0) end = sql.Length - 1;
                    tokens.Add(new Token(Kind.Quoted, "[" + sql.Substring(i + 1, end - i - 1) + "]"));
                    i = end + 1;
                    continue;
                }
                if (c == '0' && (At(sql, i + 1) == 'x' || At(sql, i + 1) == 'X'))
                {
                    i += 2;
                    while (i < sql.Length && Uri.IsHexDigit(sql[i])) i++;
                    tokens.Add(new Token(Kind.Blob, "X'" + sql.Substring(start + 2, i - start - 2) + ((i - start) % 2 == 1 ? "0" : "") + "'"));
                    continue;
                }
                if (char.IsDigit(c) || (c == '.' && char.IsDigit(At(sql, i + 1))))
                {
                    while (i < sql.Length && (char.IsDigit(sql[i]) || sql[i] == '.' || ((sql[i] == 'e' || sql[i] == 'E') && char.IsDigit(At(sql, i + 1))))) i++;
                    tokens.Add(new Token(Kind.Number, sql.Substring(start, i - start)));
                    continue;
                }
                if (c == '@' || c == '#' || char.IsLetter(c) || c == '_')
                {
                    i++;
                    while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || sql[i] == '@' || sql[i] == '#' || sql[i] == '$')) i++;
                    tokens.Add(new Token(c == '@' ? Kind.Var : Kind.Word, sql.Substring(start, i - start)));
                    continue;
                }
                var two = i + 1 < sql.Length ? sql.Substring(i, 2) : "";
                if (two == "<>" || two == "!=" || two == "<=" || two == ">=" || two == "||")
                {
                    tokens.Add(new Token(Kind.Punct, two));
                    i += 2;
                    continue;
                }
                tokens.Add(new Token(Kind.Punct, c.ToString()));
                i++;
            }
            return tokens;
        }

        static char At(string s, int i) => i < s.Length ? s[i] : '\0';

        static readonly HashSet<string> Starts = new HashSet<string> {
            "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "SET", "IF", "DECLARE", "EXEC", "EXECUTE",
            "BACKUP", "RESTORE", "USE", "DBCC", "TRUNCATE", "PRINT", "BEGIN", "COMMIT", "ROLLBACK", "ELSE", "END", "WHILE", "RETURN" };

        /// <summary>Splits a batch into statements at ';' and where a new statement keyword starts at the top level.</summary>
        public static List<List<Token>> Split(List<Token> tokens)
        {
            var result = new List<List<Token>>();
            var current = new List<Token>();
            var depth = 0;
            void Flush() { if (current.Count > 0) result.Add(current); current = new List<Token>(); }
            for (var i = 0; i < tokens.Count; i++)
            {
                var t = tokens[i];
                if (t.Is("(")) depth++;
                if (t.Is(")")) depth--;
                // a trigger, procedure, function or view is the only statement of its batch
                if (current.Count > 1 && (current[0].Key == "CREATE" || current[0].Key == "ALTER") && Bodies.Contains(current[1].Key)) { current.Add(t); continue; }
                if (depth == 0 && t.Is(";")) { Flush(); continue; }
                if (depth == 0 && current.Count > 0 && Starts.Contains(t.Key) && StartsStatement(current, t, i > 0 ? tokens[i - 1] : null))
                    Flush();
                current.Add(t);
                // BEGIN, END, ELSE and an IF's condition stand as statements of their own.
                if (depth == 0 && (t.Key == "END" || t.Key == "ELSE" || (t.Key == "BEGIN" && current.Count == 1 && !IsTransaction(tokens, i + 1)))) Flush();
            }
            Flush();
            return result;
        }

        static readonly HashSet<string> Bodies = new HashSet<string> { "TRIGGER", "PROCEDURE", "PROC", "FUNCTION", "VIEW" };

        static bool IsTransaction(List<Token> tokens, int i) => i < tokens.Count && (tokens[i].Key == "TRAN" || tokens[i].Key == "TRANSACTION");

        static bool StartsStatement(List<Token> current, Token t, Token previous)
        {
            var first = current[0].Key;
            var prev = previous?.Key ?? "";
            if (prev == "UNION" || prev == "ALL" || prev == "EXCEPT" || prev == "INTERSECT" || prev == "EXISTS") return false;
            switch (t.Key)
            {
                case "SELECT":
                    if (first == "INSERT") return current.Any(x => x.Key == "VALUES");
                    if (first == "IF" || first == "WHILE") return current.Count > 1;
                    return true;
                case "SET": return first != "UPDATE" && first != "ALTER";
                case "END": case "ELSE": return true;
                case "DELETE": case "UPDATE": case "INSERT":
                    return !(t.Key != "INSERT" && prev == "ON") && prev != "FOR" && prev != "AFTER" && prev != "OF" && previous?.Text != ",";
                case "BEGIN": case "COMMIT": case "ROLLBACK": return true;
                case "DROP": return first != "ALTER";
                case "CREATE": case "ALTER": return first != "ALTER" || current.Count > 3;
                default: return true;
            }
        }

        public static string Join(IEnumerable<Token> tokens)
        {
            var sb = new StringBuilder();
            foreach (var t in tokens)
            {
                if (sb.Length > 0) sb.Append(' ');
                sb.Append(t.Kind == Kind.String ? "'" + t.Text.Replace("'", "''") + "'" : t.Text);
            }
            return sb.ToString();
        }

        /// <summary>Rewrites one DML or query statement for SQLite.</summary>
        public static List<Token> Rewrite(List<Token> s)
        {
            s = new List<Token>(s);
            for (var i = 0; i < s.Count; i++)
            {
                var t = s[i];
                // db.dbo.name, dbo.name, db..name -> name
                if (t.IsName && i + 2 < s.Count && s[i + 1].Is(".") && s[i + 2].IsName && s[i + 2].Name.Equals("dbo", StringComparison.OrdinalIgnoreCase) && i + 3 < s.Count && s[i + 3].Is("."))
                { s.RemoveRange(i, 4); i--; continue; }
                if (t.IsName && t.Name.Equals("dbo", StringComparison.OrdinalIgnoreCase) && i + 1 < s.Count && s[i + 1].Is(".")) { s.RemoveRange(i, 2); i--; continue; }
                if (t.IsName && i + 2 < s.Count && s[i + 1].Is(".") && s[i + 2].Is(".")) { s.RemoveRange(i, 3); i--; continue; }
                switch (t.Key)
                {
                    case "TOP":
                        var count = s[i + 1];
                        var width = 2;
                        if (count.Is("(")) { count = s[i + 2]; width = 4; }
                        s.RemoveRange(i, width);
                        s.Insert(EndOfSelect(s, i), new Token(Kind.Word, "LIMIT " + count.Text));
                        i--;
                        break;
                    case "ISNULL": t.Text = "IFNULL"; break;
                    // SQL Server's LEN leaves out trailing spaces, while SQLite's LENGTH counts
                    // them, so the two differ for such strings.
                    case "LEN": t.Text = "LENGTH"; break;
                    case "GETDATE": s[i] = new Token(Kind.Word, "strftime('%Y-%m-%d %H:%M:%f','now','localtime')"); s.RemoveRange(i + 1, 2); break;
                    case "NOLOCK":
                        if (i >= 2 && s[i - 1].Is("(") && s[i - 2].Key == "WITH") { s.RemoveRange(i - 2, 4); i -= 3; }
                        break;
                    case "CAST":
                        // CAST(x AS binary(n)) keeps SQL Server's fixed-length bytes
                        var close = Close(s, i + 1);
                        var asAt = s.FindLastIndex(close, close - i, x => x.Key == "AS");
                        if (asAt > 0 && (s[asAt + 1].Key == "BINARY" || s[asAt + 1].Key == "VARBINARY"))
                        {
                            var size = s[asAt + 2].Is("(") ? s[asAt + 3].Text : "30";
                            var fixedLength = s[asAt + 1].Key == "BINARY";
                            s.RemoveRange(asAt, close - asAt);
                            s.Insert(asAt, new Token(Kind.Punct, ","));
                            s.Insert(asAt + 1, new Token(Kind.Number, fixedLength ? size : "0"));
                            s[i] = new Token(Kind.Word, "tobinary");
                        }
                        break;
                    case "CONVERT":
                        // CONVERT(type, x[, style]) -> CAST(x AS type)
                        var end = Close(s, i + 1);
                        var comma = FindTop(s, i + 2, end, ",");
                        if (comma > 0)
                        {
                            var type = s.GetRange(i + 2, comma - i - 2);
                            // A third CONVERT argument, the style, is dropped, so it has no effect
                            // on formatting here, unlike in SQL Server.
                            var next = FindTop(s, comma + 1, end, ",");
                            var expr = s.GetRange(comma + 1, (next > 0 ? next : end) - comma - 1);
                            var replaced = new List<Token> { new Token(Kind.Word, "CAST"), new Token(Kind.Punct, "(") };
                            replaced.AddRange(expr);
                            replaced.Add(new Token(Kind.Word, "AS"));
                            replaced.AddRange(type);
                            replaced.Add(new Token(Kind.Punct, ")"));
                            s.RemoveRange(i, end - i + 1);
                            s.InsertRange(i, replaced);
                            i--;
                        }
                        break;
                    case "VARCHAR": case "NVARCHAR": case "CHAR": case "NCHAR":
                        // The length is removed, so CAST(x AS varchar(5)) keeps the whole value,
                        // where SQL Server would cut it to five characters.
                        if (i > 0 && s[i - 1].Key == "AS") { t.Text = "TEXT"; if (i + 1 < s.Count && s[i + 1].Is("(")) s.RemoveRange(i + 1, 3); }
                        break;
                    case "DATETIME":
                        // The cast gives text, not a datetime value as in SQL Server.
                        if (i > 0 && s[i - 1].Key == "AS") t.Text = "TEXT";
                        break;
                    case "DATEDIFF": case "DATEADD": case "DATEPART": case "DATENAME":
                        if (s[i + 2].Kind == Kind.Word) s[i + 2] = new Token(Kind.String, s[i + 2].Text.ToLowerInvariant());
                        break;
                    case "SCOPE_IDENTITY":
                    case "IDENT_CURRENT":
                        // IDENT_CURRENT's table argument is discarded with its parentheses, so it
                        // gives the last row id inserted on this connection, not the table's last
                        // identity across all sessions as in SQL Server.
                        s[i] = new Token(Kind.Word, "last_insert_rowid()");
                        s.RemoveRange(i + 1, Close(s, i + 1) - i);
                        break;
                }
                if (t.Kind == Kind.Var)
                {
                    var v = t.Text.ToUpperInvariant();
                    if (v == "@@IDENTITY") s[i] = new Token(Kind.Word, "last_insert_rowid()");
                    else if (v == "@@VERSION") s[i] = new Token(Kind.String, Engine.Version);
                    else if (v == "@@ROWCOUNT") s[i] = new Token(Kind.Word, "changes()");
                }
                // '+' next to a string is concatenation
                if (t.Is("+") && ((i > 0 && s[i - 1].Kind == Kind.String) || (i + 1 < s.Count && s[i + 1].Kind == Kind.String))) s[i] = new Token(Kind.Punct, "||");
            }
            // DELETE t WHERE -> DELETE FROM t WHERE
            if (s.Count > 1 && s[0].Key == "DELETE" && s[1].Key != "FROM") s.Insert(1, new Token(Kind.Word, "FROM"));
            // INSERT t (...) VALUES -> INSERT INTO t (...) VALUES
            if (s.Count > 1 && s[0].Key == "INSERT" && s[1].Key != "INTO") s.Insert(1, new Token(Kind.Word, "INTO"));
            return NestJoins(s);
        }

        /// <summary>a JOIN b JOIN c ON x ON y -> a JOIN (b JOIN c ON x) ON y, as SQL Server reads it.</summary>
        static List<Token> NestJoins(List<Token> s)
        {
            for (var i = 0; i < s.Count; i++)
            {
                if (s[i].Key != "JOIN") continue;
                // count JOINs and ONs that follow at the same depth
                int depth = 0, pendingJoins = 0;
                for (var j = i + 1; j < s.Count; j++)
                {
                    if (s[j].Is("(")) depth++;
                    if (s[j].Is(")")) { if (depth == 0) break; depth--; }
                    if (depth != 0) continue;
                    if (s[j].Key == "JOIN") pendingJoins++;
                    if (s[j].Key == "ON")
                    {
                        if (pendingJoins == 0) break;
                        pendingJoins--;
                        if (pendingJoins == 0)
                        {
                            // the ON at j closes the inner join opened after i; the next ON closes i's
                            var outerOn = -1; var d = 0;
                            for (var k = j + 1; k < s.Count; k++)
                            {
                                if (s[k].Is("(")) d++;
                                if (s[k].Is(")")) { if (d == 0) break; d--; }
                                if (d == 0 && (s[k].Key == "JOIN")) break;
                                if (d == 0 && s[k].Key == "ON") { outerOn = k; break; }
                            }
                            if (outerOn < 0) break;
                            s.Insert(outerOn, new Token(Kind.Punct, ")"));
                            s.Insert(i + 1, new Token(Kind.Punct, "("));
                            break;
                        }
                    }
                }
            }
            return s;
        }

        /// <summary>Index of the ')' that closes the '(' at open.</summary>
        public static int Close(List<Token> s, int open)
        {
            var depth = 0;
            for (var i = open; i < s.Count; i++)
            {
                if (s[i].Is("(")) depth++;
                if (s[i].Is(")") && --depth == 0) return i;
            }
            return s.Count - 1;
        }

        static int FindTop(List<Token> s, int from, int to, string punct)
        {
            var depth = 0;
            for (var i = from; i < to; i++)
            {
                if (s[i].Is("(")) depth++;
                if (s[i].Is(")")) depth--;
                if (depth == 0 && s[i].Is(punct)) return i;
            }
            return -1;
        }

        /// <summary>Where a SELECT that starts before i ends: its closing parenthesis, a UNION, or the statement's end.</summary>
        static int EndOfSelect(List<Token> s, int i)
        {
            var depth = 0;
            for (; i < s.Count; i++)
            {
                if (s[i].Is("(")) depth++;
                if (s[i].Is(")") && --depth < 0) return i;
                if (depth == 0 && (s[i].Key == "UNION" || s[i].Key == "EXCEPT" || s[i].Key == "INTERSECT")) return i;
            }
            return s.Count;
        }
    }
}

// Part of the SQL Server stand-in: a session on one database (one SQLite file), running the
// statements of a batch with SQL Server's results, and the statements SQLite has no word for
// (CREATE/BACKUP/RESTORE DATABASE, ALTER TABLE ... ALTER COLUMN, IDENTITY, sysobjects, ...).
using System.Globalization;
using System.IO.Compression;
using System.Text;
using System.Text.Json;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    class Settings
    {
        public int Port { get; set; } = 1433;
        public string User { get; set; } = "sa";
        public string Password { get; set; } = "";
        public string DataFolder { get; set; } = "data";

        public static Settings Load(string path)
        {
            var settings = JsonSerializer.Deserialize<Settings>(File.ReadAllText(path));
            settings.DataFolder = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(path)), settings.DataFolder));
            Directory.CreateDirectory(settings.DataFolder);
            return settings;
        }

        public string PathOf(string database) => Path.Combine(DataFolder, database + ".db");

        /// <summary>The database's name as its file spells it, or null when there is none; master always exists.</summary>
        public string FindDatabase(string name)
        {
            if (name.Equals("master", StringComparison.OrdinalIgnoreCase)) return "master";
            return Databases().FirstOrDefault(d => d.Equals(name, StringComparison.OrdinalIgnoreCase));
        }

        public IEnumerable<string> Databases() =>
            new[] { "master" }.Concat(Directory.GetFiles(DataFolder, "*.db").Select(Path.GetFileNameWithoutExtension)
                .Where(n => !n.Equals("master", StringComparison.OrdinalIgnoreCase)).OrderBy(n => n, StringComparer.OrdinalIgnoreCase));
    }

    class SqlError : Exception
    {
        public int Number;
        public SqlError(int number, string message) : base(message) { Number = number; }
    }

    static class Engine
    {
        public const string Version = "Microsoft SQL Server 2008 (SP3) - 10.0.5500.0 (X64) stand-in on SQLite";
        public static string FormatDate(DateTime d) => d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
    }

    class Session : IDisposable
    {
        readonly Settings settings;
        SqliteConnection conn;
        SqliteTransaction tx;
        bool nocount;
        Dictionary<string, object> parameters;
        public string Database { get; private set; }
        public string LastError { get; private set; }

        public Session(Settings settings, string database)
        {
            this.settings = settings;
            Open(database);
        }

        void Open(string database)
        {
            conn?.Dispose();
            conn = Connect(settings.PathOf(database));
            Database = database;
            Exec("CREATE TEMP TABLE sysdatabases(name TEXT COLLATE SQLSERVER, dbid INTEGER, filename TEXT)");
            // Indexes and triggers of the SQLite schema show up here with xtype K; SQL Server's
            // sysobjects lists triggers as TR and has no row for a plain index.
            Exec("CREATE TEMP VIEW sysobjects AS SELECT rowid AS id, name COLLATE SQLSERVER AS name, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'K' END AS xtype " +
                 "FROM main.sqlite_master WHERE name NOT LIKE 'sqlite%'");
            Exec("CREATE TEMP VIEW syscolumns AS SELECT m.rowid AS id, p.name COLLATE SQLSERVER AS name, p.cid + 1 AS colid " +
                 "FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table'");
        }

        static SqliteConnection Connect(string path)
        {
            var c = new SqliteConnection("Data Source=" + path + ";Pooling=False;Default Timeout=30");
            c.Open();
            // Ordinal comparison ignoring case once trailing spaces are trimmed; SQL Server's
            // case-insensitive collations also ignore trailing spaces but sort by language rules,
            // so ORDER BY over punctuation or accented text can come out in another order.
            c.CreateCollation("SQLSERVER", (a, b) => string.Compare(a.TrimEnd(), b.TrimEnd(), StringComparison.OrdinalIgnoreCase));
            // Only the last dotted part is used, and any table, view, index or trigger of that
            // name matches; SQL Server's OBJECT_ID resolves the schema and database parts and
            // takes an optional type argument that this function does not accept.
            c.CreateFunction("object_id", (string name) => ObjectId(c, name));
            // Any property other than IsUserTable gives 0; SQL Server's OBJECTPROPERTY knows many
            // more and returns NULL for a property name it does not recognize.
            c.CreateFunction("objectproperty", (long? id, string property) =>
                id == null ? (long?)null : property.Equals("IsUserTable", StringComparison.OrdinalIgnoreCase)
                    ? Scalar(c, "SELECT COUNT(0) FROM sqlite_master WHERE type = 'table' AND rowid = " + id) : 0);
            c.CreateFunction("tobinary", (object value, long size) => ToBinary(value, (int)size));
            c.CreateFunction("left", (string s, long n) => s == null ? null : s.Substring(0, (int)Math.Min(n, s.Length)));
            c.CreateFunction("right", (string s, long n) => s == null ? null : s.Substring(s.Length - (int)Math.Min(n, s.Length)));
            // A null string to search gives 0 where SQL Server's CHARINDEX gives NULL, and
            // matching always ignores case instead of following the collation.
            c.CreateFunction("charindex", (string find, string s) => s == null ? 0 : s.IndexOf(find, StringComparison.OrdinalIgnoreCase) + 1);
            c.CreateFunction("newid", () => Guid.NewGuid().ToString().ToUpperInvariant(), false);
            c.CreateFunction("datediff", (string part, string a, string b) => DateDiff(part, a, b));
            c.CreateFunction("dateadd", (string part, long n, string d) => DateAdd(part, n, d));
            c.CreateFunction("datepart", (string part, string d) => DatePart(part, d));
            return c;
        }

        static long? ObjectId(SqliteConnection c, string name)
        {
            if (name == null) return null;
            var parts = name.Split('.');
            var bare = parts[parts.Length - 1].Trim('[', ']', '"');
            using var cmd = c.CreateCommand();
            cmd.CommandText = "SELECT rowid FROM sqlite_master WHERE name = $n COLLATE NOCASE";
            cmd.Parameters.AddWithValue("$n", bare);
            return cmd.ExecuteScalar() as long?;
        }

        static long Scalar(SqliteConnection c, string sql)
        {
            using var cmd = c.CreateCommand();
            cmd.CommandText = sql;
            return (long)cmd.ExecuteScalar();
        }

        static byte[] ToBinary(object value, int size)
        {
            byte[] bytes = value switch
            {
                null => null,
                byte[] b => b,
                long l => l >= int.MinValue && l <= int.MaxValue ? BitConverter.GetBytes((int)l).Reverse().ToArray() : BitConverter.GetBytes(l).Reverse().ToArray(),
                double d => BitConverter.GetBytes(d).Reverse().ToArray(),
                _ => Encoding.Unicode.GetBytes(value.ToString()),
            };
            if (bytes == null || size <= 0) return bytes;
            var result = new byte[size];
            Array.Copy(bytes, result, Math.Min(size, bytes.Length));
            return result;
        }

        static DateTime? ParseDate(string s) =>
            DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out var d) ? d : null;

        static long? DateDiff(string part, string a, string b)
        {
            var x = ParseDate(a); var y = ParseDate(b);
            if (x == null || y == null) return null;
            DateTime from = x.Value, to = y.Value;
            switch (part)
            {
                case "year": case "yy": case "yyyy": return to.Year - from.Year;
                case "month": case "mm": case "m": return (to.Year - from.Year) * 12 + to.Month - from.Month;
                case "day": case "dd": case "d": return (long)(to.Date - from.Date).TotalDays;
                // Counts whole elapsed hours: 10:59 to 11:01 gives 0, while SQL Server counts hour
                // boundaries crossed and gives 1.
                case "hour": case "hh": return (long)Math.Floor((to - from).TotalHours - 1e-9 + (to.Minute == from.Minute && to.Second == from.Second ? 1e-9 : 0));
                case "minute": case "mi": case "n": return (long)(new DateTime(to.Ticks - to.Ticks % TimeSpan.TicksPerMinute) - new DateTime(from.Ticks - from.Ticks % TimeSpan.TicksPerMinute)).TotalMinutes;
                case "second": case "ss": case "s": return (long)(new DateTime(to.Ticks - to.Ticks % TimeSpan.TicksPerSecond) - new DateTime(from.Ticks - from.Ticks % TimeSpan.TicksPerSecond)).TotalSeconds;
                // Other parts, such as week, quarter, dayofyear or millisecond, end in error 155
                // here although SQL Server's DATEDIFF accepts them; DATEADD and DATEPART below
                // have the same gap.
                default: throw new SqlError(155, "'" + part + "' is not a recognized datediff option.");
            }
        }

        static string DateAdd(string part, long n, string d)
        {
            var x = ParseDate(d);
            if (x == null) return null;
            var v = x.Value;
            switch (part)
            {
                case "year": case "yy": case "yyyy": return Engine.FormatDate(v.AddYears((int)n));
                case "month": case "mm": case "m": return Engine.FormatDate(v.AddMonths((int)n));
                case "day": case "dd": case "d": return Engine.FormatDate(v.AddDays(n));
                case "hour": case "hh": return Engine.FormatDate(v.AddHours(n));
                case "minute": case "mi": case "n": return Engine.FormatDate(v.AddMinutes(n));
                case "second": case "ss": case "s": return Engine.FormatDate(v.AddSeconds(n));
                default: throw new SqlError(155, "'" + part + "' is not a recognized dateadd option.");
            }
        }

        static long? DatePart(string part, string d)
        {
            var x = ParseDate(d);
            if (x == null) return null;
            var v = x.Value;
            switch (part)
            {
                case "year": case "yy": case "yyyy": return v.Year;
                case "month": case "mm": case "m": return v.Month;
                case "day": case "dd": case "d": return v.Day;
                case "hour": case "hh": return v.Hour;
                case "minute": case "mi": case "n": return v.Minute;
                case "second": case "ss": case "s": return v.Second;
                // Sunday gives 1, as under SQL Server's default DATEFIRST of 7; SET DATEFIRST has
                // no effect on this session, so the numbering never shifts.
                case "weekday": case "dw": return (long)v.DayOfWeek + 1;
                default: throw new SqlError(155, "'" + part + "' is not a recognized datepart option.");
            }
        }

        void Exec(string sql)
        {
            using var cmd = conn.CreateCommand();
            cmd.CommandText = sql;
            cmd.Transaction = tx;
            cmd.ExecuteNonQuery();
        }

        public void Begin() { if (tx == null) tx = conn.BeginTransaction(); }
        /// <summary>
        /// With no open transaction COMMIT and ROLLBACK do nothing; SQL Server raises errors 3902
        /// and 3903 instead.
        /// </summary>
        public void Commit() { tx?.Commit(); tx = null; }
        public void Rollback() { tx?.Rollback(); tx = null; }

        public void Dispose()
        {
            tx?.Dispose();
            conn?.Dispose();
        }

        /// <summary>Runs every statement of a batch, writing results; stops at the first error. False on error.</summary>
        public bool RunBatch(string sql, Dictionary<string, object> values, TokenWriter w, bool inProc)
        {
            parameters = values ?? new Dictionary<string, object>();
            var statements = TSql.Split(TSql.Tokenize(sql));
            try
            {
                Run(statements, 0, statements.Count, w, inProc);
                if (!inProc) w.Done(0, 0, 0);
                return true;
            }
            catch (Exception ex)
            {
                // The rest of the batch is skipped after any failure; SQL Server ends only the
                // failing statement for run-time errors such as 2627 or 515 and goes on with the
                // next one unless XACT_ABORT is on.
                var number = ex is SqlError e ? e.Number : ErrorNumber(ex.Message);
                LastError = Message(ex);
                // Every error goes out at severity 16; SQL Server reports some at other levels,
                // such as 14 for a duplicate key.
                w.Error(number, LastError, 16);
                if (inProc) w.DoneInProc(TokenWriter.DoneError, 0); else w.Done(TokenWriter.DoneError, 0, 0);
                return false;
            }
        }

        static int ErrorNumber(string message) =>
            message.Contains("no such table") ? 208 : message.Contains("no such column") ? 207 :
            message.Contains("UNIQUE constraint") ? 2627 : message.Contains("already exists") ? 2714 :
            message.Contains("duplicate column") ? 2705 : message.Contains("NOT NULL constraint") ? 515 : 50000;

        static string Message(Exception ex)
        {
            var m = ex.Message;
            var sqlite = ex as SqliteException;
            if (sqlite == null) return m;
            string After(string marker) { var i = m.IndexOf(marker); return i < 0 ? "" : m.Substring(i + marker.Length).Trim().TrimEnd('.', '\''); }
            if (m.Contains("no such table:")) return "Invalid object name '" + After("no such table:").Replace("main.", "") + "'.";
            if (m.Contains("no such column:")) return "Invalid column name '" + After("no such column:") + "'.";
            // Every uniqueness failure is reported as a PRIMARY KEY violation numbered 2627; SQL
            // Server names UNIQUE KEY constraints as such and reports a duplicate in a unique
            // index as error 2601.
            if (m.Contains("UNIQUE constraint failed:")) return "Violation of PRIMARY KEY constraint. Cannot insert duplicate key (" + After("UNIQUE constraint failed:") + ").";
            if (m.Contains("already exists")) return "There is already an object named '" + After("table").Split(' ')[0] + "' in the database.";
            return m.Replace("SQLite Error " + sqlite.SqliteErrorCode + ": ", "");
        }

        /// <summary>Runs statements [from, to), following IF / ELSE / BEGIN ... END.</summary>
        void Run(List<List<Token>> statements, int from, int to, TokenWriter w, bool inProc)
        {
            for (var i = from; i < to; i++)
            {
                var s = statements[i];
                if (s[0].Key == "IF")
                {
                    var condition = Scalar(TSql.Rewrite(Prepend("SELECT CASE WHEN", s.Skip(1), "THEN 1 ELSE 0 END")));
                    var thenEnd = BlockEnd(statements, i + 1);
                    var hasElse = thenEnd < to && statements[thenEnd][0].Key == "ELSE";
                    var elseEnd = hasElse ? BlockEnd(statements, thenEnd + 1) : thenEnd;
                    if (Convert.ToInt64(condition) == 1) RunBlock(statements, i + 1, thenEnd, w, inProc);
                    else if (hasElse) RunBlock(statements, thenEnd + 1, elseEnd, w, inProc);
                    i = elseEnd - 1;
                    continue;
                }
                if (s[0].Key == "BEGIN" && s.Count == 1)
                {
                    var end = BlockEnd(statements, i);
                    RunBlock(statements, i, end, w, inProc);
                    i = end - 1;
                    continue;
                }
                Statement(s, w, inProc);
            }
        }

        void RunBlock(List<List<Token>> statements, int from, int to, TokenWriter w, bool inProc)
        {
            if (statements[from][0].Key == "BEGIN" && statements[from].Count == 1) Run(statements, from + 1, to - 1, w, inProc);
            else Run(statements, from, to, w, inProc);
        }

        /// <summary>The index after the statement or BEGIN ... END block that starts at i.</summary>
        static int BlockEnd(List<List<Token>> statements, int i)
        {
            if (i >= statements.Count) return i;
            if (statements[i][0].Key == "IF")
            {
                var end = BlockEnd(statements, i + 1);
                return end < statements.Count && statements[end][0].Key == "ELSE" ? BlockEnd(statements, end + 1) : end;
            }
            if (!(statements[i][0].Key == "BEGIN" && statements[i].Count == 1)) return i + 1;
            var depth = 0;
            for (var j = i; j < statements.Count; j++)
            {
                var s = statements[j];
                if (s[0].Key == "BEGIN" && s.Count == 1) depth++;
                if (s[0].Key == "END" && --depth == 0) return j + 1;
            }
            return statements.Count;
        }

        static List<Token> Prepend(string before, IEnumerable<Token> tokens, string after)
        {
            var result = TSql.Tokenize(before);
            result.AddRange(tokens);
            result.AddRange(TSql.Tokenize(after));
            return result;
        }

        object Scalar(List<Token> s)
        {
            using var cmd = Command(s);
            return cmd.ExecuteScalar();
        }

        SqliteCommand Command(List<Token> s)
        {
            var cmd = conn.CreateCommand();
            cmd.Transaction = tx;
            foreach (var t in s.Where(t => t.Kind == Kind.Var)) t.Text = t.Text.ToLowerInvariant();
            cmd.CommandText = TSql.Join(s);
            foreach (var p in parameters)
            {
                var name = p.Key.StartsWith("@") ? p.Key.ToLowerInvariant() : "@" + p.Key.ToLowerInvariant();
                if (!s.Any(t => t.Kind == Kind.Var && t.Text == name) || cmd.Parameters.Contains(name)) continue;
                object v = p.Value switch
                {
                    null => DBNull.Value,
                    bool b => b ? 1L : 0L,
                    decimal d => (double)d,
                    _ => p.Value,
                };
                cmd.Parameters.AddWithValue(name, v);
            }
            if (cmd.CommandText.Contains("sysdatabases", StringComparison.OrdinalIgnoreCase)) RefreshDatabases();
            return cmd;
        }

        void RefreshDatabases()
        {
            Exec("DELETE FROM temp.sysdatabases");
            var id = 1;
            foreach (var name in settings.Databases())
            {
                using var cmd = conn.CreateCommand();
                cmd.Transaction = tx;
                cmd.CommandText = "INSERT INTO temp.sysdatabases VALUES ($n, $i, $f)";
                cmd.Parameters.AddWithValue("$n", name);
                cmd.Parameters.AddWithValue("$i", id++);
                cmd.Parameters.AddWithValue("$f", settings.PathOf(name));
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>Ends a statement's results; the client takes the row count of INSERT, UPDATE and DELETE as affected rows.</summary>
        void Done(TokenWriter w, bool inProc, long rows, bool count, string statement = "")
        {
            var status = (ushort)(TokenWriter.DoneMore | (count && !nocount ? TokenWriter.DoneCount : 0));
            var command = (ushort)(statement == "INSERT" ? 0xC3 : statement == "DELETE" ? 0xC4 : statement == "UPDATE" ? 0xC5 : statement == "SELECT" ? 0xC1 : 0);
            w.Done(status, command, rows, (byte)(inProc ? 0xFF : 0xFD));
        }

        string Value(Token t) => t.Kind == Kind.Var ? Convert.ToString(parameters.TryGetValue(t.Text, out var v) ? v : null, CultureInfo.InvariantCulture) : t.Name;

        string OptionValue(List<Token> s, string option)
        {
            var i = s.FindIndex(t => t.Key == option);
            return i >= 0 && i + 2 < s.Count && s[i + 1].Is("=") ? Value(s[i + 2]) : null;
        }

        void Statement(List<Token> s, TokenWriter w, bool inProc)
        {
            var k0 = s[0].Key;
            var k1 = s.Count > 1 ? s[1].Key : "";
            switch (k0)
            {
                case "SET":
                    // Only NOCOUNT is honoured; every other SET option, such as DATEFIRST,
                    // XACT_ABORT or IDENTITY_INSERT, is accepted and has no effect.
                    if (k1 == "NOCOUNT") nocount = s[2].Key == "ON";
                    return;
                case "USE":
                    var db = settings.FindDatabase(Value(s[1])) ?? throw new SqlError(911, "Database '" + Value(s[1]) + "' does not exist.");
                    Open(db);
                    w.EnvChange(1, db, Database);
                    return;
                case "BEGIN": if (k1 == "TRAN" || k1 == "TRANSACTION") Begin(); return;
                case "COMMIT": Commit(); return;
                case "ROLLBACK": Rollback(); return;
                // PRINT sends nothing to the client, where SQL Server returns its text as an
                // informational message.
                case "PRINT": case "DBCC": case "END": case "ELSE": return;
                case "BACKUP":
                    if (k1 == "DATABASE") Backup(s);
                    Done(w, inProc, 0, false);
                    return;
                case "RESTORE":
                    Restore(s, w, inProc);
                    return;
                case "CREATE":
                    if (k1 == "DATABASE") { CreateDatabase(Value(s[2])); Done(w, inProc, 0, false); return; }
                    if (k1 == "TABLE") { Exec(TSql.Join(CreateTable(s))); Done(w, inProc, 0, false); return; }
                    if (k1 == "TRIGGER") { CreateTrigger(StripStorage(s)); Done(w, inProc, 0, false); return; }
                    if (k1 != "VIEW") { Exec(TSql.Join(StripStorage(TSql.Rewrite(s)))); Done(w, inProc, 0, false); return; }
                    break;
                case "DROP":
                    if (k1 == "DATABASE") { DropDatabase(Value(s[2])); Done(w, inProc, 0, false); return; }
                    if (k1 == "TRIGGER")
                    {
                        var trigger = StripStorage(s)[2].Name;
                        // IF EXISTS makes dropping a missing trigger succeed silently; SQL Server
                        // raises error 3701 for it.
                        foreach (var suffix in new[] { "", "_INSERT", "_UPDATE", "_DELETE" }) Exec("DROP TRIGGER IF EXISTS [" + trigger + suffix + "]");
                        Done(w, inProc, 0, false);
                        return;
                    }
                    break;
                case "ALTER":
                    if (k1 == "TABLE") AlterTable(s);
                    Done(w, inProc, 0, false);
                    return;
                case "TRUNCATE":
                    // Running as DELETE keeps SQLite's AUTOINCREMENT counter, so new identity
                    // values carry on after the old ones, while SQL Server's TRUNCATE TABLE resets
                    // the identity to its seed.
                    s = TSql.Tokenize("DELETE FROM " + TSql.Join(s.Skip(2)));
                    break;
            }
            if (k0 == "INSERT") s = ColumnListForIdentity(s);
            if (k0 == "SELECT") s = ExpandTableStars(s);
            Query(TSql.Rewrite(s), w, inProc);
        }

        void Query(List<Token> s, TokenWriter w, bool inProc)
        {
            using var cmd = Command(s);
            using var reader = cmd.ExecuteReader();
            if (reader.FieldCount == 0)
            {
                reader.Close();
                var k = s[0].Key;
                Done(w, inProc, reader.RecordsAffected, k == "INSERT" || k == "UPDATE" || k == "DELETE", k);
                return;
            }
            var rows = new List<object[]>();
            while (reader.Read())
            {
                var row = new object[reader.FieldCount];
                reader.GetValues(row);
                rows.Add(row.Select(v => v is DBNull ? null : v).ToArray());
            }
            var columns = Enumerable.Range(0, reader.FieldCount).Select(i => Describe(reader, i, rows)).ToList();
            foreach (var row in rows)
                for (var i = 0; i < columns.Count; i++) row[i] = ToColumn(columns[i], row[i]);
            WriteRows(w, columns, rows);
            Done(w, inProc, rows.Count, true, "SELECT");
        }

        static void WriteRows(TokenWriter w, List<Column> columns, List<object[]> rows)
        {
            w.ColumnMetadata(columns);
            foreach (var row in rows) w.Row(columns, row);
        }

        static Column Describe(SqliteDataReader reader, int i, List<object[]> rows)
        {
            var c = new Column { Name = reader.GetName(i) };
            string decl;
            try { decl = reader.GetDataTypeName(i).ToLowerInvariant(); }
            catch { decl = ""; }
            var sample = rows.Select(r => r[i]).FirstOrDefault(v => v != null);
            if (decl == "integer" || decl == "real" || decl == "text" || decl == "blob" || decl == "")
            {
                // an expression: typed by its values
                decl = sample switch
                {
                    long _ => rows.All(r => r[i] == null || ((long)r[i] >= int.MinValue && (long)r[i] <= int.MaxValue)) ? "int" : "bigint",
                    double _ => "float",
                    byte[] _ => "varbinary",
                    _ => "nvarchar",
                };
            }
            if (decl.Contains("bigint")) { c.Type = 0x26; c.Length = 8; }
            else if (decl.Contains("smallint")) { c.Type = 0x26; c.Length = 2; }
            else if (decl.Contains("tinyint")) { c.Type = 0x26; c.Length = 1; }
            else if (decl.Contains("bit")) { c.Type = 0x68; c.Length = 1; }
            else if (decl.Contains("int")) { c.Type = 0x26; c.Length = 4; }
            else if (decl.Contains("real")) { c.Type = 0x6D; c.Length = 4; }
            else if (decl.Contains("float") || decl.Contains("double")) { c.Type = 0x6D; c.Length = 8; }
            else if (decl.Contains("money")) { c.Type = 0x6A; c.Scale = 4; }
            else if (decl.Contains("decimal") || decl.Contains("numeric"))
            {
                c.Type = 0x6A;
                c.Scale = (byte)Math.Min(8, rows.Select(r => r[i] is double d ? Scale(d) : 0).DefaultIfEmpty(0).Max());
            }
            else if (decl.Contains("date")) { c.Type = 0x6F; c.Length = 8; }
            else if (decl.Contains("uniqueidentifier")) { c.Type = 0x24; c.Length = 16; }
            else if (decl.Contains("binary") || decl.Contains("image") || decl.Contains("blob") || decl.Contains("timestamp")) c.Type = 0xA5;
            else c.Type = 0xE7;
            return c;
        }

        static int Scale(double d)
        {
            var text = d.ToString("0.########", CultureInfo.InvariantCulture);
            var dot = text.IndexOf('.');
            return dot < 0 ? 0 : text.Length - dot - 1;
        }

        /// <summary>A stored value as the column's TDS type holds it; what can't be converted is NULL.</summary>
        static object ToColumn(Column c, object v)
        {
            if (v == null) return null;
            var inv = CultureInfo.InvariantCulture;
            switch (c.Type)
            {
                case 0x26: case 0x68:
                    if (v is long) return v;
                    if (v is double d) return (long)d;
                    var text = v.ToString().Trim();
                    if (long.TryParse(text, out var l)) return l;
                    if (double.TryParse(text, NumberStyles.Float, inv, out var dd)) return (long)dd;
                    if (bool.TryParse(text, out var b)) return b ? 1L : 0L;
                    return null;
                case 0x6D:
                    if (v is long n) return (double)n;
                    if (v is double) return v;
                    return double.TryParse(v.ToString(), NumberStyles.Float, inv, out var f) ? f : null;
                case 0x6A:
                    if (v is byte[]) return null;
                    return decimal.TryParse(System.Convert.ToString(v, inv), NumberStyles.Float, inv, out var m) ? m : null;
                case 0x6F:
                    if (v is long days) return new DateTime(1900, 1, 1).AddDays(days);
                    if (v is double od) return new DateTime(1900, 1, 1).AddDays(od);
                    return DateTime.TryParse(v.ToString(), inv, DateTimeStyles.None, out var date) ? date : null;
                case 0x24:
                    if (v is byte[] g && g.Length == 16) return new Guid(g);
                    return Guid.TryParse(v.ToString(), out var guid) ? guid : null;
                case 0xA5:
                    return v as byte[] ?? Encoding.Unicode.GetBytes(System.Convert.ToString(v, inv));
                default:
                    return v is byte[] bytes ? Encoding.Latin1.GetString(bytes) : System.Convert.ToString(v, inv);
            }
        }

        // ----- statements SQLite has no word for -----

        /// <summary>INSERT INTO t VALUES (...) leaves out t's identity column, as SQL Server does.</summary>
        List<Token> ColumnListForIdentity(List<Token> s)
        {
            var at = s.Count > 1 && s[1].Key == "INTO" ? 2 : 1;
            var table = s[at];
            var next = at + 1;
            while (next < s.Count && s[next].Is(".")) next += 2;
            if (next >= s.Count || s[next].Is("(")) return s;
            var name = s[next - 1].Name;
            var identity = IdentityColumn(name);
            if (identity == null) return s;
            var columns = TableColumns(name).Where(c => !c.Equals(identity, StringComparison.OrdinalIgnoreCase));
            var result = s.Take(next).ToList();
            result.AddRange(TSql.Tokenize("(" + string.Join(", ", columns.Select(c => "[" + c + "]")) + ")"));
            result.AddRange(s.Skip(next));
            return result;
        }

        /// <summary>t.* -> t.[c] AS [c], ...: inside a nested join SQLite would name a column c:1 when
        /// another table there also has c, where SQL Server keeps c; and t.c -> t.c AS c.</summary>
        List<Token> ExpandTableStars(List<Token> s)
        {
            var result = new List<Token>(s.Count);
            for (var i = 0; i < s.Count; i++)
            {
                if (s[i].IsName && i + 2 < s.Count && s[i + 1].Is(".") && s[i + 2].Is("*") && (i == 0 || !s[i - 1].Is(".")))
                {
                    var columns = TableColumns(s[i].Name);
                    if (columns.Count > 0)
                    {
                        var t = s[i].Text;
                        result.AddRange(TSql.Tokenize(string.Join(", ", columns.Select(c => t + ".[" + c + "] AS [" + c + "]"))));
                        i += 2;
                        continue;
                    }
                }
                result.Add(s[i]);
            }
            // t.c in a select list gets AS c, so that ORDER BY c finds it as SQL Server does
            for (var i = 0; i < result.Count; i++)
            {
                if (result[i].Key != "SELECT") continue;
                var start = i + 1;
                if (start < result.Count && result[start].Key == "DISTINCT") start++;
                if (start < result.Count && result[start].Key == "TOP") start += result[start + 1].Is("(") ? 4 : 2;
                for (int j = start, depth = 0; j < result.Count; j++)
                {
                    if (result[j].Is("(")) depth++;
                    else if (result[j].Is(")") && depth-- == 0) break;
                    if (depth != 0 || !(result[j].Is(",") || result[j].Key == "FROM")) continue;
                    if (j - start == 3 && result[start].IsName && result[start + 1].Is(".") && result[start + 2].IsName)
                    {
                        result.InsertRange(j, TSql.Tokenize("AS [" + result[start + 2].Name + "]"));
                        j += 2;
                    }
                    if (result[j].Key == "FROM") break;
                    start = j + 1;
                }
            }
            return result;
        }

        List<string> TableColumns(string table)
        {
            var columns = new List<string>();
            using var cmd = conn.CreateCommand();
            cmd.Transaction = tx;
            cmd.CommandText = "SELECT name FROM pragma_table_info($t)";
            cmd.Parameters.AddWithValue("$t", table);
            using var r = cmd.ExecuteReader();
            while (r.Read()) columns.Add(r.GetString(0));
            return columns;
        }

        string TableSql(string table)
        {
            using var cmd = conn.CreateCommand();
            cmd.Transaction = tx;
            cmd.CommandText = "SELECT sql FROM sqlite_master WHERE type = 'table' AND name = $t COLLATE NOCASE";
            cmd.Parameters.AddWithValue("$t", table);
            return cmd.ExecuteScalar() as string;
        }

        string IdentityColumn(string table)
        {
            var sql = TableSql(table);
            if (sql == null || !sql.Contains("AUTOINCREMENT", StringComparison.OrdinalIgnoreCase)) return null;
            foreach (var item in Items(TSql.Tokenize(sql), out _, out _))
                if (item.Any(t => t.Key == "AUTOINCREMENT")) return item[0].Name;
            return null;
        }

        /// <summary>The comma-separated items between the first '(' of a CREATE TABLE and its ')'.</summary>
        static List<List<Token>> Items(List<Token> s, out int open, out int close)
        {
            open = s.FindIndex(t => t.Is("("));
            close = TSql.Close(s, open);
            var items = new List<List<Token>> { new List<Token>() };
            var depth = 0;
            for (var i = open + 1; i < close; i++)
            {
                if (s[i].Is("(")) depth++;
                if (s[i].Is(")")) depth--;
                if (depth == 0 && s[i].Is(",")) { items.Add(new List<Token>()); continue; }
                items[items.Count - 1].Add(s[i]);
            }
            return items;
        }

        static readonly string[] TableConstraints = { "CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX" };

        List<Token> CreateTable(List<Token> s)
        {
            s = StripStorage(s);
            var items = Items(s, out var open, out _);
            var name = s[open - 1].Name;
            string identity = null;
            var columns = new List<List<Token>>();
            foreach (var item in items.Where(i => i.Count > 0))
            {
                if (TableConstraints.Contains(item[0].Key)) continue;
                var column = ColumnDefinition(item);
                if (column.Any(t => t.Key == "AUTOINCREMENT")) identity = item[0].Name;
                columns.Add(column);
            }
            foreach (var item in items.Where(i => i.Count > 0 && TableConstraints.Contains(i[0].Key)))
            {
                var keyColumns = item.SkipWhile(t => !t.Is("(")).Where(t => t.IsName && t.Key != "ASC" && t.Key != "DESC").ToList();
                if (identity != null && item.Any(t => t.Key == "PRIMARY") && keyColumns.Count == 1 && keyColumns[0].Name.Equals(identity, StringComparison.OrdinalIgnoreCase)) continue;
                if (identity != null && item.Any(t => t.Key == "PRIMARY")) item[item.FindIndex(t => t.Key == "PRIMARY")] = new Token(Kind.Word, "UNIQUE");
                columns.Add(item.Where(t => t.Key != "KEY" || !item.Any(x => x.Key == "UNIQUE") || item.Any(x => x.Key == "FOREIGN")).ToList());
            }
            var result = TSql.Tokenize("CREATE TABLE [" + name + "] (");
            for (var i = 0; i < columns.Count; i++)
            {
                if (i > 0) result.Add(new Token(Kind.Punct, ","));
                result.AddRange(columns[i]);
            }
            result.Add(new Token(Kind.Punct, ")"));
            return result;
        }

        /// <summary>Removes what only says where SQL Server stores things: ON [PRIMARY], CLUSTERED, WITH (...), dbo.</summary>
        static List<Token> StripStorage(List<Token> s)
        {
            var result = new List<Token>();
            for (var i = 0; i < s.Count; i++)
            {
                var t = s[i];
                if ((t.Key == "ON" || t.Key == "TEXTIMAGE_ON") && i + 1 < s.Count && s[i + 1].Name.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase) && (s[i + 1].Kind == Kind.Quoted || i + 2 >= s.Count || !s[i + 2].Is("("))) { i++; continue; }
                if (t.Key == "CLUSTERED" || t.Key == "NONCLUSTERED") continue;
                if (t.Key == "WITH" && i + 1 < s.Count && s[i + 1].Is("(")) { i = TSql.Close(s, i + 1); continue; }
                if (t.Key == "NOT" && i + 2 < s.Count && s[i + 1].Key == "FOR" && s[i + 2].Key == "REPLICATION") { i += 2; continue; }
                if (t.IsName && t.Name.Equals("dbo", StringComparison.OrdinalIgnoreCase) && i + 1 < s.Count && s[i + 1].Is(".")) { i++; continue; }
                result.Add(t);
            }
            return result;
        }

        static readonly string[] TextTypes = { "CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "NTEXT", "SYSNAME" };

        /// <summary>One column of CREATE TABLE or ALTER TABLE ADD, for SQLite.</summary>
        static List<Token> ColumnDefinition(List<Token> item)
        {
            var c = new List<Token>(item);
            var identity = c.FindIndex(t => t.Key == "IDENTITY");
            if (identity > 0)
            {
                c.RemoveRange(identity, identity + 1 < c.Count && c[identity + 1].Is("(") ? TSql.Close(c, identity + 1) - identity + 1 : 1);
                var pk = c.FindIndex(t => t.Key == "PRIMARY");
                if (pk > 0) c.RemoveRange(pk, 2);
                var typeEnd = c.Count > 2 && c[2].Is("(") ? TSql.Close(c, 2) + 1 : 2;
                c.RemoveRange(1, typeEnd - 1);
                c.InsertRange(1, TSql.Tokenize("INTEGER PRIMARY KEY AUTOINCREMENT"));
                return c;
            }
            for (var i = 2; i + 2 < c.Count; i++)
                if (c[i].Is("(") && c[i + 1].Key == "MAX") c[i + 1] = new Token(Kind.Number, "2147483647");
            var collate = c.FindIndex(t => t.Key == "COLLATE");
            if (collate > 0) c[collate + 1] = new Token(Kind.Word, "SQLSERVER");
            else if (c.Count > 1 && TextTypes.Contains(c[1].Name.ToUpperInvariant()))
            {
                var at = c.Count > 2 && c[2].Is("(") ? TSql.Close(c, 2) + 1 : 2;
                c.InsertRange(at, TSql.Tokenize("COLLATE SQLSERVER"));
            }
            var type = c.Count > 1 ? c[1] : null;
            var rest = TSql.Rewrite(c.Skip(1).ToList());
            c = new List<Token> { c[0] };
            c.AddRange(rest);
            if (type != null && type.Kind == Kind.Quoted) c[1] = new Token(Kind.Word, type.Name);
            return c;
        }

        void AlterTable(List<Token> s)
        {
            s = StripStorage(s);
            var table = s[2].Name;
            var action = s.Count > 3 ? s[3].Key : "";
            if (action == "ADD")
            {
                var body = s.Skip(4).ToList();
                if (body.Count > 0 && body[0].Key == "COLUMN") body.RemoveAt(0);
                foreach (var item in SplitTop(body))
                {
                    if (TableConstraints.Contains(item[0].Key)) continue;
                    var column = ColumnDefinition(item);
                    var notNull = column.FindIndex(t => t.Key == "NOT");
                    // A NOT NULL column without DEFAULT is added as nullable; SQL Server adds it
                    // only to an empty table and otherwise fails with error 4901.
                    if (notNull > 0 && column[notNull + 1].Key == "NULL" && !column.Any(t => t.Key == "DEFAULT")) column.RemoveRange(notNull, 2);
                    Exec("ALTER TABLE [" + table + "] ADD COLUMN " + TSql.Join(column));
                }
            }
            else if (action == "DROP" && s[4].Key == "COLUMN")
            {
                foreach (var item in SplitTop(s.Skip(5).ToList()))
                    Exec("ALTER TABLE [" + table + "] DROP COLUMN [" + item[0].Name + "]");
            }
            else if (action == "ALTER" && s[4].Key == "COLUMN")
            {
                // SQLite cannot change a column: the table is built again with the new definition
                var sql = TSql.Tokenize(TableSql(table) ?? throw new SqlError(4902, "Cannot find the object \"" + table + "\"."));
                var items = Items(sql, out _, out _);
                var changed = ColumnDefinition(s.Skip(5).ToList());
                var index = items.FindIndex(i => i[0].Name.Equals(changed[0].Name, StringComparison.OrdinalIgnoreCase));
                if (index < 0) throw new SqlError(4924, "ALTER TABLE ALTER COLUMN failed because column '" + changed[0].Name + "' does not exist in table '" + table + "'.");
                if (items[index].Any(t => t.Key == "AUTOINCREMENT")) return;
                items[index] = changed;
                var temp = table + "_altered";
                var create = "CREATE TABLE [" + temp + "] (" + string.Join(", ", items.Select(TSql.Join)) + ")";
                Exec(create);
                Exec("INSERT INTO [" + temp + "] SELECT * FROM [" + table + "]");
                // Dropping the old table also drops its SQLite indexes and triggers, and the
                // rebuilt table gets none of them back; SQL Server's ALTER COLUMN leaves the
                // table's triggers and its other indexes in place.
                Exec("DROP TABLE [" + table + "]");
                Exec("ALTER TABLE [" + temp + "] RENAME TO [" + table + "]");
            }
            // constraints, CHECK / NOCHECK: SQLite keeps no such thing; nothing to do
        }

        /// <summary>
        /// CREATE TRIGGER t ON table AFTER INSERT, UPDATE AS ... -> one SQLite row trigger per event, in which
        /// the tables inserted and deleted are the row's NEW and OLD values.
        /// </summary>
        void CreateTrigger(List<Token> s)
        {
            var name = s[2].Name;
            var on = s.FindIndex(t => t.Key == "ON");
            var table = s[on + 1].Name;
            var asAt = s.FindIndex(on, t => t.Key == "AS");
            var events = s.GetRange(on + 2, asAt - on - 2).Where(t => t.Key == "INSERT" || t.Key == "UPDATE" || t.Key == "DELETE").Select(t => t.Key).ToList();
            var body = s.Skip(asAt + 1).ToList();
            if (body.Count > 1 && body[0].Key == "BEGIN" && body[body.Count - 1].Key == "END") body = body.GetRange(1, body.Count - 2);
            var columns = TableColumns(table);
            string Row(string which) => "(SELECT " + string.Join(", ", columns.Select(c => which + ".[" + c + "] AS [" + c + "]")) + ")";
            var statements = TSql.Split(body).Select(st => TSql.Join(TSql.Rewrite(st).Select(t =>
                t.Kind == Kind.Word && (t.Key == "INSERTED" || t.Key == "DELETED") ? new Token(Kind.Word, Row(t.Key == "INSERTED" ? "NEW" : "OLD")) : t)));
            // Each trigger fires once per row, so inserted and deleted hold that one row and a
            // statement touching no rows fires nothing; a SQL Server AFTER trigger fires once per
            // statement, even for zero rows, with all affected rows in those tables.
            foreach (var e in events)
                Exec("CREATE TRIGGER [" + name + (events.Count > 1 ? "_" + e : "") + "] AFTER " + e + " ON [" + table + "] FOR EACH ROW BEGIN " +
                     string.Join("; ", statements) + "; END");
        }

        static List<List<Token>> SplitTop(List<Token> s)
        {
            var items = new List<List<Token>> { new List<Token>() };
            var depth = 0;
            foreach (var t in s)
            {
                if (t.Is("(")) depth++;
                if (t.Is(")")) depth--;
                if (depth == 0 && t.Is(",")) { items.Add(new List<Token>()); continue; }
                items[items.Count - 1].Add(t);
            }
            return items.Where(i => i.Count > 0).ToList();
        }

        void CreateDatabase(string name)
        {
            if (settings.FindDatabase(name) != null) throw new SqlError(1801, "Database '" + name + "' already exists. Choose a different database name.");
            using var c = Connect(settings.PathOf(name));
        }

        void DropDatabase(string name)
        {
            var found = settings.FindDatabase(name) ?? throw new SqlError(3701, "Cannot drop the database '" + name + "', because it does not exist or you do not have permission.");
            if (found.Equals(Database, StringComparison.OrdinalIgnoreCase)) throw new SqlError(3702, "Cannot drop database \"" + name + "\" because it is currently in use.");
            SqliteConnection.ClearAllPools();
            File.Delete(settings.PathOf(found));
        }

        // ----- backup files: a zip archive holding one entry pair per backup set -----

        // Windows drops trailing spaces from a file name, so the server finds 'x.bak ' as x.bak
        static string DiskPath(string path) => path.TrimEnd(' ').Replace('\\', '/');

        void Backup(List<Token> s)
        {
            var name = settings.FindDatabase(Value(s[2])) ?? throw new SqlError(911, "Database '" + Value(s[2]) + "' does not exist.");
            var file = DiskPath(OptionValue(s, "DISK"));
            var init = s.Any(t => t.Key == "INIT" || t.Key == "FORMAT");
            if (init && File.Exists(file)) File.Delete(file);
            var copy = Path.GetTempFileName();
            try
            {
                using (var source = Connect(settings.PathOf(name)))
                using (var target = new SqliteConnection("Data Source=" + copy + ";Pooling=False"))
                {
                    target.Open();
                    source.BackupDatabase(target);
                }
                // The backup is a zip of SQLite copies with JSON headers, not SQL Server's backup
                // format, so a file made by either cannot be restored by the other.
                using var zip = ZipFile.Open(file, ZipArchiveMode.Update);
                var position = zip.Entries.Count(e => e.Name.EndsWith(".json")) + 1;
                zip.CreateEntryFromFile(copy, position + ".db");
                var header = new Dictionary<string, object>
                {
                    ["BackupName"] = OptionValue(s, "NAME") ?? "", ["BackupDescription"] = OptionValue(s, "DESCRIPTION") ?? "",
                    ["Position"] = position, ["DatabaseName"] = name, ["BackupSize"] = new FileInfo(copy).Length,
                    ["BackupFinishDate"] = Engine.FormatDate(DateTime.Now),
                };
                using var writer = new StreamWriter(zip.CreateEntry(position + ".json").Open());
                writer.Write(JsonSerializer.Serialize(header));
            }
            finally { File.Delete(copy); }
        }

        static List<Dictionary<string, JsonElement>> Headers(string file)
        {
            if (!File.Exists(file)) throw new SqlError(3201, "Cannot open backup device '" + file + "'. Operating system error 2(The system cannot find the file specified.).");
            using var zip = ZipFile.OpenRead(file);
            return zip.Entries.Where(e => e.Name.EndsWith(".json"))
                .Select(e => { using var r = new StreamReader(e.Open()); return JsonSerializer.Deserialize<Dictionary<string, JsonElement>>(r.ReadToEnd()); })
                .OrderBy(h => h["Position"].GetInt32()).ToList();
        }

        void Restore(List<Token> s, TokenWriter w, bool inProc)
        {
            var file = DiskPath(OptionValue(s, "DISK"));
            var headers = Headers(file);
            if (s[1].Key == "HEADERONLY")
            {
                // Only these 19 columns are returned, with fixed values for type, device, server
                // and version, UserName taken from the settings and every LSN set to the position;
                // SQL Server's RESTORE HEADERONLY returns many more columns read from the backup
                // set.
                var names = new[] { "BackupName", "BackupDescription", "BackupType", "ExpirationDate", "Compressed", "Position", "DeviceType", "UserName",
                    "ServerName", "DatabaseName", "DatabaseVersion", "DatabaseCreationDate", "BackupSize", "FirstLSN", "LastLSN", "CheckpointLSN",
                    "DatabaseBackupLSN", "BackupStartDate", "BackupFinishDate" };
                byte[] types = { 0xE7, 0xE7, 0x26, 0x6F, 0x26, 0x26, 0x26, 0xE7, 0xE7, 0xE7, 0x26, 0x6F, 0x26, 0x6A, 0x6A, 0x6A, 0x6A, 0x6F, 0x6F };
                var columns = names.Select((n, i) => new Column { Name = n, Type = types[i], Length = 4 }).ToList();
                columns[12].Length = 8;
                foreach (var c in columns.Where(c => c.Type == 0x6F)) c.Length = 8;
                var rows = headers.Select(h =>
                {
                    var finished = DateTime.Parse(h["BackupFinishDate"].GetString(), CultureInfo.InvariantCulture);
                    long position = h["Position"].GetInt32();
                    return new object[] { h["BackupName"].GetString(), h["BackupDescription"].GetString(), 1L, null, 0L, position, 2L, settings.User,
                        "SqlServer", h["DatabaseName"].GetString(), 661L, finished, h["BackupSize"].GetInt64(), (decimal)position, (decimal)position,
                        (decimal)position, 0m, finished, finished };
                }).ToList();
                WriteRows(w, columns, rows);
                Done(w, inProc, rows.Count, true);
                return;
            }
            // Other RESTORE forms return no rows here, whereas SQL Server's FILELISTONLY lists the
            // files of the set and VERIFYONLY checks it.
            if (s[1].Key != "DATABASE") { Done(w, inProc, 0, false); return; }
            var name = Value(s[2]);
            var fileNumber = OptionValue(s, "FILE");
            var position = fileNumber == null ? 1 : int.Parse(fileNumber);
            if (!headers.Any(h => h["Position"].GetInt32() == position))
                throw new SqlError(3206, "No entry in sysdevices for backup device set " + position + ". The backup set holds a backup of a database other than the existing one.");
            var existing = settings.FindDatabase(name);
            if (existing != null && existing.Equals(Database, StringComparison.OrdinalIgnoreCase))
                throw new SqlError(3101, "Exclusive access could not be obtained because the database is in use.");
            var copy = Path.GetTempFileName();
            try
            {
                using (var zip = ZipFile.OpenRead(file)) zip.GetEntry(position + ".db").ExtractToFile(copy, true);
                using var source = new SqliteConnection("Data Source=" + copy + ";Pooling=False");
                // An existing database is overwritten without WITH REPLACE, whichever database the
                // set came from, and MOVE options are ignored; SQL Server refuses to overwrite a
                // different existing database without REPLACE, with error 3154.
                using var target = Connect(settings.PathOf(existing ?? name));
                source.Open();
                source.BackupDatabase(target);
            }
            finally { File.Delete(copy); }
            Done(w, inProc, 0, false);
        }
    }
}

// Stand-in for System.Data.OleDb with the SQL Server provider SQLOLEDB, which Mono leaves
// unimplemented. It is compiled as source into the program that uses it (its types win over the
// framework's of the same names) and hands every call on to System.Data.SqlClient: the OLE DB
// connection string is translated (Provider and Persist Security Info dropped) and the positional
// '?' parameters become @p0, @p1, ... in order.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Text;

namespace System.Data.OleDb
{
    /// <summary>
    /// Only a subset of the public OleDbType members; the numeric values listed match the public
    /// enum.
    /// </summary>
    public enum OleDbType
    {
        BigInt = 20, Binary = 128, Boolean = 11, BSTR = 8, Char = 129, Currency = 6, Date = 7, DBDate = 133,
        DBTimeStamp = 135, Decimal = 14, Double = 5, Guid = 72, Integer = 3, LongVarChar = 201, Numeric = 131,
        Single = 4, SmallInt = 2, TinyInt = 16, VarBinary = 204, VarChar = 200, VarWChar = 202, WChar = 130
    }

    public sealed class OleDbConnection : IDisposable
    {
        internal readonly SqlConnection Inner;

        public OleDbConnection(string connectionString)
        {
            Inner = new SqlConnection(ToSqlClient(connectionString));
        }

        /// <summary>Keeps the keys SqlClient knows; drops the OLE DB provider's own.</summary>
        internal static string ToSqlClient(string oleDb)
        {
            var b = new StringBuilder();
            foreach (string part in (oleDb ?? string.Empty).Split(';'))
            {
                int eq = part.IndexOf('=');
                if (eq < 0) continue;
                string key = part.Substring(0, eq).Trim();
                string value = part.Substring(eq + 1).Trim().Trim('\'', '"');
                switch (key.ToLowerInvariant())
                {
                    case "provider":
                    case "persist security info":
                        continue;
                    case "integrated security":
                        value = "True";
                        break;
                }
                b.Append(key).Append('=').Append(value).Append(';');
            }
            return b.ToString();
        }

        public string Database { get { return Inner.Database; } }
        public ConnectionState State { get { return Inner.State; } }

        public void Open()
        {
            try { Inner.Open(); }
            catch (SqlException e) { throw new OleDbException(e); }
        }

        public void Close() { Inner.Close(); }
        public void Dispose() { Inner.Dispose(); }

        public OleDbTransaction BeginTransaction()
        {
            return new OleDbTransaction(this, Inner.BeginTransaction());
        }
    }

    public sealed class OleDbTransaction : IDisposable
    {
        internal readonly SqlTransaction Inner;
        internal OleDbTransaction(OleDbConnection connection, SqlTransaction inner) { Connection = connection; Inner = inner; }
        public OleDbConnection Connection { get; private set; }
        public void Commit() { Inner.Commit(); }
        public void Rollback() { Inner.Rollback(); }
        public void Dispose() { Inner.Dispose(); }
    }

    /// <summary>An error from the provider; Message is the server's message.</summary>
    public sealed class OleDbException : DbException
    {
        internal OleDbException(SqlException inner) : base(ProviderMessage(inner), inner) { }

        /// <summary>The provider reports a server it cannot reach in words of its own.</summary>
        private static string ProviderMessage(SqlException e)
        {
            return e.Number == 18456 || e.Class < 20 ? e.Message : "[DBNETLIB][ConnectionOpen (Connect()).]SQL Server 不存在或拒绝访问。";
        }
    }

    public sealed class OleDbParameter
    {
        public OleDbParameter() { }
        public OleDbParameter(string name, object value) { ParameterName = name; Value = value; }
        public OleDbParameter(string name, OleDbType type) { ParameterName = name; OleDbType = type; }
        public OleDbParameter(string name, OleDbType type, int size) { ParameterName = name; OleDbType = type; Size = size; }

        public string ParameterName { get; set; }
        public object Value { get; set; }
        /// <summary>
        /// Nullable in this stub, so a parameter built without a type keeps null here; the public
        /// OleDbParameter.OleDbType is not nullable.
        /// </summary>
        public OleDbType? OleDbType { get; set; }
        public int Size { get; set; }
        public ParameterDirection Direction { get; set; } = ParameterDirection.Input;

        /// <summary>
        /// Of the OleDbType values, only Double is mapped (to SqlDbType.Float). Every other type is
        /// dropped and SqlClient infers one from Value. Direction is ignored too, so an output or
        /// return-value parameter is bound as input, whereas the public provider honours both the
        /// type and the direction.
        /// </summary>
        internal SqlParameter ToSql(string name)
        {
            var p = new SqlParameter(name, Value ?? DBNull.Value);
            if (OleDbType == System.Data.OleDb.OleDbType.Double) p.SqlDbType = SqlDbType.Float;
            if (Size > 0 && !(Value is double)) p.Size = Size;
            return p;
        }
    }

    public sealed class OleDbParameterCollection : IEnumerable<OleDbParameter>
    {
        private readonly List<OleDbParameter> mList = new List<OleDbParameter>();
        public int Count { get { return mList.Count; } }
        public OleDbParameter this[int i] { get { return mList[i]; } }
        public OleDbParameter Add(OleDbParameter p) { mList.Add(p); return p; }
        public OleDbParameter AddWithValue(string name, object value) { return Add(new OleDbParameter(name, value)); }
        public void AddRange(OleDbParameter[] ps) { mList.AddRange(ps); }
        public void Clear() { mList.Clear(); }
        public IEnumerator<OleDbParameter> GetEnumerator() { return mList.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return mList.GetEnumerator(); }
    }

    public sealed class OleDbCommand : IDisposable
    {
        public OleDbCommand() { }
        public OleDbCommand(string commandText) { CommandText = commandText; }
        public OleDbCommand(string commandText, OleDbConnection connection) { CommandText = commandText; Connection = connection; }

        public string CommandText { get; set; }
        public OleDbConnection Connection { get; set; }
        public OleDbTransaction Transaction { get; set; }
        public int CommandTimeout { get; set; } = 30;
        public CommandType CommandType { get; set; } = CommandType.Text;
        public OleDbParameterCollection Parameters { get; } = new OleDbParameterCollection();

        /// <summary>A SqlCommand with each '?' outside quotes and brackets numbered @p0, @p1, ...</summary>
        internal SqlCommand ToSql()
        {
            var sql = new StringBuilder();
            int n = 0;
            char quote = '\0';
            foreach (char c in CommandText ?? string.Empty)
            {
                if (quote != '\0') { if (c == quote) quote = '\0'; sql.Append(c); continue; }
                if (c == '\'' || c == '"') quote = c;
                else if (c == '[') quote = ']';
                if (c == '?') { sql.Append("@p").Append(n++); continue; }
                sql.Append(c);
            }
            var cmd = new SqlCommand(sql.ToString(), Connection == null ? null : Connection.Inner);
            cmd.CommandType = CommandType;
            cmd.CommandTimeout = CommandTimeout;
            if (Transaction != null) cmd.Transaction = Transaction.Inner;
            for (int i = 0; i < Parameters.Count; i++)
                cmd.Parameters.Add(Parameters[i].ToSql(i < n ? "@p" + i : Parameters[i].ParameterName));
            return cmd;
        }

        public int ExecuteNonQuery()
        {
            try { using (var c = ToSql()) return c.ExecuteNonQuery(); }
            catch (SqlException e) { throw new OleDbException(e); }
        }

        public object ExecuteScalar()
        {
            try { using (var c = ToSql()) return c.ExecuteScalar(); }
            catch (SqlException e) { throw new OleDbException(e); }
        }

        public OleDbDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }

        public OleDbDataReader ExecuteReader(CommandBehavior behavior)
        {
            try { using (var c = ToSql()) return new OleDbDataReader(c.ExecuteReader(behavior)); }
            catch (SqlException e) { throw new OleDbException(e); }
        }

        /// <summary>
        /// Empty in this stub, so disposing the command releases nothing. Each Execute call builds
        /// its own SqlCommand and disposes it.
        /// </summary>
        public void Dispose() { }
    }

    /// <summary>Reads the rows of a SqlDataReader.</summary>
    public sealed class OleDbDataReader : DbDataReader
    {
        private readonly SqlDataReader mInner;
        internal OleDbDataReader(SqlDataReader inner) { mInner = inner; }

        public override object this[int ordinal] { get { return mInner[ordinal]; } }
        public override object this[string name] { get { return mInner[name]; } }
        public override int Depth { get { return mInner.Depth; } }
        public override int FieldCount { get { return mInner.FieldCount; } }
        public override bool HasRows { get { return mInner.HasRows; } }
        public override bool IsClosed { get { return mInner.IsClosed; } }
        public override int RecordsAffected { get { return mInner.RecordsAffected; } }
        public override bool GetBoolean(int i) { return mInner.GetBoolean(i); }
        public override byte GetByte(int i) { return mInner.GetByte(i); }
        public override long GetBytes(int i, long o, byte[] b, int bo, int l) { return mInner.GetBytes(i, o, b, bo, l); }
        public override char GetChar(int i) { return mInner.GetChar(i); }
        public override long GetChars(int i, long o, char[] b, int bo, int l) { return mInner.GetChars(i, o, b, bo, l); }
        public override string GetDataTypeName(int i) { return mInner.GetDataTypeName(i); }
        public override DateTime GetDateTime(int i) { return mInner.GetDateTime(i); }
        public override decimal GetDecimal(int i) { return mInner.GetDecimal(i); }
        public override double GetDouble(int i) { return mInner.GetDouble(i); }
        public override Type GetFieldType(int i) { return mInner.GetFieldType(i); }
        public override float GetFloat(int i) { return mInner.GetFloat(i); }
        public override Guid GetGuid(int i) { return mInner.GetGuid(i); }
        public override short GetInt16(int i) { return mInner.GetInt16(i); }
        public override int GetInt32(int i) { return mInner.GetInt32(i); }
        public override long GetInt64(int i) { return mInner.GetInt64(i); }
        public override string GetName(int i) { return mInner.GetName(i); }
        public override int GetOrdinal(string name) { return mInner.GetOrdinal(name); }
        public override string GetString(int i) { return mInner.GetString(i); }
        public override object GetValue(int i) { return mInner.GetValue(i); }
        public override int GetValues(object[] values) { return mInner.GetValues(values); }
        public override bool IsDBNull(int i) { return mInner.IsDBNull(i); }
        public override bool NextResult() { return mInner.NextResult(); }
        public override bool Read() { return mInner.Read(); }
        public override IEnumerator GetEnumerator() { return ((IEnumerable)mInner).GetEnumerator(); }
        public override DataTable GetSchemaTable() { return mInner.GetSchemaTable(); }
        public override void Close() { mInner.Close(); }
    }

    public sealed class OleDbDataAdapter : IDisposable
    {
        public OleDbDataAdapter(string selectCommandText, string connectionString)
        {
            SelectCommand = new OleDbCommand(selectCommandText, new OleDbConnection(connectionString));
        }

        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }

        public OleDbCommand SelectCommand { get; set; }

        public int Fill(DataTable table)
        {
            try
            {
                using (var c = SelectCommand.ToSql())
                using (var a = new SqlDataAdapter(c))
                    return a.Fill(table);
            }
            catch (SqlException e) { throw new OleDbException(e); }
        }

        public void Dispose() { }
    }
}

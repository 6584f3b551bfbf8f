/*
 * A generic repository that runs each operation on its own SqlConnection to SQL Server, created
 * from the shared DataPool.ConnectionString and disposed before the method returns. Plain inserts,
 * updates, deletes and reads go through Dapper extension methods that work from the entity's
 * attributes. The partial-update Modify overloads build their UPDATE text themselves. On that
 * path, GetUpdateSQLModel writes a numbered string.Format template, GetKeyNames supplies the key
 * columns for its WHERE clause, and the caller fills the placeholders with escaped property values
 * in the same order: fields first, then keys.
 */
using Dapper;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Text;
using System.Reflection;
using System.Data.OleDb;


namespace AccessUploadOfChina.Repository
{
    public class BaseRepository<TEntity>
    {
        private string _ConnStr = null;
        protected string ConnectionStr
        {
            // Read on each access, so every method uses whatever DataPool.ConnectionString holds
            // at the moment it is called.
            get { return AccessUploadOfChina.Utility.DataPool.ConnectionString; }
            set
            {
                this._ConnStr = value;
            }
        }

        #region SimpleCRUD

        public object Add(TEntity entity)
        {
            using (SqlConnection conn = new SqlConnection(ConnectionStr))
            {
                // The key type comes from the first KeyAttribute property on the entity's runtime
                // type. Insert is called with that type so the new key comes back typed, then
                // boxed as object. An entity with no key property gives null here, matches no
                // branch and reaches the throw, as does a key of any type not listed, such as
                // byte.
                if (GetEntityTypeForKey(entity) == typeof(int))
                {
                    return conn.Insert<int>(entity);
                }
                else if (GetEntityTypeForKey(entity) == typeof(uint))
                {
                    return conn.Insert<uint>(entity);
                }
                else if (GetEntityTypeForKey(entity) == typeof(long))
                {
                    return conn.Insert<long>(entity);
                }
                else if (GetEntityTypeForKey(entity) == typeof(ulong))
                {
                    return conn.Insert<ulong>(entity);
                }
                else if (GetEntityTypeForKey(entity) == typeof(short))
                {
                    return conn.Insert<short>(entity);
                }
                else if (GetEntityTypeForKey(entity) == typeof(ushort))
                {
                    return conn.Insert<ushort>(entity);
                }
                else if (GetEntityTypeForKey(entity) == typeof(Guid))
                {
                    return conn.Insert<Guid>(entity);
                }
                else if (GetEntityTypeForKey(entity) == typeof(string))
                {
                    return conn.Insert<string>(entity);
                }
                else
                {
                    throw new Exception("主键不在所列的类型内");
                }
            }
        }

        /// <summary>
        /// Updates the whole entity through Dapper, unlike the Modify overloads below, which write
        /// only the fields named by the caller.
        /// </summary>
        public int Modify(TEntity entity)
        {
            using (SqlConnection conn = new SqlConnection(ConnectionStr))
            {
                return conn.Update(entity);
            }
        }

        public int Delete(TEntity entity)
        {
            using (SqlConnection conn = new SqlConnection(ConnectionStr))
            {
                return conn.Delete<TEntity>(entity);
            }
        }

        public int Delete(List<TEntity> entity)
        {
            using (SqlConnection conn = new SqlConnection(ConnectionStr))
            {
                return conn.DeleteList<TEntity>(entity);
            }
        }

        public IEnumerable<TEntity> GetAll()
        {
            using (SqlConnection conn = new SqlConnection(ConnectionStr))
            {
                return conn.GetList<TEntity>();
            }
        }

        /// <summary>
        /// query with model
        /// </summary>
        /// <param name="sql">sql script</param>
        /// <returns></returns>
        public IEnumerable<TEntity> Query(string sql)
        {
            using (SqlConnection conn = new SqlConnection(ConnectionStr))
            {
                // buffered is true, so all rows are read into memory before the using block
                // disposes the connection; enumerating a deferred sequence after disposal would
                // fail.
                return conn.Query<TEntity>(sql, (object)null, null, true);
            }
        }

        /// <summary>
        /// Same as Query but maps rows to any T, so a projection class or a single-column value
        /// type can be read.
        /// </summary>
        public IEnumerable<T> Query<T>(string sql)
        {
            using (SqlConnection conn = new SqlConnection(ConnectionStr))
            {
                return conn.Query<T>(sql, (object)null, null, true);
            }
        }

        /// <summary>
        /// query with datatable
        /// </summary>
        /// <param name="sql">sql script</param>
        /// <returns>datatable data</returns>
        public DataTable QueryToDataTable(string sql)
        {
            using (SqlConnection coon = new SqlConnection(ConnectionStr))
            {
                SqlCommand cmd = new SqlCommand(sql, coon);
                try
                {
                    coon.Open();

                    SqlDataReader reader = cmd.ExecuteReader();
                    if (reader.HasRows)
                    {
                        // Columns come from TEntity's public properties, not from the reader's
                        // schema, and are typed object so any database value, DBNull included,
                        // fits.
                        Type type = typeof(TEntity);
                        PropertyInfo[] properties = type.GetProperties();
                        DataTable dtbl = new DataTable(type.Name);
                        foreach (var pro in properties)
                        {
                            dtbl.Columns.Add(pro.Name, typeof(object));
                        }
                        while (reader.Read())
                        {
                            DataRow row = dtbl.NewRow();
                            foreach (var pro in properties)
                            {
                                // Each property is looked up by name in the result; extra result
                                // columns are ignored, and a property with no matching column
                                // throws, which the catch below turns into null.
                                row[pro.Name] = reader[pro.Name];
                            }
                            dtbl.Rows.Add(row);
                        }
                        return dtbl;
                    }
                    // A query with no rows gives null rather than an empty table, so callers must
                    // check for null.
                    return null;
                }
                catch (Exception)
                {
                }
                // Reached after any exception, so a bad query, a failed open and a missing column
                // all give the same null as an empty result.
                return null;
            }
        }

        /// <summary>
        /// execute sql command
        /// </summary>
        /// <param name="sql">sql script</param>
        /// <returns>number of affected rows</returns>
        public int NonQuery(string sql)
        {
            using (SqlConnection conn = new SqlConnection(ConnectionStr))
            {
                // The SQL runs exactly as given, and the affected-row count reported by SQL Server
                // is returned.
                return conn.Execute(sql);
            }
        }


        /// <summary>
        /// execute scalar
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="sql">sql script</param>
        /// <returns>T 1st line and 1st column result</returns>
        public T ExecuteScalar<T>(string sql)
        {
            using (SqlConnection conn = new SqlConnection(ConnectionStr))
            {
                return conn.ExecuteScalar<T>(sql);
            }
        }

        #endregion

        #region Support SqlServer2005

        public TEntity Get(object key)
        {
            using (SqlConnection conn = new SqlConnection(ConnectionStr))
            {
                return conn.Get<TEntity>(key);
            }
        }

        /// <summary>
        /// Updates only the named fields of every item, sending one UPDATE statement per item in a
        /// single batch. Each name in updateField must be a public property of TEntity, matched
        /// case-sensitively, or GetProperty returns null and the call throws.
        /// </summary>
        public int Modify(List<TEntity> value, params string[] updateField)
        {
            var type = typeof(TEntity);
            // For fields Name and Active and a key Id on table Item, the template is UPDATE Item
            // SET Name='{0}',Active='{1}' WHERE Id='{2}'; the loop below strips the quotes around
            // {0} and {1} only.
            var modelSql = this.GetUpdateSQLModel(type, updateField);
            // Field placeholders are left unquoted so that each value carries its own quotes or NULL.
            for (int i = 0; updateField != null && i < updateField.Length; i++)
                modelSql = modelSql.Replace("='{" + i + "}'", "={" + i + "}");

            Dictionary<string, string> keyNames = this.GetKeyNames(type);
            StringBuilder sbSql = new StringBuilder();
            foreach (var item in value)
            {
                // Values are collected fields first, then keys, which matches the placeholder
                // numbering of the template.
                List<string> columnValue = new List<string>();
                foreach (var field in updateField)
                {
                    var property = type.GetProperty(field);
                    // Booleans are written as 1 or 0 so that they convert to a bit
                    // column.
                    if (property.PropertyType == typeof(bool))
                    {
                        columnValue.Add((bool)property.GetValue(item, null) ? "1" : "0");
                    }
                    else
                    {
                        // Values go into quoted literals through ToString, so their text must be
                        // in a form SQL Server can convert; null is written as NULL.
                        columnValue.Add(property.GetValue(item, null) == null ? "NULL" : "'" + EscapeSqlValue(property.GetValue(item, null).ToString()) + "'");
                    }
                }
                // Key values stay inside the template's quotes, so they are only escaped; a null
                // key is passed as null, which string.Format renders as empty text.
                foreach (var keyInfo in keyNames)
                {
                    columnValue.Add(EscapeSqlValue(type.GetProperty(keyInfo.Key).GetValue(item, null) == null ? null : type.GetProperty(keyInfo.Key).GetValue(item, null).ToString()));
                }
                // Example: with Name a'b, Active true and Id 5, this appends UPDATE Item SET
                // Name='a''b',Active=1 WHERE Id='5';. Values are format arguments, so braces
                // inside them are not parsed.
                sbSql.AppendFormat(modelSql, columnValue.ToArray());
                sbSql.AppendLine();
            }
            // An empty list leaves the builder empty, so the method returns 0 without opening a
            // connection.
            if (sbSql.Length == 0)
                return 0;
            int result;
            using (SqlConnection conn = new SqlConnection(ConnectionStr))
            {
                // All statements go in one Execute call, so the result is the affected-row total
                // for the whole batch.
                result = conn.Execute(sbSql.ToString());
            }
            return result;
        }

        /// <summary>
        /// Single-entity partial update. Unlike the list overload, every value stays inside the
        /// template's quotes, so a null property becomes the empty literal '' rather than NULL, and
        /// a bool is written as its ToString text.
        /// </summary>
        public int Modify(TEntity value, params string[] updateField)
        {
            var type = typeof(TEntity);
            var sql = this.GetUpdateSQLModel(type, updateField);

            Dictionary<string, string> keyNames = this.GetKeyNames(type);

            List<string> columnValue = new List<string>();
            foreach (var field in updateField)
            {
                var property = type.GetProperty(field);
                columnValue.Add(EscapeSqlValue(property.GetValue(value, null) == null ? null : property.GetValue(value, null).ToString()));
            }
            foreach (var keyInfo in keyNames)
            {
                columnValue.Add(EscapeSqlValue(type.GetProperty(keyInfo.Key).GetValue(value, null) == null ? null : type.GetProperty(keyInfo.Key).GetValue(value, null).ToString()));
            }
            // Placeholders are filled in field order, then key order, the same order in which
            // GetUpdateSQLModel numbered them.
            sql = string.Format(sql, columnValue.ToArray());
            int result;
            using (SqlConnection conn = new SqlConnection(ConnectionStr))
            {
                result = conn.Execute(sql);
            }

            return result;
        }

        /// <summary>
        /// Doubles each single quote so a value cannot end its surrounding literal early, turning
        /// a'b into a''b. Null is returned as null, and string.Format then renders it as empty.
        /// </summary>
        private static string EscapeSqlValue(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        #region ToSQL

        #region help for key query

        /// <summary>
        /// Maps each KeyAttribute property's name to its column name, with ColumnAttribute's Name
        /// taking precedence; only KeyAttribute counts as a key. The template's WHERE clause and
        /// the Modify value lists both iterate this result, which keeps placeholders and values
        /// aligned.
        /// </summary>
        private Dictionary<string, string> GetKeyNames(Type type)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            foreach (PropertyInfo property in type.GetProperties())
            {
                string propertyName = string.Empty;
                string columnName = string.Empty;
                var columnAttr = property.GetCustomAttributes(false).Where(o => o is ColumnAttribute).FirstOrDefault() as ColumnAttribute;
                var keyAttr = property.GetCustomAttributes(false).Where(o => o is KeyAttribute).FirstOrDefault();
                if (keyAttr is KeyAttribute)
                {
                    propertyName = property.Name;
                    columnName = property.Name;
                    if (columnAttr != null)
                        columnName = columnAttr.Name;
                    result.Add(propertyName, columnName);
                }

            }
            return result;
        }
        #endregion

        #region UpdateSQLModel
        /// <summary>
        /// Builds a template with quoted placeholders: SET fields take {0} to {n-1} in updateField
        /// order, and key columns continue from {n}. A null or empty field list returns an empty
        /// string before the key check runs.
        /// </summary>
        private string GetUpdateSQLModel(Type type, string[] updateField)
        {
            if (updateField == null || updateField.Length < 1)
                return string.Empty;
            int index = 0;
            string table = type.Name;
            var where = " WHERE ";
            // The table name is the type name unless a TableAttribute supplies one.
            var tableAttr = type.GetCustomAttributes(false).Where(o => o is TableAttribute).FirstOrDefault() as TableAttribute;
            if (tableAttr != null)
                table = tableAttr.Name;

            string sql = "UPDATE " + table + " SET ";

            foreach (var field in updateField)
            {
                var columnName = field;
                var columnAttr = type.GetProperty(field).GetCustomAttributes(false).Where(o => o is ColumnAttribute).FirstOrDefault() as ColumnAttribute;
                if (columnAttr != null)
                    columnName = columnAttr.Name;
                sql += columnName;
                sql += "='{" + index.ToString() + "}',";
                index++;
            }
            // Drops the trailing comma after the last SET pair.
            sql = sql.Remove(sql.Length - 1, 1);


            Dictionary<string, string> keyNames = this.GetKeyNames(type);
            // Without a key column no WHERE clause can be built, so the call fails before any SQL
            // is formed or run.
            if (keyNames.Count < 1)
                throw new ArgumentException("Entity must have at least one [Key] or Id property");

            // The trailing " AND " is cut after this loop; two fields with keys A and B give WHERE
            // A='{2}' AND B='{3}'.
            foreach (var keyInfo in keyNames)
            {
                where += keyInfo.Value + "='{" + index.ToString() + "}' AND ";
                index++;
            }
            where = where.Remove(where.Length - 5, 5);
            sql += where + ";";

            return sql;
        }

        #endregion
        #endregion

        #region Support Dapper2010
        /// <summary>
        /// Searches the runtime type of value, so properties declared on a subclass of TEntity are
        /// found too.
        /// </summary>
        private Type GetEntityTypeForKey(object value)
        {
            PropertyInfo[] infos = value.GetType().GetProperties();
            foreach (var property in infos)
            {
                if (property.GetCustomAttributes(false).Where(o => o is KeyAttribute).Count() > 0)
                {
                    return property.PropertyType;
                }
            }
            return null;
        }
        #endregion
        #endregion
    }
}

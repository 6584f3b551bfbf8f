// Stand-in for the ClownFish data-access library (not served by NuGet): the members 002 calls.
// Queries run through the provider registered with DbContext.RegisterDbConnectionInfo
// (System.Data.SqlClient), their rows filled into objects by column name.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Reflection;

namespace ClownFish
{
    public enum CommandKind { SqlTextNoParams, SqlTextWithParams, StoreProcedure }

    public static class DbContextDefaultSetting
    {
        public static bool AutoRetrieveOutputValues;
        public static int ListResultCapacity = 50;
    }

    public static class Profiler
    {
        /// <summary>The profiler needs its own host program, which is not here: nothing to start.</summary>
        public static void TryStartClownFishProfiler() { }
    }

    public static class DbContext
    {
        internal static string ProviderName;
        internal static string ParameterPrefix = "@";
        internal static Func<string, string> ConnectionString;

        public static void RegisterDbConnectionInfo(string configName, string providerName, string parameterPrefix, Func<string, string> connectionString)
        {
            ProviderName = providerName;
            ParameterPrefix = parameterPrefix;
            ConnectionString = connectionString;
        }

        internal static DbConnection Open()
        {
            if (ConnectionString == null) throw new InvalidOperationException("no connection registered with DbContext.RegisterDbConnectionInfo");
            var factory = ProviderName == "System.Data.SqlClient" ? System.Data.SqlClient.SqlClientFactory.Instance : DbProviderFactories.GetFactory(ProviderName);
            var connection = factory.CreateConnection();
            connection.ConnectionString = ConnectionString(null);
            connection.Open();
            return connection;
        }
    }

    /// <summary>A SQL text and its parameters.</summary>
    public sealed class CPQuery
    {
        internal readonly string Text;
        internal readonly List<KeyValuePair<string, object>> Parameters = new List<KeyValuePair<string, object>>();

        CPQuery(string text) { Text = text; }

        /// <summary>The SQL with one parameter per public property of argsObject (@Name).</summary>
        public static CPQuery Create(string parameterizedSQL, object argsObject)
        {
            var query = new CPQuery(parameterizedSQL);
            if (argsObject != null)
                foreach (var property in argsObject.GetType().GetProperties())
                    query.Parameters.Add(new KeyValuePair<string, object>(property.Name, property.GetValue(argsObject, null)));
            return query;
        }

        internal static CPQuery From(string text) { return new CPQuery(text); }

        internal DbCommand CreateCommand(DbConnection connection)
        {
            var command = connection.CreateCommand();
            command.CommandText = Text;
            foreach (var pair in Parameters)
            {
                var parameter = command.CreateParameter();
                parameter.ParameterName = DbContext.ParameterPrefix + pair.Key;
                parameter.Value = pair.Value ?? DBNull.Value;
                command.Parameters.Add(parameter);
            }
            return command;
        }
    }

    public static class CPQueryExtensions
    {
        public static CPQuery AsCPQuery(this string sql) { return CPQuery.From(sql); }
    }

    public static class DbHelper
    {
        /// <summary>
        /// Nothing in this stub reads DefaultCommandKind, and CreateCommand never sets CommandType,
        /// so every query runs as SQL text even when StoreProcedure is chosen, whereas ClownFish
        /// uses this setting to decide whether a command runs as SQL text or as a stored procedure.
        /// </summary>
        public static CommandKind DefaultCommandKind = CommandKind.SqlTextWithParams;

        /// <summary>One T a row; each column goes into the field or property of its name.</summary>
        public static List<T> FillList<T>(CPQuery query) where T : class, new()
        {
            var list = new List<T>(DbContextDefaultSetting.ListResultCapacity);
            using (var connection = DbContext.Open())
            using (var command = query.CreateCommand(connection))
            using (var reader = command.ExecuteReader())
            {
                while (reader.Read())
                {
                    var item = new T();
                    for (int i = 0; i < reader.FieldCount; i++)
                        SetMember(item, reader.GetName(i), reader.IsDBNull(i) ? null : reader.GetValue(i));
                    list.Add(item);
                }
            }
            return list;
        }

        /// <summary>The first column of the first row; default(T) when there is none or it is NULL.</summary>
        public static T ExecuteScalar<T>(CPQuery query)
        {
            using (var connection = DbContext.Open())
            using (var command = query.CreateCommand(connection))
            {
                var value = command.ExecuteScalar();
                if (value == null || value is DBNull) return default(T);
                return (T)System.Convert.ChangeType(value, Nullable.GetUnderlyingType(typeof(T)) ?? typeof(T));
            }
        }

        static void SetMember(object item, string name, object value)
        {
            const BindingFlags flags = BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase;
            var type = item.GetType();
            var property = type.GetProperty(name, flags);
            if (property != null && property.CanWrite)
            {
                property.SetValue(item, Convert(value, property.PropertyType), null);
                return;
            }
            var field = type.GetField(name, flags);
            if (field != null) field.SetValue(item, Convert(value, field.FieldType));
        }

        static object Convert(object value, Type type)
        {
            var target = Nullable.GetUnderlyingType(type) ?? type;
            if (value == null) return type.IsValueType && Nullable.GetUnderlyingType(type) == null ? Activator.CreateInstance(type) : null;
            if (target.IsEnum) return Enum.ToObject(target, value);
            return System.Convert.ChangeType(value, target);
        }
    }
}

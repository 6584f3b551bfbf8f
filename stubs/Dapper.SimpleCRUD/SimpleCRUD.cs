// Stand-in for the Dapper.SimpleCRUD package, which no registry serves: the attributes and the
// extension methods that 007 and 011 call, building plain SQL and handing it on to Dapper.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;

namespace Dapper
{
    [AttributeUsage(AttributeTargets.Property)] public class KeyAttribute : Attribute { }
    [AttributeUsage(AttributeTargets.Property)] public class RequiredAttribute : Attribute { }
    [AttributeUsage(AttributeTargets.Property)] public class IgnoreInsertAttribute : Attribute { }
    [AttributeUsage(AttributeTargets.Property)] public class IgnoreUpdateAttribute : Attribute { }

    [AttributeUsage(AttributeTargets.Class)]
    public class TableAttribute : Attribute
    {
        public TableAttribute(string tableName) { Name = tableName; }
        public string Name { get; private set; }
    }

    [AttributeUsage(AttributeTargets.Property)]
    public class ColumnAttribute : Attribute
    {
        public ColumnAttribute(string columnName) { Name = columnName; }
        public string Name { get; private set; }
    }

    public static class SimpleCRUD
    {
        public static T Get<T>(this IDbConnection connection, object id)
        {
            var key = Keys(typeof(T)).Single();
            return connection.Query<T>(Select(typeof(T)) + " WHERE " + Column(key) + " = @id", new { id }).FirstOrDefault();
        }

        public static IEnumerable<T> GetList<T>(this IDbConnection connection)
        {
            return connection.Query<T>(Select(typeof(T)));
        }

        /// <summary>Inserts the entity; a key that is not [Required] is left to the database's identity.</summary>
        public static TKey Insert<TKey>(this IDbConnection connection, object entityToInsert)
        {
            var type = entityToInsert.GetType();
            var columns = Columns(type).Where(p => !Has<IgnoreInsertAttribute>(p) && (!Has<KeyAttribute>(p) || Has<RequiredAttribute>(p))).ToList();
            var sql = "INSERT INTO " + Table(type) + " (" + string.Join(", ", columns.Select(Column)) + ") VALUES ("
                + string.Join(", ", columns.Select(p => "@" + p.Name)) + ")";
            var key = Keys(type).First();
            if (Has<RequiredAttribute>(key))
            {
                connection.Execute(sql, entityToInsert);
                return (TKey)key.GetValue(entityToInsert, null);
            }
            var id = connection.ExecuteScalar(sql + "; SELECT SCOPE_IDENTITY()", entityToInsert);
            return (TKey)Convert.ChangeType(id, typeof(TKey));
        }

        public static int Update(this IDbConnection connection, object entityToUpdate)
        {
            var type = entityToUpdate.GetType();
            var sets = Columns(type).Where(p => !Has<KeyAttribute>(p) && !Has<IgnoreUpdateAttribute>(p)).Select(p => Column(p) + " = @" + p.Name);
            return connection.Execute("UPDATE " + Table(type) + " SET " + string.Join(", ", sets) + Where(type), entityToUpdate);
        }

        public static int Delete<T>(this IDbConnection connection, T entityToDelete)
        {
            return connection.Execute("DELETE FROM " + Table(typeof(T)) + Where(typeof(T)), entityToDelete);
        }

        /// <summary>Deletes every entity of the list handed in, each by its key.</summary>
        public static int DeleteList<T>(this IDbConnection connection, object whereConditions)
        {
            // This stub reads whereConditions as a list of entities and deletes each one by its
            // key, returning the summed counts; Dapper.SimpleCRUD instead reads it as an anonymous
            // object of column values and deletes the rows that match them.
            return ((IEnumerable)whereConditions).Cast<T>().Sum(entity => connection.Delete(entity));
        }

        static string Select(Type type)
        {
            return "SELECT * FROM " + Table(type);
        }

        static string Where(Type type)
        {
            return " WHERE " + string.Join(" AND ", Keys(type).Select(p => Column(p) + " = @" + p.Name));
        }

        static string Table(Type type)
        {
            var table = type.GetCustomAttributes(typeof(TableAttribute), true).FirstOrDefault() as TableAttribute;
            return "[" + (table != null ? table.Name : type.Name) + "]";
        }

        static string Column(PropertyInfo property)
        {
            var column = property.GetCustomAttributes(typeof(ColumnAttribute), true).FirstOrDefault() as ColumnAttribute;
            return "[" + (column != null ? column.Name : property.Name) + "]";
        }

        static bool Has<TAttribute>(PropertyInfo property)
        {
            return property.GetCustomAttributes(typeof(TAttribute), true).Any();
        }

        static IEnumerable<PropertyInfo> Keys(Type type)
        {
            // Only [Key] properties count as keys here; Dapper.SimpleCRUD falls back to a property
            // named Id when none has [Key], while this stub makes Get throw through Single.
            return Columns(type).Where(Has<KeyAttribute>);
        }

        /// <summary>Properties of simple types only, as columns hold them.</summary>
        static IEnumerable<PropertyInfo> Columns(Type type)
        {
            return type.GetProperties().Where(p => p.CanWrite && IsSimple(Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType));
        }

        static bool IsSimple(Type type)
        {
            return type.IsPrimitive || type.IsEnum || type == typeof(string) || type == typeof(decimal) || type == typeof(DateTime)
                || type == typeof(Guid) || type == typeof(byte[]);
        }
    }
}

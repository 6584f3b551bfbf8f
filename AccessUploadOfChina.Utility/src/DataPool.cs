/*
 * Keeps process-wide named values in one static dictionary with trimmed string keys. The database
 * connection object and connection string are exposed as fixed entries in it.
 */
using System;
using System.Collections.Generic;

namespace AccessUploadOfChina.Utility
{
    public static class DataPool
    {
        static Dictionary<string, object> _dataDic = new Dictionary<string, object>();

        /// <summary>
        /// 给数据池添加数据(若已存在key则覆盖)
        /// </summary>
        /// <param name="key"></param>
        /// <param name="value"></param>
        public static void SetData(string key, Object value)
        {
            if (key != null)
            {
                key = key.Trim();
            }
            // Only an empty key paired with a null value is ignored. An empty key with a value, or
            // a null value under a real key, is still stored.
            if (key == String.Empty && value == null) { return; }
            if (_dataDic.ContainsKey(key))
            {
                _dataDic[key] = value;
            }
            else
            {
                _dataDic.Add(key, value);
            }
        }

        /// <summary>
        /// 从数据池里边获取key对应的值
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public static Object GetData(String key)
        {
            // A missing key and a key stored with null both yield null, so callers cannot tell
            // them apart.
            if (String.IsNullOrEmpty(key)) { return null; }
            key = key.Trim();
            if (_dataDic.ContainsKey(key))
            {
                return _dataDic[key];
            }
            return null;
        }

        /// <summary>
        /// 数据连接对象
        /// </summary>
        public static Object ConnectionObject
        {
            get { return GetData("dbsObj"); }
            set { SetData("dbsObj", value); }
        }

        /// <summary>
        /// 数据库连接字符串
        /// </summary>
        public static string ConnectionString
        {
            // The as cast returns null when the stored entry is not a string, rather than
            // throwing.
            get { return GetData("dbsStr") as string; }
            set { SetData("dbsStr", value); }
        }
    }
}

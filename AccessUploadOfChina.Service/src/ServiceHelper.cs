/*
 * Static helpers for database setup and key/value settings. Connection tests, script runs and
 * table checks go to Repository.SqlHelper. System settings go through the SystemInfo service and
 * China settings through the ChinaInfo service, both with the same pattern: look up the key,
 * insert a new row if it is absent, otherwise update the existing row. Each call creates a fresh
 * service instance, so nothing is cached between calls.
 */
using System;

using Mdc = AccessUploadOfChina.Model;
using Svc = AccessUploadOfChina.Service;
namespace AccessUploadOfChina.Service
{
    public class ServiceHelper
    {
        #region 数据库相关
        /// <summary>
        /// 测试数据库连接
        /// </summary>
        /// <param name="connStr"></param>
        /// <returns></returns>
        public static bool TestConnection(string connStr)
        {
            return Repository.SqlHelper.TestConnection(connStr);
        }
        /// <summary>
        /// 运行sql脚本
        /// </summary>
        /// <param name="sql"></param>
        /// <param name="connStr"></param>
        /// <returns></returns>
        public static int RunSqlScript(string sql, string connStr)
        {
            return Repository.SqlHelper.RunSqlScript(sql, connStr);
        }
        #endregion
        #region 系统配置信息
        /// <summary>
        /// 设置系统配置
        /// </summary>
        /// <param name="key"></param>
        /// <param name="value"></param>
        /// <returns></returns>
        public static bool SaveConfig(string key, string value)
        {
            // This is a read-then-write: the Get result decides between inserting a new setting
            // and modifying the found one. The return value is the success of whichever of the two
            // ran.
            Svc.SystemInfo dal = new SystemInfo();

            var mdc = dal.Get(key, false);
            if (mdc == null)
            {
                return dal.Set(new Mdc.SystemInfo()
                {
                    SystemKey = key,
                    SystemValue = value
                });
            }

            // The object returned by Get is changed in place and written back, so its other fields
            // are kept.
            mdc.SystemValue = value;
            return dal.Modify(mdc);
        }
        /// <summary>
        /// 读取系统配置信息
        /// </summary>
        /// <param name="key"></param>
        /// <returns>如果没改值默认返回null</returns>
        public static string ReadConfig(string key)
        {
            Svc.SystemInfo dal = new SystemInfo();

            var mdc = dal.Get(key, false);
            // A missing key gives null, not an empty string.
            if (mdc != null)
                return mdc.SystemValue;
            return null;
        }
        #endregion
        #region 天联相关配置
        /// <summary>
        /// 保存配置信息
        /// </summary>
        /// <param name="key"></param>
        /// <param name="value"></param>
        /// <returns></returns>
        public static bool SaveChinaInfo(string key, string value)
        {
            Svc.ChinaInfo dal = new ChinaInfo();

            var mdc = dal.Get(key);
            if (mdc == null)
            {
                // ChinaInfo.Set reports success only when the repository's Add returns a string
                // equal to the key.
                return dal.Set(new Mdc.ChinaInfo()
                {
                    ChinaKey = key,
                    ChinaValue = value
                });
            }

            mdc.ChinaValue = value;
            // ChinaInfo.Modify is true only when the repository reports more than zero rows, so an
            // update that matches no row returns false.
            return dal.Modify(mdc);
        }
        /// <summary>
        /// 读取天联的配置
        /// </summary>
        /// <param name="key"></param>
        /// <returns>如果没有返回null</returns>
        public static string ReadChinaInfo(string key)
        {
            Svc.ChinaInfo dal = new ChinaInfo();

            var mdc = dal.Get(key);
            if (mdc != null)
                return mdc.ChinaValue;
            return null;
        }
        #endregion
        /// <summary>
        /// 是否有这个表
        /// </summary>
        /// <param name="tableName"></param>
        /// <returns></returns>
        public static bool HasTable(string tableName)
        {
            // True when SqlHelper.HasTable returns a positive number.
            return Repository.SqlHelper.HasTable(tableName) > 0;
        }
        /// <summary>
        /// 判断一个表是否有这个列（字段）
        /// </summary>
        /// <param name="tableName"></param>
        /// <param name="columnName"></param>
        /// <returns></returns>
        public static bool TableHasColumn(string tableName, string columnName)
        {
            // Doubling single quotes lets each name sit inside the SQL string literals below; a
            // null name becomes an empty string.
            string safeTable = (tableName ?? string.Empty).Replace("'", "''");
            string safeColumn = (columnName ?? string.Empty).Replace("'", "''");
            // object_id returns NULL for an unknown table, so no syscolumns row matches and the
            // result is false. For a known table, the count is positive only when a column with
            // that name exists.
            return Repository.SqlHelper.ExecuteScalar("SELECT COUNT(0) FROM syscolumns WHERE id=object_id('" + safeTable + "') AND [name]='" + safeColumn + "'") > 0;
        }
    }
}

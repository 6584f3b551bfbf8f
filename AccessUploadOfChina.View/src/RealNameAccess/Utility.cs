/*
 * Keeps DataPool.DbSetting in step with the program's appSettings and builds a connection string
 * from it. LoadAppSetting creates a new setting from the saved keys, SaveAppSetting writes the
 * current one back, and GetConnectString reads whatever DataPool holds when it is called, so it
 * must run after a setting was loaded or created.
 */
using System;
using System.Configuration;
using TalvaRa.RealNameAccess.Model;

namespace TalvaRa.RealNameAccess.Helper
{
    /// <summary>
    /// 数据库设置的读取、保存和连接字符串
    /// </summary>
    public static class Utility
    {
        public static string GetConnectString()
        {
            var dbs = DataPool.DbSetting;
            // Values are inserted as they are, and Connect Timeout=5 limits a connection attempt
            // to 5 seconds; a null DataPool.DbSetting throws here.
            return string.Format("Data Source={0};Initial Catalog={1};User ID={2};Password={3};Connect Timeout=5",
                dbs.Server, dbs.DataBase, dbs.DbUser, dbs.DbPassword);
        }

        /// <summary>
        /// 读取保存的设置; 没有保存过服务器时返回 null
        /// </summary>
        public static DbSetting LoadAppSetting()
        {
            var settings = ConfigurationManager.AppSettings;
            // The Server key alone tells whether anything was saved; a missing or empty value
            // returns null.
            if (string.IsNullOrEmpty(settings["Server"])) { return null; }
            return new DbSetting
            {
                Server = settings["Server"],
                DataBase = settings["DataBase"],
                DbUser = settings["DbUser"],
                DbPassword = settings["DbPassword"],
                UserName = settings["UserName"],
                UserPassword = settings["UserPassword"],
                AutoLogin = settings["AutoLogin"] == bool.TrueString,
                AutoUpload = settings["AutoUpload"] == bool.TrueString,
                FirstRun = settings["FirstRun"] != bool.FalseString,
            };
        }

        /// <summary>
        /// 把 DataPool.DbSetting 保存到程序的 .config 文件
        /// </summary>
        public static void SaveAppSetting()
        {
            var dbs = DataPool.DbSetting;
            var config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None);
            var settings = config.AppSettings.Settings;
            // Replaces each key by removing and then adding it, and stores null as empty text.
            Action<string, string> set = (key, value) =>
            {
                settings.Remove(key);
                settings.Add(key, value ?? string.Empty);
            };
            set("Server", dbs.Server);
            set("DataBase", dbs.DataBase);
            set("DbUser", dbs.DbUser);
            set("DbPassword", dbs.DbPassword);
            set("UserName", dbs.UserName);
            set("UserPassword", dbs.AutoLogin ? dbs.UserPassword : string.Empty);
            set("AutoLogin", dbs.AutoLogin.ToString());
            set("AutoUpload", dbs.AutoUpload.ToString());
            set("FirstRun", dbs.FirstRun.ToString());
            // Modified mode saves the changed settings; RefreshSection drops the cached section so
            // the next LoadAppSetting sees the new values.
            config.Save(ConfigurationSaveMode.Modified);
            ConfigurationManager.RefreshSection("appSettings");
        }
    }
}

/*
 * Connection and login settings that Utility saves to and loads from appSettings; the defaults
 * below matter only when LoginForm builds a new setting because none was saved.
 */
namespace TalvaRa.RealNameAccess.Model
{
    /// <summary>
    /// 数据库连接与登录设置, 保存在程序的 .config 文件中
    /// </summary>
    public class DbSetting
    {
        public string Server { get; set; }
        public string DataBase { get; set; } = "Card3500";
        public string DbUser { get; set; } = "sa";
        public string DbPassword { get; set; }
        public string UserName { get; set; }
        public string UserPassword { get; set; }
        public bool AutoLogin { get; set; }
        public bool AutoUpload { get; set; }
        /// <summary>
        /// LoadAppSetting keeps this true unless the saved text is exactly False.
        /// </summary>
        public bool FirstRun { get; set; } = true;
    }
}

/*
 * Holds the one current DbSetting as static state shared by LoginForm and Utility.
 */
using TalvaRa.RealNameAccess.Model;

namespace TalvaRa.RealNameAccess.Helper
{
    /// <summary>
    /// 登录窗体与主窗体共用的设置
    /// </summary>
    public static class DataPool
    {
        public static DbSetting DbSetting { get; set; }
    }
}

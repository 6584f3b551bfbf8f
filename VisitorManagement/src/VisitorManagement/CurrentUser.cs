using VisitorManagement;

namespace VisitorManagement
{
    /// <summary>
    /// 存储当前用户信息的静态类
    /// </summary>
    public static class CurrentUser
    {
        /// <summary>
        /// 当前用户
        /// </summary>
        public static Model.User CurUser { get; set; }
    }
}

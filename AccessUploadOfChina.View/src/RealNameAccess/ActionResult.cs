/*
 * Outcome that a login or connection handler returns; LoginForm reads Success and shows Message.
 */
namespace TalvaRa.RealNameAccess.Model
{
    /// <summary>
    /// 登录和数据库连接的处理结果
    /// </summary>
    public class ActionResult
    {
        public bool Success { get; set; }
        public string Message { get; set; }
        public string ErrorMsg { get; set; }
    }
}

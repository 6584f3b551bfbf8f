/*
 * One VisitorLog entry: who acted, when, a numeric category and a text description.
 */
using System;

namespace VisitorManagement
{
    public class SystemLog
    {
        //自动编号
        public int AutoID { get; set; }
        //用户名
        public string UserName { get; set; }
        //日志时间
        public DateTime LogDate { get; set; }
        //类型
        public int LogType { get; set; }
        //日志的描述
        public string LogDesc { get; set; }
    }
}

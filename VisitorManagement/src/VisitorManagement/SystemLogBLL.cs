/*
 * Records operator actions as VisitorLog entries through SystemLogDAL, stamping each with the
 * current user's ID and DateTime.Now, and reads the log back newest first or prunes entries older
 * than a configured number of days. Type 1 covers login, logout and settings, type 2 card,
 * registration and export actions, type 3 team names and door permissions, type 4 operator
 * accounts. Descriptions go through I18N.GetString, so the text stored is the translation in force
 * when the entry is written. Every write reads CurrentUser.CurUser, so a user must be set first.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data.OleDb;
using VisitorManagement;
using VisitorManagement.TOOL;


namespace VisitorManagement
{
    public class SystemLogBLL
    {
        private SystemLogDAL dal = new SystemLogDAL();


        //用户操作-----------------------
        //登录
        public void LogIn()
        {
            // The user's ID, not a display name, is what fills the log's user column.
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 1, I18N.GetString("登录系统"));
        }

        //登出
        internal void LogOut()
        {
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 1, I18N.GetString("登出系统"));
        }

        //系统设置
        internal void SetSystem()
        {
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 1, I18N.GetString("修改系统设置"));
        }

        //卡管理------------------------

        //销卡
        internal void DestroyCard(string sName, string cardid)
        {
            // The description is the translated prefix followed by name and card in parentheses,
            // so name A and card 0042 give the prefix plus "A(0042)".
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 2, I18N.GetString("销卡：") + sName+"("+cardid.ToString()+")");
        }

        //挂失卡
        internal void LostCard(string sName, string cardid)
        {
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 2, I18N.GetString("挂失卡：") + sName + "(" + cardid.ToString() + ")");
        }

        //登记人员
        internal void RegCard(string sName)
        {
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 2, I18N.GetString("登记人员：") + sName);
        }
        /// <summary>
        /// With a card ID this overload logs a card registration; the one-argument form above logs
        /// a person registration instead.
        /// </summary>
        internal void RegCard(string sName,string cardid)
        {
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 2, I18N.GetString("登记卡：") + sName + "(" + cardid.ToString() + ")");
        }
        //人员管理-------------------------
        internal void SaveTeamName()
        {
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 3, I18N.GetString("修改分组名称"));
        }

        //权限管理------------------------
        internal void AddPermission(int teamID)
        {
            // The team ID fills the {0} of the translated template, so each translation must keep
            // that placeholder.
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 3, string.Format(I18N.GetString("修改了分组{0}的门权限"), teamID.ToString()));
        }

        //操作员管理-------------------------
        public void AddOperator(string name)
        {
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 4, string.Format(I18N.GetString("添加了{0}操作员"), name));
        }

        public void ChangeOperator(string name)
        {
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 4, string.Format(I18N.GetString("修改了{0}操作员"), name));
        }

        public void DeleteOperator(string name)
        {
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 4, string.Format(I18N.GetString("删除了{0}操作员"), name));
        }

        //资料维护----------------------------
        public void SaveVisitor()
        {
            // Exports are logged as type 2, alongside card actions.
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 2, I18N.GetString("导出访客资料"));
        }
        
        //明细报表----------------------------
        public void SaveStatement()
        {
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 2, I18N.GetString("导出明细报表"));
        }

        //报表分析----------------------------
        public void SaveStatistics()
        {
            dal.AddLog(CurrentUser.CurUser.UserID, DateTime.Now, 2, I18N.GetString("导出报表分析"));
        }

        /// <summary>
        /// Returns null rather than an empty array when the log has no rows, so callers must check
        /// for null.
        /// </summary>
        public SystemLog[] LoadSystemLogByLogDate()
        {
            OleDbDataReader dr = dal.LoadSystemLogByLogDate();
            if(dr.HasRows)
            {
                List<SystemLog> list = new List<SystemLog>();
                while(dr.Read())
                {
                    // Mapping each row is left to VisitorHelper; the list keeps the reader's
                    // newest-first order.
                    SystemLog systemLog = VisitorHelper.GetSystemLogByReader(dr);
                    list.Add(systemLog);
                }
                // The reader is closed on both the filled and the empty path before returning.
                dr.Close();
                return list.ToArray();
            }
            dr.Close();
            return null;
        }

        /// <summary>
        /// 从系统日志表里删除指定时间前的纪录
        /// </summary>
        internal void DeleteSystemLog()
        {
            //取日志保存时间
            int i = Convert.ToInt32(VisitorHelper.ConnectionSettingXML().Root.Element("SystemLog").Value);
            //和当前时间相比，得到天数
            DateTime dt = DateTime.Now.AddDays(-i);
            // With a setting of 30, entries dated more than 30 days before now are deleted; a
            // setting of 0 removes everything older than this moment, and a non-numeric value
            // makes Convert.ToInt32 throw.
            dal.DeleteSystemLog(dt);
        }
    }
}

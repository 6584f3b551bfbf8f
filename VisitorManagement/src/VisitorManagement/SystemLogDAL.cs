/*
 * Holds the SQL for the VisitorLog table: adding an entry, reading every entry newest first, and
 * deleting entries older than a cutoff, each run through SqlHelper with positional parameters.
 */
using System;
using System.Linq;
using System.Data.OleDb;
using MySQLHelper;

using VisitorManagement;


namespace VisitorManagement
{
    public class SystemLogDAL
    {
        public int AddLog(string userName, DateTime logTime ,int logType,string logDesc)
        {
            // No column list is given, so userName, logTime, logType and logDesc must follow the
            // table's own column order.
            string strSQL = "insert into VisitorLog values(?,?,?,?)";
            OleDbParameter[]  param = new OleDbParameter[]{
                new OleDbParameter("?",userName),
                new OleDbParameter("?",logTime),
                new OleDbParameter("?",logType),
                new OleDbParameter("?",logDesc)
                };
            return SqlHelper.ExecuteNonQuery(strSQL,param);
        }

        public OleDbDataReader LoadSystemLogByLogDate()
        {
            // The reader is returned open; LoadSystemLogByLogDate in SystemLogBLL closes it.
            string  strSQL = "select * from VisitorLog order by LogDate desc";
            return SqlHelper.ExecuteReader(strSQL);
        }

        /// <summary>
        /// 从日志表中删除指定日期之前的日志
        /// </summary>
        /// <returns></returns>
        public int DeleteSystemLog(DateTime day)
        {
            string strSQL = "delete VisitorLog where LogDate<?";
            // OleDb ignores the parameter name and binds by position; the strict < keeps an entry
            // dated exactly at the cutoff.
            return SqlHelper.ExecuteNonQuery(strSQL, new OleDbParameter[] { new OleDbParameter("@LogDate", day) });
        }
    }
}

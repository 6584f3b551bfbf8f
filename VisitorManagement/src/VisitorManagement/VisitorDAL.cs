/*
 * Builds the queries on the Visitor, VisitTimes and VisitorCards tables and runs them through
 * SqlHelper.ExecuteReader, handing the open reader back to the caller, which is left to close it.
 * Caller values are passed as OleDb parameters bound to ? placeholders rather than spliced into
 * the SQL text.
 */
using System.Linq;
using System.Data.OleDb;
using MySQLHelper;

namespace VisitorManagement
{
    /// <summary>
    /// 封装Visitor数据库操作相关类
    /// </summary>
    public class VisitorDAL
    {
        /// <summary>
        /// 获取所有访客信息
        /// </summary>
        /// <returns>返回Visitor中符合条件的列表</returns>
        public OleDbDataReader GetVisitor()
        {
            // select * keeps the table's column order, which VisitorBLL.GetVisitorByName reads by
            // index.
            string strSQL = "select  *  from Visitor";
            return SqlHelper.ExecuteReader(strSQL);
        }

        /// <summary>
        /// 根据访客ID查询访问次数
        /// </summary>
        /// <param name="visitorID">访客ID</param>
        /// <returns>返回VisitTimes中符合条件的列表</returns>
        public OleDbDataReader GetVisitorTimes(int visitorID)
        {
            string strSQL = "select  [autoID],[VisitorID],[VisitTime],[Cards],[VisitorEmplName],[VisitorDesc],[Organisation]  from VisitTimes where VisitorID=?";
            // OleDb binds ? placeholders by position, so the parameter name is only a label and
            // the array order must follow the SQL.
            OleDbParameter[] value = new OleDbParameter[] { new OleDbParameter("@VisitorID", visitorID) };

            return SqlHelper.ExecuteReader(strSQL, value);
        }

        /// <summary>
        /// 根据访次信息ID查询卡信息
        /// </summary>
        /// <param name="visitTimesID">访次ID</param>
        /// <returns>返回VisitorCards中符合条件的列表</returns>
        public OleDbDataReader GetVisitorCards(int visitTimesID)
        {
            string strSQL = @"select * from VisitorCards where VisitTimesID=?";
            OleDbParameter[] value = new OleDbParameter[] { new OleDbParameter("@VisitTimesID", visitTimesID) };

            return SqlHelper.ExecuteReader(strSQL, value);
        }

        /// <summary>
        /// 根据姓名查询访客信息
        /// </summary>
        /// <param name="name">访客姓名</param>
        /// <param name="age">年龄</param>
        /// <param name="IDcard">身份证号</param>
        /// <returns></returns>
        public OleDbDataReader GetVisitorByName(string name, int? age, string IDcard)
        {
            string strSQL;
            OleDbParameter[] value;

            // A null age leaves the age condition out of the query altogether.
            if (age == null)
            {
                strSQL = @"select  *  from Visitor where Name like ? and IDNumber like ? ";
                // Both values are wrapped in % for a substring match; a null or empty name or
                // IDcard becomes %% and then only excludes rows where that column is NULL.
                value = new OleDbParameter[] {  
                    new OleDbParameter("@Name", "%"+name+"%"),
                    new OleDbParameter("@IDnumber", "%"+IDcard+"%")
                };

                return SqlHelper.ExecuteReader(strSQL, value);
            }
            else
            {
                // Parameter order here is name, ID number, age, the same as the three ? marks.
                strSQL = @"select  *  from Visitor where Name like ? and IDNumber like ? and age=? ";
                value = new OleDbParameter[] {  
                    new OleDbParameter("@Name", "%"+name+"%"),
                    new OleDbParameter("@IDnumber", "%"+IDcard+"%"), 
                    new OleDbParameter("@Age", age)
                };

                return SqlHelper.ExecuteReader(strSQL, value);
            }
        }
    }
}

/*
 * Builds the SQL for the visit report queries and hands it to MySQLHelper.SqlHelper. Reader
 * methods return an open OleDbDataReader that the caller must read and close, and scalar methods
 * return the raw object so the caller picks the conversion. Parameters are positional "?"
 * placeholders, so the order of each parameter array must match the order of the placeholders in
 * the SQL.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data.SqlClient;
using System.Data.OleDb;

namespace VisitorManagement
{
    public class StatementDAL
    {
        /// <summary>
        /// 从表VisitTimes中按VisitTime降序排序，查询所有数据
        /// </summary>
        /// <returns>返回流读取器</returns>
        public OleDbDataReader GetVisitTimesOrderByVisitTime()
        {
            // Newest visit first; this column list is the one VisitorHelper.GetVisitTimesByReader
            // reads, here and in GetVisitTimesByVisitorID.
            return MySQLHelper.SqlHelper.ExecuteReader("select  [autoID],[VisitorID],[VisitTime],[Cards],[VisitorEmplName],[VisitorDesc],[Organisation]" +
                "  from VisitTimes order by VisitTime desc");
        }

        public OleDbDataReader GetVisitorByAutoID(int autoID)
        {
            // Selects every column with *, unlike the explicit lists used elsewhere.
            return MySQLHelper.SqlHelper.ExecuteReader("select * from Visitor where autoID=?",
                new OleDbParameter("@autoID", autoID));
        }

        public OleDbDataReader GetAutoIDFromVisitorByName(string name, string CardNum)
        {
            // Both terms are wrapped in % for substring matching, so an empty name or ID number
            // matches every visitor with a non-null value in that column.
            string SQLString = "select autoID from Visitor where Name like ? and IDNumber like ?";
            OleDbParameter[] ops ={
                new OleDbParameter("@Name",  "%"+name+"%"),
                new OleDbParameter("@IDNumber","%"+CardNum+"%")
                };
            return MySQLHelper.SqlHelper.ExecuteReader(SQLString, ops);
        }
        public OleDbDataReader GetAutoIDFromVisitorByName(string name, string CardNum, int age)
        {
            // Same substring match, with an exact age added as the third positional parameter.
            string SQLString = "select autoID from Visitor where Name like ? and IDNumber like ? and Age=?";
            OleDbParameter[] ops ={
                new OleDbParameter("@Name",  "%"+name+"%"),
                new OleDbParameter("@IDNumber","%"+CardNum+"%"),
                new OleDbParameter("@Age",age)
                };
            return MySQLHelper.SqlHelper.ExecuteReader(SQLString, ops);
        }

        public OleDbDataReader GetVisitTimesByVisitorID(List<int> autoID)
        {
            List<string> list = new List<string>();
            foreach (int id in autoID)
            {
                // IDs are ints and are written straight into the text; [3, 7] yields "where
                // VisitorID = 3 or  VisitorID = 7 order by VisitTime desc", and StatementBLL only
                // calls this with at least one ID.
                list.Add(" VisitorID = " + id);
            }
            StringBuilder sbSQL = new StringBuilder();
            sbSQL.Append("select  [autoID],[VisitorID],[VisitTime],[Cards],[VisitorEmplName],[VisitorDesc],[Organisation]  from VisitTimes where ");
            string strID = string.Join(" or ", list.ToArray());
            sbSQL.Append(strID);
            sbSQL.Append(" order by VisitTime desc");
            strID = sbSQL.ToString();
            return MySQLHelper.SqlHelper.ExecuteReader(strID);
        }

        public object GetAllPeople(DateTime dtBegin, DateTime dtEnd)
        {
            // Both bounds are exclusive: a visit exactly at dtBegin or dtEnd is not counted.
            string SQLString = "select Count(*) from VisitTimes where VisitTime >? and VisitTime<?";
            OleDbParameter[] ops ={
                new OleDbParameter("?",dtBegin),
                new OleDbParameter("?",dtEnd)
                };
            return MySQLHelper.SqlHelper.ExecuteScalar(SQLString, ops);
        }

        public object GetAllCards(DateTime dtBegin, DateTime dtEnd)
        {
            // Cards are counted by RegistrationTime, with the same exclusive bounds.
            string SQLString = "select Count(*) from VisitorCards where RegistrationTime>? and RegistrationTime<?";
            OleDbParameter[] ops ={
                new OleDbParameter("?",dtBegin),
                new OleDbParameter("?",dtEnd)
                };
            return MySQLHelper.SqlHelper.ExecuteScalar(SQLString, ops);
        }


        internal object GetTheEarliestTime()
        {
            // Ascending order with top 1 gives the oldest VisitTime; the caller converts whatever
            // scalar comes back.
            return MySQLHelper.SqlHelper.ExecuteScalar("select top 1 VisitTime from VisitTimes order by VisitTime");
        }

        internal object GetTheLastTime()
        {
            return MySQLHelper.SqlHelper.ExecuteScalar("select top 1 VisitTime from VisitTimes order by VisitTime desc");
        }

        public void updateVisitTimes(VisitTimes vt)
        {
            // Only the three descriptive columns change; the parameters below follow the
            // placeholder order, with AutoID last for the WHERE clause.
            string SQLString = "update VisitTimes set VisitorEmplName=?,VisitorDesc=?,Organisation=? where autoID=?";
            OleDbParameter[] ops ={
                new OleDbParameter("?",vt.VisitorEmplName),
                new OleDbParameter("?",vt.VisitorDesc),
                new OleDbParameter("?",vt.Organisation),
                new OleDbParameter("?",vt.AutoID)
                };
            MySQLHelper.SqlHelper.ExecuteNonQuery(SQLString, ops);
        }
    }
}

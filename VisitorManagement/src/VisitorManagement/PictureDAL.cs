/*
 * Runs parameterised OleDb queries through the shared MySQLHelper.SqlHelper to load one visit row,
 * one visitor row, or a visitor's card count. Row readers are mapped by VisitorHelper, so each
 * SELECT list must supply the columns those mappers read.
 */
using System.Linq;
using System.Data.OleDb;

namespace VisitorManagement
{
    public class PictureDAL
    {
        public VisitTimes GetVisitTimesByID(int id)
        {
            string strSql = "SELECT  [autoID],[VisitorID],[VisitTime],[Cards],[VisitorEmplName],[VisitorDesc],[Organisation] FROM [VisitTimes] where autoID = ? ";
            OleDbParameter[] ops = new OleDbParameter[] 
            { 
                new OleDbParameter("?", id)
            };
            using (OleDbDataReader dr = MySQLHelper.SqlHelper.ExecuteReader(strSql, ops))
            {
                // Only the first matching row is mapped; with no rows the reader is disposed and
                // null is returned.
                if (dr.HasRows)
                {
                    dr.Read();
                    return VisitorHelper.GetVisitTimesByReader(dr);
                }
            }
            return null;
        }


        public Model.Visitor GetVisitorByID(int id)
        {
            string strSql = "SELECT [autoID],[Name],[Gender],[Age],[IDType],[IDNumber],[Team],[LastVisitTime],[VisitTimes],[Cards] FROM [Visitor] where autoID = ? ";
            OleDbParameter[] ops = new OleDbParameter[] 
            { 
                new OleDbParameter("?",id)
            };
            using (OleDbDataReader dr = MySQLHelper.SqlHelper.ExecuteReader(strSql, ops))
            {
                if (dr.HasRows)
                {
                    dr.Read();
                    return VisitorHelper.GetVisitorByReader(dr);
                }
            }
            return null;
        }

        public object GetCardNumberByVisitor(Model.Visitor vt)
        {
            // OleDb binds "?" placeholders by position, so the parameter name is ignored; COUNT(*)
            // yields 0, not null, when the visitor has no cards.
            return MySQLHelper.SqlHelper.ExecuteScalar("select COUNT(*) from VisitorCards where VisitorID =?"
                , new OleDbParameter("@VisitorID", vt.ID));
        }
    }
}

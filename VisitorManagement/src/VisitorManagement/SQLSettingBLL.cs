/*
 * Tries a new SQL Server connection by writing it into the shared MySQLHelper.SqlHelper.strCon and
 * running a user query through DAL.UserDAL. On success the settings are saved encrypted to the
 * settings XML and strCon is rebuilt from that file; on any failure strCon is rebuilt from the
 * file as it stood and the exception is rethrown, so a failed attempt does not leave its
 * connection string in place. SqlHelper.DBName must already be set, since both connection strings
 * read it.
 */
using System;

namespace VisitorManagement
{
    public class SQLSettingBLL
    {
        SQLSettingDAL dal = new SQLSettingDAL();

        public void ConnectSQLByWindows(string sqlName)
        {
            // The catalog name is wrapped in single quotes here, while the string rebuilt by
            // SettingSQLConeciton leaves it unquoted.
            MySQLHelper.SqlHelper.strCon = "Provider=SQLOLEDB;Integrated Security=SSPI;Persist Security Info =true;"
                + "Initial Catalog='" + MySQLHelper.SqlHelper.DBName
                + "';Data Source=" + sqlName + ";";

            DAL.UserDAL uDAL = new DAL.UserDAL();
            try
            {

                uDAL.GetUser();
                //连接成功
                dal.SettingSQLXMLWindows(MySQLHelper.SqlHelper.DBName, sqlName);
                dal.SettingSQLConeciton();
            }
            catch (Exception)
            {
                dal.SettingSQLConeciton();
                throw;
            }
        }

        internal void ConnectSQLByIDPsw(string dataSource, string id, string pws)
        {
            MySQLHelper.SqlHelper.strCon = "Data Source=" + dataSource + ";"
                    + "Initial Catalog='" + MySQLHelper.SqlHelper.DBName + "';"
                    + "User ID=" + id + ";Password=" + pws
                    + "; Provider=SQLOLEDB;";

            DAL.UserDAL dDAL = new DAL.UserDAL();
            try
            {

                dDAL.GetUser();
                //连接成功
                dal.SettingSQLXMLIDPsw(MySQLHelper.SqlHelper.DBName, dataSource, id, pws);
                dal.SettingSQLConeciton();
            }
            catch (Exception)
            {
                dal.SettingSQLConeciton();
                throw;
            }
        }

        internal void SettingSQLConeciton()
        {
            dal.SettingSQLConeciton();
        }

        
    }
}

/*
 * Startup and maintenance queries for the visitor database: reading card records and failed card
 * operations, checking that the Visitor table exists, reading or seeding the stored schema
 * version, listing the server's databases, and backing up, restoring or inspecting backup files.
 * Queries on the working database go through SqlHelper's OLE DB connection. Server-level commands
 * open their own connection to master by rewriting SqlHelper.strCon, swapping the database name
 * for master and, for SqlClient, removing the OLE DB provider clause, which SqlConnection does not
 * accept.
 */
using System;
using MySQLHelper;
using System.Data.OleDb;
using FCARD.Win;
using System.Data.SqlClient;
using System.Net.NetworkInformation;
using Microsoft.Win32;
using System.Collections.Generic;
using System.Windows.Forms;


namespace VisitorManagement
{
    public class BeginDAL
    {
        /// <summary>
        /// 获得失败的卡
        /// </summary>
        /// <returns></returns>
        internal CardState[] GetDefeatCard()
        {
            // Rows whose CardState is neither 1 nor 5 are returned; when none match the method
            // returns null rather than an empty array, so callers must check for null.
            using (OleDbDataReader db = SqlHelper.ExecuteReader("select * from VisitorCardState where CardState <> 1 and CardState <> 5 "))
            {
            if (db.HasRows)
            {
                List<CardState> list = new List<CardState>();
                while (db.Read())
                {
                    CardState state = VisitorHelper.GetCardStateByReader(db);
                    list.Add(state);
                }
                return list.ToArray();
            }
            }
            return null;
        }
        /// <summary>
        /// 根据CardID返回卡
        /// </summary>
        /// <param name="cardID"></param>
        /// <returns></returns>
        internal Model.Card GetCardByCardID(int cardID)
        {
            // autoID is the key, so at most one row is expected; the loop returns on the first row
            // read, and null is returned when nothing matches.
            using (OleDbDataReader reader = SqlHelper.ExecuteReader("select * from VisitorCards where autoID=?", new OleDbParameter("@autoID", cardID)))
            {
            if (reader.HasRows)
            {
                while (reader.Read())
                {
                    return VisitorHelper.GetCardByReader(reader);
                }
            }
            }
            return null;
        }
        /// <summary>
        /// 得到软件所操作的数据库
        /// </summary>
        /// <returns></returns>
        internal string[] GetExistDataBase()
        {
            List<string> li = new List<string>();

            // Connects to master because sysdatabases lists every database on the server; the
            // result is null, not an empty array, when no rows come back.
            using (OleDbConnection Conn = new OleDbConnection(SqlHelper.strCon.Replace(SqlHelper.DBName, "master")))
            {
                using (OleDbCommand commandDatabases = new OleDbCommand("SELECT name FROM master.dbo.sysdatabases ORDER BY Name", Conn))
                {
                    Conn.Open();//打开数据库连接
                    OleDbDataReader readerDatabases = commandDatabases.ExecuteReader();//加载该服务器上所有数据库名到下拉列表框

                    if (readerDatabases.HasRows)
                    {
                        while (readerDatabases.Read())
                        {
                            li.Add(readerDatabases[0].ToString());
                        }
                        return li.ToArray();
                    }
                }
            }
            return null;
        }
        /// <summary>
        /// 检查Visitor的数据表是否已经存在
        /// </summary>
        /// <returns></returns>
        internal object GetVisitorTable()
        {
            // Yields the table name when a user table called Visitor exists and null otherwise, so
            // callers compare the result with null.
            return SqlHelper.ExecuteScalar("select name from dbo.sysobjects where OBJECTPROPERTY(id, N'IsUserTable') = 1 and name= 'Visitor'");
        }
        /// <summary>
        /// 获得数据库安装版本
        /// </summary>
        /// <returns></returns>
        internal int GetVisitorSystemVer()
        {
            object ver = SqlHelper.ExecuteScalar("select SystemValue from SystemInfo where SystemKey= 'VisitorVer'");
            // A missing VisitorVer row counts as version 0 and is inserted, so later calls read 0
            // from the table instead of seeding it again.
            if (ver == null)
            {
                SqlHelper.ExecuteNonQuery("insert into SystemInfo(SystemKey,SystemValue)values('VisitorVer','0')");
                return 0;
            }
            // int.Parse throws if the stored value is not a whole number.
            return int.Parse(ver.ToString());
        }
        /// <summary>
        /// 备份整个数据库
        /// </summary>
        /// <param name="path"></param>
        internal void SaveSqlDataBase(string path)
        {
            // Backup goes through the configured server, on master with the same login.
            using (SqlConnection conn = new SqlConnection(SqlHelper.strCon.Replace(SqlHelper.DBName, "master").Replace("Provider=SQLOLEDB;", "")))
            {
                // Only the target path is a parameter; the database name is placed in the text
                // inside brackets. NOINIT appends a new backup set to an existing file instead of
                // overwriting it, and STATS = 10 reports progress every ten percent.
                string sql = "BACKUP DATABASE [" + SqlHelper.DBName + "] TO  DISK = @path WITH NOFORMAT, NOINIT,  NAME = N'"+SqlHelper.DBName+" 备份', SKIP, NOREWIND, NOUNLOAD,  STATS = 10";

                conn.Open();
                using (SqlCommand myCommand = new SqlCommand(sql, conn))
                {
                    myCommand.Parameters.AddWithValue("@path", path);
                    myCommand.ExecuteNonQuery();

                }//连接数据库
            }
        }

        /// <summary>
        /// Restores backup set n from the file at path in two steps on master: first the database
        /// is taken offline with ROLLBACK IMMEDIATE, which rolls back and disconnects other
        /// sessions, then RESTORE runs on a fresh connection, since a database cannot be restored
        /// while sessions are using it.
        /// </summary>
        internal void RestoreSqlDataBase(string path, int n)
        {
            string constr = SqlHelper.strCon.Replace(SqlHelper.DBName, "master").Replace("Provider=SQLOLEDB;", "");
            using (SqlConnection conn = new SqlConnection(constr))
            {
                string sql = "ALTER DATABASE [" + SqlHelper.DBName + "] SET OFFLINE WITH ROLLBACK IMMEDIATE";
                conn.Open();
                using (SqlCommand myCommand = new SqlCommand(sql, conn))
                {
                    myCommand.ExecuteNonQuery();
                }
            }
            using (SqlConnection conn = new SqlConnection(constr))
            {
                // FILE = n chooses which backup set in the file to restore; because backups append
                // with NOINIT, one file can hold several sets, as listed by GetRecoverList.
                // REPLACE overwrites the existing database.
                string sql1 = "RESTORE DATABASE [" + SqlHelper.DBName + "] FROM DISK = @path WITH Replace ,  NOUNLOAD ,FILE = " + n;
                conn.Open();
                using (SqlCommand myCommand = new SqlCommand(sql1, conn))
                {
                    myCommand.Parameters.AddWithValue("@path", path);
                    myCommand.ExecuteNonQuery();
                }//连接数据库
            }
        }
        /// <summary>
        /// 获取sql备份文件中包括的数据库名称列表
        /// </summary>
        /// <param name="path">.bak文件路径</param>
        /// <returns></returns>
        public RecoverList[] GetRecoverList(string path)
        {
            // RESTORE HEADERONLY returns one row per backup set in the file; single quotes in the
            // path are doubled so it stays inside the string literal. Returns null when no rows
            // come back.
            using (OleDbDataReader reader = SqlHelper.ExecuteReader("RESTORE HEADERONLY FROM DISK = '" + (path ?? string.Empty).Replace("'", "''") + " '"))
            {
            if (reader.HasRows)
            {
                List<RecoverList> li = new List<RecoverList>();
                while (reader.Read())
                {
                    RecoverList data = VisitorHelper.GetRecoverListByReader(reader);
                    li.Add(data);
                }
                return li.ToArray();
            }
            }
            return null;

        }

    }
}

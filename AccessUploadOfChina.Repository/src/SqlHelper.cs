/*
 * Static SQL Server helpers that need no entity type. They test that a server, or a named database
 * on it, can be reached; run a script split into batches at GO lines; check that a user table
 * exists; and read an int scalar. TestConnection and RunSqlScript take the connection string from
 * the caller, while HasTable and ExecuteScalar use DataPool.ConnectionString.
 */
using Dapper;
using System;
using System.Linq;
using System.Text.RegularExpressions;
using System.Data.SqlClient;
using AccessUploadOfChina.Model;
using AccessUploadOfChina.Utility;

namespace AccessUploadOfChina.Repository
{
    public class SqlHelper
    {
        public static bool TestConnection(string connStr)
        {
            return TestConnection(connStr, string.Empty);
        }

        /// <summary>
        /// Counts rows in master.dbo.sysdatabases, so true means the server accepted the login and,
        /// when dbName is given, that a database with that name exists. Any exception gives false.
        /// </summary>
        public static bool TestConnection(string connectionStr, string dbName)
        {
            SqlConnection cnn = null;
            try
            {
                var queryAllDbSql = string.Empty;
                if (string.IsNullOrEmpty(dbName))
                {
                    queryAllDbSql = "SELECT COUNT(0) FROM master.dbo.sysdatabases";
                }
                else
                {
                    queryAllDbSql = "SELECT COUNT(0) FROM master.dbo.sysdatabases WHERE name=@dbName";
                }
                cnn = new SqlConnection(connectionStr);
                cnn.Open();
                SqlCommand cmd = new SqlCommand(queryAllDbSql, cnn);
                if (!string.IsNullOrEmpty(dbName))
                    cmd.Parameters.AddWithValue("@dbName", dbName);

                if (Convert.ToInt32(cmd.ExecuteScalar()) >= 1)
                    return true;
                else
                    return false;
            }
            catch (Exception)
            {
                return false;
            }
            finally
            {
                if (cnn != null)
                {
                    cnn.Close();
                }
            }
        }

        /// <summary>
        /// Returns how many batches failed, so 0 means every batch ran; a null or empty connStr
        /// throws before any work is done.
        /// </summary>
        public static int RunSqlScript(string sql, string connStr)
        {
            if (string.IsNullOrEmpty(connStr))
                throw new Exception("connStr Is Null Or Empty!");
            SqlConnection cnn = null;
            var errorCount = 0;
            var resultMsg = "SQL script execution failed:\r\n";
            try
            {
                using (cnn = new SqlConnection(connStr))
                {
                    // Splits at lines holding only GO, in any letter case, and drops blank pieces,
                    // so a CREATE, then a GO line, then an INSERT run as two batches.
                    var sqlLines = Regex.Split(sql, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase)
                        .Where(s => !string.IsNullOrWhiteSpace(s))
                        .ToArray();
                    foreach (var item in sqlLines)
                    {
                        try
                        {
                            // A failing batch is logged and counted, and the batches after it
                            // still run; the header text is logged only with the first error.
                            cnn.Execute(item);
                        }
                        catch (Exception ex)
                        {
                            CommonFunction.LogText.AppendLine(resultMsg + ex.ToString());
                            resultMsg = string.Empty;
                            errorCount++;
                        }
                    }
                }
                return errorCount;
            }
            catch (Exception ex)
            {
                System.Console.WriteLine("RunSqlScript:" + ex.Message);
                CommonFunction.LogText.AppendLine(resultMsg + ex.ToString());
                resultMsg = string.Empty;
                return errorCount;
            }
            finally
            {
                if (cnn != null)
                {
                    cnn.Close();
                }
            }
        }

        public static int HasTable(string tableName)
        {
            using (SqlConnection conn = new SqlConnection(DataPool.ConnectionString))
            {
                // The name goes in as a parameter, wrapped as [dbo].[name] for OBJECT_ID; the
                // result is 1 when that user table exists, otherwise 0.
                return conn.ExecuteScalar<int>("SELECT COUNT(0) FROM dbo.SysObjects WHERE ID = OBJECT_ID(@tableName) AND OBJECTPROPERTY(ID,N'IsUserTable') = 1", new { tableName = "[dbo].[" + tableName + "]" });
            }
        }

        public static int ExecuteScalar(string sql)
        {
            using (SqlConnection conn = new SqlConnection(DataPool.ConnectionString))
            {
                return conn.ExecuteScalar<int>(sql);
            }
        }
    }
}

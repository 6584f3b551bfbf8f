/*
 * Wraps OLE DB calls. Each method builds its connection from strCon, which must be set before any
 * call, attaches the optional parameters and runs one statement. ExecuteNonQuery and ExecuteScalar
 * open and dispose a connection per call. ExecuteReader hands its open connection to the reader it
 * returns, and ExecuteDataTable leaves opening and closing to the adapter.
 */
using System.Collections.Generic;
using System.Data.OleDb;
using System.Data;

namespace MySQLHelper
{
    public static class SqlHelper
    {
        public static string strCon;
        public static string DBName;

        /// <summary>
        /// 执行操作
        /// </summary>
        public static int ExecuteNonQuery(string sql, params OleDbParameter[] pms)
        {
            using (OleDbConnection conn = new OleDbConnection(strCon))
            {
                using (OleDbCommand cmd = new OleDbCommand(sql, conn))
                {
                    // Calling with no parameters gives an empty array, which AddRange accepts. An
                    // explicit null is skipped here instead of reaching AddRange.
                    if (pms != null)
                    {
                        cmd.Parameters.AddRange(pms);
                    }
                    conn.Open();
                    // The result is the provider's count of affected rows.
                    return cmd.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// 执行获得第一行第一列的值
        /// </summary>
        public static object ExecuteScalar(string sql, params OleDbParameter[] pms)
        {
            using (OleDbConnection conn = new OleDbConnection(strCon))
            {
                using (OleDbCommand cmd = new OleDbCommand(sql, conn))
                {
                    if (pms != null)
                    {
                        cmd.Parameters.AddRange(pms);
                    }
                    conn.Open();
                    return cmd.ExecuteScalar();
                }
            }
        }

        /// <summary>
        /// 创建的时候需要释放此链接
        /// </summary>
        public static OleDbDataReader ExecuteReader(string sql, params OleDbParameter[] pms)
        {
            // The connection is not in a using block. CommandBehavior.CloseConnection closes it
            // when the caller disposes the returned reader, so the caller owns it.
            OleDbConnection conn = new OleDbConnection(strCon);
            using (OleDbCommand cmd = new OleDbCommand(sql, conn))
            {
                if (pms != null)
                {
                    cmd.Parameters.AddRange(pms);
                }
                try
                {
                    conn.Open();
                    return cmd.ExecuteReader(System.Data.CommandBehavior.CloseConnection);
                }
                catch
                {
                    // If Open or ExecuteReader throws, no reader owns the connection. It is
                    // disposed here before the exception is rethrown.
                    conn.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// 执行返回一个DatTetable
        /// </summary>
        public static DataTable ExecuteDataTable(string sql, params OleDbParameter[] pms)
        {
            // Fill opens the connection if it is closed and closes it again afterwards, so no
            // explicit Open is needed.
            OleDbDataAdapter sda = new OleDbDataAdapter(sql, strCon);
            if (pms != null)
            {
                sda.SelectCommand.Parameters.AddRange(pms);
            }
            DataTable dt = new DataTable();
            sda.Fill(dt);
            return dt;
        }
    }
}

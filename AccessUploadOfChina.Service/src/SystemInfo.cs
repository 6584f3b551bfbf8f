/*
 * Reads and writes key/value rows of the SystemInfo table through a repository created in the
 * constructor. Plain reads and updates go straight to the repository. When valueEncode is true,
 * the SQL is built here, SystemValue is cast to 200 raw bytes, and BytesToString decodes those
 * bytes by their first byte. Set first looks the key up, then updates or inserts.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace AccessUploadOfChina.Service
{
    public class SystemInfo
    {
        Repository.SystemInfo dal;
        public SystemInfo() { dal = new Repository.SystemInfo(); }

        /// <summary>
        /// 根据Key获取值
        /// </summary>
        /// <param name="key">键</param>
        /// <param name="valueEncode">值是否编码</param>
        public Model.SystemInfo Get(string key, bool valueEncode = false)
        {
            if (valueEncode)
            {
                // The cast returns the value as a byte array for BytesToString, and Escape keeps a
                // quote in the key inside the literal.
                string sql = "SELECT TOP 1 [SystemKey],CAST([SystemValue] as binary(200)) AS [SystemValue] FROM SystemInfo WHERE [SystemKey]='" + Escape(key) + "';";
                return Get(sql);
            }
            return dal.Get(key);
        }

        Model.SystemInfo Get(string sql)
        {
            // Returns null only when the repository gives no table.
            var dt = dal.QueryToDataTable(sql);
            if(dt != null)
            {
                Model.SystemInfo m = new Model.SystemInfo();
                if (dt.Rows.Count > 0)
                {
                    m.SystemKey = dt.Rows[0]["SystemKey"].ToString();
                    // A NULL SystemValue leaves the value unset. With no
                    // matching row, the model is returned with its properties unset.
                    if (!Convert.IsDBNull(dt.Rows[0]["SystemValue"]))
                        m.SystemValue = BytesToString((byte[])dt.Rows[0]["SystemValue"]);
                }
                return m;
            }
            return null;
        }
        /// <summary>
        /// 更改SystemInfo中的某个值
        /// </summary>
        /// <param name="key">作为Key的名称，功能模块名称</param>
        /// <param name="value">Value Object</param>
        public bool Set(string key, string value)
        {
            return Set(new Model.SystemInfo() { SystemKey = key, SystemValue = value });
        }

        public bool Set(Model.SystemInfo value)
        {
            // Any non-null lookup result counts as the key existing, so the row is updated instead
            // of inserted.
            if (Get(value.SystemKey, false) != null)
                return Modify(value);
            // The insert counts as successful only when the repository returns the same key
            // string.
            if ((string)dal.Add(value) == value.SystemKey)
                return true;
            else
                return false;
        }

        public bool Modify(Model.SystemInfo value) { return dal.Modify(value) > 0; }

        /// <summary>
        /// 获取所有已SystemKey开头的记录
        /// </summary>
        /// <param name="value">内容必须是ASCII编码</param>
        public List<Model.SystemInfo> KeyStartWith(string value, bool valueEncode = false)
        {
            if (valueEncode)
                return KeyStartWith(value);
            // The % after the escaped value makes this a prefix match.
            string sql = "SELECT * FROM SystemInfo WHERE SystemKey LIKE '" + Escape(value) + "%'";
            return dal.Query(sql).ToList();
        }

        List<Model.SystemInfo> KeyStartWith(string value)
        {
            // This is the same prefix query with the value cast to 200 bytes, and a NULL value
            // becomes null.
            string sql = "SELECT [SystemKey],CAST([SystemValue] as binary(200)) AS [SystemValue] FROM SystemInfo WHERE SystemKey LIKE '" + Escape(value) + "%'";
            var dt = dal.QueryToDataTable(sql);
            if(dt != null)
            {
                List<Model.SystemInfo> list = new List<Model.SystemInfo>();
                foreach (System.Data.DataRow row in dt.Rows)
                {
                    list.Add(new Model.SystemInfo()
                    {
                        SystemKey = row["SystemKey"].ToString(),
                        SystemValue = Convert.IsDBNull(row["SystemValue"]) ? null : BytesToString((byte[])row["SystemValue"])
                    });
                }
                return list;
            }
            return null;
        }

        /// <summary>
        /// Doubles each single quote so the text stays inside a quoted SQL literal, and null stays
        /// null.
        /// </summary>
        static string Escape(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// A first byte other than 0 or 0xFF decodes to an empty string.
        /// </summary>
        string BytesToString(byte[] v)
        {
            if (v[0] == 0)
            {
                if (v.Length == 1)
                    return string.Empty;
                // Example: {0, 65, 66, 0, ...} finds the next zero at index 3, so count is 2 and
                // bytes 1–2 decode to "AB". With no later zero, every byte after the first is
                // taken.
                int index = Array.IndexOf(v, (byte)0, 1);
                int count = index - 1;
                if (index == -1)
                    count = v.Length - 1;
                else if (count == 0)
                    return string.Empty;
                byte[] buf = new byte[count];
                Array.Copy(v, 1, buf, 0, count);
                return System.Text.Encoding.ASCII.GetString(buf);
            }
            else if (v[0] == 0xFF)
            {
                // Zero bytes are dropped, and reading stops at a zero followed by 0x20 or after
                // index 199.
                List<byte> list = new List<byte>(200);
                for (int i = 1; i < 200; i++)
                {
                    if (v[i] == 0 && i + 1 < v.Length && v[i + 1] == 0x20)
                        break;
                    if (v[i] != 0) list.Add(v[i]);
                }
                return System.Text.Encoding.Default.GetString(list.ToArray());
            }
            return string.Empty;
        }
    }
}

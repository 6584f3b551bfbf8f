/*
 * Fetches wanted-person notices from web pages and stores them in the Wanted table. A caller reads
 * a list page with GetAWantedNameAndURL, which collects names and absolute detail addresses and
 * returns the page source. Passing that source to GetNextULR gives the next page link, until it
 * returns null. Each field getter downloads the detail page again and pulls one labelled value
 * from its text, so filling one Wanted takes eight downloads. DeleteWanted,
 * SelectAutoIDByIDNumber, AddWantedToSql and SelectAllWanted then clear, look up, insert and read
 * rows through SqlHelper.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using MySQLHelper;

namespace VisitorManagement
{
    /// <summary>
    /// 通缉人员：从公安部网站的通缉令列表页读取姓名和详情页地址，从详情页读取各项信息；
    /// 保存在Wanted表中。
    /// </summary>
    public class WantedDAL
    {
        /// <summary>
        /// 读取列表页，把其中的人员（姓名、详情页地址）加入wantedList，返回列表页的源码。
        /// 每读一页，更新窗口的进度条。
        /// </summary>
        public string GetAWantedNameAndURL(string url, ref List<Wanted> wantedList, frmUpdate frmUpdate)
        {
            string source = Download(url);
            // A link qualifies when its text is 2 to 20 characters with no tag inside. Only texts
            // that contain 通缉 and do not point to an index.html page are kept.
            foreach (Match m in Regex.Matches(source, "<a[^>]+href=\"(?<url>[^\"]+)\"[^>]*>\\s*(?<name>[^<]{2,20}?)\\s*</a>", RegexOptions.IgnoreCase))
            {
                string name = m.Groups["name"].Value.Trim();
                string link = m.Groups["url"].Value;
                if (name.IndexOf("通缉") < 0 || link.EndsWith("index.html")) continue;
                // The 通缉令 marker is stripped from the name, so link text "X通缉令" becomes "X". A
                // relative href is resolved against the list page's own address.
                wantedList.Add(new Wanted() { Name = name.Replace("通缉令", string.Empty).Trim(), strUrl = new Uri(new Uri(url), link).ToString() });
            }
            if (frmUpdate != null && !frmUpdate.IsDisposed)
            {
                int count = wantedList.Count;
                // BeginInvoke runs the update on the form's UI thread. count is copied first, so
                // the bar shows the total at this moment, capped at the bar's Maximum.
                frmUpdate.BeginInvoke(new Action(() =>
                {
                    frmUpdate.progressBarX1.Value = Math.Min(count, frmUpdate.progressBarX1.Maximum);
                }));
            }
            return source;
        }

        /// <summary>
        /// 列表页中“下一页”的地址，没有下一页时返回null
        /// </summary>
        public string GetNextULR(string source)
        {
            // The href is returned as written in the page, not resolved against the page address
            // as the item links are. A null source is treated as empty and gives null.
            Match m = Regex.Match(source ?? string.Empty, "<a[^>]+href=\"(?<url>[^\"]+)\"[^>]*>\\s*下一页\\s*</a>", RegexOptions.IgnoreCase);
            return m.Success ? m.Groups["url"].Value : null;
        }

        public string GetAccent(string url) { return GetField(url, "方言口音"); }
        public string GetGender(string url) { return GetField(url, "性别"); }
        public string GetBirthday(string url) { return GetField(url, "出生日期"); }
        public string GetIDnumber(string url) { return GetField(url, "身份证号码"); }
        public string GetHigh(string url) { return GetField(url, "身高"); }
        public string GetWantedTime(string url) { return GetField(url, "通缉时间"); }
        public string GetAddress(string url) { return GetField(url, "户籍地址"); }
        public string GetBodyTag(string url) { return GetField(url, "体态特征"); }

        /// <summary>
        /// 详情页中“标签：值”的值，去掉其中的HTML标记；没有该项时为空字符串
        /// </summary>
        private string GetField(string url, string label)
        {
            // Tags and &nbsp; become spaces, so "<td>性别：</td><td>男</td>" turns into text where the
            // label, the colon and the value are separated by runs of spaces.
            string text = Regex.Replace(Download(url), "<[^>]*>|&nbsp;", " ");
            // After the label and an ASCII or full-width colon, the value is taken lazily up to
            // two or more whitespace characters, a line break or the end. In the example above,
            // the value is "男".
            Match m = Regex.Match(text, Regex.Escape(label) + "\\s*[:：]\\s*(?<v>[^\\r\\n]*?)(\\s{2,}|\\r|\\n|$)");
            return m.Success ? m.Groups["v"].Value.Trim() : string.Empty;
        }

        private static string Download(string url)
        {
            using (WebClient client = new WebClient())
            {
                // Pages are decoded as UTF-8, and a failed request throws WebException to the
                // caller.
                client.Encoding = Encoding.UTF8;
                return client.DownloadString(url);
            }
        }

        public int DeleteWanted()
        {
            // Clears every row, so a refresh starts from an empty table.
            return SqlHelper.ExecuteNonQuery("delete from Wanted");
        }

        public object SelectAutoIDByIDNumber(string idNumber)
        {
            // Returns the autoID of a row with this ID number, which can be checked before
            // inserting a duplicate.
            return SqlHelper.ExecuteScalar("select autoID from Wanted where IDnumber=?", new OleDbParameter("@IDnumber", idNumber));
        }

        public int AddWantedToSql(Wanted wanted)
        {
            // Null fields are stored as empty strings. Address goes to the WantedAddress column,
            // and the parameter order matches the column list.
            string sql = "insert into Wanted (Name,Accent,Gender,Birthday,IDnumber,High,WantedTime,WantedAddress,BodyTag) values(?,?,?,?,?,?,?,?,?)";
            OleDbParameter[] ops = new OleDbParameter[] {
                new OleDbParameter("@Name", wanted.Name ?? string.Empty),
                new OleDbParameter("@Accent", wanted.Accent ?? string.Empty),
                new OleDbParameter("@Gender", wanted.Gender ?? string.Empty),
                new OleDbParameter("@Birthday", wanted.Birthday ?? string.Empty),
                new OleDbParameter("@IDnumber", wanted.IDnumber ?? string.Empty),
                new OleDbParameter("@High", wanted.High ?? string.Empty),
                new OleDbParameter("@WantedTime", wanted.WantedTime ?? string.Empty),
                new OleDbParameter("@WantedAddress", wanted.Address ?? string.Empty),
                new OleDbParameter("@BodyTag", wanted.BodyTag ?? string.Empty)
            };
            return SqlHelper.ExecuteNonQuery(sql, ops);
        }

        public OleDbDataReader SelectAllWanted()
        {
            // Returns rows in autoID order, read by VisitorHelper.GetWantedByReader through fixed
            // ordinals.
            return SqlHelper.ExecuteReader("select * from Wanted order by autoID");
        }
    }
}

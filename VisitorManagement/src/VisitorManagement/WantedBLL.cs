/*
 * Gathers wanted-person records from three sources: list and detail pages fetched through
 * WantedDAL, the local Wanted table, or the first sheet of an .xls file read with NPOI. The web
 * and Excel imports clear the table and then insert each record that has an ID number the lookup
 * does not already find, while returning every record read, stored or not. SaveWanted writes the
 * grid out in the same nine-column layout the Excel import expects, and
 * JudgeVisibleByNameAndIDCard filters grid rows on three of those columns.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data.OleDb;
using NPOI.HSSF.UserModel;
using System.IO;
using System.Text.RegularExpressions;
using DevComponents.DotNetBar.SuperGrid;
using NPOI.SS.UserModel;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    public class WantedBLL
    {
        private WantedDAL dal = new WantedDAL();
        /// <summary>
        /// Handed to every page fetch in GetAWantedNameAndstrURL; it stays null when the
        /// parameterless constructor is used.
        /// </summary>
        private frmUpdate frmUpdate;

        public WantedBLL()
        { }

        public WantedBLL(frmUpdate frmUpdate)
        {
            this.frmUpdate = frmUpdate;
        }


        /// <summary>
        /// 获取从一个URL地址获取罪犯姓名和超链接地址
        /// </summary>
        /// <param name="ulr">"http://www.mps.gov.cn/n16/n1237/n1417/n456851/index.html"</param>
        /// <returns>嫌犯名和他的URL</returns>
        Wanted[] GetAWantedNameAndstrURL(string ulr)
        {
            // The data layer appends each page's names and links to wantedList through the ref
            // argument and returns the page source, from which GetNextULR finds the next page; a
            // null address ends the paging.
            List<Wanted> wantedList = new List<Wanted>();

            //获取从第一个URL地址获取罪犯姓名和超链接地址
            string strSource = dal.GetAWantedNameAndURL(ulr, ref wantedList, frmUpdate);

            string nextULR = dal.GetNextULR(strSource); //获取地址
            //如果有下一个地址则用同样方法获取数据
            while (nextULR != null)
            {
                strSource = dal.GetAWantedNameAndURL(nextULR, ref wantedList, frmUpdate);
                nextULR = dal.GetNextULR(strSource);
            }

            // Each record then needs eight separate detail lookups against its own strUrl, one per
            // field.
            foreach (Wanted wanted in wantedList)
            {
                wanted.Accent = dal.GetAccent(wanted.strUrl);
                wanted.Gender = dal.GetGender(wanted.strUrl);
                wanted.Birthday = dal.GetBirthday(wanted.strUrl);
                wanted.IDnumber = dal.GetIDnumber(wanted.strUrl);
                wanted.High = dal.GetHigh(wanted.strUrl);
                wanted.WantedTime = dal.GetWantedTime(wanted.strUrl);
                wanted.Address = dal.GetAddress(wanted.strUrl);
                wanted.BodyTag = dal.GetBodyTag(wanted.strUrl);
            }

            // An array is returned even when no names were found, so this method never yields
            // null.
            return wantedList.ToArray();
        }

        /// <summary>
        /// 获取所有通缉犯信息, 通过网络
        /// </summary>
        /// <returns>通缉犯信息</returns>
        public Wanted[] GetAllWanted()
        {
            // Collects every record from both pages, including those without an ID number that are
            // never stored.
            List<Wanted> arrayWanted = new List<Wanted>();
            // Both list pages are always fetched in full before anything is written to the
            // database.
            // The site's address comes from Setting.xml (WantedSite), the ministry's site by default.
            string site = new FCARD.Common.MyXML(Path.Combine(Environment.CurrentDirectory, "Setting.xml")).GetElementValue("WantedSite", "http://www.mps.gov.cn");
            // Both list pages hang off the same site root, so changing WantedSite moves both
            // requests.
            Wanted[] wantedArrayOne = GetAWantedNameAndstrURL(site + "/n16/n1237/n1417/n456851/index.html");
            Wanted[] wantedArrayTwo = GetAWantedNameAndstrURL(site + "/n16/n1237/n1417/n456866/index.html");
            // Both arrays come from GetAWantedNameAndstrURL, which always returns an array, so the
            // table is cleared and refilled even when the fetched lists are empty.
            if ((wantedArrayOne != null) || (wantedArrayTwo != null))
            {
                dal.DeleteWanted();
                foreach (Wanted wanted in wantedArrayOne)
                {
                    arrayWanted.Add(wanted);
                    // Only records with an ID number are stored, and only when
                    // SelectAutoIDByIDNumber returns null for that number.
                    if (!string.IsNullOrEmpty(wanted.IDnumber))
                    {
                        if (dal.SelectAutoIDByIDNumber(wanted.IDnumber) == null)// 不为空插入数据库
                        {
                            dal.AddWantedToSql(wanted);
                        }
                    }
                }
                foreach (Wanted wanted in wantedArrayTwo)
                {
                    // The second page is handled the same way; its records follow those of the
                    // first in the returned array.
                    arrayWanted.Add(wanted);
                    if (!string.IsNullOrEmpty(wanted.IDnumber))
                    {
                        if (dal.SelectAutoIDByIDNumber(wanted.IDnumber) == null)// 不为空插入数据库
                        {
                            dal.AddWantedToSql(wanted);
                        }
                    }
                }
            }
            else
            {
                return null;
            }

            return arrayWanted.ToArray();
        }

        /// <summary>
        /// 获取通缉犯信息,通过SQL
        /// </summary>
        /// <returns>通缉犯信息</returns>
        public Wanted[] GetAllWantedBySQL()
        {
            // Rows are mapped by VisitorHelper; an empty table gives null rather than an empty
            // array.
            OleDbDataReader reader = dal.SelectAllWanted();
            if (reader.HasRows)
            {
                List<Wanted> listWanted = new List<Wanted>();
                while (reader.Read())
                {
                    Wanted wanted = VisitorHelper.GetWantedByReader(reader);
                    listWanted.Add(wanted);
                }
                reader.Close();
                return listWanted.ToArray();
            }
            reader.Close();
            return null;
        }

        /// <summary>
        /// 以excel文件形式保存通缉犯信息
        /// </summary>
        /// <param name="filePath">用户选择保存通缉犯信息的地址</param>
        /// <param name="gridPanel">列表物件</param>
        internal void SaveWanted(string filePath, GridPanel gridPanel)
        {
            // Writes an .xls workbook: a header row of nine translated titles, then one row per
            // grid row with its first nine cells as text.
            IWorkbook workbook = new HSSFWorkbook();
            {
                ISheet sheet = workbook.CreateSheet(I18N.GetString("通缉犯"));
                {


                    IRow rowTitle = sheet.CreateRow(0);
                    rowTitle.CreateCell(0).SetCellValue(I18N.GetString("姓名"));
                    rowTitle.CreateCell(1).SetCellValue(I18N.GetString("性别"));
                    rowTitle.CreateCell(2).SetCellValue(I18N.GetString("方言口音"));
                    rowTitle.CreateCell(3).SetCellValue(I18N.GetString("出生日期"));
                    rowTitle.CreateCell(4).SetCellValue(I18N.GetString("身份证号码"));
                    rowTitle.CreateCell(5).SetCellValue(I18N.GetString("身高"));
                    rowTitle.CreateCell(6).SetCellValue(I18N.GetString("通缉时间"));
                    rowTitle.CreateCell(7).SetCellValue(I18N.GetString("户籍地址"));
                    rowTitle.CreateCell(8).SetCellValue(I18N.GetString("备注"));

                    // Data rows start at index 1, under the header; GetAllWantedByExcel skips row
                    // 0 for the same reason.
                    int i = 1;
                    foreach (GridRow row in gridPanel.Rows)
                    {
                        IRow rowItem = sheet.CreateRow(i++);
                        for (int j = 0; j < 9; j++)
                        {
                            // Each grid row must have at least nine cells whose values are not
                            // null, since every one is turned into a string.
                            rowItem.CreateCell(j).SetCellValue(row[j].Value.ToString());
                        }
                    }
                    // File.Create replaces any existing file at filePath.
                    using (FileStream fileStream = File.Create(filePath))
                    {
                        workbook.Write(fileStream);
                    }
                }
            }
        }

        /// <summary>
        /// 通过从用户选择的Excel文件读取数据
        /// </summary>
        /// <param name="filePath">用户选择文件的地址</param>
        /// <returns>通缉犯信息</returns>
        internal Wanted[] GetAllWantedByExcel(string filePath)
        {
            // Expects the layout SaveWanted writes: row 0 is the header and columns 0 to 8 hold
            // name, gender, accent, birth date, ID number, height, wanted time, address and
            // remarks.
            List<Wanted> listWanted = new List<Wanted>();
            using (FileStream fileStream = File.OpenRead(filePath))
            {
                IWorkbook workbook = new HSSFWorkbook(fileStream);
                {
                    ISheet sheet = workbook.GetSheetAt(0);
                    {
                        int i = 1;
                        IRow row = sheet.GetRow(i++);
                        // A sheet with no row 1 returns null and leaves the table untouched; only
                        // after that check is the table cleared.
                        if(row == null)
                            return null;
                        dal.DeleteWanted();
                        // Reading stops at the first row whose name cell is blank or missing;
                        // Convert.ToString turns a missing cell into an empty string.
                        while (!string.IsNullOrEmpty(Convert.ToString(row.GetCell(0)).Trim()))
                        {
                            Wanted wanted = new Wanted();
                            wanted.Name = Convert.ToString(row.GetCell(0));
                            wanted.Gender = Convert.ToString(row.GetCell(1));
                            wanted.Accent = Convert.ToString(row.GetCell(2));
                            wanted.Birthday = Convert.ToString(row.GetCell(3));
                            wanted.IDnumber = Convert.ToString(row.GetCell(4));
                            wanted.High = Convert.ToString(row.GetCell(5));
                            wanted.WantedTime = Convert.ToString(row.GetCell(6));
                            wanted.Address = Convert.ToString(row.GetCell(7));
                            wanted.BodyTag = Convert.ToString(row.GetCell(8));
                            listWanted.Add(wanted);
                            // As with the web import, only rows with an ID number the lookup does
                            // not already find are inserted; the rest are still returned.
                            if (!string.IsNullOrEmpty(wanted.IDnumber))
                            {
                                if (dal.SelectAutoIDByIDNumber(wanted.IDnumber) == null)// 不为空插入数据库
                                {
                                    dal.AddWantedToSql(wanted);
                                }
                            }
                            // A missing row ends the sheet and returns what has been read so far.
                            row = sheet.GetRow(i++);
                            if(row == null)
                                return listWanted.ToArray();
                        }
                    }
                }
            }
            return listWanted.ToArray();
        }

        /// <summary>
        /// 判断是否有符合搜索姓名和身份证的通缉犯
        /// </summary>
        /// <param name="row">行数</param>
        /// <param name="name">名字</param>
        /// <param name="idNumber">身份证</param>
        /// <param name="adress">户籍地址</param>
        /// <returns>有则true，无则false</returns>
        internal bool JudgeVisibleByNameAndIDCard(GridRow row, string name, string idNumber, string adress)
        {
            // Columns 0, 4 and 7 are name, ID number and address in the layout SaveWanted uses;
            // all three filters must match for the row to stay visible.
            bool flag = true;
            // The filters are treated as regular expressions; an empty filter matches any cell, and
            // a filter that does not parse as one is matched as plain text.
            if (VisitorHelper.FilterMatches(row[0].Value.ToString().Trim(), name) && VisitorHelper.FilterMatches(row[4].Value.ToString().Trim(), idNumber) && VisitorHelper.FilterMatches(row[7].Value.ToString().Trim(), adress))
            {
                flag = true;
            }
            else
            {
                flag = false;
            }
            return flag;
        }
    }
}

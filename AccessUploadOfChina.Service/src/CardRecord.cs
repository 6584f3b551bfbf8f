/*
 * Wraps a card-record repository with three read-only queries. Each returns card records joined to
 * the person's identity card fields, the department's TeamSysNo and the record's upload state. All
 * three walk the same join chain: from selected departments, through their upload-tracked
 * personnel, to card records and their upload rows. They differ only in the time filter: none,
 * from the start of the current month, or from today. Day boundaries are OLE Automation day
 * numbers computed from the local clock.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using MdsCardRecord = AccessUploadOfChina.Model.CardRecord;

namespace AccessUploadOfChina.Service
{
    public class CardRecord
    {
        /// <summary>
        /// Created per instance in the constructor; every query goes through its Query method and
        /// is turned into a list.
        /// </summary>
        private Repository.CardRecord dal;
        public CardRecord()
        {
            dal = new Repository.CardRecord();
        }
        /// <summary>
        /// 获得所有记录
        /// </summary>
        /// <returns></returns>
        public List<MdsCardRecord> GetRecord()
        {
            // The joins are LEFT JOINs, but the WHERE clause tests T1, T2 and T5 columns. So a
            // card record is dropped unless its department upload row, personnel upload row and
            // card upload row all exist with the listed values. Newest records come first by
            // CardRecordID.
            string sql2005 = @"SELECT T4.*,T3.IdentityCard,T3.IdentityCardType,T1.TeamSysNo,T5.UploadState FROM  Department_China_Upload AS T1
LEFT JOIN Personnel_China_Upload AS T2 ON T1.DepartmentID=T2.DepartmentID 
LEFT JOIN Personnel AS T3 ON T2.PersonnelID=T3.PersonnelID 
LEFT JOIN CardRecord AS T4 ON T3.PersonnelID=T4.PersonnelID
LEFT JOIN CardRecord_China_Upload AS T5 ON T4.CardRecordID=T5.CardRecordID
WHERE T1.Selected=1 AND T2.UploadState=-3 AND T5.UploadState=1 ORDER BY T4.CardRecordID DESC";

            return dal.Query(sql2005).ToList();
        }
        /// <summary>
        /// 获得本月记录
        /// </summary>
        /// <returns></returns>
        public List<MdsCardRecord> GetNowMonthRecord()
        {
            DateTime dt = DateTime.Now;

            // The 1st of the month at midnight has a whole day number, so the cast loses nothing.
            // Because the query uses a strict >, a record whose DataTime equals that midnight
            // value is excluded.
            int dateTime = (int)new DateTime(dt.Year, dt.Month, 1).ToOADate();     //美国时间,从1899/12/30起
            // Unlike GetRecord, this query has no ORDER BY, so row order is left to the database.
            string sql2005 = string.Format(@"SELECT T4.*,T3.IdentityCard,T3.IdentityCardType,T1.TeamSysNo,T5.UploadState FROM  Department_China_Upload AS T1
LEFT JOIN Personnel_China_Upload AS T2 ON T1.DepartmentID=T2.DepartmentID 
LEFT JOIN Personnel AS T3 ON T2.PersonnelID=T3.PersonnelID 
LEFT JOIN CardRecord AS T4 ON T3.PersonnelID=T4.PersonnelID
LEFT JOIN CardRecord_China_Upload AS T5 ON T4.CardRecordID=T5.CardRecordID
WHERE T1.Selected=1 AND T2.UploadState=-3 AND T5.UploadState=1 AND T4.DataTime > {0}", dateTime);

            return dal.Query(sql2005).ToList();
        }
        /// <summary>
        /// 获得当天记录
        /// </summary>
        /// <returns></returns>
        public List<MdsCardRecord> GetNowDaysRecord()
        {
            // The cast drops the time-of-day fraction: 45000.75 (18:00 on day 45000) becomes
            // 45000, today's midnight. Only records with DataTime above that value are kept.
            int now = (int)DateTime.Now.ToOADate();     //美国时间,从1899/12/30起
            string sql2005 = string.Format(@"SELECT T4.*,T3.IdentityCard,T3.IdentityCardType,T1.TeamSysNo,T5.UploadState FROM  Department_China_Upload AS T1
LEFT JOIN Personnel_China_Upload AS T2 ON T1.DepartmentID=T2.DepartmentID 
LEFT JOIN Personnel AS T3 ON T2.PersonnelID=T3.PersonnelID 
LEFT JOIN CardRecord AS T4 ON T3.PersonnelID=T4.PersonnelID
LEFT JOIN CardRecord_China_Upload AS T5 ON T4.CardRecordID=T5.CardRecordID
WHERE T1.Selected=1 AND T2.UploadState=-3 AND T5.UploadState=1 AND T4.DataTime > {0}", now);

            return dal.Query(sql2005).ToList();
        }
    }
}

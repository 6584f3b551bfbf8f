/*
 * Log of per-device card downloads and deletions kept in VisitorCardState: CardState mirrors one
 * row, CardStateDAL reads the newest rows and CardStateBLL passes them through unchanged.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using MySQLHelper;

namespace VisitorManagement
{
    public class CardState
    {
        public int autoID { get; set; }
        public string UserName { get; set; }
        public int VisitorID { get; set; }
        public string CardData { get; set; }
        public int State { get; set; }
        public int DownOrDelete { get; set; }
        public string EquptName { get; set; }
        public int CardID
        {
            get;
            set;
        }
        public DateTime BeginDate { get; set; }
        public DateTime? EndDate { get; set; }
    }
    public class CardStateBLL
    {
        CardStateDAL dal = new CardStateDAL();
        /// <summary>
        /// 获取下载删除情况
        /// </summary>
        /// <returns></returns>
        internal CardState[] GetCardStates()
        {
            return dal.GetCardState();
        }
    }
    public class CardStateDAL
    {
        /// <summary>
        /// 得到单卡下载与删除的情况
        /// </summary>
        /// <returns></returns>
        internal CardState[] GetCardState()
        {
            List<CardState> li = new List<CardState>();
            // TOP 500 with autoID descending keeps only the 500 most recent entries; unlike
            // BeginDAL.GetDefeatCard, an empty table gives an empty array, not null.
            using (OleDbDataReader reader = SqlHelper.ExecuteReader("select top 500 * from VisitorCardState order by autoID desc"))
            {
                if (reader.HasRows)
                {
                    while (reader.Read())
                    {
                        CardState state = VisitorHelper.GetCardStateByReader(reader);
                        li.Add(state);
                    }
                }
            }
            return li.ToArray();
        }
    }
}

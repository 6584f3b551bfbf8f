/*
 * Finds visitor cards whose access has expired and helps retire them. Expiry is judged in SQL by
 * comparing EmplOfEqupt.PermitTime, stored as an OLE Automation date number, with the current time
 * converted the same way, among permissions with DownloadState 1 on cards whose visit is still
 * open. DueCardBLL forwards the lists unchanged and, for one card, fetches its newest VisitorCards
 * row and hands it to LostCardBLL to set the leave time.
 */
using System;
using System.Collections.Generic;
using MySQLHelper;
using System.Data;
using System.Data.OleDb;

namespace VisitorManagement
{
    public class DueCard
    {
        public int PersonnelID
        {
            get;
            set;
        }
        public string UserName
        {
            get;
            set;
        }

        public string CardData
        {
            get;
            set;
        }
        public string TeamName
        {
            get;
            set;
        }
        public DateTime CheckInTime { get; set; }
        public DateTime DueTime
        {
            get;
            set;
        }
    }
    /// <summary>
    /// Holds the card number as a long with the VisitorCards and Visitor IDs, the same three values
    /// CardBLL.LoseCard takes.
    /// </summary>
    public class DueCardByVisitor
    {
        public long CardData { get; set; }
        public int VisitorCardsID { get; set; }
        public int VisitorID { get; set; }
    }
    public class DueCardBLL
    {
        DueCardDAL dal = new DueCardDAL();
        public DueCard[] GetDueCards()
        {
            return dal.GetDueCards();
        }
        public List<DueCardByVisitor> GetDueCardList()
        {
            return dal.GetDueCardList();
        }
        internal void LostCard(DueCard dueCard)
        {

            // Uses the newest VisitorCards row for the number, whether or not that visit is still
            // open.
            Model.Card cd = dal.GetCardByCardData(dueCard.CardData);
            LostCardBLL lbll = new LostCardBLL();
            lbll.UpdateCardLeaveTime(cd);
        }
    }
    public class DueCardDAL
    {
        /// <summary>
        /// Joins each open card to its visitor and team and, through an outer join, to CardList and
        /// every EmplOfEqupt permission for the card; a card with no such rows still appears with
        /// null permission columns, which the DownloadState filter in GetDueCards then drops.
        /// </summary>
        private string mTableSQL = "SELECT CardList.CardCode, CardList.CardData,VisitorCards.RegistrationTime, Visitor.Name, VisitorTeam.TeamName, EmplOfEqupt.* FROM VisitorTeam INNER JOIN VisitorCards INNER JOIN Visitor ON VisitorCards.VisitorID = Visitor.autoID ON VisitorTeam.autoID = Visitor.Team LEFT OUTER JOIN CardList INNER JOIN EmplOfEqupt ON CardList.PersonnelID = EmplOfEqupt.PersonnelID ON VisitorCards.CardData = CardList.CardData  where LeaveTime is null";
        internal DueCard[] GetDueCards()
        {
            List<DueCard> li = new List<DueCard>();
            // Wrapping the base query lets the outer query filter by DownloadState and PermitTime;
            // each expired permission gives its own row, so a card expired on two devices yields
            // two DueCards, kept next to each other by the PersonnelID order.
            string sql2005 = "select PersonnelID,PermitTime,CardData,Name,TeamName,RegistrationTime from (" + mTableSQL + ") as e where DownloadState=1 and PermitTime<? Order by PersonnelID";
            // PermitTime is a double in OLE Automation form (whole days from the base date, plus
            // the fraction of a day), so now is converted with ToOADate; for example noon on a day
            // is that day's whole number plus 0.5.
            OleDbParameter sqlPara = new OleDbParameter("PermitTime", OleDbType.Double, 8);
            sqlPara.Value = DateTime.Now.ToOADate();
            using (OleDbDataReader reader2000 = SqlHelper.ExecuteReader(sql2005, sqlPara))
            if (reader2000.HasRows)
            {
                while (reader2000.Read())
                {
                    DueCard dc = new DueCard();
                    // Column indexes follow the select list: 0 PersonnelID, 1 PermitTime, 2
                    // CardData, 3 Name, 4 TeamName, 5 RegistrationTime.
                    dc.PersonnelID = Convert.ToInt32(reader2000[0]);
                    dc.DueTime = DateTime.FromOADate(Convert.ToDouble(reader2000[1]));
                    dc.CardData = Convert.ToString(reader2000[2]);
                    dc.UserName = Convert.ToString(reader2000[3]);
                    dc.TeamName = Convert.ToString(reader2000[4]);
                    dc.CheckInTime = Convert.ToDateTime(reader2000[5]);
                    li.Add(dc);
                }
            }

            return li.ToArray();
        }
        public List<DueCardByVisitor> GetDueCardList()
        {
            List<DueCardByVisitor> li = new List<DueCardByVisitor>();
            // DISTINCT merges a card's several expired permissions into one row, unlike
            // GetDueCards, and the inner joins leave out cards with no CardList or permission
            // rows.
            string sql2005 = @"
SELECT DISTINCT d.CardData,c.autoID as VisitorCardsID,c.VisitorID
FROM VisitorCards c INNER JOIN CardList d INNER JOIN EmplOfEqupt e ON d.PersonnelID = e.PersonnelID ON c.CardData = d.CardData  
where c.LeaveTime is null and e.DownloadState=1  and e.PermitTime<? Order by CardData
";
            OleDbParameter sqlPara = new OleDbParameter("PermitTime", OleDbType.Double, 8);
            sqlPara.Value = DateTime.Now.ToOADate();
            using (OleDbDataReader reader2000 = SqlHelper.ExecuteReader(sql2005, sqlPara))
            if (reader2000.HasRows)
            {
                while (reader2000.Read())
                {
                    DueCardByVisitor dc = new DueCardByVisitor();
                    // GetInt64 and GetInt32 do not convert, so they throw if a column holds
                    // another type or is null.
                    dc.CardData = reader2000.GetInt64(0);
                    dc.VisitorCardsID = reader2000.GetInt32(1);
                    dc.VisitorID = reader2000.GetInt32(2);
                    li.Add(dc);
                }
            }
            return li;
        }
        /// <summary>
        /// 返回到期时间
        /// </summary>
        /// <param name="personnelID"></param>
        /// <returns></returns>
        internal DateTime GetDueTimeByPersonnelID(int personnelID)
        {
            return DateTime.FromOADate(Convert.ToDouble(SqlHelper.ExecuteScalar("select top 1 PermitTime from EmplOfEqupt where PersonnelID=? order by PermitTime desc", new OleDbParameter("PersonnelID", personnelID))));

        }
        /// <summary>
        /// 返回卡号
        /// </summary>
        /// <param name="personnelID"></param>
        /// <returns></returns>
        internal string GetCardDataByPersonnelID(int personnelID)
        {
            // ToString is called on the scalar directly, so an unknown PersonnelID throws
            // NullReferenceException.
            return SqlHelper.ExecuteScalar("select CardData from CardList where PersonnelID=?", new OleDbParameter("@PersonnelID", personnelID)).ToString();
        }

        /// <summary>
        /// 返回对应卡号用户
        /// </summary>
        /// <param name="cardData"></param>
        /// <returns></returns>
        internal string GetUserNameByCardData(string cardData)
        {
            // When a card was issued several times, the visitor of the latest RegistrationTime is
            // used.
            return SqlHelper.ExecuteScalar("select Name from Visitor where autoID=(select top 1 VisitorID from VisitorCards where CardData=? order by RegistrationTime desc)", new OleDbParameter("@CardData", cardData)).ToString();
        }
        /// <summary>
        /// Fills CheckInTime and TeamName of the passed DueCard from the card's newest issue; when
        /// no row matches, dc keeps its values.
        /// </summary>
        internal void GetTeamNameAndRTimeByCardData(string cardData, ref DueCard dc)
        {
            using (OleDbDataReader reader = SqlHelper.ExecuteReader("select top 1 RegistrationTime,TeamName from VisitorCards as vc  inner join VisitorTeam as vt on vc.Team=vt.autoID where CardData=? order by RegistrationTime desc", new OleDbParameter("@CardData", cardData)))
            if (reader.HasRows)
            {
                while (reader.Read())
                {
                    dc.CheckInTime = Convert.ToDateTime(reader[0]);
                    dc.TeamName = reader[1].ToString();

                }
            }
        }

        /// <summary>
        /// 返回cardData对应的Card
        /// </summary>
        /// <param name="cardData"></param>
        /// <returns></returns>
        internal Model.Card GetCardByCardData(string cardData)
        {
            // Returns null when the card number was never issued; otherwise only the newest row is
            // read.
            Model.Card wg = null;
            using (OleDbDataReader reader = SqlHelper.ExecuteReader("select top 1 * from VisitorCards where CardData = ? order by RegistrationTime desc", new OleDbParameter("@CardData", cardData)))
            if (reader.HasRows)
            {
                reader.Read();

                wg = VisitorHelper.GetCardByReader(reader);

            }
            return wg;
        }


    }
}

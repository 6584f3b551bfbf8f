/*
 * Data access for visitor cards: each method runs one parameterized OLE DB query through SqlHelper
 * against VisitorCards, Visitor, VisitTimes, CardList or EmplOfEqupt. A card counts as currently
 * issued only while its VisitorCards row has a null LeaveTime, so lookups by card number filter on
 * that and updateLeaveTime ends the issue by filling it in.
 */
using System;
using System.Data.OleDb;
using MySQLHelper;

namespace VisitorManagement
{
    public class CardDAL
    {

        internal int updateLeaveTime(string cardID)
        {

            // OLE DB matches ? placeholders by position, not by name, so the array must stay in
            // the order LeaveTime, CardData. Only the open row is updated, so a returned card
            // keeps its first leave time.
            string sql = "update VisitorCards set LeaveTime=? where CardData=? and LeaveTime is null";
            OleDbParameter[] op = new OleDbParameter[]{
            new OleDbParameter("@LeaveTime",DateTime.Now),
            new OleDbParameter("@CardData",cardID),
            };
            return SqlHelper.ExecuteNonQuery(sql, op);
        }
        /// <summary>
        /// 卡号返回卡
        /// </summary>
        /// <param name="CardData"></param>
        /// <returns></returns>
        public Model.Card GetCardByCardData(string CardData)
        {
            // Starts from an empty Card, so callers get a blank object, not null, when no open row
            // matches; if several rows match, the last one read wins.
            Model.Card card = new Model.Card();
            string sql = "select * from VisitorCards where CardData=?  and LeaveTime is null";
            OleDbParameter op1 = new OleDbParameter("@CardData", CardData);

            using (OleDbDataReader reader = SqlHelper.ExecuteReader(sql, op1))
            if (reader.HasRows)
            {
                while (reader.Read())
                {
                    card = VisitorHelper.GetCardByReader(reader);
                }
            }
            return card;
        }
        /// <summary>
        /// 卡的userID返回访问者
        /// </summary>
        /// <param name="id"></param>
        public Model.Visitor GetVisitorByID(int id)
        {
            // An empty Visitor comes back when the ID does not exist.
            Model.Visitor vt = new Model.Visitor();
            string sql = "select * from Visitor where autoID=? ";
            OleDbParameter op1 = new OleDbParameter("@autoID", id);
            using (OleDbDataReader reader = SqlHelper.ExecuteReader(sql, op1))
            if (reader.HasRows)
            {
                while (reader.Read())
                {
                    vt = VisitorHelper.GetVisitorByReader(reader);
                }
            }
            return vt;
        }
        /// <summary>
        /// 返回访问时间通过访问时间id
        /// </summary>
        /// <param name="id"></param>
        /// <returns></returns>
        public VisitTimes GetVisitTimesByID(int id)
        {
            // An empty VisitTimes comes back when the ID is not found.
            VisitTimes VisitTimes = new VisitTimes();
            string sql = "select  [autoID],[VisitorID],[VisitTime],[Cards],[VisitorEmplName],[VisitorDesc],[Organisation]  from VisitTimes where autoID=? ";
            OleDbParameter op = new OleDbParameter("@autoID", id);
            using (OleDbDataReader reader = SqlHelper.ExecuteReader(sql, op))
            if (reader.HasRows)
            {
                while (reader.Read())
                {
                    VisitTimes = VisitorHelper.GetVisitTimesByReader(reader);
                }
            }
            return VisitTimes;
        }
        internal object GetPersonelIDByCardData(string cardData)
        {
            // Returns null when the card is not in CardList.
            return SqlHelper.ExecuteScalar("select PersonnelID from CardList where CardData=?", new OleDbParameter("@CardData", cardData));
        }
        internal int UpdateEmplOfEquptDownstateBYPersonelID(int personelID)
        {
            // Sets DownloadState 2 on every permission row of the person and returns the number of
            // rows changed.
            return SqlHelper.ExecuteNonQuery("update EmplOfEqupt set DownloadState=2 where PersonnelID=?", new OleDbParameter("@PersonelID", personelID));
        }
        /// <summary>
        /// 判断当前卡是否为系统加载进来的卡
        /// </summary>
        /// <param name="cardData"></param>
        /// <returns></returns>
        internal object JudgeCardIsNotTheSystem(string cardData)
        {
            // Returns the autoID of the open issue, or null when the card is unknown or already
            // returned; CardBLL uses the null to reject the card.
            return SqlHelper.ExecuteScalar("select autoID from VisitorCards where CardData=? and LeaveTime is null", new OleDbParameter("@CardData", cardData));
        }



    }
}

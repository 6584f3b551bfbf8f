/*
 * Runs the OleDb SQL behind lost-card handling against VisitorCards, Visitor, CardList,
 * EmplOfEqupt and VisitorCardState. Reader methods hand an open OleDbDataReader to the caller, who
 * must dispose it; the rest return affected-row counts or scalars. Every query uses positional ?
 * markers, and OleDb binds parameters by order. The parameter names here therefore do not matter,
 * but their order must match the markers.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.OleDb;
using MySQLHelper;
using VisitorManagement.Model;

namespace VisitorManagement
{
    public class LostCardDAL
    {
        public OleDbDataReader GetLostCardVisitor()
        {
            // A row with a null LeaveTime is an unreturned card; grouping yields each such visitor
            // once.
            string sql = "select VisitorID from VisitorCards where LeaveTime is null group by VisitorID";
            return SqlHelper.ExecuteReader(sql);
        }

        public OleDbDataReader GetVisitorByAutoID(int visitorID)
        {
            string sql = "select * from Visitor where autoID =?";
            OleDbParameter[] parameters = new OleDbParameter[] { 
                new OleDbParameter("autoID", visitorID)
            };
            return SqlHelper.ExecuteReader(sql, parameters);
        }

        public OleDbDataReader GetLostCardByVisitorID(int visitorID)
        {
            string sql = "select * from VisitorCards where LeaveTime is null and VisitorID=?";
            OleDbParameter[] parameters = new OleDbParameter[] { 
                new OleDbParameter("VisitorID", visitorID)
            };
            return SqlHelper.ExecuteReader(sql, parameters);
        }

        public int UpdateCardLeaveTime(int autoID)
        {

            // LeaveTime comes from this machine's clock.
            string sql = "update VisitorCards set LeaveTime =? where autoID=?";
            OleDbParameter[] parameters = new OleDbParameter[] { 
                new OleDbParameter("@LeaveTime", DateTime.Now),
                new OleDbParameter("@autoID", autoID)
            };
            return SqlHelper.ExecuteNonQuery(sql, parameters);
        }

        internal int DeleteCardByVisitor(Visitor vt)
        {
            // Only rows still open are stamped, so returned cards keep their LeaveTime; the result
            // is the number stamped.
            string sql = "update VisitorCards set LeaveTime =? where VisitorID=? and LeaveTime is null";
            OleDbParameter[] parameters = new OleDbParameter[] { 
                new OleDbParameter("@LeaveTime", DateTime.Now),
                new OleDbParameter("@VisitorID", vt.ID)
            };
            return SqlHelper.ExecuteNonQuery(sql, parameters);
        }

        public string[] GetCardData(int VisitorID)
        {
            List<string> cardData = new List<string>();
            // No LeaveTime filter: returned and open cards are both listed.
            string sql = "select CardData from VisitorCards where VisitorID=?";

            OleDbParameter[] parameters = new OleDbParameter[] { 
                new OleDbParameter("@VisitorID", VisitorID)
            };
            // Returns null when nothing matches; the using block disposes the reader on either
            // path.
            using (OleDbDataReader reader = SqlHelper.ExecuteReader(sql, parameters))
            {
                if (reader.HasRows)
                {
                    while (reader.Read())
                    {
                        cardData.Add(reader[0].ToString());
                    }
                    return cardData.ToArray();
                }
            }
            return null;
        }

        internal int[] GetCardListPersonelID(string[] carddatas)
        {
            List<int> personels = new List<int>();
            // One scalar query per card, so the result has the same length and order as carddatas.
            foreach (string carddata in carddatas)
            {
                personels.Add(Convert.ToInt32(SqlHelper.ExecuteScalar("select PersonnelID from CardList where CardData=?",
                    new OleDbParameter("@CardData", carddata)))); 
            }
            return personels.ToArray();
        }

        internal int SetDownloadState(int personelID)
        {
            // Flags every EmplOfEqupt row of that person, not just one device.
            return SqlHelper.ExecuteNonQuery("update EmplOfEqupt set DownloadState=2 where PersonnelID=?",
                new OleDbParameter("@PersonnelID", personelID)); 
        }


        internal int AddCardState(string name, int userID, string cardData, string equptName, int cardID,DateTime dt)
        {
            // New rows start with CardState 0, DownOrDelete 0 and a null EndDate. The appended
            // SELECT @@IDENTITY is what ExecuteScalar reads, giving the inserted autoID.
            string sql = "insert into VisitorCardState ([Name],VisitorID,CardData,CardState,DownOrDelete,EquptName,CardID,BeginDate,EndDate) values(?,?,?,0,0,?,?,?,null) SELECT @@IDENTITY";//上传卡片

            // Six values fill the six ? markers in order: name, visitor, card, device name,
            // VisitorCards autoID, BeginDate.
            OleDbParameter[] parameters = new OleDbParameter[] { 
                new OleDbParameter("?",name),
				new OleDbParameter("?",userID),
				new OleDbParameter("?",cardData),
				new OleDbParameter("?",equptName),               
                new OleDbParameter("?",cardID),
                new OleDbParameter("?",dt)
            };
            return Convert.ToInt32(SqlHelper.ExecuteScalar(sql, parameters));
        }

        internal int GetCardAutoID(string cardData, int visitorID)
        {
            // Sorting newest first makes the scalar the most recent registration of this card by
            // this visitor.
            string sql = "select autoID from VisitorCards where CardData = ? and VisitorID = ? order by RegistrationTime desc";
            OleDbParameter[] parameters = new OleDbParameter[] { 
                new OleDbParameter("@CardData",cardData),
                 new OleDbParameter("@VisitorID",visitorID)
            };
            return Convert.ToInt32(SqlHelper.ExecuteScalar(sql, parameters));
        }

        internal int SetCardStateWhereCardStateIsNot1And5(string cardData)
        {

            // States 1 and 5 are left alone; for example, rows in states 0, 1 and 3 end as 5, 1
            // and 5.
            return SqlHelper.ExecuteNonQuery("update VisitorCardState set CardState=5 where CardState <> 1 and CardState <> 5 and CardData=?",
                    new OleDbParameter("@CardData", cardData)); 
        }


        internal object UploadingContinuing(int autoID)
        {
            // Yields the autoID only while that state row is in neither state 1 nor 5.
            return SqlHelper.ExecuteScalar("select autoID from VisitorCardState where CardState <> 1 and CardState <> 5 and autoID = ?",
                   new OleDbParameter("@autoID", autoID)); 
        
        }
    }
}

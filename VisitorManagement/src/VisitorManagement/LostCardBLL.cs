/*
 * Closes out visitor cards that were never handed back, either one card or every card of a
 * visitor. Closing a card marks its CardList status, flags the holder's EmplOfEqupt rows for
 * download and sets LeaveTime. Then, for each device holding the card, it writes a
 * VisitorCardState row, buffers a RetryCard under that row's ID in the locked
 * MainBLL.UploadCardlist, and asks MainBLL.IO to delete the card. The two read methods list
 * visitors with open cards and a visitor's open cards.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using VisitorManagement.Model;
using System.Data.OleDb;
using FCardCDrive.Connect;

namespace VisitorManagement
{
    public class LostCardBLL
    {
        private LostCardDAL dal = new LostCardDAL();
        private MainDAL mdal = new MainDAL();
        private CardDAL cdal = new CardDAL();

        /// <summary>
        /// 获取忘记归还卡片的访客
        /// </summary>
        public Visitor[] GetLostCardVisitor()
        {
            List<Visitor> visitors = new List<Visitor>();
            List<int> visitorIDs = new List<int>();
            // IDs are collected first so this reader is disposed before the lookups open others.
            // No open cards at all gives null, not an empty array.
            using (OleDbDataReader reader = dal.GetLostCardVisitor())
            if (reader.HasRows)
            {
                while (reader.Read())
                {
                    visitorIDs.Add(Convert.ToInt32(reader[0]));
                }
            }
            else
            {
                return null;
            }
            // Example: open rows for visitor 3 twice and visitor 7 once yield IDs 3 and 7, so two
            // lookups; an ID with no Visitor row adds nothing.
            foreach (int id in visitorIDs)
            {
                using (OleDbDataReader cardReader = dal.GetVisitorByAutoID(id))
                if (cardReader.HasRows)
                {
                    while (cardReader.Read())
                    {
                        Visitor vt = VisitorHelper.GetVisitorByReader(cardReader);
                        visitors.Add(vt);
                    }
                }
            }
            return visitors.ToArray();

        }

        /// <summary>
        /// 根据访客ID获取未归还的卡片记录
        /// </summary>
        /// <param name="visitorID">要查询的访客ID</param>
        public Card[] GetLostCardByVisitorID(int visitorID)
        {
            List<Card> cards = new List<Card>();
            using (OleDbDataReader cardReader = dal.GetLostCardByVisitorID(visitorID))
            if (cardReader.HasRows)
            {
                while (cardReader.Read())
                {
                    Card card = VisitorHelper.GetCardByReader(cardReader);
                    cards.Add(card);
                }
                return cards.ToArray();
            }
            return null;

        }

        /// <summary>
        /// 将没有归还的卡片归还
        /// </summary>
        /// <param name="card">卡片数据</param>
        public bool UpdateCardLeaveTime(Card card)
        {

            //更改访客管理系统端卡片状态
            MainDAL.UpdateCardListStatus(new CardList() { CardData = card.CardID, CardStatus = 2 });


            // These steps run before the LeaveTime update and stay done even if it matches
            // nothing. One card in gives exactly one PersonnelID.
            List<string> sourceCards = new List<string>();
            sourceCards.Add(card.CardID);
            int[] persons = dal.GetCardListPersonelID(sourceCards.ToArray());
            dal.SetDownloadState(persons[0]);
            string userName = mdal.GetCardUserName(card);

            // Zero rows for this VisitorCards autoID returns false and skips all device work.
            if (dal.UpdateCardLeaveTime(card.ID) > 0)
            {
                //设置卡片操作状态
                VisitorHelper.SetCardStateWhereCardStateIsNot1And5(card.CardID);
                // If the card is on no device, nothing is sent, yet true is still returned.
                foreach (EmplOfEqupt eoe in mdal.GetEmplOfEquptByCardData(Convert.ToInt64(card.CardID)))
                {
                    Equipment equpt = mdal.GetEquipmentByEquptID(eoe.EquptID);
                    string equptName = equpt.EquptName;
                    // The new VisitorCardState autoID serves as both the buffer key and info.Desc,
                    // linking the device request to its RetryCard.
                    int cardStateID = dal.AddCardState(userName, card.UserID, card.CardID, equptName, card.ID, DateTime.Now);//添加卡片状态

                    ConnectInfo info = VisitorHelper.CreateDriveInfo(equpt);
                    List<FCardCDrive.Card> drivecards = VisitorHelper.CreatCards(Convert.ToInt64(card.CardID));
                    info.Desc = cardStateID.ToString();//卡片操作ID

                    // Added before DeleteCardList so the entry already exists when the request
                    // starts; PermitTime is stored as an OLE Automation date.
                    lock (MainBLL.UploadCardlist) MainBLL.UploadCardlist.Add(cardStateID, new RetryCard(drivecards, DateTime.FromOADate(eoe.PermitTime), eoe));//添加卡片操作缓冲

                    MainBLL.IO.DeleteCardList(info, drivecards);
                }
                return true;
            }
            return false;
        }
        internal int DeleteCardByVisitor(Visitor vt)
        {
            
            // Null becomes an empty array, so both loops and the PersonnelID lookup do nothing.
            // There is no LeaveTime filter, so cards already returned are sent for deletion too.
            string[] carddatas = dal.GetCardData(vt.ID) ?? new string[0];
            foreach (string carddata in carddatas)
            {

                //更改访客管理系统端卡片状态
                MainDAL.UpdateCardListStatus(new CardList() { CardData = carddata, CardStatus = 2 });



                EmplOfEqupt[] eoes = mdal.GetEmplOfEquptByCardData(Convert.ToInt64(carddata));

                //设置卡片操作状态
                VisitorHelper.SetCardStateWhereCardStateIsNot1And5(carddata);
                foreach (EmplOfEqupt eoe in eoes)
                {
                    Equipment equpt = mdal.GetEquipmentByEquptID(eoe.EquptID);
                    string equptName = equpt.EquptName;
                    // The state row points at this visitor's most recent VisitorCards row for the
                    // card.
                    int cardStateID = dal.AddCardState(vt.Name, vt.ID, carddata, equptName, dal.GetCardAutoID(carddata, vt.ID), DateTime.Now);//添加卡片状态

                    ConnectInfo info = VisitorHelper.CreateDriveInfo(equpt);
                    List<FCardCDrive.Card> drivecards = VisitorHelper.CreatCards(Convert.ToInt64(carddata));
                    info.Desc = cardStateID.ToString();//卡片操作ID

                    lock (MainBLL.UploadCardlist) MainBLL.UploadCardlist.Add(cardStateID, new RetryCard(drivecards, DateTime.FromOADate(eoe.PermitTime), eoe));//添加卡片操作缓冲

                    MainBLL.IO.DeleteCardList(info, drivecards);
                }
            }

            // Download flags are set once after all cards, one PersonnelID per card in carddatas
            // order.
            int[] persons = dal.GetCardListPersonelID(carddatas);
            foreach (int person in persons)
            {
                dal.SetDownloadState(person);
            }
            // Returns how many still-open rows of this visitor were given a LeaveTime.
            return dal.DeleteCardByVisitor(vt);
        }
    }
}

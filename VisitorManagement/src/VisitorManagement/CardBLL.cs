/*
 * Visitor card handling: resolving a swiped card number to its visitor, card record and visit, and
 * reporting a card lost. Losing a card marks it in CardList, closes the open visit and sets the
 * holder's permission rows to DownloadState 2. It then, per permission, logs a VisitorCardState
 * row and asks the device to delete the card, keeping a retry entry in the shared
 * MainBLL.UploadCardlist keyed by that row's ID.
 */
using System;
using System.Collections.Generic;
using FCardCDrive;
using FCardCDrive.Connect;

namespace VisitorManagement
{
    public class CardBLL
    {
        CardDAL dal = new CardDAL();
        LostCardDAL ldal = new LostCardDAL();
        MainDAL mdal = new MainDAL();
        /// <summary>
        /// 无指纹读卡
        /// </summary>
        /// <param name="cardID"></param>
        /// <param name="visitor"></param>
        /// <param name="card"></param>
        /// <param name="vt"></param>
        /// <returns></returns>
        public CardReaderEnum UnpinlessCard(long cardID, ref Model.Visitor visitor, ref Model.Card card, ref VisitTimes vt)
        {
            // A card belongs to the system only while it has a VisitorCards row with no LeaveTime;
            // otherwise nothing else is looked up.
            if (dal.JudgeCardIsNotTheSystem(cardID.ToString()) == null)
            {
                return CardReaderEnum.IsNotTheSystemCard;
            }

            // Status 0, 2 and 3 stop the read; any other value falls to default and loads the
            // card, its visitor and its visit record into the ref arguments, which stay unchanged
            // for every other result.
            switch (Convert.ToInt32(mdal.CheckCardStatus(cardID.ToString())))
            {
                case 0:
                    return CardReaderEnum.CardNotUsing;

                case 2:
                    return CardReaderEnum.CardLosing;

                case 3:
                    return CardReaderEnum.BlackCard;

                default:
                    card = dal.GetCardByCardData(cardID.ToString());
                    visitor = dal.GetVisitorByID(card.UserID);
                    vt = dal.GetVisitTimesByID(card.VisitTimesID);

                    return CardReaderEnum.Succeed;

            }
        }
        /// <summary>
        /// 挂失
        /// </summary>
        /// <param name="card"></param>
        /// <param name="VisitorCardsID"></param>
        /// <param name="VisitorID"></param>
        /// <returns></returns>
        public bool LoseCard(string card, int VisitorCardsID, int VisitorID)
        {
            MainDAL.UpdateCardListStatus(new CardList { CardData = card, CardStatus = 0 });   //把CardList中挂失卡的状态置成挂失
            dal.updateLeaveTime(card);  //更新离开时间  
            // The PersonnelID links the card in CardList to its EmplOfEqupt permission rows;
            // Convert.ToInt32 turns a null scalar into 0.
            int personelID = Convert.ToInt32(dal.GetPersonelIDByCardData(card));

            dal.UpdateEmplOfEquptDownstateBYPersonelID(personelID);

            EmplOfEqupt[] emArray = mdal.GetEmplOfEquptByCardData(Convert.ToInt64(card));
            string cardUserName = mdal.GetCardUserName(VisitorCardsID);
            VisitorHelper.SetCardStateWhereCardStateIsNot1And5(card);

            foreach (EmplOfEqupt em in emArray)
            {
                Equipment eq = mdal.GetEquipmentByEquptID(em.EquptID);

                string equptName = mdal.GetEquptName(eq.EquptID, em.OpenLock);

                // One state row is written per permission, and its autoID serves both as ci.Desc
                // and as the retry-list key, so the delete request and its retry entry carry the
                // same identifier.
                int autoID = ldal.AddCardState(cardUserName, VisitorID, card, equptName, VisitorCardsID, DateTime.Now);

                ConnectInfo ci = VisitorHelper.CreateDriveInfo(eq);
                List<Card> cardIoDelete = VisitorHelper.CreatCards(card, em, eq.EquptSN);
                ci.Desc = autoID.ToString();
                // The lock guards the static list that other code also locks; the entry is added
                // before DeleteCardList so it already exists when the device call is made.
                lock (MainBLL.UploadCardlist) MainBLL.UploadCardlist.Add(autoID, new RetryCard(cardIoDelete, DateTime.FromOADate(em.PermitTime), em));
                MainBLL.IO.DeleteCardList(ci, cardIoDelete);


            }



            // Returns true whatever the device calls do.
            return true;
        }
    }
}

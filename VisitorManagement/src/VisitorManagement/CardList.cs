/*
 * Data holder for one CardList row, linking a card number to its code, status, time value and the
 * PersonnelID used by the permission tables; LoseCard writes CardStatus 0 to mark a card lost.
 */
using System.Data.OleDb;
using MySQLHelper;
using Microsoft.Win32;

namespace VisitorManagement
{
    public class CardList
    {
        public string CardCode
        {
            get;
            set;
        }

        public string CardData
        {
            get;
            set;
        }

        public int CardStatus
        {
            get;
            set;
        }

        public double Time
        {
            get;
            set;
        }
        public int PersonnelID
        {
            get;
            set;
        }
    }
}

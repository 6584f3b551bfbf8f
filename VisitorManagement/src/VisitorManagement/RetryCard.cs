/*
 * Plain data holder bundling a card list with its permit time, an optional EmplOfEqupt and a
 * ConnectInfo; oInfo is set only through its property, never by a constructor.
 */
using System;
using System.Collections.Generic;
using FCardCDrive;
using FCardCDrive.Connect;

namespace VisitorManagement
{
    public class RetryCard
    {
        /// <summary>
        /// The parameterless constructor leaves CardList null and Min at its default 0; the other
        /// two set Min to 0 explicitly.
        /// </summary>
        public RetryCard() { }
        public RetryCard(List<Card> dc, DateTime dt)
        {
            this.CardList = dc;
            this.PermitTime = dt;
            this.Min = 0;
        }

        public RetryCard(List<Card> dc, DateTime dt, EmplOfEqupt emp)
        {
            this.CardList = dc;
            this.PermitTime = dt;
            this.eoe = emp;
            this.Min = 0;
        }

        public List<Card> CardList { get; set; }
        public DateTime PermitTime { get; set; }
        public int Min { get; set; }
        public ConnectInfo oInfo { get; set; }
        public EmplOfEqupt eoe { get; set; }
    }
}

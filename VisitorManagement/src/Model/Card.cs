/*
 * Carries one card record with its owner, codes, visit reference and team. LeaveTime is nullable,
 * unlike CheckInTime.
 */
using System;

namespace VisitorManagement.Model
{
    public class Card
    {
        public int ID { get; set; }

        public int UserID { get; set; }

        public string CardID { get; set; }

        public string CardCode { get; set; }

        public int VisitTimesID { get; set; }

        public DateTime CheckInTime { get; set; }
        public DateTime? LeaveTime { get; set; }

        public int Team { get; set; }

    }
}

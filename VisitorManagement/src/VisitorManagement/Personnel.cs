/*
 * Plain data holder for a person record, whose constructor fills every property so a new instance
 * carries no null strings. Time and Birthday hold OLE Automation dates as doubles, and both start
 * as the moment of construction.
 */
using System;


namespace VisitorManagement
{
    public class Personnel
    {
        public Personnel()
        {
            ID = 0;
            Name = string.Empty;
            Code = string.Empty;
            CardData = "0";
            CardCode = string.Empty;
            Time = DateTime.Now.ToOADate();
            DepartmentID = 0;
            sex = 0;
            Birthday = Time;
            IdentityCard = string.Empty;
        }

        public int ID { get; set; }

        public string Name { get; set; }

        public string Code { get; set; }

        public string CardData { get; set; }

        public string CardCode { get; set; }

        public double Time { get; set; }

        public int DepartmentID { get; set; }

        public int sex { get; set; }

        public double Birthday { get; set; }

        public string IdentityCard { get; set; }
    }
}

/*
 * Holds one visitor record. Name, CardClass, CardID and Gender store any value but return at most
 * 20 characters, so a 25-character name reads back as its first 20, and null stays null.
 */
using System;

namespace VisitorManagement.Model
{
    public class Visitor
    {
        public int ID { get; set; }
        public string Name
        {
            get { return _Name != null && _Name.Length > 20 ? _Name.Substring(0, 20) : _Name; }
            set { _Name = value; }
        }
        public int CardNum { get; set; }
        public int Team { get; set; }
        public int Age { get; set; }
        public string CardClass
        {
            get { return _CardClass != null && _CardClass.Length > 20 ? _CardClass.Substring(0, 20) : _CardClass; }
            set { _CardClass = value; }
        }
        public string CardID
        {
            get { return _CardID != null && _CardID.Length > 20 ? _CardID.Substring(0, 20) : _CardID; }
            set { _CardID = value; }
        }
        public string Gender
        {
            get { return _Gender != null && _Gender.Length > 20 ? _Gender.Substring(0, 20) : _Gender; }
            set { _Gender = value; }
        }
        public DateTime VisitTime { get; set; }
        public int VisitTimes { get; set; }


        public string Photo { get; set; }

        /// <summary>
        /// The backing fields keep the full value as assigned. Only the getters shorten it.
        /// </summary>
        private string _Name;
        private string _CardClass;
        private string _CardID;
        private string _Gender;
    }
}

/*
 * Thin business layer over PictureDAL that passes visit and visitor lookups straight through and
 * turns a visitor's card count into an int.
 */
using System;

namespace VisitorManagement
{
    public class PictureBLL
    {
        PictureDAL dal = new PictureDAL();
        public VisitTimes GetVisitTimesByID(int AutoID)
        {
            return dal.GetVisitTimesByID(AutoID);
        }


        public Model.Visitor GetVisitorByID(int AutoID)
        {
            return dal.GetVisitorByID(AutoID);
        }

        internal int GetCardNumberByVisitor(Model.Visitor vt)
        {
            // -1 stands for both a null visitor and a null scalar result; otherwise the COUNT from
            // the DAL is returned.
            if (vt == null)
            {
                return -1;
            }
            object obj = dal.GetCardNumberByVisitor(vt);
            if (obj != null)
            {
                return Convert.ToInt32(obj);
            }
            return -1;
        }
    }
}

/*
 * Carries one visit of a visitor, matching the columns the data layer reads from VisitTimes; the
 * last three members are fields, not properties.
 */
using System;

namespace VisitorManagement
{
    public class VisitTimes
    {
        public int AutoID
        { get; set; }
        public int VisitorID
        { get; set; }
        public DateTime VisitTime
        { get; set; }
        public int Cards
        { get; set; }
        public string VisitorEmplName;          // 来访联系人
        public string VisitorDesc;              // 来访事由
        public string Organisation;             // 来访单位
    }
}

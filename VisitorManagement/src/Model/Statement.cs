/*
 * A flat row of visit data: visitor name, card details, team, and the visit and leave times.
 */
using System;

namespace VisitorManagement.Model
{
  public class Statement
    {
      public string Name { get; set; }
      public string CardNumber { get; set; }
      public string CardClass { get; set; }
      public string CardID { get; set; }
      public string Team { get; set; }
      public DateTime VisitTime { get; set; }
      public DateTime LeaveTime { get; set; }
    }
}

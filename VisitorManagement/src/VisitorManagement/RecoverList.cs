/*
 * Plain data holder pairing a name with a time and an integer index.
 */
using System;

namespace VisitorManagement
{
    public class RecoverList
    {
        public string Name { get; set; }

        public DateTime Time { get; set; }

        public int Index { get; set; }
        
    }
}

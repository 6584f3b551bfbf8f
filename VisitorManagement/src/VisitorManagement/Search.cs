/*
 * Holds a searched card ID together with the grid row and panel found first and any rows and
 * panels found at a second level. Every constructor creates both second-level lists, so callers
 * can add to them without null checks, while TheFirstRow and TheFirstPanel stay null unless passed
 * in.
 */
using System.Collections.Generic;
using DevComponents.DotNetBar.SuperGrid;

namespace VisitorManagement
{
    public class Search
    {
        public string CardID { get; set; }

        public GridRow TheFirstRow { get; set; }
        
        public GridPanel TheFirstPanel { get; set; }

        public List<GridPanel> TheSecondPanel { get; set; }

        public List<GridRow> TheSecondRow { get; set; }

        public Search() 
        {
            TheSecondPanel = new List<GridPanel>();
            TheSecondRow=new List<GridRow>();
        }

        public Search(GridRow row) 
        {
            TheFirstRow = row;
            TheSecondPanel = new List<GridPanel>();
            TheSecondRow=new List<GridRow>();
        }

        public Search(GridRow row, GridPanel panel) 
        {
            TheFirstRow = row;
            TheFirstPanel = panel;
            TheSecondPanel = new List<GridPanel>();
            TheSecondRow = new List<GridRow>();
        }
    }
}

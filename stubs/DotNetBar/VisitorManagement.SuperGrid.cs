// Stand-in for DevComponents DotNetBar SuperGrid (not served by any registry): the grid members
// that 006_VisitorManagement uses beyond LCDPlayNet.SuperGrid.cs: rows built from values, hidden
// and checked rows, nested panels kept under a row, and the click, row and column events.
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DevComponents.DotNetBar.SuperGrid.Style;

namespace DevComponents.DotNetBar.SuperGrid.Style
{
    public partial class GridPanelVisualStyles
    {
        public CellVisualStyles CellStyles { get; } = new CellVisualStyles();
        public CellVisualStyles ColumnHeaderStyles { get; } = new CellVisualStyles();
    }
}

namespace DevComponents.DotNetBar.SuperGrid
{
    public partial class GridCellClickEventArgs : EventArgs
    {
        public GridCellClickEventArgs(GridCell gridCell, MouseEventArgs e) { GridCell = gridCell; MouseEventArgs = e; }
        public GridCell GridCell { get; private set; }
        public MouseEventArgs MouseEventArgs { get; private set; }
        public bool Cancel { get; set; }
    }

    public partial class GridRowClickEventArgs : EventArgs
    {
        public GridRowClickEventArgs(GridRow gridRow, MouseEventArgs e) { GridRow = gridRow; MouseEventArgs = e; }
        public GridElement GridRow { get; private set; }
        public MouseEventArgs MouseEventArgs { get; private set; }
        public bool Cancel { get; set; }
    }

    public partial class GridColumnEventArgs : EventArgs
    {
        public GridColumnEventArgs(GridPanel gridPanel, GridColumn gridColumn) { GridPanel = gridPanel; GridColumn = gridColumn; }
        public GridPanel GridPanel { get; private set; }
        public GridColumn GridColumn { get; private set; }
    }

    public partial class SelectedElementCollection : List<GridElement> { }

    public partial class GridColumn
    {
        public GridColumn(string name) : this() { Name = name; HeaderText = name; }
        public string DataPropertyName { get; set; }
        public bool FilterAutoScan { get; set; }
        public bool Visible { get; set; } = true;
        public bool ReadOnly { get; set; }
        public int MinimumWidth { get; set; }
        public GridPanel GridPanel { get; internal set; }
    }

    public partial class GridColumnCollection
    {
        public GridColumn this[string name] { get { return Items.Find(c => c.Name == name); } }
        public int IndexOf(GridColumn column) { return Items.IndexOf(column); }
    }

    public partial class GridCell
    {
        public Type EditorType { get; set; }
        public bool ReadOnly { get; set; }
        public override string ToString() { return Convert.ToString(Value); }
    }

    public partial class GridItemsCollection
    {
        private readonly List<GridElement> mPanels = new List<GridElement>();

        /// <summary>Adds a row, or keeps a nested panel under this collection's owner.</summary>
        public void Add(GridElement element)
        {
            var row = element as GridRow;
            if (row != null) Add(row);
            else mPanels.Add(element);
        }

        /// <summary>The nested panels added to this collection.</summary>
        public IList<GridElement> Panels { get { return mPanels; } }
    }

    public partial class GridRow
    {
        private GridContainer mChildren;
        private bool mVisible = true;

        /// <summary>A row with one cell per value.</summary>
        public GridRow(params object[] values) : this()
        {
            foreach (object v in values) Cells.Add(new GridCell(v));
        }

        public GridCell GetCell(int index) { return index < Cells.Count ? Cells[index] : null; }

        public GridCell this[int index] { get { return Cells[index]; } }

        /// <summary>The rows and panels nested under this row.</summary>
        public GridItemsCollection Rows
        {
            get { if (mChildren == null) mChildren = new GridContainer(); return mChildren.Rows; }
        }

        private bool mChecked;

        /// <summary>Checked is the row's selection in the view once it is shown.</summary>
        public bool Checked
        {
            get { return Grid != null ? Grid.RowSelected(this) : mChecked; }
            set { mChecked = value; if (Grid != null) Grid.SelectRow(this, value); }
        }

        public bool Visible
        {
            get { return mVisible; }
            set { mVisible = value; if (Grid != null) Grid.ShowRowVisibility(this); }
        }
    }

    public partial class GridPanel
    {
        public ColumnAutoSizeMode ColumnAutoSizeMode { get; set; }
        public GridPanelVisualStyles DefaultVisualStyles { get; } = new GridPanelVisualStyles();
        public bool ReadOnly { get; set; }
        public bool ShowTreeButtons { get; set; }
        public bool ShowTreeLines { get; set; }
        public bool CheckBoxes { get; set; }
        public object Tag { get; set; }
    }

    public partial class SuperGridControl
    {
        private bool mHooked;
        private EventHandler<GridCellClickEventArgs> mCellClick;
        private EventHandler<GridRowClickEventArgs> mRowClick;
        private EventHandler<GridColumnEventArgs> mColumnResized;

        public event EventHandler<GridCellClickEventArgs> CellClick { add { Hook(); mCellClick += value; } remove { mCellClick -= value; } }
        public event EventHandler<GridRowClickEventArgs> RowClick { add { Hook(); mRowClick += value; } remove { mRowClick -= value; } }
        public event EventHandler<GridColumnEventArgs> ColumnResized { add { Hook(); mColumnResized += value; } remove { mColumnResized -= value; } }

        /// <summary>The rows selected (checked) in the view.</summary>
        public SelectedElementCollection GetSelectedRows()
        {
            var result = new SelectedElementCollection();
            var rows = PrimaryGrid.Rows.List;
            foreach (DataGridViewRow r in view.SelectedRows)
                if (r.Index < rows.Count) result.Add(rows[r.Index]);
            return result;
        }

        internal bool RowSelected(GridRow row)
        {
            int i = PrimaryGrid.Rows.List.IndexOf(row);
            return i >= 0 && i < view.Rows.Count && view.Rows[i].Selected;
        }

        internal void SelectRow(GridRow row, bool selected)
        {
            int i = PrimaryGrid.Rows.List.IndexOf(row);
            if (i >= 0 && i < view.Rows.Count) view.Rows[i].Selected = selected;
        }

        internal void ShowRowVisibility(GridRow row)
        {
            int i = PrimaryGrid.Rows.List.IndexOf(row);
            if (i < 0 || i >= view.Rows.Count) return;
            if (!row.Visible && view.CurrentCell != null && view.CurrentCell.RowIndex == i) view.CurrentCell = null;
            view.Rows[i].Visible = row.Visible;
        }

        /// <summary>Routes the view's clicks, selection and column widths to the model.</summary>
        private void Hook()
        {
            if (mHooked) return;
            mHooked = true;
            view.CellMouseClick += (s, e) =>
            {
                var rows = PrimaryGrid.Rows.List;
                if (e.RowIndex < 0 || e.RowIndex >= rows.Count) return;
                var row = rows[e.RowIndex];
                if (e.ColumnIndex >= 0 && e.ColumnIndex < row.Cells.Count && mCellClick != null)
                    mCellClick(this, new GridCellClickEventArgs(row.Cells[e.ColumnIndex], e));
                if (mRowClick != null) mRowClick(this, new GridRowClickEventArgs(row, e));
            };
            view.ColumnWidthChanged += (s, e) =>
            {
                if (e.Column.Index >= PrimaryGrid.Columns.Count) return;
                var column = PrimaryGrid.Columns[e.Column.Index];
                column.Width = e.Column.Width;
                if (mColumnResized != null) mColumnResized(this, new GridColumnEventArgs(PrimaryGrid, column));
            };
        }
    }
}

// Stand-in for DevComponents DotNetBar SuperGrid (not served by any registry): the grid members
// that VisitorManagement uses beyond LCDPlayNet.SuperGrid.cs: rows built from values, hidden
// rows, rows checked in their check box, nested rows and panels shown under a row (its tree button
// expands them), check-box cells, and the click, row and column events.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar.SuperGrid.Style;

namespace DevComponents.DotNetBar.SuperGrid.Style
{
    public partial class GridPanelVisualStyles
    {
        /// <summary>
        /// SuperGridControl shows its model on the WinForms DataGridView named view, with view row
        /// j standing for entry j of lines. Before a first cell, PaintLead leaves room for the
        /// row's depth and for its tree button and check box: Level times Step, plus one Step for
        /// each of the two that is on. A level-1 row with both therefore gets 16+16+16 = 48 pixels.
        /// PaintLead also draws check-box cells as boxes, and PaintNested draws nested panels'
        /// headers and rows after the row, in the panels' own columns. Hook turns clicks in those
        /// zones into Expanded with a Rebuild, into Checked, or into a flipped check-box cell, then
        /// raises CellClick and RowClick.
        /// </summary>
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

        internal GridContainer Children { get { return mChildren; } }

        private bool mChecked;

        /// <summary>The tick of the row's check box, shown when its panel has CheckBoxes.</summary>
        public bool Checked
        {
            get { return mChecked; }
            set { mChecked = value; if (Grid != null) Grid.Invalidate(true); }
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
        public event EventHandler<GridCellClickEventArgs> CellClick;
        public event EventHandler<GridRowClickEventArgs> RowClick;
        public event EventHandler<GridColumnEventArgs> ColumnResized;

        /// <summary>The rows selected (checked) in the view.</summary>
        public SelectedElementCollection GetSelectedRows()
        {
            var result = new SelectedElementCollection();
            foreach (DataGridViewRow r in view.SelectedRows)
                if (r.Index < lines.Count && lines[r.Index] is GridRow) result.Add(lines[r.Index]);
            return result;
        }

        /// <summary>Shows or hides the row with what is shown under it.</summary>
        internal void ShowRowVisibility(GridRow row)
        {
            int i = lines.IndexOf(row);
            for (int j = i; i >= 0 && j < lines.Count && (j == i || lines[j].Level > row.Level); j++)
            {
                var line = lines[j] as GridRow;
                bool visible = row.Visible && (line == null || line.Visible);
                if (!visible && view.CurrentCell != null && view.CurrentCell.RowIndex == j) view.CurrentCell = null;
                view.Rows[j].Visible = visible;
            }
        }

        internal void ShowColumnWidth(GridColumn column)
        {
            int i = PrimaryGrid.Columns.IndexOf(column);
            if (i >= 0 && i < view.ColumnCount) view.Columns[i].Width = column.Width;
        }

        const int Step = 16;

        /// <summary>The room before a row's first cell: its depth, its tree button and its check box.</summary>
        static int Lead(GridElement line)
        {
            var row = line as GridRow;
            return line.Level * Step + (row != null && row.Panel.ShowTreeButtons ? Step : 0) + (row != null && row.Panel.CheckBoxes ? Step : 0);
        }

        static bool IsCheckBox(GridCell cell)
        {
            return cell != null && cell.EditorType != null && typeof(GridCheckBoxXEditControl).IsAssignableFrom(cell.EditorType);
        }

        static bool Ticked(object value)
        {
            int number;
            return value is bool ? (bool)value : int.TryParse(Convert.ToString(value), out number) && number != 0;
        }

        /// <summary>Draws a first cell after its tree button and check box, and a check-box cell as its box.</summary>
        void PaintLead(object sender, DataGridViewCellPaintingEventArgs e)
        {
            var line = e.RowIndex < 0 || e.RowIndex >= lines.Count ? null : lines[e.RowIndex];
            var cell = ModelCell(e.RowIndex, e.ColumnIndex);
            if (line != null && e.ColumnIndex >= 0 && Nested(line) != null) { e.Handled = true; return; }   // drawn after the row
            int lead = line != null && e.ColumnIndex == 0 ? Lead(line) : 0;
            if (e.Handled || lead == 0 && !IsCheckBox(cell)) return;
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All & ~DataGridViewPaintParts.ContentForeground);
            var box = new Rectangle(e.CellBounds.X + lead - Step + 2, e.CellBounds.Y + (e.CellBounds.Height - 13) / 2, 13, 13);
            var row = line as GridRow;
            if (IsCheckBox(cell))
            {
                box.X = e.CellBounds.X + (e.CellBounds.Width - 13) / 2;
                ControlPaint.DrawCheckBox(e.Graphics, box, Ticked(cell.Value) ? ButtonState.Checked : ButtonState.Normal);
            }
            else
            {
                if (row != null && row.Panel.CheckBoxes)
                {
                    ControlPaint.DrawCheckBox(e.Graphics, box, row.Checked ? ButtonState.Checked : ButtonState.Normal);
                    box.X -= Step;
                }
                if (row != null && row.Panel.ShowTreeButtons && row.Children != null && row.Children.Rows.Count + row.Children.Rows.Panels.Count > 0)
                {
                    box.Inflate(-2, -2);
                    e.Graphics.DrawRectangle(SystemPens.ControlDark, box);
                    e.Graphics.DrawLine(SystemPens.ControlText, box.Left + 2, box.Top + 4, box.Right - 2, box.Top + 4);
                    if (!row.Expanded) e.Graphics.DrawLine(SystemPens.ControlText, box.Left + 4, box.Top + 2, box.Left + 4, box.Bottom - 2);
                }
                var text = new Rectangle(e.CellBounds.X + lead, e.CellBounds.Y, e.CellBounds.Width - lead, e.CellBounds.Height);
                bool selected = (e.State & DataGridViewElementStates.Selected) != 0;
                TextRenderer.DrawText(e.Graphics, Convert.ToString(e.FormattedValue), e.CellStyle.Font, text, selected ? e.CellStyle.SelectionForeColor : e.CellStyle.ForeColor,
                    TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | (e.CellStyle.Alignment == DataGridViewContentAlignment.MiddleCenter ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left));
            }
            e.Handled = true;
        }

        GridPanel Nested(GridElement line)
        {
            var panel = line is GridRow ? ((GridRow)line).Panel : (GridPanel)line;
            return panel == PrimaryGrid ? null : panel;
        }

        /// <summary>Where a nested panel's first column starts in the view.</summary>
        int NestedLeft(GridElement line)
        {
            return (view.RowHeadersVisible ? view.RowHeadersWidth : 0) - view.HorizontalScrollingOffset + line.Level * Step;
        }

        /// <summary>Draws a nested panel's column header or row in the panel's own columns.</summary>
        void PaintNested(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            var line = e.RowIndex < lines.Count ? lines[e.RowIndex] : null;
            var panel = line == null ? null : Nested(line);
            if (panel == null) return;
            var row = line as GridRow;
            var style = view.DefaultCellStyle;
            bool selected = row != null && (e.State & DataGridViewElementStates.Selected) != 0;
            int x = e.RowBounds.X + NestedLeft(line), left = x - line.Level * Step;
            using (var back = new SolidBrush(row == null ? SystemColors.Control : selected ? style.SelectionBackColor : style.BackColor))
                e.Graphics.FillRectangle(back, left, e.RowBounds.Y, e.RowBounds.Right - left, e.RowBounds.Height - 1);
            var flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis |
                (panel.DefaultVisualStyles.CellStyles.Default.Alignment == Alignment.MiddleCenter ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left);
            foreach (GridColumn column in panel.Columns)
            {
                var bounds = new Rectangle(x, e.RowBounds.Y, column.Width, e.RowBounds.Height - 1);
                var cell = row == null ? null : row.GetCell(panel.Columns.IndexOf(column));
                TextRenderer.DrawText(e.Graphics, row == null ? column.HeaderText : cell == null ? "" : Convert.ToString(cell.Value), view.Font, bounds,
                    selected ? style.SelectionForeColor : style.ForeColor, flags);
                e.Graphics.DrawRectangle(SystemPens.ControlDark, bounds);
                x += column.Width;
            }
        }

        /// <summary>Routes the view's clicks, selection and column widths to the model; run once, by the constructor.</summary>
        private void Hook()
        {
            view.CellPainting += PaintLead;
            view.RowPostPaint += PaintNested;
            view.CellMouseClick += (s, e) =>
            {
                var row = e.RowIndex < 0 || e.RowIndex >= lines.Count ? null : lines[e.RowIndex] as GridRow;
                if (row == null) return;
                int x = e.ColumnIndex == 0 ? e.X - row.Level * Step : -1;
                if (row.Panel.ShowTreeButtons && x >= 0 && x < Step)
                {
                    // the tree button expands or collapses what is nested under the row
                    int first = view.FirstDisplayedScrollingRowIndex;
                    row.Expanded = !row.Expanded;
                    Rebuild();
                    if (first >= 0 && first < view.RowCount) view.FirstDisplayedScrollingRowIndex = first;
                    return;
                }
                if (row.Panel.CheckBoxes && x >= 0 && x < Lead(row) - row.Level * Step) { row.Checked = !row.Checked; return; }
                int index = e.ColumnIndex;
                if (Nested(row) != null && index >= 0)
                {
                    // a nested row's cell is found by the panel's own columns
                    x = view.GetCellDisplayRectangle(index, e.RowIndex, false).X + e.X - NestedLeft(row);
                    for (index = 0; index < row.Panel.Columns.Count - 1 && x >= row.Panel.Columns[index].Width; index++) x -= row.Panel.Columns[index].Width;
                }
                var clicked = index < 0 ? null : row.GetCell(index);
                if (IsCheckBox(clicked) && !clicked.ReadOnly) clicked.Value = clicked.Value is bool ? (object)!Ticked(clicked.Value) : Ticked(clicked.Value) ? 0 : 1;
                if (clicked != null && CellClick != null)
                    CellClick(this, new GridCellClickEventArgs(clicked, e));
                if (RowClick != null) RowClick(this, new GridRowClickEventArgs(row, e));
            };
            view.ColumnWidthChanged += (s, e) =>
            {
                if (e.Column.Index >= PrimaryGrid.Columns.Count) return;
                var column = PrimaryGrid.Columns[e.Column.Index];
                column.Width = e.Column.Width;
                if (ColumnResized != null) ColumnResized(this, new GridColumnEventArgs(PrimaryGrid, column));
            };
        }
    }
}

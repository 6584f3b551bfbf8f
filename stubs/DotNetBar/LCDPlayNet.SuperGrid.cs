// Stand-in for DevComponents DotNetBar SuperGrid (not served by any registry): the grid model that
// LCDPlayNet fills (panel, columns, rows, cells and the cell editors it names), shown on a
// WinForms DataGridView. A cell value set in code or by the user raises CellValueChanged; cells of
// an integer or text editor are drawn by the editor's CellRender.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar.Controls;
using DevComponents.Editors;

namespace DevComponents.DotNetBar.SuperGrid.Style
{
    public enum Alignment { NotSet, TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight }

    public partial class CellVisualStyle
    {
        public Alignment Alignment { get; set; }
    }

    public partial class CellVisualStyles
    {
        public CellVisualStyles() { Default = new CellVisualStyle(); }
        public CellVisualStyle Default { get; private set; }
    }
}

namespace DevComponents.DotNetBar.SuperGrid
{
    using DevComponents.DotNetBar.SuperGrid.Style;

    public enum ColumnAutoSizeMode { NotSet, None, AllCells, DisplayedCells, ColumnHeader, Fill }
    public enum SelectionGranularity { Cell, Row, RowWithCellHighlight }

    public partial class FilterColors
    {
        public Color SysFunction { get; set; }
    }

    public partial class GridCellValueChangedEventArgs : EventArgs
    {
        public GridCellValueChangedEventArgs(GridCell gridCell, object oldValue, object newValue) { GridCell = gridCell; OldValue = oldValue; NewValue = newValue; }
        public GridCell GridCell { get; private set; }
        public object OldValue { get; private set; }
        public object NewValue { get; private set; }
    }

    public partial class GridCellDoubleClickEventArgs : EventArgs
    {
        public GridCellDoubleClickEventArgs(GridCell gridCell) { GridCell = gridCell; }
        public GridCell GridCell { get; private set; }
    }

    public partial class GridCheckBoxXEditControl : CheckBoxX { }

    public partial class GridIntegerInputEditControl : IntegerInput
    {
        public GridCell EditorCell { get; internal set; }
        public virtual void CellRender(Graphics g) { TextRenderer.DrawText(g, Text, Font, EditorCell.Bounds, ForeColor); }
    }

    public partial class GridTextBoxXEditControl : TextBoxX
    {
        public GridCell EditorCell { get; internal set; }
        public virtual void CellRender(Graphics g) { TextRenderer.DrawText(g, Text, Font, EditorCell.Bounds, ForeColor); }
    }

    public partial class GridColumn
    {
        public GridColumn() { CellStyles = new CellVisualStyles(); Width = 100; }
        int width;
        /// <summary>A width set in code shows at once in the grid's column.</summary>
        public int Width { get { return width; } set { width = value; if (GridPanel != null && GridPanel.Grid != null) GridPanel.Grid.ShowColumnWidth(this); } }
        string headerText;
        /// <summary>The header shows the column's name until a header text is set.</summary>
        public string HeaderText { get { return headerText ?? Name; } set { headerText = value; } }
        public string Name { get; set; }
        public bool AllowEdit { get; set; }
        public Type EditorType { get; set; }
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
        public CellVisualStyles CellStyles { get; private set; }
    }

    public partial class GridColumnCollection : IEnumerable
    {
        internal readonly List<GridColumn> Items = new List<GridColumn>();
        readonly GridPanel panel;
        internal GridColumnCollection(GridPanel panel) { this.panel = panel; }
        public void Add(GridColumn column) { column.GridPanel = panel; Items.Add(column); panel.Changed(); }
        public int Count { get { return Items.Count; } }
        public GridColumn this[int index] { get { return Items[index]; } }
        public IEnumerator GetEnumerator() { return Items.GetEnumerator(); }
    }

    public partial class GridCell
    {
        object value;
        public GridCell() { }
        public GridCell(object value) { this.value = value; }
        public GridRow GridRow { get; internal set; }
        public int ColumnIndex { get { return GridRow == null ? -1 : GridRow.Cells.IndexOf(this); } }
        public Rectangle Bounds { get; internal set; }

        public object Value
        {
            get { return value; }
            set
            {
                var old = this.value;
                this.value = value;
                var grid = GridRow == null ? null : GridRow.Grid;
                if (grid != null) grid.CellChanged(this, old);
            }
        }
    }

    public partial class GridCellCollection : IEnumerable
    {
        readonly List<GridCell> items = new List<GridCell>();
        readonly GridRow row;
        internal GridCellCollection(GridRow row) { this.row = row; }
        public void Add(GridCell cell) { cell.GridRow = row; items.Add(cell); }
        public int Count { get { return items.Count; } }
        public GridCell this[int index] { get { return items[index]; } }
        public int IndexOf(GridCell cell) { return items.IndexOf(cell); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public partial class GridElement
    {
        /// <summary>How deep the element is shown under the primary grid's rows.</summary>
        internal int Level { get; set; }
    }

    public partial class GridRow : GridElement
    {
        public GridRow() { Cells = new GridCellCollection(this); }
        public GridCellCollection Cells { get; private set; }
        public object Tag { get; set; }
        public int RowHeight { get; set; }
        internal SuperGridControl Grid { get; set; }
        internal GridPanel Panel { get; set; }
        internal bool Expanded { get; set; }
    }

    public partial class GridItemsCollection : IEnumerable
    {
        readonly List<GridRow> items = new List<GridRow>();
        readonly GridContainer container;
        internal GridItemsCollection(GridContainer container) { this.container = container; }
        public void Add(GridRow row) { row.Grid = container.Grid; items.Add(row); container.Changed(); }
        public void Clear() { foreach (var row in items) row.Grid = null; items.Clear(); container.Changed(); }
        public int Count { get { return items.Count; } }
        public GridElement this[int index] { get { return items[index]; } }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
        internal List<GridRow> List { get { return items; } }
    }

    public partial class GridContainer : GridElement
    {
        public GridContainer() { Rows = new GridItemsCollection(this); }
        public GridItemsCollection Rows { get; private set; }
        internal SuperGridControl Grid { get; set; }
        internal void Changed() { if (Grid != null) Grid.Rebuild(); }
    }

    public partial class GridPanel : GridContainer
    {
        public GridPanel() { Columns = new GridColumnCollection(this); ShowRowHeaders = true; }
        public GridColumnCollection Columns { get; private set; }
        public SelectionGranularity SelectionGranularity { get; set; }
        bool showRowHeaders;
        public bool ShowRowHeaders { get { return showRowHeaders; } set { showRowHeaders = value; Changed(); } }
    }

    /// <summary>The grid: PrimaryGrid's columns and rows on a DataGridView, rebuilt after each change outside BeginUpdate/EndUpdate.</summary>
    public partial class SuperGridControl : UserControl
    {
        readonly DataGridView view = new DataGridView();
        /// <summary>What each view row shows: a row, or the column header of a panel nested under a row.</summary>
        readonly List<GridElement> lines = new List<GridElement>();
        readonly Dictionary<Type, Control> editors = new Dictionary<Type, Control>();
        int updating;
        bool filling;

        public SuperGridControl()
        {
            PrimaryGrid = new GridPanel { Grid = this };
            FilterExprColors = new FilterColors();
            view.Dock = DockStyle.Fill;
            view.AllowUserToAddRows = false;
            view.AllowUserToDeleteRows = false;
            view.AllowUserToResizeRows = false;
            view.AutoGenerateColumns = false;
            Controls.Add(view);
            view.CurrentCellDirtyStateChanged += (s, e) => { if (view.IsCurrentCellDirty && view.CurrentCell is DataGridViewCheckBoxCell) view.CommitEdit(DataGridViewDataErrorContexts.Commit); };
            view.CellValueChanged += View_CellValueChanged;
            view.CellContentClick += (s, e) =>
            {
                // A check box takes its new value at once, not when the cell is left.
                if (e.RowIndex < 0 || !(view.Rows[e.RowIndex].Cells[e.ColumnIndex] is DataGridViewCheckBoxCell)) return;
                view.EndEdit();
                var cell = ModelCell(e.RowIndex, e.ColumnIndex);
                if (cell != null && !Equals(cell.Value, view.Rows[e.RowIndex].Cells[e.ColumnIndex].Value))
                    View_CellValueChanged(view, new DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex));
            };
            view.CellDoubleClick += (s, e) =>
            {
                var cell = ModelCell(e.RowIndex, e.ColumnIndex);
                if (cell != null && CellDoubleClick != null) CellDoubleClick(this, new GridCellDoubleClickEventArgs(cell));
            };
            view.DataError += (s, e) => { e.ThrowException = false; };
            view.CellPainting += View_CellPainting;
            Hook();
        }

        public GridPanel PrimaryGrid { get; private set; }
        public FilterColors FilterExprColors { get; private set; }
        public event EventHandler<GridCellValueChangedEventArgs> CellValueChanged;
        public event EventHandler<GridCellDoubleClickEventArgs> CellDoubleClick;

        public void BeginUpdate() { updating++; }
        public void EndUpdate() { if (updating > 0 && --updating == 0) Rebuild(); }

        GridCell ModelCell(int row, int column)
        {
            var line = row < 0 || row >= lines.Count ? null : lines[row] as GridRow;
            if (line == null || column < 0 || column >= line.Cells.Count) return null;
            return line.Cells[column];
        }

        /// <summary>A cell of an integer or text editor column is drawn by the editor's CellRender, given the cell's value.</summary>
        void View_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            var cell = ModelCell(e.RowIndex, e.ColumnIndex);
            var columns = cell == null ? null : cell.GridRow.Panel.Columns;
            var type = columns == null || e.ColumnIndex >= columns.Count ? null : columns[e.ColumnIndex].EditorType;
            if (type == null || view.IsCurrentCellInEditMode && view.CurrentCell.RowIndex == e.RowIndex && view.CurrentCell.ColumnIndex == e.ColumnIndex) return;
            Control editor;
            if (!typeof(GridIntegerInputEditControl).IsAssignableFrom(type) && !typeof(GridTextBoxXEditControl).IsAssignableFrom(type)) return;
            if (!editors.TryGetValue(type, out editor)) editors[type] = editor = (Control)Activator.CreateInstance(type);
            editor.Font = e.CellStyle.Font;
            cell.Bounds = e.CellBounds;
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All & ~DataGridViewPaintParts.ContentForeground);
            var number = editor as GridIntegerInputEditControl;
            if (number != null)
            {
                int value;
                int.TryParse(Convert.ToString(cell.Value), out value);
                number.Value = value;
                number.EditorCell = cell;
                number.CellRender(e.Graphics);
            }
            else
            {
                var text = (GridTextBoxXEditControl)editor;
                text.Text = Convert.ToString(cell.Value);
                text.EditorCell = cell;
                text.CellRender(e.Graphics);
            }
            e.Handled = true;
        }

        void View_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (filling) return;
            var cell = ModelCell(e.RowIndex, e.ColumnIndex);
            if (cell == null) return;
            object value = view.Rows[e.RowIndex].Cells[e.ColumnIndex].Value;
            var column = PrimaryGrid.Columns[e.ColumnIndex];
            if (column.EditorType != null && typeof(GridIntegerInputEditControl).IsAssignableFrom(column.EditorType))
            {
                var editor = (GridIntegerInputEditControl)Activator.CreateInstance(column.EditorType);
                int number;
                if (!int.TryParse(Convert.ToString(value), out number)) number = Convert.ToInt32(cell.Value);
                value = Math.Max(editor.MinValue, Math.Min(editor.MaxValue, number));
                if (!Equals(view.Rows[e.RowIndex].Cells[e.ColumnIndex].Value, value))
                {
                    filling = true;
                    view.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = value;
                    filling = false;
                }
            }
            cell.Value = value;
        }

        internal void CellChanged(GridCell cell, object oldValue)
        {
            if (updating == 0 && !filling)
            {
                var rowIndex = lines.IndexOf(cell.GridRow);
                var columnIndex = cell.ColumnIndex;
                if (rowIndex >= 0 && rowIndex < view.Rows.Count && columnIndex < view.ColumnCount)
                {
                    filling = true;
                    view.Rows[rowIndex].Cells[columnIndex].Value = cell.Value;
                    filling = false;
                }
            }
            if (CellValueChanged != null) CellValueChanged(this, new GridCellValueChangedEventArgs(cell, oldValue, cell.Value));
        }

        internal void Rebuild()
        {
            if (updating > 0) return;
            filling = true;
            try
            {
                view.Rows.Clear();
                lines.Clear();
                if (view.ColumnCount != PrimaryGrid.Columns.Count)
                {
                    view.Columns.Clear();
                    foreach (GridColumn column in PrimaryGrid.Columns) view.Columns.Add(CreateColumn(column));
                }
                // a designer names a column after adding it
                for (int i = 0; i < view.ColumnCount; i++) view.Columns[i].HeaderText = PrimaryGrid.Columns[i].HeaderText;
                view.RowHeadersVisible = PrimaryGrid.ShowRowHeaders;
                if (PrimaryGrid.ColumnAutoSizeMode == ColumnAutoSizeMode.Fill) view.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
                // SelectionGranularity RowWithCellHighlight becomes full-row selection with no
                // separate highlight for the current cell, whereas SuperGrid highlights that cell
                // inside the selected row.
                view.SelectionMode = PrimaryGrid.SelectionGranularity == SelectionGranularity.Cell ? DataGridViewSelectionMode.CellSelect : DataGridViewSelectionMode.FullRowSelect;
                AddLines(PrimaryGrid.Rows.List, PrimaryGrid, 0);
                if (PrimaryGrid.ColumnAutoSizeMode == ColumnAutoSizeMode.AllCells && lines.Count > 0)
                {
                    view.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells);
                    view.Columns[0].Width += Lead(lines[0]);   // room for the tree button and check box
                }
                foreach (var line in lines.ToArray())
                    if (line is GridRow && !((GridRow)line).Visible) ShowRowVisibility((GridRow)line);
            }
            finally { filling = false; }
        }

        /// <summary>Shows the rows, and under each expanded row its nested rows and panels, a panel after its column header.</summary>
        void AddLines(List<GridRow> rows, GridPanel panel, int level)
        {
            foreach (var row in rows)
            {
                var values = new object[Math.Min(row.Cells.Count, view.ColumnCount)];
                for (int i = 0; i < values.Length; i++) values[i] = row.Cells[i].Value;
                var index = view.Rows.Add(values);
                if (row.RowHeight > 0) view.Rows[index].Height = row.RowHeight;
                row.Grid = this;
                row.Panel = panel;
                row.Level = level;
                lines.Add(row);
                if (level > 0) view.Rows[index].ReadOnly = panel.ReadOnly;
                if (row.Children == null || !row.Expanded && panel.ShowTreeButtons) continue;
                AddLines(row.Children.Rows.List, panel, level + 1);
                foreach (GridPanel nested in row.Children.Rows.Panels)
                {
                    view.Rows[view.Rows.Add()].ReadOnly = true;   // its column header, drawn by PaintNested
                    nested.Level = level + 1;
                    lines.Add(nested);
                    AddLines(nested.Rows.List, nested, level + 1);
                }
            }
        }

        static DataGridViewColumn CreateColumn(GridColumn column)
        {
            DataGridViewColumn result;
            // Only check box editors get a matching column here. Integer and text box editors only
            // change how the cell is painted. Any other EditorType gives a plain text cell, while
            // SuperGrid would host that editor in the cell.
            if (column.EditorType != null && typeof(GridCheckBoxXEditControl).IsAssignableFrom(column.EditorType))
                result = new DataGridViewCheckBoxColumn();
            else
                result = new DataGridViewTextBoxColumn();
            result.HeaderText = column.HeaderText;
            result.Name = column.Name;
            result.ReadOnly = !column.AllowEdit;
            result.Width = column.Width;
            result.SortMode = DataGridViewColumnSortMode.NotSortable;
            // Of the column's AutoSizeMode, only Fill is passed on. AllCells, DisplayedCells and
            // ColumnHeader keep the set Width, whereas SuperGrid sizes the column by those modes.
            if (column.AutoSizeMode == ColumnAutoSizeMode.Fill) result.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            if (column.EditorType != null && typeof(GridTextBoxXEditControl).IsAssignableFrom(column.EditorType))
                result.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
            // Only MiddleCenter and MiddleLeft are mapped; every other Alignment keeps the
            // DataGridView default of middle left, whereas SuperGrid honours all nine positions.
            switch (column.CellStyles.Default.Alignment)
            {
                case Alignment.MiddleCenter: result.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter; break;
                case Alignment.MiddleLeft: result.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft; break;
            }
            return result;
        }
    }
}

// Stand-in for DevComponents DotNetBar's grid: DataGridViewX and its columns on the WinForms
// DataGridView. Classes are partial so each program's members can stand in a file of their own.
using System.Windows.Forms;

namespace DevComponents.DotNetBar.Controls
{
    public partial class DataGridViewX : DataGridView
    {
    }

    /// <summary>A combo box column whose cells are the standard DataGridViewComboBoxCell.</summary>
    public partial class DataGridViewComboBoxExColumn : DataGridViewComboBoxColumn
    {
        public int DropDownHeight { get; set; }
        public int DropDownWidth { get; set; }
        public int ItemHeight { get; set; }
        public ImeMode ImeMode { get; set; }
        public RightToLeft RightToLeft { get; set; }
        public ComboBoxStyle DropDownStyle { get; set; }
    }
}

namespace DevComponents.DotNetBar
{
    /// <summary>Marks the namespace, which the forms import.</summary>
    internal static class NamespaceMarker { }
}

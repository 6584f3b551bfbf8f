// Stand-in for DevComponents DotNetBar (not served by any registry): the bars, items, buttons,
// panels, editors, tree, keyboard and colour tables that VisitorManagement uses, on plain
// WinForms controls, with only the members it calls. Style members are kept and have no effect
// on the look unless said otherwise.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>
    /// Each BaseItem is shown as ToolStrip items made by Show, which keeps every strip item it
    /// makes so that Update can reapply text, visibility, enabled state, image, colour and font to
    /// all of them. An item with sub items becomes a drop-down button on a bar, or a menu item
    /// inside a drop-down. A Bar adds its items only once, at EndInit or when its control is
    /// created. ButtonX takes its colours from the Office2007 table named by CustomColorName.
    /// DateTimeInput keeps an empty state, in which Text is "" and Value is MinDate.Date until a
    /// value is set.
    /// </summary>
    public enum eButtonStyle { Default, TextOnlyAlways, ImageAndText }
    public enum eItemAlignment { Near, Center, Far }
    public enum eDockSide { None, Left, Right, Top, Bottom, Document }
    public enum eStyleTextAlignment { Near, Center, Far }
    public enum eTabStripAlignment { Top, Left, Right, Bottom }

    public partial class ElementStyle : Component
    {
        public string Name { get; set; }
        public Color TextColor { get; set; }
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public int BackColorGradientAngle { get; set; }
        public Color BorderColor { get; set; }
        public int CornerDiameter { get; set; }
        public eColorSchemePart BackColorSchemePart { get; set; }
        public eColorSchemePart BackColor2SchemePart { get; set; }
        public eColorSchemePart BorderTopColorSchemePart { get; set; }
        public eColorSchemePart TextColorSchemePart { get; set; }
        public eStyleTextAlignment TextLineAlignment { get; set; }
    }

    /// <summary>The shape of a ButtonX; kept, not drawn.</summary>
    public class RoundRectangleShapeDescriptor
    {
        public RoundRectangleShapeDescriptor() { }
        public RoundRectangleShapeDescriptor(int cornerSize) { CornerSize = cornerSize; }
        public int CornerSize { get; set; }
    }

    /// <summary>The colours of a Bar; its background colour paints the bar.</summary>
    public class ColorScheme
    {
        private readonly Bar mBar;
        internal ColorScheme(Bar bar) { mBar = bar; }
        public Color BarBackground { get { return mBar.BackColor; } set { mBar.BackColor = value; } }
        public Color BarBackground2 { get; set; }
    }

    /// <summary>An item of a Bar or of a ButtonItem's drop-down, shown as a ToolStrip item.</summary>
    public partial class BaseItem
    {
        private readonly List<ToolStripItem> mShown = new List<ToolStripItem>();
        private bool mEnabled = true;
        private Image mImage;
        private Color mForeColor = Color.Empty;
        private Font mFont;

        public event EventHandler Click;

        public bool Enabled { get { return mEnabled; } set { mEnabled = value; Update(); } }
        public Image Image { get { return mImage; } set { mImage = value; Update(); } }
        public Icon Icon { set { Image = value == null ? null : value.ToBitmap(); } }
        public Color ForeColor { get { return mForeColor; } set { mForeColor = value; Update(); } }
        public Font Font { get { return mFont; } set { mFont = value; Update(); } }
        public eItemAlignment ItemAlignment { get; set; }
        public object Tag { get; set; }

        /// <summary>Raises Click, as a press of the item does.</summary>
        public void RaiseClick() { if (Click != null) Click(this, EventArgs.Empty); }
        public void PerformClick() { RaiseClick(); }

        /// <summary>Makes the strip item that shows this item; a drop-down entry when inDropDown.</summary>
        internal ToolStripItem Show(bool inDropDown)
        {
            ToolStripItem t = CreateStripItem(inDropDown);
            t.Click += (s, e) => RaiseClick();
            if (ItemAlignment == eItemAlignment.Far) t.Alignment = ToolStripItemAlignment.Right;
            mShown.Add(t);
            Apply(t);
            return t;
        }

        protected virtual ToolStripItem CreateStripItem(bool inDropDown)
        {
            var subs = new List<ToolStripItem>();
            foreach (BaseItem sub in SubItems) subs.Add(sub.Show(true));
            if (inDropDown)
            {
                var m = new ToolStripMenuItem();
                m.DropDownItems.AddRange(subs.ToArray());
                return m;
            }
            if (subs.Count > 0)
            {
                var d = new ToolStripDropDownButton { ShowDropDownArrow = false };
                d.DropDownItems.AddRange(subs.ToArray());
                return d;
            }
            return new ToolStripButton();
        }

        protected virtual void Apply(ToolStripItem t)
        {
            t.Text = Text;
            t.Visible = Visible;
            t.Enabled = mEnabled;
            t.Image = mImage;
            t.Name = Name;
            t.ImageScaling = ToolStripItemImageScaling.None;
            t.TextImageRelation = TextImageRelation.ImageAboveText;
            if (!mForeColor.IsEmpty) t.ForeColor = mForeColor;
            if (mFont != null) t.Font = mFont;
        }

        protected void Update()
        {
            foreach (var t in mShown) Apply(t);
        }
    }

    public partial class SubItemsCollection
    {
        public void Add(BaseItem item) { items.Add(item); }
    }

    public partial class ButtonItem : BaseItem
    {
        public ButtonItem() { }
        public ButtonItem(string name, string text) { Name = name; Text = text; }
        public eButtonStyle ButtonStyle { get; set; }
        public Color HotForeColor { get; set; }
        public Size ImageFixedSize { get; set; }
        public int ImagePaddingHorizontal { get; set; }
        public int ImagePaddingVertical { get; set; }
        public bool ShowSubItems { get; set; } = true;
        public bool AutoExpandOnClick { get; set; }
        public bool BeginGroup { get; set; }
        public bool Checked { get; set; }

        public override string Text { get { return base.Text; } set { base.Text = value; Update(); } }
        public override bool Visible { get { return base.Visible; } set { base.Visible = value; Update(); } }
    }

    /// <summary>A text of a Bar.</summary>
    public partial class LabelItem : BaseItem
    {
        public LabelItem() { }
        public LabelItem(string name, string text) { Name = name; Text = text; }
        public Color BackColor { get; set; }
        public int Width { get; set; }
        public StringAlignment TextAlignment { get; set; }
        public override string Text { get { return base.Text; } set { base.Text = value; Update(); } }
        public override bool Visible { get { return base.Visible; } set { base.Visible = value; Update(); } }

        protected override ToolStripItem CreateStripItem(bool inDropDown) { return new ToolStripLabel(); }

        protected override void Apply(ToolStripItem t)
        {
            base.Apply(t);
            t.TextImageRelation = TextImageRelation.ImageBeforeText;
            if (!BackColor.IsEmpty && BackColor != Color.Transparent) t.BackColor = BackColor;
            if (Width > 0) { t.AutoSize = false; t.Width = Width; }
        }
    }

    /// <summary>A tool bar: its Items shown on a ToolStrip, drop-downs for items with sub items.</summary>
    public partial class Bar : ToolStrip, ISupportInitialize
    {
        private readonly List<BaseItem> mItems = new List<BaseItem>();
        private bool mShown;

        public Bar()
        {
            ColorScheme = new ColorScheme(this);
            GripStyle = ToolStripGripStyle.Hidden;
            RenderMode = ToolStripRenderMode.System;
            AllowMerge = false;
            ShowItemToolTips = false;
        }

        public new SubItemsCollection Items { get { return new SubItemsCollection(mItems); } }
        public ColorScheme ColorScheme { get; private set; }
        public eDotNetBarStyle Style { get; set; }
        public eDockSide DockSide { get; set; }
        public bool AntiAlias { get; set; }
        public bool RoundCorners { get; set; }

        public void BeginInit() { }
        public void EndInit() { ShowItems(); }

        protected override void OnCreateControl()
        {
            ShowItems();
            base.OnCreateControl();
        }

        private void ShowItems()
        {
            if (mShown || mItems.Count == 0) return;
            mShown = true;
            foreach (var item in mItems) base.Items.Add(item.Show(false));
        }
    }

    public partial class ButtonX
    {
        private readonly List<BaseItem> mSubItems = new List<BaseItem>();
        private string mCustomColorName;

        public ButtonX()
        {
            Click += (s, e) => { if (AutoExpandOnClick && mSubItems.Count > 0) ShowSubItemsMenu(); };
        }

        public SubItemsCollection SubItems { get { return new SubItemsCollection(mSubItems); } }
        public eButtonStyle ButtonStyle { get; set; }
        public Size ImageFixedSize { get; set; }
        public int ImagePaddingHorizontal { get; set; }
        public int ImagePaddingVertical { get; set; }
        public bool ShowSubItems { get; set; } = true;
        public bool AutoExpandOnClick { get; set; }
        public bool FocusCuesEnabled { get; set; }
        public RoundRectangleShapeDescriptor Shape { get; set; }
        public Icon Icon { set { Image = value == null ? null : value.ToBitmap(); } }

        /// <summary>The name of an Office2007ButtonItemColorTable registered with the renderer; its
        /// default text colour and mouse-over colours are used.</summary>
        public string CustomColorName
        {
            get { return mCustomColorName; }
            set { mCustomColorName = value; ApplyCustomColors(); }
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            ApplyCustomColors();
            base.OnHandleCreated(e);
        }

        private void ApplyCustomColors()
        {
            var r = Rendering.GlobalManager.Renderer as Rendering.Office2007Renderer;
            var t = r == null || mCustomColorName == null ? null : r.ColorTable.ButtonItemColors[mCustomColorName];
            if (t == null) return;
            FlatStyle = FlatStyle.Flat;
            FlatAppearance.BorderSize = 0;
            if (t.Default != null) ForeColor = t.Default.Text;
            if (t.MouseOver != null) FlatAppearance.MouseOverBackColor = t.MouseOver.TopBackground.Start;
            if (t.Pressed != null) FlatAppearance.MouseDownBackColor = t.Pressed.TopBackground.Start;
        }

        private void ShowSubItemsMenu()
        {
            var menu = new ContextMenuStrip();
            foreach (var item in mSubItems) menu.Items.Add(item.Show(true));
            menu.Show(this, new Point(0, Height));
        }
    }

    public partial class SuperTabControl
    {
        public eTabStripAlignment TabAlignment
        {
            get { return Alignment == System.Windows.Forms.TabAlignment.Left ? eTabStripAlignment.Left : Alignment == System.Windows.Forms.TabAlignment.Right ? eTabStripAlignment.Right : Alignment == System.Windows.Forms.TabAlignment.Bottom ? eTabStripAlignment.Bottom : eTabStripAlignment.Top; }
            set { Alignment = value == eTabStripAlignment.Left ? System.Windows.Forms.TabAlignment.Left : value == eTabStripAlignment.Right ? System.Windows.Forms.TabAlignment.Right : value == eTabStripAlignment.Bottom ? System.Windows.Forms.TabAlignment.Bottom : System.Windows.Forms.TabAlignment.Top; }
        }

        public new SuperTabItem SelectedTab
        {
            get
            {
                foreach (BaseItem item in Tabs)
                {
                    var tab = item as SuperTabItem;
                    if (tab != null && tab.AttachedControl == base.SelectedTab) return tab;
                }
                return null;
            }
            set
            {
                var page = value == null ? null : value.AttachedControl as TabPage;
                if (page != null && TabPages.Contains(page)) base.SelectedTab = page;
            }
        }
    }

}

namespace DevComponents.DotNetBar.Rendering
{
    public static class GlobalManager
    {
        /// <summary>The renderer whose colour tables the controls read.</summary>
        public static BaseRenderer Renderer { get; set; } = new Office2007Renderer();
    }

    public class BaseRenderer { }

    public class Office2007Renderer : BaseRenderer
    {
        public Office2007ColorTable ColorTable { get; set; } = new Office2007ColorTable();
    }

    public class Office2007ColorTable
    {
        public Office2007ButtonItemColorTableCollection ButtonItemColors { get; } = new Office2007ButtonItemColorTableCollection();
    }

    /// <summary>Named button colour tables; a second table of the same name is refused.</summary>
    public class Office2007ButtonItemColorTableCollection : IEnumerable
    {
        private readonly List<Office2007ButtonItemColorTable> mList = new List<Office2007ButtonItemColorTable>();

        public void Add(Office2007ButtonItemColorTable table)
        {
            if (this[table.Name] != null) throw new ArgumentException("A color table named " + table.Name + " already exists.");
            mList.Add(table);
        }

        public Office2007ButtonItemColorTable this[string name]
        {
            get { return mList.Find(t => t.Name == name); }
        }

        public IEnumerator GetEnumerator() { return mList.GetEnumerator(); }
    }

    public class Office2007ButtonItemColorTable
    {
        public string Name { get; set; }
        public Office2007ButtonItemStateColorTable Default { get; set; }
        public Office2007ButtonItemStateColorTable MouseOver { get; set; }
        public Office2007ButtonItemStateColorTable Pressed { get; set; }
        public Office2007ButtonItemStateColorTable Expanded { get; set; }
    }

    public class LinearGradientColorTable
    {
        public Color Start { get; set; }
        public Color End { get; set; }
    }

    public class Office2007ButtonItemStateColorTable
    {
        public LinearGradientColorTable TopBackground { get; } = new LinearGradientColorTable();
        public LinearGradientColorTable BottomBackground { get; } = new LinearGradientColorTable();
        public LinearGradientColorTable OuterBorder { get; } = new LinearGradientColorTable();
        public LinearGradientColorTable InnerBorder { get; } = new LinearGradientColorTable();
        public Color Text { get; set; }
    }
}

namespace DevComponents.DotNetBar.Customization
{
    /// <summary>Marks the namespace, which the forms import.</summary>
    internal static class NamespaceMarker { }
}

namespace DevComponents.DotNetBar.Controls
{
    /// <summary>A titled panel, on a GroupBox.</summary>
    public partial class GroupPanel : GroupBox
    {
        public Color CanvasColor { get; set; }
        public eDotNetBarStyle ColorSchemeStyle { get; set; }
        public bool DrawTitleBox { get; set; }
        public ElementStyle Style { get; } = new ElementStyle();
        public ElementStyle StyleMouseDown { get; } = new ElementStyle();
        public ElementStyle StyleMouseOver { get; } = new ElementStyle();

        private bool mPlaced;

        /// <summary>Places its controls below the title, where DotNetBar's client area starts.</summary>
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            if (mPlaced) return;
            mPlaced = true;
            foreach (Control control in Controls) control.Top += DisplayRectangle.Y;
        }
    }

    /// <summary>An on/off switch, on a push-like CheckBox that shows OnText or OffText.</summary>
    public partial class SwitchButton : CheckBox
    {
        private string mOnText = "ON", mOffText = "OFF";

        public SwitchButton()
        {
            Appearance = Appearance.Button;
            TextAlign = ContentAlignment.MiddleCenter;
            CheckedChanged += (s, e) => { ShowState(); if (ValueChanged != null) ValueChanged(this, e); };
            ShowState();
        }

        public event EventHandler ValueChanged;
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eDotNetBarStyle Style { get; set; }
        public bool Value { get { return Checked; } set { Checked = value; } }
        public string OnText { get { return mOnText; } set { mOnText = value; ShowState(); } }
        public string OffText { get { return mOffText; } set { mOffText = value; ShowState(); } }

        private void ShowState() { base.Text = Checked ? mOnText : mOffText; }
    }

    public partial class ProgressBarX : ProgressBar
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
    }

    public partial class CheckBoxX
    {
        public Color TextColor { get { return ForeColor; } set { ForeColor = value; } }
    }
}

namespace DevComponents.DotNetBar.Keyboard
{
    public enum TouchKeyboardStyle { Inline, Floating }

    /// <summary>An on-screen keyboard: a floating window of keys that types into the chosen control.</summary>
    public partial class TouchKeyboard : Component
    {
        private Form mWindow;
        private Control mTarget;

        public Point FloatingLocation { get; set; }
        public Size FloatingSize { get; set; }
        public Point Location { get; set; }
        public Size Size { get; set; }
        public string Text { get; set; }

        public void SetShowTouchKeyboard(Control control, TouchKeyboardStyle style)
        {
            mTarget = control;
            if (mWindow == null || mWindow.IsDisposed) mWindow = CreateWindow();
            mWindow.Show();
        }

        private Form CreateWindow()
        {
            var f = new Form { Text = Text, FormBorderStyle = FormBorderStyle.FixedToolWindow, TopMost = true, ShowInTaskbar = false, StartPosition = FormStartPosition.Manual, Location = FloatingLocation };
            var keys = new FlowLayoutPanel { Dock = DockStyle.Fill };
            foreach (string k in "1234567890qwertyuiopasdfghjklzxcvbnm".ToCharArray().ConvertAll(c => c.ToString()))
                keys.Controls.Add(Key(k, k));
            keys.Controls.Add(Key("←", "{BACKSPACE}"));
            f.Controls.Add(keys);
            f.ClientSize = new Size(Size.Width > 0 ? Size.Width : 740, Size.Height > 0 ? Size.Height : 250);
            return f;
        }

        private Button Key(string caption, string send)
        {
            var b = new Button { Text = caption, Size = new Size(60, 50), TabStop = false };
            b.Click += (s, e) =>
            {
                if (mTarget == null) return;
                var box = mTarget as TextBoxBase;
                if (box == null) return;
                if (send == "{BACKSPACE}") { if (box.TextLength > 0) box.Text = box.Text.Substring(0, box.TextLength - 1); }
                else box.AppendText(send);
            };
            return b;
        }
    }

    internal static class CharArrayExtensions
    {
        internal static List<string> ConvertAll(this char[] chars, Converter<char, string> f) { return new List<char>(chars).ConvertAll(f); }
    }
}

namespace DevComponents.Editors
{
    public enum eDateTimePickerFormat { Long, Short, Time, Custom, LongTime, ShortTime }

    /// <summary>An item of a ComboBoxEx; it shows its Text.</summary>
    public partial class ComboItem
    {
        public ComboItem() { }
        public ComboItem(string text) { Text = text; }
        public string Text { get; set; }
        public object Value { get; set; }
        public override string ToString() { return Text; }
    }
}

namespace DevComponents.Editors.DateTimeAdv
{
    public partial class InputButtonSettings
    {
        public DevComponents.DotNetBar.eShortcut Shortcut { get; set; }
        public bool Visible { get; set; }
    }

    public partial class MonthCalendarItem
    {
        public DateTime[] AnnuallyMarkedDates { get; set; }
        public DateTime[] MarkedDates { get; set; }
        public DateTime[] MonthlyMarkedDates { get; set; }
        public DayOfWeek[] WeeklyMarkedDays { get; set; }
        public DevComponents.DotNetBar.ElementStyle BackgroundStyle { get; } = new DevComponents.DotNetBar.ElementStyle();
        public DevComponents.DotNetBar.ElementStyle CommandsBackgroundStyle { get; } = new DevComponents.DotNetBar.ElementStyle();
        public DevComponents.DotNetBar.ElementStyle NavigationBackgroundStyle { get; } = new DevComponents.DotNetBar.ElementStyle();
        public Size CalendarDimensions { get; set; }
        public bool ClearButtonVisible { get; set; }
        public bool TodayButtonVisible { get; set; }
        public DateTime DisplayMonth { get; set; }
        public DayOfWeek FirstDayOfWeek { get; set; }
        public bool Visible { get; set; }
    }

    /// <summary>A date or time box on DateTimePicker; it can be empty (Text ""), as DateTimeInput can.</summary>
    public partial class DateTimeInput : DateTimePicker, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }

        private bool mEmpty;
        private eDateTimePickerFormat mFormat = eDateTimePickerFormat.Short;

        public DateTimeInput()
        {
            ValueChanged += (s, e) => mEmpty = false;
        }

        public DevComponents.DotNetBar.ElementStyle BackgroundStyle { get; } = new DevComponents.DotNetBar.ElementStyle();
        public InputButtonSettings ButtonDropDown { get; } = new InputButtonSettings();
        public MonthCalendarItem MonthCalendar { get; } = new MonthCalendarItem();
        public DevComponents.DotNetBar.eDotNetBarStyle Style { get; set; }
        public bool IsPopupCalendarOpen { get; set; }

        public bool IsEmpty
        {
            get { return mEmpty; }
            set { mEmpty = value; Invalidate(); }
        }

        public new eDateTimePickerFormat Format
        {
            get { return mFormat; }
            set
            {
                mFormat = value;
                switch (value)
                {
                    case eDateTimePickerFormat.Long: base.Format = DateTimePickerFormat.Long; break;
                    case eDateTimePickerFormat.Short: base.Format = DateTimePickerFormat.Short; break;
                    case eDateTimePickerFormat.ShortTime: base.Format = DateTimePickerFormat.Custom; CustomFormat = "HH:mm"; break;
                    default: base.Format = DateTimePickerFormat.Time; break;
                }
                ShowUpDown = value == eDateTimePickerFormat.Time || value == eDateTimePickerFormat.LongTime || value == eDateTimePickerFormat.ShortTime;
            }
        }

        /// <summary>The minimum date at 00:00 while empty, as DotNetBar gives it.</summary>
        public new DateTime Value
        {
            get { return mEmpty ? MinDate.Date : base.Value; }
            set { base.Value = value; mEmpty = false; }
        }

        /// <summary>"" while empty; setting "" empties it, and a date text sets the value.</summary>
        public override string Text
        {
            get { return mEmpty ? string.Empty : base.Text; }
            set
            {
                DateTime d;
                if (string.IsNullOrEmpty(value)) IsEmpty = true;
                else if (DateTime.TryParse(value, out d)) Value = d;
            }
        }
    }
}

namespace DevComponents.AdvTree
{
    public partial class NodeConnector : Component
    {
        public Color LineColor { get; set; }
    }

    /// <summary>A node of an AdvTree, on a TreeNode.</summary>
    public partial class Node : TreeNode
    {
        public Node() { }
        public Node(string text) : base(text) { }

        public Image Image { get; set; }

        public bool Expanded
        {
            get { return IsExpanded; }
            set { if (value) Expand(); else Collapse(); }
        }

        public event EventHandler NodeClick;
        internal void RaiseNodeClick() { if (NodeClick != null) NodeClick(this, EventArgs.Empty); }
    }

    public partial class ElementStyleCollection : List<DevComponents.DotNetBar.ElementStyle> { }

    /// <summary>A tree, on a TreeView; a click on a node raises that node's NodeClick.</summary>
    public partial class AdvTree : TreeView, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }

        public AdvTree()
        {
            NodeMouseClick += (s, e) => { var n = e.Node as Node; if (n != null) n.RaiseNodeClick(); };
        }

        public DevComponents.DotNetBar.ElementStyle BackgroundStyle { get; } = new DevComponents.DotNetBar.ElementStyle();
        public bool GridRowLines { get; set; }
        public DevComponents.DotNetBar.ElementStyle NodeStyle { get; set; }
        public NodeConnector NodesConnector { get; set; }
        public ElementStyleCollection Styles { get; } = new ElementStyleCollection();
    }
}

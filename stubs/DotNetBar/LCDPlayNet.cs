// Stand-in for DevComponents DotNetBar (not served by any registry): the forms, controls, tabs,
// editors and tooltips that LCDPlayNet uses, on plain WinForms controls, with only the members
// it calls. Style members are kept and have no effect on the look.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public enum eDotNetBarStyle { OfficeXP, Office2000, VS2005, Office2003, Office2007, StyleManagerControlled, Windows7, Metro, Office2010, Office }
    public enum eButtonColor { Blue, BlueWithBackground, Orange, OrangeWithBackground, BlueOrb, Office2007WithBackground }
    public enum eShortcut { None, F1, F2, F3, F4, F5, AltDown }
    public enum eCheckBoxStyle { CheckBox, RadioButton }
    public enum eStyleBorderType { None, Solid, Dash, Dot, Double, Etched }
    public enum eColorSchemePart { None, PanelBackground, PanelBackground2, PanelBorder, PanelText, ItemBorder, ItemBorderShadow, BarBackground, BarBackground2, BarDockedBorder, ItemPressedBackground, ItemPressedBackground2 }
    public enum eCornerType { Inherit, Square, Rounded, Diagonal }
    public enum eTooltipColor { Default, System, Yellow, Blue, Gray }
    public enum eBorderType { None, SingleLine, DoubleLine, Etched, Raised, Sunken }

    /// <summary>Border and background settings of a control (BackgroundStyle, Border).</summary>
    public partial class ElementStyle
    {
        public eCornerType CornerType { get; set; }
        public string Class { get; set; }
        public eStyleBorderType BorderBottom { get; set; }
        public eStyleBorderType BorderLeft { get; set; }
        public eStyleBorderType BorderRight { get; set; }
        public eStyleBorderType BorderTop { get; set; }
        public int BorderBottomWidth { get; set; }
        public int BorderLeftWidth { get; set; }
        public int BorderRightWidth { get; set; }
        public int BorderTopWidth { get; set; }
        public eColorSchemePart BorderBottomColorSchemePart { get; set; }
        public eColorSchemePart BorderColorLightSchemePart { get; set; }
        public eColorSchemePart BorderColorSchemePart { get; set; }
    }

    public partial class ItemStyleColor
    {
        public eColorSchemePart ColorSchemePart { get; set; }
        public Color Color { get; set; }
    }

    /// <summary>The Style of a PanelEx.</summary>
    public partial class ItemStyle
    {
        public ItemStyle() { BackColor1 = new ItemStyleColor(); BackColor2 = new ItemStyleColor(); BorderColor = new ItemStyleColor(); ForeColor = new ItemStyleColor(); }
        public StringAlignment Alignment { get; set; }
        public ItemStyleColor BackColor1 { get; private set; }
        public ItemStyleColor BackColor2 { get; private set; }
        public ItemStyleColor BorderColor { get; private set; }
        public ItemStyleColor ForeColor { get; private set; }
        public int GradientAngle { get; set; }
        public eBorderType Border { get; set; }
    }

    public partial class OfficeForm : Form
    {
    }

    /// <summary>A label; text markup (&lt;font&gt;, &lt;br&gt;) is shown as plain lines.</summary>
    public partial class LabelX : Label
    {
        public LabelX() { BackgroundStyle = new ElementStyle(); }
        public ElementStyle BackgroundStyle { get; private set; }

        public override string Text
        {
            get { return base.Text; }
            set { base.Text = value == null ? null : Regex.Replace(Regex.Replace(value, "<br\\s*/?>", "\n", RegexOptions.IgnoreCase), "<[^>]*>", string.Empty); }
        }

        public StringAlignment TextAlignment
        {
            get { return TextAlign == ContentAlignment.MiddleCenter ? StringAlignment.Center : TextAlign == ContentAlignment.MiddleRight ? StringAlignment.Far : StringAlignment.Near; }
            set { TextAlign = value == StringAlignment.Center ? ContentAlignment.MiddleCenter : value == StringAlignment.Far ? ContentAlignment.MiddleRight : ContentAlignment.MiddleLeft; }
        }
    }

    public partial class ButtonX : Button
    {
        readonly ToolTip tip = new ToolTip();
        string tooltip;
        public eButtonColor ColorTable { get; set; }
        public eDotNetBarStyle Style { get; set; }
        public string Tooltip
        {
            get { return tooltip; }
            set { tooltip = value; tip.SetToolTip(this, value); }
        }
    }

    public partial class PanelEx : Panel
    {
        public PanelEx() { Style = new ItemStyle(); }
        public Color CanvasColor { get; set; }
        public eDotNetBarStyle ColorSchemeStyle { get; set; }
        public ItemStyle Style { get; private set; }
    }

    public partial class SuperTooltipInfo
    {
        /// <summary>
        /// bodyImage and footerImage are dropped, and header and footer text are only stored.
        /// DotNetBar's SuperTooltipInfo keeps the images and shows all three parts in the tooltip.
        /// </summary>
        public SuperTooltipInfo(string headerText, string footerText, string bodyText, Image bodyImage, Image footerImage, eTooltipColor color)
        {
            HeaderText = headerText; FooterText = footerText; BodyText = bodyText; Color = color;
        }
        public string HeaderText { get; set; }
        public string FooterText { get; set; }
        public string BodyText { get; set; }
        public eTooltipColor Color { get; set; }
    }

    /// <summary>Shows each control's SuperTooltipInfo body as a plain tooltip.</summary>
    public partial class SuperTooltip : Component
    {
        readonly ToolTip tip = new ToolTip();
        public void SetSuperTooltip(Control control, SuperTooltipInfo info)
        {
            tip.SetToolTip(control, info == null ? null : info.BodyText);
        }
    }

    public partial class BaseItem : Component
    {
        readonly List<BaseItem> subItems = new List<BaseItem>();
        string text;
        public string Name { get; set; }
        public bool GlobalItem { get; set; }
        public virtual string Text { get { return text; } set { text = value; } }
        public virtual bool Visible { get; set; } = true;
        public SubItemsCollection SubItems { get { return new SubItemsCollection(subItems); } }
    }

    public partial class SubItemsCollection : IEnumerable
    {
        readonly List<BaseItem> items;
        internal SubItemsCollection(List<BaseItem> items) { this.items = items; }
        public void AddRange(BaseItem[] range) { items.AddRange(range); }
        public int Count { get { return items.Count; } }
        public BaseItem this[int index] { get { return items[index]; } }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    /// <summary>A tab; its page is the SuperTabControlPanel in AttachedControl. A hidden tab leaves the tab strip.</summary>
    public partial class SuperTabItem : BaseItem
    {
        bool visible = true;
        TabControl owner;
        public Control AttachedControl { get; set; }

        public override string Text
        {
            get { return base.Text; }
            set { base.Text = value; if (AttachedControl != null) AttachedControl.Text = value; }
        }

        public override bool Visible
        {
            get { return visible; }
            set
            {
                if (visible == value) return;
                visible = value;
                var page = AttachedControl as TabPage;
                if (page == null) return;
                if (!value && page.Parent is TabControl)
                {
                    owner = (TabControl)page.Parent;
                    owner.TabPages.Remove(page);
                }
                else if (value && owner != null)
                {
                    owner.TabPages.Add(page);
                    var control = owner as SuperTabControl;
                    if (control != null) control.Reorder();
                }
            }
        }
    }

    public partial class SuperTabControlPanel : TabPage
    {
        SuperTabItem item;
        public SuperTabItem TabItem
        {
            get { return item; }
            set { item = value; if (value != null && value.Text != null) Text = value.Text; }
        }
    }

    public partial class SuperTabControlBox : BaseItem
    {
        /// <summary>
        /// CloseBox and MenuBox are plain BaseItems that are never drawn, so setting their Visible
        /// changes nothing. In DotNetBar they show or hide the tab strip's close and menu buttons.
        /// </summary>
        public SuperTabControlBox() { CloseBox = new BaseItem(); MenuBox = new BaseItem(); }
        public BaseItem CloseBox { get; private set; }
        public BaseItem MenuBox { get; private set; }
    }

    /// <summary>The tab strip, on a TabControl whose pages are the SuperTabControlPanels.</summary>
    public partial class SuperTabControl : TabControl, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }

        readonly List<BaseItem> tabs = new List<BaseItem>();
        public SuperTabControl() { ControlBox = new SuperTabControlBox(); }
        public SuperTabControlBox ControlBox { get; private set; }
        /// <summary>
        /// ReorderTabsEnabled, TabFont and SelectedTabFont are only stored: the TabControl lets no
        /// tab be dragged and draws every tab in its own Font. In DotNetBar these turn on tab
        /// dragging and set the tab fonts.
        /// </summary>
        public bool ReorderTabsEnabled { get; set; }
        public Font TabFont { get; set; }
        public Font SelectedTabFont { get; set; }
        public SubItemsCollection Tabs { get { return new SubItemsCollection(tabs); } }

        public int SelectedTabIndex
        {
            get { return SelectedIndex; }
            set { if (value < TabPages.Count) SelectedIndex = value; }
        }

        protected override void OnCreateControl()
        {
            Reorder();
            base.OnCreateControl();
        }

        /// <summary>Puts the pages in the order of Tabs.</summary>
        internal void Reorder()
        {
            int index = 0;
            foreach (var item in tabs)
            {
                var tab = item as SuperTabItem;
                var page = tab == null ? null : tab.AttachedControl as TabPage;
                if (page == null || !TabPages.Contains(page)) continue;
                if (TabPages.IndexOf(page) != index)
                {
                    TabPages.Remove(page);
                    TabPages.Insert(index, page);
                }
                if (tab.Text != null) page.Text = tab.Text;
                index++;
            }
        }
    }
}

namespace DevComponents.DotNetBar.Controls
{
    public partial class TextBoxX : TextBox
    {
        public TextBoxX() { Border = new ElementStyle(); }
        public ElementStyle Border { get; private set; }
    }

    /// <summary>A combo box; DrawMode is kept and the items are drawn as plain text.</summary>
    public partial class ComboBoxEx : ComboBox
    {
        public eDotNetBarStyle Style { get; set; }
        /// <summary>
        /// Because this property hides ComboBox.DrawMode, the base box stays Normal and never
        /// raises DrawItem, whatever is set. DotNetBar's ComboBoxEx with an owner-draw mode raises
        /// DrawItem for each item.
        /// </summary>
        public new DrawMode DrawMode { get; set; }
    }

    /// <summary>A check box; with CheckBoxStyle RadioButton, checking it unchecks its radio siblings and a click never unchecks it.</summary>
    public partial class CheckBoxX : CheckBox
    {
        eCheckBoxStyle style;
        public CheckBoxX() { BackgroundStyle = new ElementStyle(); CheckValue = "Y"; }
        public ElementStyle BackgroundStyle { get; private set; }
        public eDotNetBarStyle Style { get; set; }
        public object CheckValue { get; set; }

        public eCheckBoxStyle CheckBoxStyle
        {
            get { return style; }
            set { style = value; AutoCheck = value != eCheckBoxStyle.RadioButton; }
        }

        protected override void OnClick(EventArgs e)
        {
            if (style == eCheckBoxStyle.RadioButton && !Checked) Checked = true;
            base.OnClick(e);
        }

        protected override void OnCheckedChanged(EventArgs e)
        {
            if (style == eCheckBoxStyle.RadioButton && Checked && Parent != null)
                foreach (Control sibling in Parent.Controls)
                {
                    var other = sibling as CheckBoxX;
                    if (other != null && other != this && other.style == eCheckBoxStyle.RadioButton) other.Checked = false;
                }
            base.OnCheckedChanged(e);
        }
    }
}

namespace DevComponents.Editors
{
    public partial class ButtonFreeText
    {
        public DevComponents.DotNetBar.eShortcut Shortcut { get; set; }
    }

    /// <summary>An integer box on NumericUpDown; values outside MinValue..MaxValue are clamped.</summary>
    public partial class IntegerInput : NumericUpDown
    {
        public IntegerInput()
        {
            Minimum = int.MinValue;
            Maximum = int.MaxValue;
            BackgroundStyle = new DevComponents.DotNetBar.ElementStyle();
            ButtonFreeText = new ButtonFreeText();
        }
        public DevComponents.DotNetBar.ElementStyle BackgroundStyle { get; private set; }
        public ButtonFreeText ButtonFreeText { get; private set; }
        /// <summary>
        /// ShowUpDown is only stored; NumericUpDown always shows its spin buttons. DotNetBar's
        /// IntegerInput shows them only when ShowUpDown is true.
        /// </summary>
        public bool ShowUpDown { get; set; }

        public new int Value
        {
            get { return (int)base.Value; }
            set { base.Value = Math.Max(Minimum, Math.Min(Maximum, value)); }
        }

        /// <summary>The text of Value; text that is a number sets Value.</summary>
        public new string Text
        {
            get { return Value.ToString(); }
            set { int number; if (int.TryParse(value, out number)) Value = number; else base.Text = value; }
        }

        public int MinValue
        {
            get { return (int)Minimum; }
            set { Minimum = value; }
        }

        public int MaxValue
        {
            get { return (int)Maximum; }
            set { Maximum = value; }
        }
    }
}

// Stand-in for DevComponents DotNetBar (thin Windows Forms subclasses): the controls in DevComponents.DotNetBar.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>
    /// An empty subclass, so the form keeps the standard Windows Forms frame instead of the Office
    /// 2007 styled frame that DotNetBar draws.
    /// </summary>
    public class Office2007Form : Form { }

    // A Button; when it has SubItems, a click also drops them down as a menu.
    public class ButtonX : Button
    {
        ContextMenuStrip menu;
        public ButtonX() { TextImageRelation = TextImageRelation.ImageBeforeText; }
        /// <summary>
        /// AutoExpandOnClick is only stored, and OnClick drops the SubItems down on any click. In
        /// DotNetBar, a click on the body of the button opens them only when this is true.
        /// </summary>
        public bool AutoExpandOnClick { get; set; }
        public eButtonColor ColorTable { get; set; }
        public List<BaseItem> SubItems { get; } = new List<BaseItem>();
        public int SubItemsExpandWidth { get; set; }
        public string Tooltip { get; set; }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            if (SubItems.Count == 0) return;
            if (menu == null) menu = new ContextMenuStrip();
            menu.Items.Clear();
            foreach (var item in SubItems.Where(i => i.Visible))
                menu.Items.Add(new ToolStripMenuItem(item.Text, item.Image, (s, a) => item.RaiseClick()) { Enabled = item.Enabled });
            menu.Show(this, 0, Height);
        }

        protected override void Dispose(bool disposing) { if (disposing) menu?.Dispose(); base.Dispose(disposing); }
    }

    // A Label; DotNetBar text markup (<b>, <u> ...) is dropped.
    public class LabelX : Label
    {
        static readonly Regex Markup = new Regex(@"</?(b|i|u|br|font)\b[^>]*>", RegexOptions.IgnoreCase);
        StringAlignment horizontal = StringAlignment.Near, vertical = StringAlignment.Center;
        public LabelX() { Align(); }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        /// <summary>
        /// WordWrap is only stored. The underlying Label wraps by itself when it is not AutoSize,
        /// while DotNetBar's LabelX wraps only when this is true.
        /// </summary>
        public bool WordWrap { get; set; }
        public StringAlignment TextAlignment { get => horizontal; set { horizontal = value; Align(); } }
        public StringAlignment TextLineAlignment { get => vertical; set { vertical = value; Align(); } }
        public override string Text { get => base.Text; set => base.Text = value == null ? null : Markup.Replace(value, ""); }
        void Align() => TextAlign = (ContentAlignment)(1 << ((int)vertical * 4 + (int)horizontal));
    }

    public class PanelEx : Panel
    {
        public PanelEx() { Style = new ItemStyle(this); }
        public ItemStyle Style { get; }
        public Color CanvasColor { get; set; }
        public eDotNetBarStyle ColorSchemeStyle { get; set; }
        public Color DisabledBackColor { get; set; }
    }

    // A Panel with a title strip; clicking the title collapses or expands it.
    public class ExpandablePanel : Panel
    {
        const int TitleHeight = 26;
        bool expanded = true;
        int fullHeight;
        string titleText;
        public ExpandablePanel() { Padding = new Padding(0, TitleHeight, 0, 0); ResizeRedraw = true; }
        public ItemStyle Style { get; } = new ItemStyle();
        public ItemStyle TitleStyle { get; } = new ItemStyle();
        public Color CanvasColor { get; set; }
        public eDotNetBarStyle ColorSchemeStyle { get; set; }
        public Color DisabledBackColor { get; set; }
        public string TitleText { get => titleText; set { titleText = value; Invalidate(); } }

        public bool Expanded
        {
            get => expanded;
            set
            {
                if (expanded == value) return;
                expanded = value;
                if (!value) fullHeight = Height;
                Height = value ? fullHeight : TitleHeight;
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var title = new Rectangle(0, 0, Width, TitleHeight);
            ControlPaint.DrawBorder3D(e.Graphics, title, Border3DStyle.RaisedInner);
            TextRenderer.DrawText(e.Graphics, TitleText, Font, title, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Y < TitleHeight) Expanded = !Expanded;
        }
    }

    /// <summary>
    /// The colours and scheme parts below are only stored, and this draws as a plain Windows Forms
    /// Splitter, unlike DotNetBar, which paints its grip and expand button with them.
    /// </summary>
    public class ExpandableSplitter : Splitter
    {
        public eSplitterStyle Style { get; set; }
        public Color BackColor2 { get; set; }
        public Color ExpandFillColor { get; set; }
        public Color ExpandLineColor { get; set; }
        public Color GripDarkColor { get; set; }
        public Color GripLightColor { get; set; }
        public Color HotBackColor { get; set; }
        public Color HotBackColor2 { get; set; }
        public Color HotExpandFillColor { get; set; }
        public Color HotExpandLineColor { get; set; }
        public Color HotGripDarkColor { get; set; }
        public Color HotGripLightColor { get; set; }
        public eColorSchemePart BackColorSchemePart { get; set; }
        public eColorSchemePart BackColor2SchemePart { get; set; }
        public eColorSchemePart ExpandFillColorSchemePart { get; set; }
        public eColorSchemePart ExpandLineColorSchemePart { get; set; }
        public eColorSchemePart GripDarkColorSchemePart { get; set; }
        public eColorSchemePart GripLightColorSchemePart { get; set; }
        public eColorSchemePart HotBackColorSchemePart { get; set; }
        public eColorSchemePart HotBackColor2SchemePart { get; set; }
        public eColorSchemePart HotExpandFillColorSchemePart { get; set; }
        public eColorSchemePart HotExpandLineColorSchemePart { get; set; }
        public eColorSchemePart HotGripDarkColorSchemePart { get; set; }
        public eColorSchemePart HotGripLightColorSchemePart { get; set; }
    }

    // Holds its items only; the designer's ribbon is hidden by the program.
    public class RibbonBar : Control
    {
        public List<BaseItem> Items { get; } = new List<BaseItem>();
        public bool AutoOverflowEnabled { get; set; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public ElementStyle BackgroundMouseOverStyle { get; } = new ElementStyle();
        public ElementStyle TitleStyle { get; } = new ElementStyle();
        public ElementStyle TitleStyleMouseOver { get; } = new ElementStyle();
        public bool ContainerControlProcessDialogKey { get; set; }
        public bool DragDropSupport { get; set; }
        public eHorizontalItemsAlignment HorizontalItemAlignment { get; set; }
        public string LicenseKey { get; set; }
        public eDotNetBarStyle Style { get; set; }
    }

    // A TabControl whose pages are the TabControlPanels of the TabItems in Tabs, in that order.
    public class TabControl : System.Windows.Forms.TabControl, ISupportInitialize
    {
        int selected;
        public TabControl() { SetStyle(ControlStyles.SupportsTransparentBackColor, true); ShowToolTips = true; }
        public List<TabItem> Tabs { get; } = new List<TabItem>();
        public bool CanReorderTabs { get; set; }
        public TabColorScheme ColorScheme { get; } = new TabColorScheme();
        public Font SelectedTabFont { get; set; }
        public eTabStripStyle Style { get; set; }
        public eTabLayoutType TabLayoutType { get; set; }
        public int SelectedTabIndex
        {
            get => SelectedIndex;
            set { selected = value; if (value < TabCount) SelectedIndex = value; }
        }

        public void BeginInit() { }

        public void EndInit()
        {
            TabPages.Clear();
            foreach (var tab in Tabs)
                if (tab.AttachedControl is TabPage page)
                {
                    page.Text = tab.Text;
                    page.ToolTipText = tab.Tooltip;
                    TabPages.Add(page);
                }
            SelectedTabIndex = selected;
        }
    }

    public class TabControlPanel : TabPage
    {
        public TabControlPanel() { Style = new ItemStyle(this); }
        public ItemStyle Style { get; }
        public Color DisabledBackColor { get; set; }
        public TabItem TabItem { get; set; }
    }
}

namespace DevComponents.DotNetBar.Controls
{
    public class TextBoxX : TextBox
    {
        public ElementStyle Border { get; } = new ElementStyle();
        /// <summary>
        /// Only stored and never drawn, whereas DotNetBar's TextBoxX shows this text while the box
        /// is empty.
        /// </summary>
        public string WatermarkText { get; set; }
    }

    public class CheckBoxX : CheckBox
    {
        eCheckBoxPosition position;
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eCheckBoxPosition CheckBoxPosition { get => position; set { position = value; CheckAlign = ContentAlignment.MiddleRight; } }
        public object CheckValue { get; set; }
        public eDotNetBarStyle Style { get; set; }
        public Color TextColor { get => ForeColor; set => ForeColor = value; }
    }

    // A ComboBox that draws its own items when the designer makes it owner-drawn.
    public class ComboBoxEx : ComboBox
    {
        public eDotNetBarStyle Style { get; set; }
        /// <summary>
        /// Only stored and never drawn, unlike DotNetBar, which shows it while no item or text is
        /// present.
        /// </summary>
        public string WatermarkText { get; set; }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0)
                TextRenderer.DrawText(e.Graphics, GetItemText(Items[e.Index]), e.Font, e.Bounds, e.ForeColor, TextFormatFlags.VerticalCenter);
            e.DrawFocusRectangle();
            base.OnDrawItem(e);
        }
    }

    public class ListViewEx : ListView
    {
        public ElementStyle Border { get; } = new ElementStyle();
        public Color DisabledBackColor { get; set; }
    }

    /// <summary>
    /// An empty subclass, so grids keep the default DataGridView look rather than DotNetBar's
    /// Office 2007 styling.
    /// </summary>
    public class DataGridViewX : DataGridView { }

    // A Panel with a title strip and border; children go into an inner body below the title,
    // so their locations and ClientSize exclude the title as in DotNetBar.
    public class GroupPanel : Panel
    {
        readonly Panel body = new Panel();
        public GroupPanel() { ResizeRedraw = true; Style = new ElementStyle(this); Controls.Add(body); }
        public ElementStyle Style { get; }
        public ElementStyle StyleMouseDown { get; } = new ElementStyle();
        public ElementStyle StyleMouseOver { get; } = new ElementStyle();
        public Color CanvasColor { get; set; }
        public eDotNetBarStyle ColorSchemeStyle { get; set; }
        public Color DisabledBackColor { get; set; }
        public bool DrawTitleBox { get; set; }
        public new Size ClientSize => body.ClientSize;
        int TitleHeight => Font.Height + 4;

        protected override ControlCollection CreateControlsInstance() => new BodyCollection(this);

        void Arrange() => body.SetBounds(1, TitleHeight, Math.Max(0, Width - 2), Math.Max(0, Height - TitleHeight - 1));
        protected override void OnSizeChanged(EventArgs e) { base.OnSizeChanged(e); Arrange(); }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); Arrange(); }
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); Invalidate(); }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1);
            TextRenderer.DrawText(e.Graphics, Text, Font, new Rectangle(4, 0, Width - 8, TitleHeight), ForeColor, TextFormatFlags.VerticalCenter);
        }

        class BodyCollection : ControlCollection
        {
            readonly GroupPanel owner;
            public BodyCollection(GroupPanel owner) : base(owner) { this.owner = owner; }
            public override void Add(Control value)
            {
                if (value == owner.body) base.Add(value); else owner.body.Controls.Add(value);
            }
        }
    }

    /// <summary>
    /// Shows the image as a plain PictureBox, without the reflection that DotNetBar draws beneath
    /// it.
    /// </summary>
    public class ReflectionImage : PictureBox { }

    public class ProgressBarX : ProgressBar
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
    }

    // Draws a single line across the middle of its bounds.
    public class Line : Control
    {
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Width >= Height) e.Graphics.DrawLine(SystemPens.ControlDark, 0, Height / 2, Width, Height / 2);
            else e.Graphics.DrawLine(SystemPens.ControlDark, Width / 2, 0, Width / 2, Height);
        }
    }
}

namespace DevComponents.Editors.DateTimeAdv
{
    // A DateTimePicker whose check box marks a set value; an unchecked picker is empty (Value = MinValue).
    public class DateTimeInput : DateTimePicker, ISupportInitialize
    {
        public DateTimeInput() { Format = DateTimePickerFormat.Short; ShowCheckBox = true; Checked = false; }
        public DevComponents.DotNetBar.ElementStyle BackgroundStyle { get; } = new DevComponents.DotNetBar.ElementStyle();
        public InputButtonSettings ButtonDropDown { get; } = new InputButtonSettings();
        /// <summary>
        /// These calendar settings are only stored. The drop-down is the standard month calendar,
        /// so the marked dates and clear or today buttons set here do not appear as they do in
        /// DotNetBar.
        /// </summary>
        public MonthCalendarItem MonthCalendar { get; } = new MonthCalendarItem();
        public bool IsEmpty => !Checked;
        public new DateTime Value
        {
            get => Checked ? base.Value : DateTime.MinValue;
            set { if (value < MinDate) Checked = false; else { base.Value = value; Checked = true; } }
        }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class MonthCalendarItem
    {
        public DevComponents.DotNetBar.ElementStyle BackgroundStyle { get; } = new DevComponents.DotNetBar.ElementStyle();
        public DevComponents.DotNetBar.ElementStyle CommandsBackgroundStyle { get; } = new DevComponents.DotNetBar.ElementStyle();
        public DevComponents.DotNetBar.ElementStyle NavigationBackgroundStyle { get; } = new DevComponents.DotNetBar.ElementStyle();
        public DateTime[] AnnuallyMarkedDates { get; set; }
        public DateTime[] MarkedDates { get; set; }
        public DateTime[] MonthlyMarkedDates { get; set; }
        public DayOfWeek[] WeeklyMarkedDays { get; set; }
        public DateTime DisplayMonth { get; set; }
        public DayOfWeek FirstDayOfWeek { get; set; }
        public bool ClearButtonVisible { get; set; }
        public bool TodayButtonVisible { get; set; }
    }
}

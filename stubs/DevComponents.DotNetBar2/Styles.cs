// Stand-in for DevComponents DotNetBar (thin Windows Forms subclasses): plain style objects. The main
// colours are passed on to the owning control so that its Windows Forms look follows them.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public class ElementStyle
    {
        readonly Control owner;
        Color backColor, textColor;
        public ElementStyle() { }
        internal ElementStyle(Control owner) { this.owner = owner; }
        /// <summary>
        /// Apart from BackColor and TextColor, these settings are only stored, while DotNetBar
        /// paints the element's gradient, borders and rounded corners from them.
        /// </summary>
        public string Class { get; set; }
        public eCornerType CornerType { get; set; }
        public int CornerDiameter { get; set; }
        public Color BackColor { get => backColor; set { backColor = value; if (owner != null) owner.BackColor = value; } }
        public Color BackColor2 { get; set; }
        public Color BorderColor { get; set; }
        public Color TextColor { get => textColor; set { textColor = value; if (owner != null) owner.ForeColor = value; } }
        public eColorSchemePart BackColorSchemePart { get; set; }
        public eColorSchemePart BackColor2SchemePart { get; set; }
        public eColorSchemePart BorderColorSchemePart { get; set; }
        public eColorSchemePart BorderTopColorSchemePart { get; set; }
        public eColorSchemePart TextColorSchemePart { get; set; }
        public int BackColorGradientAngle { get; set; }
        public eStyleBorderType BorderTop { get; set; }
        public eStyleBorderType BorderBottom { get; set; }
        public eStyleBorderType BorderLeft { get; set; }
        public eStyleBorderType BorderRight { get; set; }
        public int BorderTopWidth { get; set; }
        public int BorderBottomWidth { get; set; }
        public int BorderLeftWidth { get; set; }
        public int BorderRightWidth { get; set; }
        public eStyleTextAlignment TextAlignment { get; set; }
        public eStyleTextAlignment TextLineAlignment { get; set; }
    }

    public class ColorEx
    {
        internal Action<Color> Changed;
        Color color;
        public Color Color { get => color; set { color = value; Changed?.Invoke(value); } }
        public eColorSchemePart ColorSchemePart { get; set; }
    }

    public class ItemStyle
    {
        public ItemStyle() { }
        internal ItemStyle(Control owner)
        {
            BackColor1.Changed = c => owner.BackColor = c;
            ForeColor.Changed = c => owner.ForeColor = c;
        }
        /// <summary>
        /// Only BackColor1 and ForeColor reach an owning control. BackColor2, BorderColor and
        /// GradientAngle, which DotNetBar uses for gradient fills and borders, are only stored.
        /// </summary>
        public ColorEx BackColor1 { get; } = new ColorEx();
        public ColorEx BackColor2 { get; } = new ColorEx();
        public ColorEx BorderColor { get; } = new ColorEx();
        public ColorEx ForeColor { get; } = new ColorEx();
        public StringAlignment Alignment { get; set; }
        public eBorderType Border { get; set; }
        public eBorderSide BorderSide { get; set; }
        public int GradientAngle { get; set; }
    }

    public class TabColorScheme
    {
        public Color TabBackground { get; set; }
        public Color TabBackground2 { get; set; }
        public int TabBackgroundGradientAngle { get; set; }
    }
}

// Stand-in for DevComponents DotNetBar (thin Windows Forms subclasses): the enumerations the designers assign.
using System;

namespace DevComponents.DotNetBar
{
    /// <summary>
    /// These enums hold fewer members than DotNetBar's, so a member's numeric value can differ from
    /// the library's.
    /// </summary>
    public enum eCornerType { Square, Rounded }
    public enum eStyleBorderType { Solid }
    public enum eBorderType { SingleLine, RaisedInner, Etched }
    [Flags] public enum eBorderSide { Left = 1, Right = 2, Bottom = 4 }
    public enum eColorSchemePart
    {
        PanelBackground, PanelBackground2, PanelBorder, PanelText, ItemText, ItemBorder, BarBackground,
        BarDockedBorder, ItemCheckedBackground, ItemPressedBackground, ItemPressedBackground2
    }
    public enum eDotNetBarStyle { Office2007, VS2005, StyleManagerControlled }
    public enum eButtonColor { OrangeWithBackground, BlueWithBackground, Office2007WithBackground, Flat }
    public enum eImagePosition { Top }
    public enum eTooltipColor { Gray, Office2003, White, WindowsVistaGradient, Yellow }
    public enum eStyleTextAlignment { Near, Center }
    public enum eHorizontalItemsAlignment { Center }
    public enum eCheckBoxPosition { Right }
    public enum eTabLayoutType { FixedWithNavigationBox }
    public enum eTabStripStyle { Office2007Document }
    public enum eSplitterStyle { Office2007 }
    public enum eOrientation { Vertical }
    public enum eShortcut { AltDown }
}

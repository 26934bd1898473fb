// Stand-in for DevComponents DotNetBar (thin Windows Forms subclasses): non-control items and components.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public class BaseItem : Component
    {
        public event EventHandler Click;
        public string Name { get; set; }
        public string Text { get; set; }
        public Image Image { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public bool GlobalItem { get; set; }
        internal void RaiseClick() => Click?.Invoke(this, EventArgs.Empty);
    }

    public class ButtonItem : BaseItem
    {
        public eImagePosition ImagePosition { get; set; }
    }

    public class LabelItem : BaseItem
    {
        public eBorderSide BorderSide { get; set; }
        public eBorderType BorderType { get; set; }
        public bool CanCustomize { get; set; }
    }

    public class ItemContainer : BaseItem
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eOrientation LayoutOrientation { get; set; }
        public Size MinimumSize { get; set; }
    }

    public class TabItem : Component
    {
        public TabItem(IContainer container) { container?.Add(this); }
        public string Name { get; set; }
        public string Text { get; set; }
        public string Tooltip { get; set; }
        public Control AttachedControl { get; set; }
    }

    public class SuperTooltipInfo
    {
        public SuperTooltipInfo(string headerText, string footerText, string bodyText, Image bodyImage, Image footerImage, eTooltipColor color)
        {
            // Only the header and body become the tooltip text, and footer, images, colour and
            // size are ignored, whereas DotNetBar's SuperTooltip shows them in its own styled
            // window.
            Text = string.IsNullOrEmpty(headerText) ? bodyText : headerText + Environment.NewLine + bodyText;
        }
        public SuperTooltipInfo(string headerText, string footerText, string bodyText, Image bodyImage, Image footerImage, eTooltipColor color,
            bool headerVisible, bool footerVisible, Size customSize) : this(headerText, footerText, bodyText, bodyImage, footerImage, color) { }
        internal string Text { get; }
    }

    // Shown as a plain Windows Forms ToolTip on controls.
    public class SuperTooltip : Component
    {
        readonly ToolTip tip = new ToolTip();
        public SuperTooltipInfo DefaultTooltipSettings { get; set; }
        public string LicenseKey { get; set; }
        public void SetSuperTooltip(IComponent component, SuperTooltipInfo info)
        {
            if (component is Control control) tip.SetToolTip(control, info?.Text);
        }
        protected override void Dispose(bool disposing) { if (disposing) tip.Dispose(); base.Dispose(disposing); }
    }

    public class BalloonTip : Component
    {
        readonly ToolTip tip = new ToolTip { IsBalloon = true };
        readonly Dictionary<Control, string> captions = new Dictionary<Control, string>();
        public void SetBalloonCaption(Control control, string caption) => captions[control] = caption;
        public void SetBalloonText(Control control, string text) =>
            tip.SetToolTip(control, captions.TryGetValue(control, out var caption) ? caption + Environment.NewLine + text : text);
        protected override void Dispose(bool disposing) { if (disposing) tip.Dispose(); base.Dispose(disposing); }
    }
}

namespace DevComponents.DotNetBar.Validator
{
    public class Highlighter : Component
    {
        public Control ContainerControl { get; set; }
        public string LicenseKey { get; set; }
        /// <summary>
        /// Empty in this stub, while DotNetBar's Highlighter highlights the control while it has
        /// focus.
        /// </summary>
        public void SetHighlightOnFocus(Control control, bool highlight) { }
    }

    /// <summary>
    /// Holds settings only and validates nothing, unlike DotNetBar's SuperValidator.
    /// </summary>
    public class SuperValidator : Component
    {
        public Control ContainerControl { get; set; }
        public ErrorProvider ErrorProvider { get; set; }
        public Highlighter Highlighter { get; set; }
        public string LicenseKey { get; set; }
    }
}

namespace DevComponents.Editors
{
    public class ComboItem : Component
    {
        public string Text { get; set; }
        public override string ToString() => Text;
    }

    public class InputButtonSettings
    {
        public DevComponents.DotNetBar.eShortcut Shortcut { get; set; }
        public bool Visible { get; set; }
    }
}

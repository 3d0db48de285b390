// Stand-in for the Infragistics WinForms Misc controls (Infragistics.Win.Misc): the label, the
// panel, the group box, the button and the drop-down button with its popup container, as plain
// WinForms controls with the Infragistics appearance
// where callers set one.
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public class UltraLabel : Label
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyleOuter { get; set; }
        public UIElementBorderStyle BorderStyleInner { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
    }

    public class UltraPanel : Panel
    {
        public UltraPanel()
        {
            ClientArea = new Panel { Dock = DockStyle.Fill };
            Controls.Add(ClientArea);
        }

        /// <summary>The area the panel's child controls go into.</summary>
        public Panel ClientArea { get; private set; }

        public Appearance Appearance { get; set; } = new Appearance();
    }

    public enum GroupBoxBorderStyle { Default, None, Rounded }

    public class UltraGroupBox : GroupBox, ISupportInitialize
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public GroupBoxBorderStyle BorderStyle { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class UltraButton : Button
    {
        public new Appearance Appearance { get; set; } = new Appearance();
        public Appearance PressedAppearance { get; set; } = new Appearance();
        public UIElementButtonStyle ButtonStyle { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool ShowOutline { get; set; } = true;
        public bool ShowFocusRect { get; set; } = true;
        public System.Drawing.Size ImageSize { get; set; } = new System.Drawing.Size(16, 16);
    }

    public enum SplitButtonDisplayStyle { Default, DropDown }

    /// <summary>Holds a control that a drop-down button shows under itself.</summary>
    public class UltraPopupControlContainer : Component
    {
        public UltraPopupControlContainer() { }
        public UltraPopupControlContainer(IContainer container) { container?.Add(this); }
        public Control PopupControl { get; set; }
    }

    /// <summary>A button that shows (and hides again) the popup container's control below itself when clicked.</summary>
    public class UltraDropDownButton : Button
    {
        public bool AcceptsFocus { get; set; } = true;
        public UIElementButtonStyle ButtonStyle { get; set; }
        public UltraPopupControlContainer PopupItemProvider { get; set; }
        public string PopupItemKey { get; set; }
        public SplitButtonDisplayStyle Style { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }

        protected override void OnClick(System.EventArgs e)
        {
            base.OnClick(e);
            var popup = PopupItemProvider?.PopupControl;
            if (popup == null) return;
            if (!popup.Visible) { popup.Location = new System.Drawing.Point(Left, Bottom); popup.BringToFront(); }
            popup.Visible = !popup.Visible;
        }
    }
}

namespace Infragistics.Win.Misc
{
    /// <summary>Stand-in for the grid-bag layout panel: a panel that lays its controls out as the form places them.</summary>
    public class UltraGridBagLayoutPanel : Panel, System.ComponentModel.ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
}

// Stand-in for the Infragistics WinForms Misc controls (Infragistics.Win.Misc): the label, the
// panel, the group box and the button, as plain WinForms controls with the Infragistics appearance
// where callers set one.
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public class UltraLabel : Label
    {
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

    public enum GroupBoxBorderStyle { Default, None, Rectangular3D, RectangularSolid, Rounded }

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
    }
}

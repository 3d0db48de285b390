// Stand-in for the Infragistics WinForms Misc controls (Infragistics.Win.Misc): the label and the
// panel, as plain WinForms controls with the Infragistics appearance where callers set one.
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
}

using System.Windows.Forms;

namespace GalraNo.NextMD.UI
{
    /// <summary>The notice a screen shows in place of its contents where the portal is not configured for the practice.</summary>
    internal class ocxNextMDNotConfigured : UserControl
    {
        private readonly Label m_lblText = new Label();

        public ocxNextMDNotConfigured()
        {
            Size = new System.Drawing.Size(320, 60);
            m_lblText.Dock = DockStyle.Fill;
            m_lblText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            m_lblText.Text = "The patient portal is not configured for this practice.";
            Controls.Add(m_lblText);
        }
    }
}

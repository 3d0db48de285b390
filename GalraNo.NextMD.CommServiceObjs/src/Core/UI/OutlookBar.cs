using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace GalraNo.Core.UI
{
    /// <summary>
    /// The Outlook-style bar the band helpers (BandPanel, BandButton, BandTagInfo) belong to: a stack of
    /// bands, each a caption button over its content; a band's button selects it, and only the selected
    /// band shows its content.
    /// </summary>
    public class OutlookBar : Panel
    {
        private readonly List<BandPanel> m_Bands = new List<BandPanel>();
        private readonly List<ContentPanel> m_Contents = new List<ContentPanel>();
        private int m_SelectedBand = -1;

        public void AddBand(string caption, ContentPanel content)
        {
            content.outlookBar = this;
            BandPanel band = new BandPanel(caption, content, new BandTagInfo(this, m_Bands.Count));
            band.Dock = DockStyle.Top;
            m_Bands.Add(band);
            m_Contents.Add(content);
            Controls.Add(band);
            if (m_SelectedBand < 0)
                SelectBand(0);
        }

        public int SelectedBand
        {
            get { return m_SelectedBand; }
        }

        public void SelectBand(int index)
        {
            if (index < 0 || index >= m_Bands.Count)
                return;
            m_SelectedBand = index;
            for (int i = 0; i < m_Contents.Count; i++)
                m_Contents[i].Visible = i == index;
        }
    }
}

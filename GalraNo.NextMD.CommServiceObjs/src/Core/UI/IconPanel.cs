/*
 * Lays out clickable icons down a transparent, scrollable panel, each with a centred caption below
 * it that fires the same click handler.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace GalraNo.Core.UI
{
    public class IconPanel : ContentPanel
    {
        protected int iconSpacing;
        protected int margin;

        public int IconSpacing
        {
            get { return iconSpacing; }
        }

        public int Margin
        {
            get { return margin; }
        }

        public IconPanel()
        {
            margin = 10;
            iconSpacing = 57;
            this.BackColor = Color.Transparent;

            this.AutoScroll = true;
        }

        public void AddIcon(string caption, Image image, EventHandler onClickEvent, string id)
        {
            // Each AddIcon call adds two controls, so half the control count is the new icon's
            // slot. For example, with margin 10, a 32-pixel image and two earlier icons, the
            // caption sits at y = 10 + 32 + 2 * 57 = 156.
            int count = Controls.Count / 2;
            PanelIcon icon = new PanelIcon(this, image, count, onClickEvent, id);
            this.Controls.Add(icon);


            Label p = new Label();
            p.Text = caption;
            p.BackColor = Color.Transparent;
            p.Visible = true;
            p.Location = new Point(0, margin + image.Size.Height + count * iconSpacing);
            p.Size = new Size(Size.Width, 15);
            p.TextAlign = ContentAlignment.TopCenter;
            p.Click += onClickEvent;
            p.Tag = icon;
            this.Controls.Add(p);

        }
    }
}

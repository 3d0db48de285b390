using System;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Core.UI
{
    /// <summary>
    /// One icon of an IconPanel: its image, centred in the panel at the icon's slot (the panel's margin
    /// plus one icon spacing per slot), raising the given click handler; its caption is a separate label.
    /// </summary>
    public class PanelIcon : PictureBox
    {
        public PanelIcon(IconPanel parent, Image image, int index, EventHandler onClickEvent, string id)
        {
            Image = image;
            Size = image.Size;
            BackColor = Color.Transparent;
            Location = new Point(Math.Max(0, (parent.Width - image.Width) / 2), parent.Margin + index * parent.IconSpacing);
            Id = id;
            Index = index;
            if (onClickEvent != null)
                Click += onClickEvent;
        }

        /// <summary>The id the icon was added with, for the click handler to tell icons apart.</summary>
        public string Id { get; private set; }

        public int Index { get; private set; }
    }
}

// The folder combo box of the document security screen, in the namespace its designer names.
using System.Drawing;

namespace System.Windows.Forms
{
    /// <summary>
    /// A combo box that draws each entry with its image from ImageList; the entries after the first
    /// (the child folders) are drawn ChildFolderShift pixels further right.
    /// </summary>
    public class ImageCombo : ComboBox
    {
        public ImageCombo()
        {
            DrawMode = DrawMode.OwnerDrawFixed;
        }

        public ImageList ImageList { get; set; }

        public int ChildFolderShift { get; set; }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0 && e.Index < Items.Count)
            {
                object item = Items[e.Index];
                ImageComboItem imageItem = item as ImageComboItem;
                int x = e.Bounds.Left + ((e.Index > 0 && (e.State & DrawItemState.ComboBoxEdit) == 0) ? ChildFolderShift : 0);
                if (imageItem != null && ImageList != null && imageItem.ImageIndex >= 0 && imageItem.ImageIndex < ImageList.Images.Count)
                {
                    ImageList.Draw(e.Graphics, x, e.Bounds.Top, imageItem.ImageIndex);
                    x += ImageList.ImageSize.Width + 2;
                }
                using (Brush brush = new SolidBrush(e.ForeColor))
                    e.Graphics.DrawString(item.ToString(), e.Font, brush, x, e.Bounds.Top);
            }
            e.DrawFocusRectangle();
            base.OnDrawItem(e);
        }
    }

    /// <summary>One entry of an ImageCombo: its text and the index of its image.</summary>
    public class ImageComboItem
    {
        public ImageComboItem(string text, int imageIndex)
        {
            Text = text;
            ImageIndex = imageIndex;
        }

        public string Text { get; set; }
        public int ImageIndex { get; set; }

        public override string ToString()
        {
            return Text;
        }
    }
}

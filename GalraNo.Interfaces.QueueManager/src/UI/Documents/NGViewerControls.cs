using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace GalraNo.ImagingControl
{
    /// <summary>The imaging control the document viewer shows raster images in: opens an image from memory, closes it.</summary>
    public class NGImagingControl : PictureBox
    {
        public NGImagingControl()
        {
            SizeMode = PictureBoxSizeMode.Zoom;
            Dock = DockStyle.Fill;
        }

        /// <summary>Shows the image held in the bytes (replacing the one shown).</summary>
        public void OpenMemory(byte[] buffer)
        {
            Close();
            using (MemoryStream stream = new MemoryStream(buffer))
            using (Image image = Image.FromStream(stream))
                Image = new Bitmap(image);
        }

        /// <summary>Closes the image shown.</summary>
        public void Close()
        {
            if (Image != null)
            {
                Image old = Image;
                Image = null;
                old.Dispose();
            }
        }
    }
}

namespace GalraNo.EMR.Controls
{
    /// <summary>The text control the document viewer shows text documents in (the TX Text Control editor, read from a file).</summary>
    public class NGTXTextControl : TXTextControl.TextControl
    {
        public NGTXTextControl()
        {
            Dock = DockStyle.Fill;
            ReadOnly = true;
        }
    }
}

/*
 * A Windows Forms base form that declares virtual signature operations for subclasses to override.
 * Most of them throw an exception in this base class, while CloseDevice does nothing and
 * IsConnected reports false. Two shared helpers draw text onto a supplied signature image: a
 * signer caption along the bottom, or a light-gray preview label at the top.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.ESig;

namespace GalraNo.EvdeVo
{
    public class BaseForm : System.Windows.Forms.Form
    {
        #region Functions

      public virtual void Dispose()
      {
          base.Dispose();
      }

        /// <summary>
        /// The image bytes are the return value, and a companion string is handed back through the
        /// out parameter blob.
        /// </summary>
        public virtual byte[] GetImageByteArray(int width, int height, ESig.enumImageType m_eImageType, ESig.enumDocumentType m_eDocumentType, out string blob)
        {
            throw new Exception(" GetImageByteArray  not imlemented");
        }
        public virtual bool Sign(int width, int height, string signer, string hash)
        {
            throw new Exception(" Sign  not imlemented");
        }
        public virtual void LoadSigData(string blob)
        {
            throw new Exception(" LoadSigData  not imlemented");
        }
        public virtual void SetSigData(string hashData)
        {
            throw new Exception(" SetSigData  not imlemented");
        }
        public virtual int VerifyContents()
        {
            throw new Exception(" VerifyContents  not imlemented");
        }
        public virtual void ClearSign() {
            throw new Exception(" ClearSign  not imlemented");
        }
        public virtual void CloseDevice()
        {
        }

        /// <summary>
        /// The base form reports that no device is connected.
        /// </summary>
        public virtual bool IsConnected()
        {
            return false;
        }

        /// <summary>
        /// Draws "Signed By: " plus the signer onto the image, shrinking the font so the caption
        /// fits but never enlarging it beyond 12 pixels.
        /// </summary>
        public void AddName(string m_strSigner, Image sigImage)
        {
            using (Graphics g = Graphics.FromImage(sigImage))
            {
                m_strSigner = "Signed By: " + m_strSigner;
                int defaultFontSize = 12;
                Font drawFont = new Font("Times New Roman", defaultFontSize, FontStyle.Regular, GraphicsUnit.Pixel);
                using (Graphics graph = Graphics.FromImage(sigImage))
                {
                    int buffer = 5;
                    float strWidth = graph.MeasureString(m_strSigner, drawFont).Width;
                    // Scales the size by the available width over the measured width. For an image
                    // 200 wide where the text measures 390 at 12px, the size is 12*195/390 = 6.
                    float newDefaultFontSize = (float)defaultFontSize * ((float)(sigImage.Width - buffer) / strWidth);
                    newDefaultFontSize = newDefaultFontSize > (float)defaultFontSize ? (float)defaultFontSize : newDefaultFontSize;
                    Font newDrawFont = new Font("Times New Roman", newDefaultFontSize, FontStyle.Regular, GraphicsUnit.Pixel);
                    // The y position is the image height minus the font's line height, so the
                    // caption sits on the bottom edge.
                    g.DrawString(m_strSigner, newDrawFont, Brushes.Black, new Point(buffer, sigImage.Height - newDrawFont.Height));
                }
            }
        }

		public void AddPrintPreviewText(string sDisplayText, Image sigImage)
		{
			using(Graphics g = Graphics.FromImage(sigImage))
			{
				// evenly dividing the image width gives a suitable font size
				int iDivideFactor = 20;
				// The integer width is divided by 20 and then doubled, so a width of 300 gives
				// 30px. Widths under 20 give a size of 0, which the Font constructor rejects.
				Font drawFont = new Font("Times New Roman", Convert.ToInt32((sigImage.Width/iDivideFactor)*2), FontStyle.Regular, GraphicsUnit.Pixel);
				g.DrawString(sDisplayText, drawFont, Brushes.LightGray, new Point(5, 5));
			}
		}

        #endregion

    }
}

// Stand-in for the ePad eSign3 ActiveX capture control (AxeSign3.AxesCapture) and the interop types it uses
// (eSign3.FILETYPE, eSign3.ERROR_TYPE): no ActiveX or pad hardware here, so no pad is connected and no
// signature can be taken; a signature saved earlier (GetSignData's text) opens, verifies and draws. Only the
// members that the callers use.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using System.Windows.Forms;
using eSign3;

namespace eSign3
{
    public enum FILETYPE { BMP = 0, JPEG = 1, GIF = 2 }

    public enum ERROR_TYPE { ERRNONE = 0, ERRINVALIDDATA = 1 }
}

namespace AxeSign3
{
    public class AxesCapture : Control, ISupportInitialize
    {
        private Point[][] m_Strokes;
        private string m_SignedHash;

        public AxHost.State OcxState { get; set; }

        public string SignDlgCaption { get; set; }

        /// <summary>The hash of the content being signed; a signature records the hash it was taken over.</summary>
        public string HashData { get; set; }

        /// <summary>The name of the pad connected: none here.</summary>
        public object ConnectedDevice
        {
            get { return null; }
        }

        /// <summary>1 while a signature is held, else 0.</summary>
        public int IsSigned
        {
            get { return m_Strokes != null && m_Strokes.Length > 0 ? 1 : 0; }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        /// <summary>Takes a signature on the pad: 2 (Cancel), as no pad is connected.</summary>
        public int StartSign(int showDialog, int options)
        {
            return 2;
        }

        public void SetSignAppearanceOptionsEx(int a, int b, int c, int d, int e, int f)
        {
        }

        public void ClearSign()
        {
            m_Strokes = null;
            m_SignedHash = null;
        }

        /// <summary>The signature as text: the hash signed over, then the strokes ("x,y x,y;x,y ...").</summary>
        public string GetSignData()
        {
            var sb = new StringBuilder();
            sb.Append(m_SignedHash).Append('|');
            for (int i = 0; m_Strokes != null && i < m_Strokes.Length; i++)
            {
                if (i > 0) sb.Append(';');
                for (int j = 0; j < m_Strokes[i].Length; j++)
                {
                    if (j > 0) sb.Append(' ');
                    sb.Append(m_Strokes[i][j].X).Append(',').Append(m_Strokes[i][j].Y);
                }
            }
            return sb.ToString();
        }

        public ERROR_TYPE OpenSign(string data)
        {
            int bar = data == null ? -1 : data.IndexOf('|');
            if (bar < 0)
                return ERROR_TYPE.ERRINVALIDDATA;
            try
            {
                string[] strokes = data.Substring(bar + 1).Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
                var parsed = new Point[strokes.Length][];
                for (int i = 0; i < strokes.Length; i++)
                {
                    string[] pts = strokes[i].Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                    parsed[i] = new Point[pts.Length];
                    for (int j = 0; j < pts.Length; j++)
                    {
                        string[] xy = pts[j].Split(',');
                        parsed[i][j] = new Point(int.Parse(xy[0]), int.Parse(xy[1]));
                    }
                }
                m_Strokes = parsed;
                m_SignedHash = data.Substring(0, bar);
                return ERROR_TYPE.ERRNONE;
            }
            catch (FormatException)
            {
                return ERROR_TYPE.ERRINVALIDDATA;
            }
        }

        /// <summary>0 when the content hash now set is the one signed over, 1 when the content changed.</summary>
        public int VerifyContents()
        {
            return string.Equals(m_SignedHash ?? "", HashData ?? "", StringComparison.Ordinal) ? 0 : 1;
        }

        /// <summary>The signature drawn at the size given, encoded as the file type given.</summary>
        public object GetImageBytes(int width, int height, FILETYPE type, int quality, int penWidth)
        {
            using (var bmp = new Bitmap(Math.Max(1, width), Math.Max(1, height)))
            {
                using (Graphics g = Graphics.FromImage(bmp))
                using (var pen = new Pen(Color.Black, Math.Max(1, penWidth / 10)))
                {
                    g.Clear(Color.White);
                    float sx = width / 1000f, sy = height / 1000f;
                    foreach (Point[] s in m_Strokes ?? new Point[0][])
                        for (int i = 1; i < s.Length; i++)
                            g.DrawLine(pen, s[i - 1].X * sx, s[i - 1].Y * sy, s[i].X * sx, s[i].Y * sy);
                }
                using (var ms = new MemoryStream())
                {
                    bmp.Save(ms, type == FILETYPE.JPEG ? ImageFormat.Jpeg : type == FILETYPE.GIF ? ImageFormat.Gif : ImageFormat.Bmp);
                    return ms.ToArray();
                }
            }
        }
    }
}

// Stand-in for the ePad eSign3 ActiveX capture control (AxeSign3.AxesCapture) and the interop types it uses
// (eSign3.FILETYPE, eSign3.ERROR_TYPE): no ActiveX or pad hardware here. A simulated pad is plugged in with
// AxesCapture.Plug and hands over the strokes given to it when a signature is taken. Only the members that
// the callers use.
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
        private static string s_Device;
        private static Point[][] s_Strokes = new Point[0][];

        private Point[][] m_Strokes;
        private string m_SignedHash;

        /// <summary>Plugs in a pad of that name (null: none).</summary>
        public static void Plug(string device)
        {
            s_Device = device;
        }

        /// <summary>The strokes the signer writes on the pad when asked to sign (pad points, 0..1000 each way).</summary>
        public static void Sign(params Point[][] strokes)
        {
            s_Strokes = strokes ?? new Point[0][];
        }

        public AxHost.State OcxState { get; set; }

        public string SignDlgCaption { get; set; }

        /// <summary>The hash of the content being signed; a signature records the hash it was taken over.</summary>
        public string HashData { get; set; }

        /// <summary>The name of the pad connected, null when none.</summary>
        public object ConnectedDevice
        {
            get { return s_Device; }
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

        /// <summary>
        /// Takes a signature on the pad (the capture dialog under the caption set): 1 (OK) once the signer has
        /// written, 2 (Cancel) when no pad is connected or nothing was written.
        /// </summary>
        public int StartSign(int showDialog, int options)
        {
            if (s_Device == null || s_Strokes.Length == 0)
                return 2;
            m_Strokes = s_Strokes;
            m_SignedHash = HashData;
            return 1;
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

// Stand-in for signotec's STPadLibNet (STPadLib, STPadLibControl and their types): no pad hardware here.
// A simulated pad (SimulatedPad) is plugged in by whoever runs the program; it delivers the pen strokes it
// is handed when a signature is started. Only the members that the callers use.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace signotec.STPadLibNet
{
    public enum MirrorMode { MIRROR_OFF = 0, MIRROR_ON = 1 }
    public enum SampleRate { SAMPLE_RATE_125 = 0, SAMPLE_RATE_250 = 1, SAMPLE_RATE_500 = 2 }
    public enum SignatureImageFlag { SIG_IMAGE_NONE = 0 }
    public enum SignatureBoundsOption { SIG_SET_NONE = 0 }

    public class STPadException : Exception
    {
        public STPadException(string message) : base(message)
        {
        }
    }

    public class SensorHotSpotPressedEventArgs : EventArgs
    {
        public SensorHotSpotPressedEventArgs(int id)
        {
            hotSpotId = id;
        }

        public readonly int hotSpotId;
    }

    public delegate void SensorHotSpotPressedEventHandler(object sender, SensorHotSpotPressedEventArgs e);

    /// <summary>
    /// The pad plugged into this machine: none until Plug is called. Strokes are lists of pad points
    /// (one point a sample); a signature started on the pad receives the strokes handed to Sign.
    /// </summary>
    public static class SimulatedPad
    {
        internal static int Type = -1;
        internal static string Name;
        internal static Point[][] Strokes = new Point[0][];
        internal static readonly List<STPadLib> Open = new List<STPadLib>();
        internal static readonly List<STPadLibControl> Controls = new List<STPadLibControl>();

        public static void Plug(string name, int padType)
        {
            Name = name;
            Type = padType;
        }

        public static void Unplug()
        {
            Type = -1;
            Name = null;
            Strokes = new Point[0][];
        }

        /// <summary>The strokes the signer writes on the pad once capture starts.</summary>
        public static void Sign(params Point[][] strokes)
        {
            Strokes = strokes ?? new Point[0][];
        }

        /// <summary>The signer presses a hot spot on the pad's display.</summary>
        public static void PressHotSpot(int id)
        {
            foreach (STPadLibControl c in Controls.ToArray())
                c.RaiseHotSpot(id);
        }
    }

    public class STPadLib
    {
        private bool m_Open;
        private bool m_Capturing;
        private readonly List<Point[]> m_Signature = new List<Point[]>();
        private readonly List<Rectangle> m_HotSpots = new List<Rectangle>();
        private Rectangle m_SignRect;

        private static bool Plugged { get { return SimulatedPad.Type >= 0; } }

        public int DeviceGetCount()
        {
            return Plugged ? 1 : 0;
        }

        public void DeviceGetInfo(ref string name, ref int type, int index)
        {
            if (!Plugged || index != 0)
                throw new STPadException("No device at index " + index + ".");
            name = SimulatedPad.Name;
            type = SimulatedPad.Type;
        }

        /// <summary>Serial search: the number of pads found, negative when none.</summary>
        public int DeviceSetComPort(string ports)
        {
            return Plugged ? 1 : -3;
        }

        public void DeviceOpen(int index)
        {
            if (!Plugged || index != 0)
                throw new STPadException("The device could not be opened.");
            m_Open = true;
            m_HotSpots.Clear();
            lock (SimulatedPad.Open)
                SimulatedPad.Open.Add(this);
        }

        public void DeviceClose(int index)
        {
            m_Open = false;
            m_Capturing = false;
            lock (SimulatedPad.Open)
                SimulatedPad.Open.Remove(this);
        }

        private void CheckOpen()
        {
            if (!m_Open)
                throw new STPadException("The device is not open.");
        }

        /// <summary>Display size: the 8-inch pads (types 1, 2) 320 x 160, the 10-inch ones 640 x 400.</summary>
        public int DisplayWidth
        {
            get { return SimulatedPad.Type == 11 || SimulatedPad.Type == 12 ? 640 : 320; }
        }

        public int DisplayHeight
        {
            get { return SimulatedPad.Type == 11 || SimulatedPad.Type == 12 ? 400 : 160; }
        }

        public void SensorSetSignRect(int left, int top, int width, int height)
        {
            CheckOpen();
            m_SignRect = new Rectangle(left, top, width == 0 ? DisplayWidth - left : width, height == 0 ? DisplayHeight - top : height);
        }

        public void DisplaySetImage(int x, int y, Bitmap image)
        {
            CheckOpen();
        }

        public int SensorAddHotSpot(int left, int top, int width, int height)
        {
            CheckOpen();
            m_HotSpots.Add(new Rectangle(left, top, width, height));
            return m_HotSpots.Count - 1;
        }

        public SampleRate SensorGetSampleRateMode()
        {
            CheckOpen();
            return SampleRate.SAMPLE_RATE_250;
        }

        /// <summary>Starts capture: the signer writes the strokes handed to the pad, inside the sign rectangle.</summary>
        public void SignatureStart()
        {
            CheckOpen();
            m_Signature.Clear();
            Rectangle area = m_SignRect.IsEmpty ? new Rectangle(0, 0, DisplayWidth, DisplayHeight) : m_SignRect;
            foreach (Point[] stroke in SimulatedPad.Strokes)
                m_Signature.Add(Array.FindAll(stroke, p => area.Contains(p)));
            m_Capturing = true;
        }

        /// <summary>Stops capture; the number of samples captured.</summary>
        public int SignatureStop()
        {
            CheckOpen();
            m_Capturing = false;
            int n = 0;
            foreach (Point[] s in m_Signature)
                n += s.Length;
            return n;
        }

        public void SignatureRetry()
        {
            CheckOpen();
            m_Signature.Clear();
            m_Capturing = true;
        }

        public void SignatureGetBounds(ref int left, ref int top, ref int right, ref int bottom, SignatureBoundsOption option)
        {
            CheckOpen();
            Rectangle r = Bounds();
            left = r.Left;
            top = r.Top;
            right = r.Right;
            bottom = r.Bottom;
        }

        private Rectangle Bounds()
        {
            Rectangle r = Rectangle.Empty;
            foreach (Point[] s in m_Signature)
                foreach (Point p in s)
                    r = r.IsEmpty ? new Rectangle(p, new Size(1, 1)) : Rectangle.Union(r, new Rectangle(p, new Size(1, 1)));
            return r;
        }

        /// <summary>
        /// The captured signature drawn as an image: the size given, or (0, 0) the pad's display size; the
        /// strokes scaled to fit, in the pen colour and width given (0: one pixel).
        /// </summary>
        public Bitmap SignatureSaveAsStreamEx(int resolution, int width, int height, int penWidth, ValueType penColor, SignatureImageFlag flags)
        {
            CheckOpen();
            if (width <= 0) width = DisplayWidth;
            if (height <= 0) height = DisplayHeight;
            var bmp = new Bitmap(width, height);
            bmp.SetResolution(resolution, resolution);
            using (Graphics g = Graphics.FromImage(bmp))
            using (var pen = new Pen(penColor is Color ? (Color)penColor : Color.Black, Math.Max(1, penWidth)))
            {
                g.Clear(Color.White);
                float sx = (float)width / DisplayWidth, sy = (float)height / DisplayHeight;
                foreach (Point[] s in m_Signature)
                {
                    for (int i = 1; i < s.Length; i++)
                        g.DrawLine(pen, s[i - 1].X * sx, s[i - 1].Y * sy, s[i].X * sx, s[i].Y * sy);
                }
            }
            return bmp;
        }
    }

    /// <summary>The on-screen mirror of the pad; it raises the pad's hot-spot presses.</summary>
    public class STPadLibControl : UserControl
    {
        private STPadLib m_Pad;

        public event SensorHotSpotPressedEventHandler SensorHotSpotPressed;

        public STPadLibControl()
        {
            lock (SimulatedPad.Controls)
                SimulatedPad.Controls.Add(this);
        }

        public void ControlSetSTPadLib(STPadLib pad)
        {
            m_Pad = pad;
        }

        public string ControlAppName { get; set; }
        public Color ControlBackColor { get; set; }
        public MirrorMode ControlMirrorDisplay { get; set; }
        public Color ControlPenColor { get; set; }
        public int ControlPenWidth { get; set; }
        public Color ControlRectColor { get; set; }
        public bool DeviceLedDefaultFlag { get; set; }
        public int DisplayScrollSpeed { get; set; }

        internal void RaiseHotSpot(int id)
        {
            var handler = SensorHotSpotPressed;
            if (m_Pad != null && handler != null)
                handler(this, new SensorHotSpotPressedEventArgs(id));
        }

        protected override void Dispose(bool disposing)
        {
            lock (SimulatedPad.Controls)
                SimulatedPad.Controls.Remove(this);
            base.Dispose(disposing);
        }
    }
}

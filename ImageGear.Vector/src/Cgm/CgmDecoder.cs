/*
 * Implements the CgmDecoder constructor, header setup and small helpers for byte counts,
 * tolerances, angles, byte strings and bit reinterpretation. The constructor stores the drawing
 * handle and width and builds the shared symbol string. InitHeader is needed before Palette,
 * DefaultColorEx or BackgroundColor is read, because it loads all three, the last through
 * DrawingHandle. Of the helpers, only AddLineDef changes a field, appending to LineDefs.
 */
using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Drawing;
using System.Drawing.Imaging;
using App.VectorInterop;
using ImageGear.Core;
using ImageGear.Vector;


namespace Cgm
{
	internal partial class CgmDecoder
	{
        public CgmDecoder(IntPtr hDrwng, int nWidth)
        {
            this.DrawingHandle = hDrwng;
            this.Width = nWidth;

            this.InitialWidth = nWidth;
            this.ColorSpace = ImGearColorSpaceIDs.RGB;
            // Character i gets code 32 + i, so the 96 characters run from the space (32) to code
            // 127.
            char[] s = new char[96];
            for (int i = 0; i < 96; ++i)
                s[i] = (char)((int)32 + i);
            sSymbols = new String(s);
        }

        public virtual void InitHeader()
        {
            IntPtr l_hView = IntPtr.Zero;
            // The background colour is read from the active view, so the view handle is fetched
            // from the drawing first.
            NativeVectorMethods.DrwngGetActiveview(this.DrawingHandle, ref l_hView);
            NativeVectorMethods.ViewGetBkcolor(l_hView, ref this.BackgroundColor);

            this.DefaultColorEx.m_color.m_r = 0;
            this.DefaultColorEx.m_color.m_g = 0;
            this.DefaultColorEx.m_color.m_b = 0;
            this.DefaultColorEx.m_color.m_a = 255;
            this.DefaultColorEx.m_flags = -1;

            int i;
            int j = 0;
            // j advances by three per entry, so entry i reads DefaultPalette[3i] as blue, [3i+1]
            // as green and [3i+2] as red; for example, entry 1 reads bytes 3, 4 and 5.
            for (i = 0; i < 256; ++i)
            {
                this.Palette[i].Blue = DefaultPalette[j++];
                this.Palette[i].Green = DefaultPalette[j++];
                this.Palette[i].Red = DefaultPalette[j++];
                this.Palette[i].Reserved = 0;
            }
        }

        /// <summary>
        /// Returns the width-to-height ratio of one 'x' in a 48-pixel font. A weight above 400
        /// selects bold, and if the named font cannot be constructed, Arial is used instead.
        /// </summary>
        internal float MeasureFontAspect(String fname, int nWidth)
        {
            System.Drawing.Font font;
            try
            {
                font = new System.Drawing.Font(
                    fname,
                    (float)48,
                    (nWidth > 400) ? System.Drawing.FontStyle.Bold : System.Drawing.FontStyle.Regular,
                    System.Drawing.GraphicsUnit.Pixel,
                    (byte)1);
            }
            catch
            {
                font = new System.Drawing.Font(
                    "Arial",
                    (float)48,
                    (nWidth > 400) ? System.Drawing.FontStyle.Bold : System.Drawing.FontStyle.Regular,
                    System.Drawing.GraphicsUnit.Pixel,
                    (byte)1);
            }

            // A Graphics created for the null window handle measures against the screen.
            System.Drawing.Graphics target = System.Drawing.Graphics.FromHwnd(IntPtr.Zero);

            System.Drawing.SizeF textSize = target.MeasureString("x", font);
            System.Drawing.SizeF textSize1 = target.MeasureString("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx", font);
            // Forty x's are measured together and the result is divided by 40 to give a
            // per-character ratio; for example, 960 by 55 pixels gives 960 / 55 / 40 ≈ 0.44.
            float k = (float)(textSize1.Width / textSize1.Height) / 40;

            return k;
        }


		/// <summary>
		/// Gives the byte size of one colour value: VdcIntegerBits / 8 when VdcType is 0, otherwise
		/// 4 or 8 depending on ColorPrecisionMode, and 0 for any other mode.
		/// </summary>
		internal int GetColorByteCount()
		{
			if (this.VdcType == 0)
				return ((this.VdcIntegerBits >> 3));

			switch (this.ColorPrecisionMode)
			{
				case 0: 
				case 2: return 4;
				case 1:
				case 3: return 8;
				default: return 0;
			}
		}

		/// <summary>
		/// Grows LineDefs whenever the count is a multiple of 16, including 0. For example, at 16
		/// entries a 32-entry array is made and the first 16 are copied, then the new entry goes at
		/// index 16.
		/// </summary>
		internal void AddLineDef(int index, float length, ushort pattern)
		{
			if ((this.LineDefCount & 15) == 0)
			{
				CGM_LineDef[] l_defs = new CGM_LineDef[this.LineDefCount + 16];
				if (this.LineDefs != null)
					Array.Copy(this.LineDefs, 0, l_defs, 0, this.LineDefCount);

				this.LineDefs = l_defs;
			}

			this.LineDefs[this.LineDefCount].index = index;
			this.LineDefs[this.LineDefCount].length = length;
			this.LineDefs[this.LineDefCount].pattern = pattern;
			this.LineDefCount++;
		}

		internal bool IsNearZero(float fnum)
		{
			// x * x < 1e-12 holds exactly when |x| < 1e-6, so 5e-7 passes and 2e-6 does not.
			return ((fnum) * (fnum) < 1e-12);
		}

		internal bool AreNearlyEqual(float fnum1, float fnum2)
		{
			// Applies the same 1e-6 tolerance to the difference of the two values.
			return (((fnum1) - (fnum2)) * ((fnum1) - (fnum2)) < 1e-12);
		}

		/// <summary>
		/// Returns the index of the first zero byte, or the array length if there is none.
		/// </summary>
		internal int GetNullTerminatedLength(byte[] pchar)
		{
			int zeroPos = 0;
			while (zeroPos < pchar.Length && pchar[zeroPos] != 0)
				zeroPos++;

			return zeroPos;
		}

		/// <summary>
		/// Math.Atan2 takes a as the y part and b as the x part. Results below zero get 2π added,
		/// so the range is [0, 2π); for example, a = -1, b = 0 gives 3π/2.
		/// </summary>
		internal static double GetAngleRadians(double a, double b)
		{
			double alpha = Math.Atan2(a, b);
			if (alpha < 0)
				alpha += (2.0 * System.Math.PI);
			return alpha;
		}

		/// <summary>
		/// Stops at the first zero byte and widens each byte to the char with the same code, with
		/// no encoding lookup, so bytes 128 to 255 become U+0080 to U+00FF.
		/// </summary>
		internal static char[] BytesToChars(byte[] pchar)
		{
			int zeroPos = 0;
			while (zeroPos < pchar.Length && pchar[zeroPos] != 0)
				zeroPos++;

			char[] ar = new char[zeroPos];
			for (int i = 0; i < zeroPos; ++i)
				ar[i] = (char)(pchar[i]);
			return ar;
		}

        /// <summary>
        /// ch0 overlays the lowest-addressed byte of dw, so on a little-endian machine ch0 is the
        /// least significant byte. Bytes written in file order are therefore read as dw in the
        /// machine's byte order.
        /// </summary>
        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        internal struct DWordUnion
        {
            [FieldOffset(0)]
            public byte ch0;
            [FieldOffset(1)]
            public byte ch1;
            [FieldOffset(2)]
            public byte ch2;
            [FieldOffset(3)]
            public byte ch3;
            [FieldOffset(0)]
            public UInt32 dw;
        };

        /// <summary>
        /// Reinterprets the 32 bits of dw as a float, with no numeric conversion.
        /// </summary>
        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        internal struct FloatUnion
        {
            [FieldOffset(0)]
            public UInt32 dw;
            [FieldOffset(0)]
            public Single f;
        };

        /// <summary>
        /// dw0 covers the lower four bytes of the double in memory and dw1 the upper four.
        /// </summary>
        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        internal struct DoubleUnion
        {
            [FieldOffset(0)]
            public UInt32 dw0;
            [FieldOffset(4)]
            public UInt32 dw1;
            [FieldOffset(0)]
            public double f;
        };


        /// <summary>
        /// ch0 and ch1 overlay the bytes of w in memory order, as in DWordUnion.
        /// </summary>
        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        internal struct WordUnion
        {
            [FieldOffset(0)]
            public byte ch0;
            [FieldOffset(1)]
            public byte ch1;
            [FieldOffset(0)]
            public UInt16 w;
        };
	}
}

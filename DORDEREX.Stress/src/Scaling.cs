/*
 * Reads the primary screen's pixel width and height once, when an instance is built, and rescales
 * layout numbers from a 1024x768 design to that screen in proportion. The integer and float
 * overloads use the same ratio, and ScaleControl applies them to a WinForms control's position and
 * size. Font sizes combine the height ratio with a DPI factor. That factor is held in one static
 * field, so setting Dpi on any instance changes it for all of them.
 */
#region namespace imports

using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

#endregion

namespace DORDEREX.Stress
{
	/// <summary>
	/// This class provides routines to scale the stress project for different resolution screens.
	/// </summary>
	internal class Scaling
	{
		#region private constants

		internal const int SM_CXSCREEN =	0;
		internal const int SM_CYSCREEN =	1;
		internal const int SM_REMOTESESSION =	0x1000;

		/// <summary>
		/// Design resolution that every Scale method treats as a ratio of 1. On a screen of exactly
		/// this width or height, the input is returned unchanged.
		/// </summary>
		private const int DEFAULT_DISPLAY_XRES =	1024;
		private const int DEFAULT_DISPLAY_YRES = 768;

		#endregion

		#region private vars

		private int m_XRes;
		private int m_YRes;
        public const float DefaultDpi = 96f;
		#endregion

		#region win32 API declarations
		[DllImport("User32.Dll")]
		internal static extern int GetSystemMetrics(int nIndex);

		#endregion
		#region public methods

		public  Scaling()
		{
			// The resolution is read only here, so an existing instance does not pick up a later
			// change of display resolution.
			m_XRes = GetSystemMetrics(SM_CXSCREEN);
			m_YRes = GetSystemMetrics(SM_CYSCREEN);
		}
		public int XRes { get{ return m_XRes;} }
		public int YRes { get{ return m_YRes;} }

		public int ScaleX(int WidthToScale)
		{
			if (m_XRes == DEFAULT_DISPLAY_XRES)
			{
				return WidthToScale;
			}
			else
			{
				// Multiplies before dividing so integer division truncates only once: 100 on a
				// 1280-wide screen gives 128000 / 1024 = 125.
				return WidthToScale * m_XRes / DEFAULT_DISPLAY_XRES;
			}
	
		}

		public float ScaleX(float WidthToScale)
		{
			if (m_XRes == DEFAULT_DISPLAY_XRES)
			{
				return WidthToScale;
			}
			else
			{
				return System.Convert.ToSingle(WidthToScale) * System.Convert.ToSingle(m_XRes) / System.Convert.ToSingle(DEFAULT_DISPLAY_XRES);
			}
	
		}


		public int ScaleY(int HeightToScale)
		{
			if (m_YRes == DEFAULT_DISPLAY_YRES)
			{
				return HeightToScale;
			}
			else
			{
				return HeightToScale * m_YRes / DEFAULT_DISPLAY_YRES;
			}
		}

		public float ScaleY(float HeightToScale)
		{
			if (m_YRes == DEFAULT_DISPLAY_YRES)
			{
				return HeightToScale;
			}
			else			
			{
				return System.Convert.ToSingle(HeightToScale) * System.Convert.ToSingle(m_YRes) / System.Convert.ToSingle(DEFAULT_DISPLAY_YRES);
			}
		}

		public void ScaleControl(Control Ctrl, int Left, int Top, int Width, int Height, Font CtrlFont = null)
		{
			Ctrl.Left = ScaleX(Left);
			Ctrl.Top = ScaleY(Top);
			Ctrl.Height = ScaleY(Height);
			Ctrl.Width = ScaleX(Width);

			if (CtrlFont != null)
			{
				Ctrl.Font = CtrlFont;
			}
		}

		public void ScaleControl(Control Ctrl, int Left, int Top, Font CtrlFont = null)
		{
			Ctrl.Left = ScaleX(Left);
			Ctrl.Top = ScaleY(Top);
			Ctrl.Height = ScaleY(Ctrl.Height);
			Ctrl.Width = ScaleX(Ctrl.Width);

			if (CtrlFont != null)
			{
				Ctrl.Font = CtrlFont;
			}
		}

		/// <summary>
		/// Unlike the other overloads, this one scales the control's current bounds in place, so
		/// calling it twice on the same control applies the ratio twice.
		/// </summary>
		public void ScaleControl(Control Ctrl, Font CtrlFont)
		{
			Ctrl.Left = ScaleX(Ctrl.Left);
			Ctrl.Top = ScaleY(Ctrl.Top);
			Ctrl.Height = ScaleY(Ctrl.Height);
			Ctrl.Width = ScaleX(Ctrl.Width);

			if (CtrlFont != null)
			{
				Ctrl.Font = CtrlFont;
			}
		}

		/// <summary>
		/// Maps known screen widths to one of three fixed values: 15, 20 or 25. Any width not
		/// listed, such as 1366, gets 20.
		/// </summary>
		public int MajorScaleWidth
		{
			get
			{
				int retMajorScale;

				switch (m_XRes)
				{
					case 800	:	
					case 1024:
					case 1152:
						retMajorScale = 15;
						break;
					case 1280:
					case 1360:
					case 1440:
					case 1600:
					case 1680:
						retMajorScale = 20;
						break;
					case 1920:
					case 2048:
					case 2560:
						retMajorScale = 25;
						break;
					default:
						retMajorScale = 20;
						break;
				}

				return retMajorScale;
			}
		}
		/// <summary>
		/// Scales by screen height, then divides out the DPI enlargement. For example, 8 points on
		/// a 1080-high screen at Dpi 120 gives 8 * 1080 / 768 = 11.25, then 11.25 * 96 / 120 = 9.
		/// </summary>
		public float ScaleFontHeight(float PointSize)
		{
            return ScaleY(PointSize) * DefaultDpi / Dpi;		

		}

		public float ScaleXFontHeight(float PointSize)
		{
            return ScaleX(PointSize) * DefaultDpi / Dpi;
		}

		/// <summary>
		/// Converts screen-independent lengths to pixels, rounding to the nearest integer through
		/// Convert.ToInt32. For example, 10 at Dpi 144 gives 15, and 5 at Dpi 120 gives 6.25, which
		/// rounds to 6.
		/// </summary>
		public int ScaleForDpi(int Length)
		{
			return Convert.ToInt32(Length * Dpi / DefaultDpi);
		}

		/// <summary>
		/// Static, so every Scaling instance shares it even though the Dpi property is an instance
		/// member. It starts at 96, which makes the DPI factor 1.
		/// </summary>
		private static float m_Dpi = DefaultDpi;
		
		public float Dpi
		{
			get { return m_Dpi;}
			set { m_Dpi = value;}
		}

		
		public Point ScalePoint(int X, int Y)
		{
			Point returnPoint = new Point();

			returnPoint.X = ScaleX(X);
			returnPoint.Y = ScaleY(Y);

			return returnPoint;
		}
		#endregion

	}
}

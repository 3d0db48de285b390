/*
 * Adapts a System.Drawing Graphics to IGraphicsTarget, with a scrollable view as a fallback source
 * of bounds. Most members pass straight through to the Graphics. Setting PageUnit may record scale
 * factors, and VisibleClipBounds then applies them to every rectangle it reports.
 */
using System;
using App.Metadata;
using System.Drawing;
using ImageGear.Core;

namespace ImageGear.Display
{
	/// <summary>
	/// IGGraphics is an internal class which will be removed from the public
	/// API in a future release. Use System.Drawing.Graphics instead.
	/// </summary>
	[Obsolete("IGGraphics is an internal class which will be removed from the public API in a future release. Use System.Drawing.Graphics instead.")]
	public class IGGraphics : IGraphicsTarget
	{
		private Graphics graphics;

		private IImGearScrollableView scrollableView;

		public Graphics GetGraphics()
		{
			return graphics;
		}

		/// <summary>
		/// Both scale factors stay 1 until a PageUnit change sets them.
		/// </summary>
		private double scaleX = 1;

		private double scaleY = 1;

		public IGGraphics(Graphics hdc, IImGearScrollableView hwnd)
		{
			graphics = hdc;
			scrollableView = hwnd;
		}

		public void FillRectangle(Color lpBkColor, int x, int y, int width, int height)
		{
			SolidBrush brush = new SolidBrush(lpBkColor);
			graphics.FillRectangle(brush, x, y, width, height);
		}

		public GraphicsUnit PageUnit
		{
			get
			{
				return graphics.PageUnit;
			}
			set
			{
				// The clip sizes are captured before the unit changes so they can be compared
				// after it.
				float clipWidth;
				float clipHeight;
				float visibleWidth;
				RectangleF clipBounds = graphics.ClipBounds;
				clipWidth = clipBounds.Width;
				RectangleF clipBoundsForHeight = graphics.ClipBounds;
				clipHeight = clipBoundsForHeight.Height;
				RectangleF visibleBounds = graphics.VisibleClipBounds;
				visibleWidth = visibleBounds.Width;
				graphics.PageUnit = value;
				// Scale is recorded only when the clip width changed while the visible width did
				// not. A clip width going from 100 to 200 sets scaleX to 2, and scaleY takes the
				// height ratio the same way.
				if (clipWidth != graphics.ClipBounds.Width)
				{
					if (visibleWidth == graphics.VisibleClipBounds.Width)
					{
						scaleX = graphics.ClipBounds.Width / clipWidth;
						scaleY = graphics.ClipBounds.Height / clipHeight;
					}
				}
			}
		}

		public float ppmX
		{
			get
			{
				// 39.37 inches per meter turns DPI into pixels per meter: 96 DPI gives
				// 39.37*96+0.5 = 3780.02.
				return (float) (39.37 * graphics.DpiX + 0.5);
			}
		}

		public float ppmY
		{
			get
			{
				return (float) (39.37 * graphics.DpiY + 0.5);
			}
		}

		float IGraphicsTarget.PixelsPerMeterX { get { return ppmX; } }

		float IGraphicsTarget.PixelsPerMeterY { get { return ppmY; } }

		public void DrawImage(Image image, int x, int y)
		{
			graphics.DrawImage(image, x, y);
		}

		public IntPtr GetHdc()
		{
			return graphics.GetHdc();
		}

		public void ReleaseHdc(IntPtr hdc)
		{
			graphics.ReleaseHdc(hdc);
		}

		public ImGearRectangle VisibleClipBounds
		{
			get
			{
				ImGearRectangle bounds;
				bounds = default(ImGearRectangle);
				// Prefers the Graphics, then the view's client rectangle. With neither, the
				// default rectangle is returned.
				if (graphics != null)
				{
					RectangleF visibleBounds = graphics.VisibleClipBounds;
					// The casts truncate after scaling, so 10.7 stores 10.
					bounds.Left = (int) (visibleBounds.Left * scaleX);
					bounds.Top = (int) (visibleBounds.Top * scaleY);
					bounds.Right = (int) (visibleBounds.Right * scaleX);
					bounds.Bottom = (int) (visibleBounds.Bottom * scaleY);
				}
				else if (scrollableView != null)
				{
					ImGearRectangle clientBounds = scrollableView.ClientRectangle;
					bounds.Left = (int) (clientBounds.Left * scaleX);
					bounds.Top = (int) (clientBounds.Top * scaleY);
					bounds.Right = (int) (clientBounds.Right * scaleX);
					bounds.Bottom = (int) (clientBounds.Bottom * scaleY);
				}
				return bounds;
			}
		}
	}
}

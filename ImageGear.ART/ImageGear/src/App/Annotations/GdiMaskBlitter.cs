namespace App.Annotations
{
	using System;
	using System.Drawing;
	using System.Runtime.InteropServices;

	using ImageGear.Core;

	/// <summary>
	/// Combines mark bitmaps with the display contents through GDI.
	/// </summary>
	internal class GdiMaskBlitter : IDisposable
	{
		private static class GdiNative
		{
			/// <summary>
			/// Selects an object into the specified device context (DC). The new object replaces the previous object of the same type.
			/// </summary>
			/// <param name="hdc">A handle to the DC.</param><param name="hgdiobj">A handle to the object to be selected.</param>
			/// <returns>A handle to the object being replaced.</returns>
			[DllImport("gdi32")]
			public static extern IntPtr SelectObject(
				IntPtr hdc,
				IntPtr hgdiobj
				);

			/// <summary>
			/// Creates a bitmap compatible with the device that is associated with the specified device context.
			/// </summary>
			/// <param name="hdc">A handle to a device context.</param>
			/// <param name="nWidth">The bitmap width, in pixels.</param>
			/// <param name="nHeight">The bitmap height, in pixels.</param>
			/// <returns>A handle to the compatible bitmap.</returns>
			[DllImport("gdi32")]
			public static extern IntPtr CreateCompatibleBitmap(
				IntPtr hdc,
				int nWidth,
				int nHeight
				);

			/// <summary>
			/// Deletes a logical pen, brush, font, bitmap, region, or palette, freeing all system resources associated with the object. After the object is deleted, the specified handle is no longer valid.
			/// </summary>
			/// <param name="hObject">A handle to the object.</param>
			/// <returns>Whether the object was deleted.</returns>
			[DllImport("gdi32")]
			public static extern bool DeleteObject(
				IntPtr hObject
				);

			/// <summary>
			/// Creates a memory device context (DC) compatible with the specified device.
			/// </summary>
			/// <param name="hdc">A handle to an existing DC. If this handle is NULL, the function creates a memory DC compatible with the application's current screen.</param>
			/// <returns>A handle to the memory DC.</returns>
			[DllImport("gdi32")]
			public static extern IntPtr CreateCompatibleDC(
				IntPtr hdc
				);

			/// <summary>
			/// Deletes the specified device context (DC).
			/// </summary>
			/// <param name="hdc">A handle to the device context.</param>
			/// <returns>Nonzero on success.</returns>
			[DllImport("gdi32")]
			public static extern IntPtr DeleteDC(
				IntPtr hdc
				);

			/// <summary>
			/// Performs a bit-block transfer of the color data corresponding to a rectangle of pixels from the specified source device context into a destination device context.
			/// </summary>
			/// <param name="hdcDest">A handle to the destination device context.</param><param name="nXDest">The x-coordinate, in logical units, of the upper-left corner of the destination rectangle.</param>
			/// <param name="nYDest">The y-coordinate, in logical units, of the upper-left corner of the destination rectangle.</param>
			/// <param name="nWidth">The width, in logical units, of the source and destination rectangles.</param>
			/// <param name="nHeight">The height, in logical units, of the source and the destination rectangles.</param>
			/// <param name="hdcSrc">A handle to the source device context.</param>
			/// <param name="nXSrc">The x-coordinate, in logical units, of the upper-left corner of the source rectangle.</param>
			/// <param name="nYSrc">The y-coordinate, in logical units, of the upper-left corner of the source rectangle.</param>
			/// <param name="dwRop">A raster-operation code. These codes define how the color data for the source rectangle is to be combined with the color data for the destination rectangle to achieve the final color.</param>
			/// <returns>Whether the transfer succeeded.</returns>
			[DllImport("gdi32")]
			public static extern bool BitBlt(
				IntPtr hdcDest,  // handle to destination DC
				int nXDest,      // x-coord of destination upper-left corner
				int nYDest,      // y-coord of destination upper-left corner
				int nWidth,      // width of destination rectangle
				int nHeight,     // height of destination rectangle
				IntPtr hdcSrc,   // handle to source DC
				int nXSrc,       // x-coordinate of source upper-left corner
				int nYSrc,       // y-coordinate of source upper-left corner
				int dwRop        // raster operation code
				);

			/// <summary>
			/// Copies the source rectangle directly to the destination rectangle.
			/// </summary>
			public const int SrcCopy = 0x00CC0020;
		}

		#region States
		bool disposed = false;

		Graphics graphics;
		Color transparentColor;
		Rectangle rectangle;

		IntPtr screenDC = IntPtr.Zero;
		IntPtr memoryDC = IntPtr.Zero;
		IntPtr maskBmp = IntPtr.Zero;
		#endregion

		#region Construction
		public GdiMaskBlitter(GraphicsViewSurface aDisplay, Rectangle aRectangle, IImGearRGBQuad aTransparentColor)
		{
			this.rectangle = aRectangle;

			//Initialize
			graphics = aDisplay.CreateGraphics();
			screenDC = graphics.GetHdc();
			memoryDC = GdiNative.CreateCompatibleDC(screenDC);

			if (aDisplay.Bitmap != null)
				maskBmp = aDisplay.Bitmap.GetHbitmap();

			transparentColor = aTransparentColor != null ? Color.FromArgb(255, 
				(int)aTransparentColor.Red, (int)aTransparentColor.Green, (int)aTransparentColor.Blue) 
				: Color.White;
		}
		#endregion

		public Bitmap ComposeMasked(Bitmap markBitmap)
		{
			IntPtr colorBmp = IntPtr.Zero;
			IntPtr savedColorBmp = IntPtr.Zero;
			IntPtr savedMaskBmp = IntPtr.Zero;

			try
			{
				colorBmp = GdiNative.CreateCompatibleBitmap(screenDC, rectangle.Width, rectangle.Height);

				//
				// get mask bitmap
				//
				if (maskBmp != IntPtr.Zero)
				{
					savedColorBmp = GdiNative.SelectObject(screenDC, maskBmp);
				}
				else
				{
					//there is no mask for this marker. 
					return ShowOpaqueShape(markBitmap);
				}

				//
				// get color bitmap
				//
				savedMaskBmp = GdiNative.SelectObject(memoryDC, colorBmp);

				bool bRes = GdiNative.BitBlt(memoryDC, 0, 0, rectangle.Width, rectangle.Height,
					screenDC, rectangle.Left, rectangle.Top, GdiNative.SrcCopy);

				//
				// apply mask
				//
				Bitmap outputBmp = Image.FromHbitmap(colorBmp);

				Rectangle rect = new Rectangle(0, 0, outputBmp.Width, outputBmp.Height);
				System.Drawing.Imaging.BitmapData outputData = null;
				System.Drawing.Imaging.BitmapData markData = null;
				try
				{
					
					outputData = outputBmp.LockBits(rect, 
						System.Drawing.Imaging.ImageLockMode.ReadWrite, 
						System.Drawing.Imaging.PixelFormat.Format32bppArgb);
					markData = markBitmap.LockBits(rect, 
						System.Drawing.Imaging.ImageLockMode.ReadOnly, 
						System.Drawing.Imaging.PixelFormat.Format32bppArgb);

					int bytes = Math.Abs(outputData.Stride) * outputData.Height;
					int pixels = bytes/4;
					byte[] outputBytes = new byte[bytes];
					byte[] markBytes = new byte[bytes];
					Marshal.Copy(outputData.Scan0, outputBytes, 0, bytes);
					Marshal.Copy(markData.Scan0, markBytes, 0, bytes);

					for(int i = 0; i < pixels; i++)
					{
						int offset = i*4;

						if(markBytes[offset+3] != 0)
						{
							outputBytes[offset] = (byte)(outputBytes[offset] & markBytes[offset]);
							outputBytes[offset+1] = (byte)(outputBytes[offset+1] & markBytes[offset+1]);
							outputBytes[offset+2] = (byte)(outputBytes[offset+2] & markBytes[offset+2]);
						}
					}

					Marshal.Copy(outputBytes, 0, outputData.Scan0, bytes);
				}
				finally
				{
					if (outputData != null)
						outputBmp.UnlockBits(outputData);
                    if (markData != null)
                        markBitmap.UnlockBits(markData);
				}

				return outputBmp;
			}
			finally
			{
				if ((screenDC != IntPtr.Zero)&&(savedMaskBmp != IntPtr.Zero))
				{
					GdiNative.SelectObject(memoryDC, savedMaskBmp);
				}

				if (screenDC != IntPtr.Zero)
				{
					if (savedMaskBmp != IntPtr.Zero)
					{
						GdiNative.SelectObject(screenDC, savedColorBmp);
					}
				}

				if (colorBmp != IntPtr.Zero) 
					GdiNative.DeleteObject(colorBmp);
			}
		}

		private Bitmap ShowOpaqueShape(Bitmap aMarkBitmap)
		{
			Bitmap outputBmp = new Bitmap(aMarkBitmap.Width, aMarkBitmap.Height);

			Rectangle rect = new Rectangle(0, 0, aMarkBitmap.Width, aMarkBitmap.Height);
			System.Drawing.Imaging.BitmapData markBmpData = null;
			System.Drawing.Imaging.BitmapData outputBmpData = null;
			try
			{
				markBmpData = aMarkBitmap.LockBits(rect,
					System.Drawing.Imaging.ImageLockMode.ReadOnly,
					System.Drawing.Imaging.PixelFormat.Format32bppArgb);
				outputBmpData = outputBmp.LockBits(rect,
					System.Drawing.Imaging.ImageLockMode.WriteOnly,
					System.Drawing.Imaging.PixelFormat.Format32bppArgb);

				int bytes = Math.Abs(markBmpData.Stride) * markBmpData.Height;
				int pixels = bytes/4;
				byte[] markBytes = new byte[bytes];

				Marshal.Copy(markBmpData.Scan0, markBytes, 0, bytes);

				for(int i = 0; i < pixels; i++)
				{
					int offset = i*4;

					if(markBytes[offset+3] != 0)
					{
						markBytes[offset] = (byte)(transparentColor.B & markBytes[offset]);
						markBytes[offset+1] = (byte)(transparentColor.G & markBytes[offset+1]);
						markBytes[offset+2] = (byte)(transparentColor.R & markBytes[offset+2]);
					}
				}

				Marshal.Copy(markBytes, 0, outputBmpData.Scan0, bytes);
			}
			finally
			{
				if (markBmpData != null)
					aMarkBitmap.UnlockBits(markBmpData);
                if (outputBmpData != null)
                    outputBmp.UnlockBits(outputBmpData);
			}

			return outputBmp;
		}

		#region IDisposable Members
		public void Dispose()
		{
			ReleaseHandles(true);
			GC.SuppressFinalize(this);
		}
        
		protected virtual void ReleaseHandles(bool disposing)
		{
			if(!this.disposed)
			{
				if (screenDC != IntPtr.Zero)
				{
					if (disposing)
						graphics.ReleaseHdc(screenDC);
					screenDC = IntPtr.Zero;
				}

				if (memoryDC != IntPtr.Zero)
				{
					IntPtr ptr = GdiNative.DeleteDC(memoryDC);
					memoryDC = IntPtr.Zero;
				}

				if (maskBmp != IntPtr.Zero)
				{
					bool bres = GdiNative.DeleteObject(maskBmp);
					maskBmp = IntPtr.Zero;
				}

				disposed = true;
			}
		}

		~GdiMaskBlitter()
		{
			ReleaseHandles(false);
		}
		#endregion
	}
}

/*
 * Wraps a native color transform between two opened profiles and runs pixel buffers through it.
 * The constructor takes channel counts and pixel formats from each profile's color space, then
 * creates the transform handle. TransformBuffers pins the caller's arrays and converts either the
 * whole run at once or one pixel at a time. Dispose or the finalizer deletes the handle only once.
 */
using ImageGear.Core;
using NativeInterop;
using System;
using System.Runtime.InteropServices;
namespace ColorProfile
{
	internal sealed class ColorTransform : IDisposable
	{
		private int sourceChannelCount;

		private int destinationChannelCount;

		private IntPtr transformHandle = IntPtr.Zero;

		private IccNative.PixelFormat sourcePixelFormat;

		private IccNative.PixelFormat destinationPixelFormat;

		public ColorTransform(IccProfile sourceProfile, IccProfile destinationProfile, ImGearRenderingIntents renderingIntent)
		{
			ImGearColorSpace colorSpace = sourceProfile.Attribs.ColorSpace;
			ImGearColorSpace colorSpace2 = destinationProfile.Attribs.ColorSpace;
			this.sourceChannelCount = colorSpace.KnownChannelCount;
			this.destinationChannelCount = colorSpace2.KnownChannelCount;
			this.sourcePixelFormat = ColorSpaceMapper.ToPixelFormat(colorSpace.Value);
			this.destinationPixelFormat = ColorSpaceMapper.ToPixelFormat(colorSpace2.Value);
			this.transformHandle = ColorTransform.CreateTransform(sourceProfile.Handle, destinationProfile.Handle, ColorSpaceMapper.FromRenderingIntent(renderingIntent));
		}

		public void TransformBuffers(byte[] src, int srcOffset, int srcChannelCount, byte[] dest, int destOffset, int destChannelCount, int pixelCount)
		{
			GCHandle gCHandle;
			IntPtr pSrcBits = ArrayPinner.Pin(src, srcOffset, out gCHandle);
			GCHandle gCHandle2;
			IntPtr pDstBits = ArrayPinner.Pin(dest, destOffset, out gCHandle2);
			try
			{
				// When the channel counts match, pixels are packed as the transform expects, so
				// one call covers them all. Otherwise each pixel is converted alone and the
				// pointers step by the caller's counts. For example, with srcChannelCount 4 and a
				// three-channel source profile, the fourth byte of every source pixel is skipped.
				if (srcChannelCount == this.sourceChannelCount && destChannelCount == this.destinationChannelCount)
				{
					this.TranslatePixels(pSrcBits, pDstBits, pixelCount);
				}
				else
				{
					while (pixelCount-- != 0)
					{
						this.TranslatePixels(pSrcBits, pDstBits, 1);
						pSrcBits = IntPtr.Add(pSrcBits, srcChannelCount);
						pDstBits = IntPtr.Add(pDstBits, destChannelCount);
					}
				}
			}
			finally
			{
				// Both pins are released even when the native call throws, so the arrays can move
				// again.
				gCHandle.Free();
				gCHandle2.Free();
			}
		}

		private void TranslatePixels(IntPtr psrcBits, IntPtr pDstBits, int pixelCount)
		{
			// Passes the pixels as one row of pixelCount width and height 1, so the stride
			// arguments play no part.
			if (!IccNative.TranslateBitmapBits(this.transformHandle, psrcBits, (uint)this.sourcePixelFormat, (uint)pixelCount, 1u, 0u, pDstBits, (uint)this.destinationPixelFormat, 0u, IntPtr.Zero, IntPtr.Zero))
			{
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Cannot transform colors using ICC profiles.", Marshal.GetLastWin32Error());
			}
		}

		private static IntPtr CreateTransform(IntPtr sourceProfileHandle, IntPtr destinationProfileHandle, uint renderingIntent)
		{
			IntPtr[] array = new IntPtr[]
			{
				sourceProfileHandle,
				destinationProfileHandle
			};
			// A single rendering intent covers the two-profile chain. The arguments 2 and 0 equal
			// TransformCreationFlags.NormalMode and PreferredCMM.DontCare.
			IntPtr intPtr = IccNative.CreateMultiProfileTransform(array, (uint)array.Length, ref renderingIntent, 1u, 2u, 0u);
			if (IntPtr.Zero == intPtr)
			{
				ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PROFILE, "Can't read color profile data", Marshal.GetLastWin32Error());
			}
			return intPtr;
		}

		public void Dispose()
		{
			this.Dispose(true);
		}

		~ColorTransform()
		{
			this.Dispose(false);
		}

		private void Dispose(bool disposing)
		{
			// Zeroing the handle after deletion means a repeated Dispose, or the finalizer after
			// an explicit Dispose, does nothing.
			if (IntPtr.Zero != this.transformHandle)
			{
				IccNative.DeleteColorTransform(this.transformHandle);
				this.transformHandle = IntPtr.Zero;
				if (disposing)
				{
					GC.SuppressFinalize(this);
				}
			}
		}
	}
}

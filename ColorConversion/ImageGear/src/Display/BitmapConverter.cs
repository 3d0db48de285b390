using System;
using System.Drawing;
using ColorConversion;
using ImageGear.Core;
using ImageGear.Processing;

namespace ImageGear.Display
{
	/// <summary>
	/// Turns a page's DIB into the bitmap of one band of a drawing, through the library's export
	/// engine (ColorConversion.ImageExport).
	/// </summary>
	internal static class BitmapConverter
	{
		/// <summary>
		/// The area of the drawing, relative to the device rectangle, the height of the current band
		/// and how many rows of the area are already drawn.
		/// </summary>
		internal struct BandArea
		{
			public ImGearRectangle SourceRect;
			public int Height;
			public int Offset;
		}

		internal class BandInfo
		{
			public BandArea Area;
		}

		/// <summary>
		/// The DIB, rectangles and options of the band being drawn.
		/// </summary>
		internal class DrawState
		{
			public BandInfo Band = new BandInfo();
			internal ImageExport.ImageExporter Exporter = ImageExport.CreateExporter();
			internal int RotateMode;
			internal int FlipMode;

			/// <summary>
			/// Binds the source area of dib, the device rectangle the whole source is drawn to, and
			/// the band's part of it (device coordinates, at most Band.Area.Height rows).
			/// </summary>
			public void Init(ImGearDIB dib, ImGearRectangle sourceRect, ImGearRectangle deviceRect, ImGearRectangle bandRect,
				ImGearInterpolationOptions options, ResizeMethod resizeMethod, int rotateMode, int flipMode)
			{
				ImGearRectangle clip = new ImGearRectangle(bandRect.Left, bandRect.Top, bandRect.Width,
					Math.Min(bandRect.Height, Band.Area.Height));
				clip.Intersect(deviceRect);
				RotateMode = rotateMode;
				FlipMode = flipMode;
				Exporter.ExporterState = new ImageExport.ExporterState();
				Exporter.Update(dib, sourceRect, deviceRect, clip, options, ToResampleMode(resizeMethod), 0, 0);
			}
		}

		public static DrawState CreateState()
		{
			return new DrawState();
		}

		internal static IGResampleModes ToResampleMode(ResizeMethod resizeMethod)
		{
			return resizeMethod == ResizeMethod.Bilinear ? IGResampleModes.BILINEAR : IGResampleModes.NONE;
		}

		/// <summary>
		/// The band as a bitmap, or null when it has no pixels.
		/// </summary>
		public static Bitmap GetBitmap(DrawState state, ImGearLUT lut, ImGearMultichannelLUT colorLUT, IImGearRGBQuad background,
			ImGearDisplayChannels channels, ImGearColorProfile profile)
		{
			BmpWriter writer = ImageExport.CreateWriter(state.Exporter, lut, colorLUT, background, channels, profile);
			return writer.ToBitmap();
		}

		/// <summary>
		/// The band as 32-bit ARGB rows, top row first, for DIBs of 32 bits a pixel; null for
		/// others and for an empty band.
		/// </summary>
		public static TmpStore GetTmpStore(DrawState state, ImGearLUT lut, ImGearMultichannelLUT colorLUT, ImGearDisplayChannels channels)
		{
			if (state.Exporter.Dib == null || state.Exporter.Dib.BitDepth != 32)
				return null;
			BmpWriter writer = ImageExport.CreateWriter(state.Exporter, lut, colorLUT, new ImGearRGBQuad(0, 0, 0), channels, null);
			if (writer.HasNoData() || writer.BytesPerPixel != 3)
				return null;
			ImGearRectangle clip = state.Exporter.Resampler.ClipRect;
			TmpStoreJPEG store = new TmpStoreJPEG(clip.Width, clip.Height);
			byte[] row = new byte[clip.Width * 3];
			for (int y = 0; y < clip.Height; y++)
			{
				writer.CopyRow(row, y);
				int target = y * clip.Width * 4;
				for (int x = 0; x < clip.Width; x++)
				{
					store.memory[target++] = row[3 * x];
					store.memory[target++] = row[3 * x + 1];
					store.memory[target++] = row[3 * x + 2];
					store.memory[target++] = 255;
				}
			}
			return store;
		}
	}

	/// <summary>
	/// Pixels of one band kept in memory, with their size.
	/// </summary>
	internal class TmpStore
	{
		public int width;
		public int height;
		public byte[] memory;
		public int memoryLength;

		/// <summary>
		/// Bits a pixel of the bitmap a page of this layout is drawn into.
		/// </summary>
		public static int GetBitLength(ImGearColorSpace colorSpace, int[] channelDepths, ImGearInterpolationOptions options, ResizeMethod resizeMethod)
		{
			return BmpWriter.GetRequiredBitDepth(colorSpace, channelDepths, options, BitmapConverter.ToResampleMode(resizeMethod));
		}
	}

	/// <summary>
	/// A store of 32-bit ARGB pixels, rows top first with no padding.
	/// </summary>
	internal class TmpStoreJPEG : TmpStore
	{
		public TmpStoreJPEG(int width, int height)
		{
			this.width = width;
			this.height = height;
			this.memoryLength = width * height * 4;
			this.memory = new byte[memoryLength];
		}
	}
}

using System;
using System.Collections.Generic;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;

namespace ColorConversion
{
	/// <summary>
	/// Renders a region of a DIB into a BMP image in memory: an exporter holds the DIB, the source,
	/// device and clip rectangles and the resampler that maps device pixels to source pixels, and
	/// CreateWriter draws the clip area into a BmpWriter, 8-bit with a palette or 24-bit BGR as
	/// BmpWriter.GetRequiredBitDepth chooses.
	/// </summary>
	internal class ImageExport
	{
		protected ImageExport()
		{
		}

		/// <summary>
		/// State shared by the exports of one drawing: the colour transforms built so far (ann)
		/// and the band being drawn.
		/// </summary>
		internal class ExporterState
		{
			public List<PixelTransform> ann = new List<PixelTransform>();
		}

		internal class ImageExporter
		{
			public ExporterState ExporterState;

			internal ImGearDIB Dib;
			internal ImGearInterpolationOptions Options;
			internal IGResampleModes ResampleMode;
			internal int PpmX, PpmY;
			internal Resampler Resampler;

			/// <summary>
			/// Binds the DIB and its rectangles: the source area, the device area it is drawn to
			/// and the part of the device area wanted (both in device coordinates).
			/// </summary>
			public void Update(ImGearDIB dib, ImGearRectangle sourceRect, ImGearRectangle deviceRect, ImGearRectangle clipRect,
				ImGearInterpolationOptions options, IGResampleModes resampleMode, int ppmX, int ppmY)
			{
				this.Dib = dib;
				this.ResampleMode = resampleMode;
				this.PpmX = ppmX;
				this.PpmY = ppmY;
				Resampler.PrepareClipping(dib, ref sourceRect, ref deviceRect, ref clipRect, ref options);
				this.Options = options;
				this.Resampler = Resampler.Create(dib, options, resampleMode);
				this.Resampler.Context = this.ExporterState;
				this.Resampler.Update(sourceRect, deviceRect, clipRect, options);
			}

			/// <summary>
			/// Moves the exporter to new rectangles with the DIB and options of the last Update.
			/// </summary>
			public void UpdateRects(ImGearRectangle sourceRect, ImGearRectangle deviceRect, ImGearRectangle clipRect)
			{
				ImGearInterpolationOptions options = this.Options;
				Resampler.PrepareClipping(this.Dib, ref sourceRect, ref deviceRect, ref clipRect, ref options);
				this.Resampler.Context = this.ExporterState;
				this.Resampler.Update(sourceRect, deviceRect, clipRect, options);
			}
		}

		/// <summary>
		/// The exporter CreateExporter hands out. With anr set, each export of the same size is
		/// written into the bitmap buffer of the one before, as for row-by-row exports.
		/// </summary>
		internal class fj : ImageExporter
		{
			public bool anr;
			internal byte[] LastBuffer;
		}

		public static ImageExporter CreateExporter()
		{
			return new fj();
		}

		public static ImageExporter a()
		{
			return CreateExporter();
		}

		public static BmpWriter ate(ImageExporter exporter, ImGearLUT lut, ImGearMultichannelLUT contrastLut, IImGearRGBQuad background,
			ImGearDisplayChannels channels, ImGearColorProfile profile)
		{
			return CreateWriter(exporter, lut, contrastLut, background, channels, profile);
		}

		/// <summary>
		/// Draws the exporter's clip area. Row 0 of the writer is the top row of the clip area.
		/// </summary>
		public static BmpWriter CreateWriter(ImageExporter exporter, ImGearLUT lut, ImGearMultichannelLUT contrastLut, IImGearRGBQuad background,
			ImGearDisplayChannels channels, ImGearColorProfile profile)
		{
			ImGearDIB dib = exporter.Dib;
			Resampler resampler = exporter.Resampler;
			ImGearRectangle clip = resampler.ClipRect;
			int width = Math.Max(clip.Width, 0), height = Math.Max(clip.Height, 0);
			int bits = BmpWriter.GetRequiredBitDepth(dib.ColorSpace, dib.ChannelDepths, exporter.Options, exporter.ResampleMode);

			fj reused = exporter as fj;
			byte[] store = null;
			if (reused != null && reused.anr && reused.LastBuffer != null)
				store = reused.LastBuffer;

			BmpWriter writer;
			if (bits == BmpWriter.BitsPerByte)
			{
				ImGearRGBQuad[] palette = GetPalette(dib, resampler);
				writer = new Palette8BmpWriter(width, height, palette, FitStore(store, width, height, 8), exporter.PpmX, exporter.PpmY);
				DrawIndexed(writer, dib, resampler, lut);
			}
			else
			{
				writer = new Rgb24BmpWriter(width, height, FitStore(store, width, height, 24), exporter.PpmX, exporter.PpmY);
				DrawColor(writer, dib, resampler, lut, contrastLut, background, channels, profile, exporter.ExporterState);
			}

			if (reused != null && reused.anr)
				reused.LastBuffer = writer.PixelBuffer;
			return writer;
		}

		/// <summary>
		/// Keeps a buffer only when it has exactly the size the new bitmap needs.
		/// </summary>
		private static byte[] FitStore(byte[] store, int width, int height, int bits)
		{
			if (store == null)
				return null;
			int stride = ((width * bits) + 31 & ~31) >> 3;
			int palette = bits < 24 ? (1 << bits) * 4 : 0;
			return store.Length == 14 + 40 + palette + stride * height ? store : null;
		}

		private static ImGearRGBQuad[] GetPalette(ImGearDIB dib, Resampler resampler)
		{
			PaletteResampler paletteResampler = resampler as PaletteResampler;
			if (paletteResampler != null)
				return paletteResampler.InterpolationPalette;
			if (dib is RunLengthDib)
				return dib.Palette != null ? dib.Palette : PaletteHelper.CreateGrayPalette(1);
			if ((dib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) == ImGearColorSpaceIDs.Indexed)
				return dib.Palette;
			// Grey samples are scaled to 0..255 and shown through BmpWriter's grey palette.
			return null;
		}

		/// <summary>
		/// One byte a pixel: palette indices, run-length values, or grey levels scaled to 8 bits
		/// (through the LUT when it maps the image depth to 8 bits).
		/// </summary>
		private static void DrawIndexed(BmpWriter writer, ImGearDIB dib, Resampler resampler, ImGearLUT lut)
		{
			ImGearRectangle clip = resampler.ClipRect;
			PaletteResampler paletteResampler = resampler as PaletteResampler;
			NearestResampler nearest = (NearestResampler)resampler;
			bool indexed = (dib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) == ImGearColorSpaceIDs.Indexed;
			bool useLut = lut != null && !indexed && lut.InputDepth == dib.BitDepth && lut.OutputDepth == 8;
			int depth = dib.BitsPerChannel > 0 ? dib.ChannelDepths[0] : 8;
			int maxValue = (1 << Math.Min(depth, 8)) - 1;
			byte[] runRow = dib is RunLengthDib ? new byte[dib.Width] : null;

			for (int y = 0; y < clip.Height; y++)
			{
				int deviceRow = clip.Top + y;
				writer.SeekRow(y);
				if (paletteResampler != null)
				{
					int[] values = ResampleEngine.ResampleRow((RunLengthDib)dib, paletteResampler, deviceRow);
					for (int x = 0; x < values.Length; x++)
						writer.PixelBuffer[writer.WritePosition + x] = (byte)values[x];
					continue;
				}
				int sourceRow = resampler.SourceRect.Top + nearest.YMap[deviceRow];
				if (runRow != null)
				{
					int[] runs = ((RunLengthDib)dib).RowRuns[sourceRow];
					if (PixelStorage.b(runs))
						runs = PixelStorage.asw(dib.Width);
					PixelStorage.b(runs, runRow, 0, dib.Width);
				}
				ImGearArrayRef raster = runRow == null ? dib.GetRaster(sourceRow) : new ImGearArrayRef(runRow);
				for (int x = 0; x < clip.Width; x++)
				{
					int sourceColumn = resampler.SourceRect.Left + nearest.XMap[clip.Left + x];
					int value;
					if (runRow != null)
						value = runRow[sourceColumn] != 0 ? RunLengthDib.ForegroundValue : RunLengthDib.BackgroundValue;
					else
					{
						value = Convert.ToInt32(raster.Content.GetValue(raster.Offset + sourceColumn * dib.ChannelCount));
						if (useLut)
							value = lut[value];
						else if (!indexed && maxValue != 255)
							value = value * 255 / maxValue;
					}
					writer.PixelBuffer[writer.WritePosition + x] = (byte)value;
				}
			}
		}

		/// <summary>
		/// Three bytes a pixel in blue, green, red order, through the pixel converter of the image.
		/// </summary>
		private static void DrawColor(BmpWriter writer, ImGearDIB dib, Resampler resampler, ImGearLUT lut, ImGearMultichannelLUT contrastLut,
			IImGearRGBQuad background, ImGearDisplayChannels channels, ImGearColorProfile profile, ExporterState state)
		{
			ImGearRectangle clip = resampler.ClipRect;
			NearestResampler nearest = (NearestResampler)resampler;
			ArrayDIB arrayDib = dib as ArrayDIB;
			PixelConverter converter = arrayDib != null ? PixelConverter.Create(arrayDib, profile, lut, contrastLut, background, channels, state) : null;
			ImGearRGBQuad[] palette = GetPalette(dib, resampler);
			byte[] runRow = dib is RunLengthDib ? new byte[dib.Width] : null;

			for (int y = 0; y < clip.Height; y++)
			{
				int sourceRow = resampler.SourceRect.Top + nearest.YMap[clip.Top + y];
				writer.SeekRow(y);
				if (converter != null)
					converter.ResetRow(sourceRow);
				else
				{
					int[] runs = ((RunLengthDib)dib).RowRuns[sourceRow];
					if (PixelStorage.b(runs))
						runs = PixelStorage.asw(dib.Width);
					PixelStorage.b(runs, runRow, 0, dib.Width);
				}
				for (int x = 0; x < clip.Width; x++)
				{
					int sourceColumn = resampler.SourceRect.Left + nearest.XMap[clip.Left + x];
					int offset = writer.WritePosition + 3 * x;
					if (converter != null)
						converter.GetPixel(writer.PixelBuffer, offset, sourceRow, sourceColumn);
					else
					{
						ImGearRGBQuad color = palette[runRow[sourceColumn] != 0 ? RunLengthDib.ForegroundValue : RunLengthDib.BackgroundValue];
						writer.PixelBuffer[offset] = color.Blue;
						writer.PixelBuffer[offset + 1] = color.Green;
						writer.PixelBuffer[offset + 2] = color.Red;
					}
				}
			}
		}
	}

	/// <summary>
	/// Resamples a run-length image through a palette resampler: each target pixel takes the value
	/// its table gives for the count of background pixels in the source block it covers.
	/// </summary>
	internal sealed class ResampleEngine : ImageExport
	{
		private ResampleEngine()
		{
		}

		/// <summary>
		/// Writes every row of the resampler's clip area to the target, one pixel value at a time.
		/// </summary>
		public static void a(RowAccessor target, PaletteResampler resampler)
		{
			RunLengthDib source = (RunLengthDib)resampler.Dib;
			uint[] pixel = new uint[1];
			for (int row = resampler.ClipRect.Top; row <= resampler.ClipRect.Bottom; row++)
			{
				int[] values = ResampleRow(source, resampler, row);
				target.MoveTo(row);
				for (int column = 0; column < values.Length; column++)
				{
					pixel[0] = (uint)values[column];
					target.RowBuffer.Write(pixel);
				}
				target.FlushRow();
			}
		}

		/// <summary>
		/// The values of one device row across the clip width.
		/// </summary>
		internal static int[] ResampleRow(RunLengthDib source, PaletteResampler resampler, int deviceRow)
		{
			int[] xMap = resampler.XMap, yMap = resampler.YMap;
			ImGearRectangle clip = resampler.ClipRect;
			int[] counts = new int[clip.Width];
			byte[] line = new byte[source.Width];
			int firstRow = resampler.SourceRect.Top + yMap[deviceRow];
			int lastRow = resampler.SourceRect.Top + yMap[deviceRow + 1];
			for (int sourceRow = firstRow; sourceRow < lastRow; sourceRow++)
			{
				int[] runs = source.RowRuns[sourceRow];
				// A row with no runs is all foreground and adds no background pixels.
				if (PixelStorage.b(runs))
					continue;
				PixelStorage.b(runs, line, 0, source.Width);
				for (int index = 0; index < counts.Length; index++)
				{
					int start = resampler.SourceRect.Left + xMap[clip.Left + index];
					int end = resampler.SourceRect.Left + xMap[clip.Left + index + 1];
					for (int x = start; x < end; x++)
						if (line[x] == 0)
							counts[index]++;
				}
			}
			// Rows one taller than the minimum span use the secondary tables.
			bool tallRow = lastRow - firstRow > resampler.MinRowSpan;
			int[] values = new int[counts.Length];
			for (int index = 0; index < counts.Length; index++)
			{
				int[] table = tallRow ? resampler.ColumnSecondaryTables[index] : resampler.ColumnPrimaryTables[index];
				values[index] = table[Math.Min(counts[index], table.Length - 1)];
			}
			return values;
		}
	}
}

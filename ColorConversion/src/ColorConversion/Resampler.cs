/*
 * Builds the lookup state for scaling an image from a source rectangle onto a device rectangle.
 * Create picks a concrete resampler from the image kind and the options, and PrepareClipping moves
 * the device and clip rectangles to a zero origin and may reset the options. Update is then called
 * with the rectangles to refresh the cached maps. NearestResampler keeps per-axis maps from device
 * pixel to source pixel. PaletteResampler adds four infill tables, a table choice per column and a
 * palette on top of those maps, and its two subclasses fill the tables and the palette in their
 * own way.
 */
using System;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;

namespace ColorConversion
{
    internal abstract class Resampler
	{
		public readonly ImGearDIB Dib;

		public readonly ImGearInterpolations Interpolation;

		internal readonly IGColorAliasModes ColorAliasMode;
		/// <summary>
		/// Not readonly, unlike ColorAliasMode, because Create assigns it after the constructor has
		/// set it to NONE.
		/// </summary>
		internal IGResampleModes ResampleMode;

		/// <summary>
		/// These hold the rectangles from the last Update and start empty, so a first Update with
		/// non-empty rectangles sees a size change and builds its maps.
		/// </summary>
		public ImGearRectangle SourceRect, DeviceRect, ClipRect;
		public ImageExport.ExporterState Context;

		public abstract void Update(IImGearRectangle imageRect, IImGearRectangle deviceRect, IImGearRectangle clipRect, ImGearInterpolationOptions interpolationOptions);

		public Resampler(ImGearDIB dib, ImGearInterpolations interpolation)
		{
            SourceRect = DeviceRect = ClipRect = ImGearRectangle.s_Empty;

            Interpolation = interpolation;
            ColorAliasMode = IGColorAliasModes.NONE;
            ResampleMode = IGResampleModes.NONE;
            Dib = dib;
		}

		internal Resampler(ImGearDIB dib, ImGearInterpolations interpolation, IGColorAliasModes colorAlias, IGResampleModes resampleMode)
		{
            SourceRect = DeviceRect = ClipRect = ImGearRectangle.s_Empty;

			Interpolation = interpolation;
			ColorAliasMode = colorAlias;
			ResampleMode = resampleMode;
			Dib = dib;
		}

        public static Resampler Create(ImGearDIB dib, ImGearInterpolationOptions options, IGResampleModes resampleMode)
        {
            Resampler resampler = null;

            // Run-length images are matched on options.yy and all other images on options.yz. An
            // unmatched value throws through ImGearException.ThrowError.
            if (dib is RunLengthDib)
            {
                switch (options.yy)
                {
                    case ImGearInterpolations.NONE: resampler = new NearestResampler(dib); break;
                    case ImGearInterpolations.GRAYSCALE: resampler = new GrayscaleResampler(dib); break;
                    case ImGearInterpolations.PRESERVE_WHITE: resampler = new PreserveColorResampler(dib, RunLengthDib.ForegroundValue); break;
                    case ImGearInterpolations.PRESERVE_BLACK: resampler = new PreserveColorResampler(dib, RunLengthDib.BackgroundValue); break;
                    default: ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported interpolation specified.", (int)options.yy); return null;
                }
            }
            else
                switch (options.yz)
                {
                    case IGColorAliasModes.NONE: resampler = new NearestResampler(dib); break;
                    case IGColorAliasModes.INTERPOLATE: resampler = new SmoothResampler(dib); break;
                    default: ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported interpolation specified.", (int)options.yy); return null;
                }

            // This overrides the NONE that every constructor used above sets.
            if (resampler != null) resampler.ResampleMode = resampleMode;

            return resampler;
        }

		/// <summary>
		/// Both corners of imageRect are validated first. deviceRect and clipRect are then shifted
		/// by the same amount so that the device starts at 0,0, and the clip is cut down to the
		/// device. For example, with a device at Left 100, Top 50, a clip starting at 150,60
		/// becomes one starting at 50,10.
		/// </summary>
		public static void PrepareClipping(ImGearDIB dib, ref ImGearRectangle imageRect, ref ImGearRectangle deviceRect, ref ImGearRectangle clipRect, ref ImGearInterpolationOptions options)
		{
			dib.ValidateCoordinates(imageRect.Left, imageRect.Top);
			dib.ValidateCoordinates(imageRect.Right, imageRect.Bottom);

			int offsetX = deviceRect.Left, offsetY = deviceRect.Top;
			deviceRect.Offset(-offsetX, -offsetY);

			clipRect.Offset(-offsetX, -offsetY);
			clipRect.Intersect(deviceRect);

			// Options fall back to the NONE default for any image that is not run-length, and for
			// a run-length image enlarged in width or height, unless options.yz is already
			// INTERPOLATE.
			if (!(dib is RunLengthDib) || (imageRect.Width < deviceRect.Width || imageRect.Height < deviceRect.Height))
			{
				if (options.yz != IGColorAliasModes.INTERPOLATE)
					options = ImGearInterpolationOptions.GetDefault(ImGearInterpolations.NONE);
			}
		}
	}


    internal class NearestResampler : Resampler
	{
		/// <summary>
		/// XMap[i] is the first source column for device column i and has one more entry than the
		/// device width, so XMap[i + 1] - XMap[i] counts the source columns folded into column i.
		/// YMap does the same for rows.
		/// </summary>
		public int[] XMap, YMap;

		public NearestResampler(ImGearDIB dib)
            : base(dib, ImGearInterpolations.NONE)
		{
		}

		protected NearestResampler(ImGearDIB dib, ImGearInterpolations interpolation, IGColorAliasModes colorAlias, IGResampleModes resampleMode)
            : base(dib, interpolation, colorAlias, resampleMode)
		{
		}

		public override void Update(IImGearRectangle imageRect, IImGearRectangle deviceRect, IImGearRectangle clipRect, ImGearInterpolationOptions interpolationOptions)
		{
			// The checks compare against the previous call's rectangles, so the copies below must
			// come after them; maps are rebuilt only when a width or height changes.
			if (SourceRect.Width != imageRect.Width || this.DeviceRect.Width != deviceRect.Width)
				XMap = BuildIndexMap(deviceRect.Width, imageRect.Width);

			if (SourceRect.Height != imageRect.Height || this.DeviceRect.Height != deviceRect.Height)
				this.YMap = BuildIndexMap(deviceRect.Height, imageRect.Height);
			
			SourceRect.CopyFrom(imageRect);
			this.DeviceRect.CopyFrom(deviceRect);
			this.ClipRect.CopyFrom(clipRect);
		}

		/// <summary>
		/// Each entry is floor(index * sourceSize / targetSize) for index 0 to targetSize,
		/// accumulated in a long so that large products don't overflow. For targetSize 4 and
		/// sourceSize 10 the map is 0, 2, 5, 7, 10, giving spans of 2, 3, 2 and 3.
		/// </summary>
		internal static int[] BuildIndexMap(int targetSize, int sourceSize)
		{
			int[] map = new int[targetSize + 1];

			long index = 0, accumulated = 0;

			while (index <= targetSize)
			{
				map[index] = (int)(accumulated / targetSize);
				
                index++;
				accumulated += sourceSize;
			}

			return map;
		}
	}

    internal class SmoothResampler : NearestResampler
	{
		public int Smoothness;

        public SmoothResampler(ImGearDIB dib) : base(dib, ImGearInterpolations.NONE, IGColorAliasModes.INTERPOLATE, IGResampleModes.NONE)
		{
			this.Smoothness = 50;
		}
	}

	internal abstract class PaletteResampler : NearestResampler
	{
        /// <summary>
        /// One entry per clip column holds the table for rows of the minimum span and the table for
        /// rows one pixel taller, picked by that column's span.
        /// </summary>
        public int[][] ColumnPrimaryTables, ColumnSecondaryTables;
		public int[] ColumnSums;

        public ImGearRGBQuad[] InterpolationPalette;

        public int Threshold = -1;
		public int MinColumnSpan;
        public int MinRowSpan = -1;

		/// <summary>
		/// Tables are indexed as row step times two plus column step: 0 is the minimum column and
		/// row span, 1 adds a column, 2 adds a row and 3 adds both. Each table has one entry per
		/// count from 0 to the area of its span.
		/// </summary>
		protected int[][] InfillTables = new int[4][];
        /// <summary>
        /// When the image has no palette, GrayscaleResampler reads entries 0 and 1 of this one.
        /// </summary>
        protected static readonly ImGearRGBQuad[] DefaultPalette = PaletteHelper.CreateGrayPalette(1); 
        protected ImGearRGBQuad[] SourcePalette = null;

		protected abstract void FillInfillColorTable();
		protected abstract void FillInterpolationPalette();

        public PaletteResampler(ImGearDIB dib, ImGearInterpolations interpolation, IGColorAliasModes colorAlias, IGResampleModes resampleMode)
		    : base(dib, interpolation, colorAlias, resampleMode)
		{
			this.MinColumnSpan = -1;
		}

		public override void Update(IImGearRectangle imageRect, IImGearRectangle deviceRect, IImGearRectangle clipRect, ImGearInterpolationOptions interpolationOptions)
		{
			int width = clipRect.Width;

			// This is compared with the old ClipRect before base.Update copies the new one, so the
			// column arrays are reallocated only when the clip width changes.
			if (this.ClipRect.Width != width)
			{
				this.ColumnSums = new int[width];
				this.ColumnPrimaryTables = new int[width][];
				this.ColumnSecondaryTables = new int[width][];
			}

			base.Update(imageRect, deviceRect, clipRect, interpolationOptions);

			int threshold = GetThreshold(interpolationOptions);

			this.Threshold = threshold;
			// Index 1 of each map is floor(source size / device size), the smallest span. Every
			// other span equals it or exceeds it by one.
			this.MinColumnSpan = this.XMap[1];
			this.MinRowSpan = this.YMap[1];

			// The infill tables need the spans and the threshold set above, and UpdateColumnTables
			// needs those tables and the copied ClipRect, so this order matters.
			FillInfillColorTable();

            UpdateColumnTables();

			// The palette is rebuilt on first use and whenever the image has a palette that
			// differs from the last one used. If the image palette becomes null, the old
			// interpolation palette is kept.
			if (this.InterpolationPalette == null || (this.Dib.Palette != null && !this.Dib.Palette.Equals(this.SourcePalette)))
            {
				this.SourcePalette = this.Dib.Palette;
				this.FillInterpolationPalette();
			}
		}

        private void UpdateColumnTables()
        {
            int column = ClipRect.Left, index = 0;

            while (column <= ClipRect.Right)
            {
                // A column wider than MinColumnSpan takes tables 1 and 3, and all others take 0
                // and 2. With the map 0, 2, 5, 7, 10 the minimum is 2, so columns 1 and 3 get the
                // wider tables.
                int span = XMap[column + 1] - XMap[column];

                ColumnPrimaryTables[index] = this.MinColumnSpan < span ? this.InfillTables[1] : this.InfillTables[0];
                ColumnSecondaryTables[index] = this.MinColumnSpan < span ? this.InfillTables[3] : this.InfillTables[2];

                column++;
                index++;
            }
        }

		private static int GetThreshold(ImGearInterpolationOptions options)
		{
			if (options is ImGearGrayScaleInterpolationOptions)
				return ((ImGearGrayScaleInterpolationOptions)options).Threshold;

			if (options is ImGearPreserveBlackInterpolationOptions)
				return ((ImGearPreserveBlackInterpolationOptions)options).Threshold;

			if (options is ImGearPreserveWhiteInterpolationOptions)
				return ((ImGearPreserveWhiteInterpolationOptions)options).Threshold;

			return -1;
		}
	}

	internal class GrayscaleResampler : PaletteResampler
	{
		public GrayscaleResampler(ImGearDIB dib) : base(dib, ImGearInterpolations.GRAYSCALE, IGColorAliasModes.NONE, IGResampleModes.NONE)
		{
		}

		protected override void FillInfillColorTable()
		{
			// Thresholds above 50 are mirrored, so 75 uses level 25 with the inverted formula.
			// Entry 0 is set to 15 and entry area to 0, so with an area of 0 the single entry ends
			// as 0.
			bool inverted = (50 < this.Threshold);
			int level = (inverted ? 100 - this.Threshold : this.Threshold);
			double factor = 0.0;
			int rowSpan = this.MinRowSpan, rowStep = 0, tableIndex = 0;
			
			for (; rowStep < 2; rowStep++) 
			{
				int columnSpan = this.MinColumnSpan, columnStep = 0;
				while (columnStep < 2)
				{
                    int area = columnSpan * rowSpan;
					
                    if (1 < area)
                        factor = (level / 50.0) * 15.0 / (area - 1.0);

					this.InfillTables[tableIndex] = new int[area + 1];

					// With threshold 50 and area 4, the factor is 5 and the table is 15, 15, 10,
					// 5, 0. With threshold 75, the factor is 2.5 and this branch gives 15, 13, 11,
					// 8, 0.
					if (inverted)
					{
						for (int count = 1; count < area; count++)
						    this.InfillTables[tableIndex][count] = 15 - System.Math.Min(System.Math.Max((int)(factor * count - 0.5), 0), 15);
					}
					else
					{
						for (int count = 1; count < area; count++)
						    this.InfillTables[tableIndex][count] = System.Math.Min((int)(factor * (area - count) + 0.5), 15);
					}
					
                    this.InfillTables[tableIndex][0] = 15;
					this.InfillTables[tableIndex][area] = 0;

					columnStep++;
					columnSpan++;
					tableIndex++;
				}
				rowSpan++;
			}
		}

		protected override void FillInterpolationPalette()
		{
			this.InterpolationPalette = new ImGearRGBQuad[16];

			ImGearRGBQuad[] palette = (this.SourcePalette != null) ? this.SourcePalette : PaletteResampler.DefaultPalette;
			ImGearRGBQuad first = palette[0], second = palette[1];

			int redDelta = second.Red - first.Red,
                greenDelta = second.Green - first.Green,
                blueDelta = second.Blue - first.Blue;
			
			// Builds a 16-step ramp from palette entry 0 to entry 1 using integer division. For a
			// channel going from 0 to 255, step 8 is 136 and step 15 is 255.
			for (int index = 15; index >= 0; index--)
			{
				this.InterpolationPalette[index].Red = (byte)(first.Red + ((index * redDelta) / 15));
				this.InterpolationPalette[index].Green = (byte)(first.Green + ((index * greenDelta) / 15));
				this.InterpolationPalette[index].Blue = (byte)(first.Blue + ((index * blueDelta) / 15));
			}
		}
	}

	internal class PreserveColorResampler : PaletteResampler
	{
		private int preservedColor = -1;

		public PreserveColorResampler(ImGearDIB dib, int color)
			: base(dib, (color == RunLengthDib.BackgroundValue) ? ImGearInterpolations.PRESERVE_BLACK : ImGearInterpolations.PRESERVE_WHITE, IGColorAliasModes.NONE, IGResampleModes.NONE)
		{
			this.preservedColor = color;
		}

		protected override void FillInfillColorTable()
		{
			// Preserving BackgroundValue uses 1 - Threshold/100, floored at 0, and preserving
			// ForegroundValue uses Threshold/100.
			double ratio = ((RunLengthDib.BackgroundValue == this.preservedColor) ? System.Math.Max(0.0, (1.0 - this.Threshold / 100.0)) : (this.Threshold / 100.0));
			int rowSpan = this.MinRowSpan, rowStep = 0, tableIndex = 0;

			for (; rowStep < 2; rowStep++)
			{
				int columnSpan = this.MinColumnSpan, columnStep = 0;

				while (columnStep < 2)
				{
					int area = columnSpan * rowSpan;

					this.InfillTables[tableIndex] = new int[area + 1];

					// Counts up to ratio times area map to ForegroundValue and the rest to
					// BackgroundValue. With ratio 0.3 and area 4, counts 0 and 1 are foreground
					// and counts 2 to 4 are background. A Threshold of -1 while preserving
					// ForegroundValue makes the ratio negative, so every entry is background.
					for (int count = 0; count <= area; count++)
					    this.InfillTables[tableIndex][count] = (count <= ratio * area) ? RunLengthDib.ForegroundValue : RunLengthDib.BackgroundValue;

					columnStep++;
					columnSpan++;
					tableIndex++;
				}
				rowSpan++;
			}
		}

		protected override void FillInterpolationPalette()
		{
			this.InterpolationPalette = (this.SourcePalette != null) ? this.SourcePalette : PaletteResampler.DefaultPalette;
		}
	}
}

/*
 * Rotates one-bit run-length images. For an arbitrary angle, RotationState unpacks the source into
 * packed bytes, sizes the output and sets up 16.16 fixed-point steps. Rotate then walks each
 * output row through source space, takes the nearest source bit or the background value, and packs
 * the row back into runs. Quarter turns clear bits in a bitmap that starts all set and convert its
 * rows to runs, while other right-angle values flip the image in place.
 */
using System;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;

namespace ColorConversion
{
	internal sealed class RotationHelper
	{
		/// <summary> Rotate black-and-white image by arbitrary angle using linear interpolation. </summary>
		/// <param name="dib"> Reference to binary input DIB to rotate. </param>
		/// <param name="angle"> Angle to rotate image.  </param>
		/// <param name="rotationMode"> Rotation mode. </param>
		/// <param name="background"> Background pixel color. </param>
		/// <returns>  Rotated DIB. </returns>
		public static ImGearDIB Rotate(RunLengthDib dib, double angle, ImGearRotationModes rotationMode, ImGearPixel background)
		{
			RotationState state = new RotationState(dib, angle, rotationMode);

			RunLengthDib result = new RunLengthDib(state.WidthPixels, state.HeightPixels, dib.ColorSpace, true);
			ImGearDIB.CopyAttributes(result, dib);

			int[] rowPixels = PixelStorage.b(state.WidthPixels);
			// Only channel 0 of the background pixel is used. Without a pixel, ForegroundValue
			// fills the area outside the source.
			int backgroundValue = (background != null ? background[0] : RunLengthDib.ForegroundValue);

			for (int row = 0; row < state.HeightPixels; row++)
			{
				state.CurX = state.SourceX;
				state.CurY = state.SourceY;

				// Whole bytes are produced, so padding bits past WidthPixels are sampled too, and
				// bits are filled from the most significant down.
				for (int column = 0; column < state.RowBytes; column++)
				{
					byte packed = 0;
					int bit = 8;
					while (0 < bit--)
					{
						// The upper 16 bits give the whole pixel, so 0x28000 (2.5) reads column 2.
						// Column 10 is then bit 5 of byte 1.
						int x = state.CurX >> 16;
						int y = state.CurY >> 16;

						if (0 <= y && y < dib.Height && 0 <= x && x < dib.Width)
							packed |= (byte)(((state.SourceBits[y * state.SourceStride + (x >> 3)] >> (7 - (x & 7))) & 1) << bit);
						else
							packed |= (byte)(backgroundValue << bit);

						state.CurX += state.StepX;
						state.CurY += state.StepY;
					}

					state.RowBuffer[column] = packed;
				}

				PixelStorage.a(state.RowBuffer, 0, rowPixels, state.WidthPixels);

				for (int index = 0; index < state.RowBytes; index++)
					state.RowBuffer[index] = 0;

				result.RowRuns[row] = PixelStorage.asv(rowPixels);

				// The next row starts one step along the direction perpendicular to the pixel
				// step. At angle 0 that is one source row down.
				state.SourceX += state.CosFixed;
				state.SourceY += state.SinFixed;
			}

			return result;
		}

		/// <summary>
		/// Rotate black-and-white image by 90, 180 or 270 degrees.
		/// </summary>
		/// <param name="dib"> Binary DIB to rotate. </param>
		/// <param name="rotationValue"> Rotation angle. </param>
		public static ImGearDIB Rotate(RunLengthDib dib, ImGearRotationValues rotationValue)
		{
			// Quarter turns build a new image with width and height swapped. Any other value flips
			// the input in place both ways and returns that same object.
			if (ImGearRotationValues.VALUE_90 == rotationValue || ImGearRotationValues.VALUE_270 == rotationValue)
			{
				RunLengthDib result = new RunLengthDib(dib.Height, dib.Width, dib.ColorSpace, true);
				ImGearDIB.CopyAttributes(result, dib);

				RotateRightAngle(result, dib, ImGearRotationValues.VALUE_90 == rotationValue);

				return result;
			}

			DibFlipper.FlipHorizontal(dib);
			DibFlipper.FlipVertical(dib);

			return dib;
		}

		/// <summary>
		/// Mask i clears bit 7 - i, which matches the most-significant-first bit order used when
		/// packing.
		/// </summary>
		private static readonly byte[] BitClearMasks = new byte[] {0x7f, 0xbf, 0xdf, 0xef, 0xf7, 0xfb, 0xfd, 0xfe};

		private static int GetRowBytes(int width)
		{
			// Rounds the width in bits up to a multiple of 32 and converts it to bytes; 33 pixels
			// give 64 bits, so 8 bytes. The + binds tighter than &.
			return (width + 31 & ~31) >> 3;
		}

		/// <summary>
		/// Starting at index 1 and stopping three entries before the end, differences between
		/// consecutive run entries are added alternately to totals[1] and totals[0] across all
		/// rows.
		/// </summary>
		private static void CountRunTotals(RunLengthDib dib, int[] totals)
		{
			for (int row = 0; row < dib.Height; row++)
			{
				int[] runs = dib.RowRuns[row];

				int position = 1,
					slot = 1,
					last = runs.Length - 2 - 1,
					previous = 0;

				while (position <= last)
				{
					totals[slot] += runs[position] - previous;

					previous = runs[position++];
					slot = 1 - slot;
				}
			}
		}

		private static void Rotate90(RunLengthDib target, RunLengthDib source)
		{
			int sourceWidth = source.Width, sourceHeight = source.Height;

			int stride = GetRowBytes(target.Width),
				size = target.Height * stride;
			byte[] bits = new byte[size];

			int index;

			for (index = 0; index < size; index++)
				bits[index] = 0xff;

			int[] totals = new int[2];
			CountRunTotals(source, totals);

			bool normalized = false;

			// When totals[0] is larger, the source goes through NormalizeRowRuns here and the
			// target does the same at the end.
			if (totals[0] > totals[1])
			{
				PaletteContrastHelper.NormalizeRowRuns(source);
				normalized = true;
			}

			// Source row r lands in target column sourceHeight - 1 - r, because the bit position
			// starts just past the last column and is decremented before use. With a height of 10,
			// row 0 uses byte 1, bit 1, which is column 9.
			int byteIndex = sourceHeight / 8, bitIndex = sourceHeight % 8, step = stride;

			for (int row = 0; row < sourceHeight; row++)
			{
				int[] runs = source.RowRuns[row];

				int start = 0, position = 1;

				if (--bitIndex == -1) { byteIndex--; bitIndex = 7; }

				byte mask = BitClearMasks[bitIndex];

				// Runs are read as start and end pairs from index 1 until a start equals the
				// source width. Each pair clears pixels start to end - 1, one target row apart.
				while ((start = runs[position++]) != sourceWidth)
				{
					int length = (int)runs[position++] - (int)start,
						offset = (int)byteIndex + (int)start * (int)step;

					for (int count = 0; count < length; count++, offset += step)
						bits[offset] &= mask;
				}
			}


			int[] rowPixels;

			rowPixels = PixelStorage.b(sourceHeight);

			int targetRow = 0, rowOffset = 0;

			// Each packed target row is turned back into runs of sourceHeight pixels, which is the
			// target width.
			while (targetRow < target.Height)
			{
				PixelStorage.a(bits, rowOffset, rowPixels, sourceHeight);

				target.RowRuns[targetRow] = PixelStorage.asv(rowPixels);

				targetRow++;
				rowOffset += stride;
			}


			if (normalized)
				PaletteContrastHelper.NormalizeRowRuns(target);
		}

		private static void Rotate270(RunLengthDib target, RunLengthDib source)
		{
			int sourceWidth = source.Width, sourceHeight = source.Height, lastColumn = sourceWidth - 1;

			int stride = GetRowBytes(target.Width),
				size = target.Height * stride;
			byte[] bits = new byte[size];

			int index;

			for (index = 0; index < size; index++)
				bits[index] = 0xff;

			int[] totals = new int[2];
			CountRunTotals(source, totals);

			bool normalized = false;

			if (totals[0] > totals[1])
			{
				PaletteContrastHelper.NormalizeRowRuns(source);
				normalized = true;
			}

			// Here row r lands in target column r, and the bit position advances after each row.
			// Source column c lands in target row lastColumn - c, so the offset moves back one
			// stride per pixel.
			int byteIndex = 0, bitIndex = 0, step = stride;

			for (int row = 0; row < sourceHeight; row++)
			{
				int[] runs = source.RowRuns[row];

				int start = 0, position = 1;

				byte mask = BitClearMasks[bitIndex];

				while ((start = runs[position++]) != sourceWidth)
				{
					int length = (int)runs[position++] - (int)start,
						offset = (int)byteIndex + ((int)lastColumn - (int)start) * (int)step;

					for (int count = 0; count < length; count++, offset -= step)
						bits[offset] &= mask;
				}

				if (++bitIndex == 8) { byteIndex++; bitIndex = 0; }
			}


			int[] rowPixels;

			rowPixels = PixelStorage.b(sourceHeight);

			int targetRow = 0, rowOffset = 0;

			while (targetRow < target.Height)
			{
				PixelStorage.a(bits, rowOffset, rowPixels, sourceHeight);
				target.RowRuns[targetRow] = PixelStorage.asv(rowPixels);

				targetRow++;
				rowOffset += stride;
			}

			if (normalized)
				PaletteContrastHelper.NormalizeRowRuns(target);
		}

		private static void RotateRightAngle(RunLengthDib target, RunLengthDib source, bool rotate90)
		{
			if (rotate90)
				Rotate90(target, source);
			else
				Rotate270(target, source);
		}


		private sealed class RotationState
		{
			private static readonly int GridDivisions = 10;
			private static readonly int SmallAngleLimit = 4;

			private ImGearRectangle bounds;

			private int centerY, centerX;

			public int SourceX, SourceY, CosFixed, SinFixed, CurX, CurY, StepX, StepY;

			public byte[] SourceBits, RowBuffer;

			public int SourceStride, RowBytes, WidthPixels, HeightPixels;

			/// <summary>
			/// LoadSourceBits and ComputeBounds must run first, because choosing the center reads
			/// SourceBits and the output size.
			/// </summary>
			public RotationState(RunLengthDib dib, double angle, ImGearRotationModes rotationMode)
			{
				this.LoadSourceBits(dib);

				bool expand = (rotationMode == ImGearRotationModes.EXPAND);

				double radians = MathHelper.DegreesToRadians(angle);
				double cos = System.Math.Cos(radians), sin = System.Math.Sin(radians);

				this.ComputeBounds(dib, cos, sin, expand);

				int minSize = System.Math.Min(WidthPixels, HeightPixels);

				// This branch needs the shorter output side to be at least GridDivisions, which
				// keeps the modulo divisor minSize / GridDivisions at 1 or more. The remainder
				// angle % 360 keeps its sign, so 362 and -3 qualify while 358 does not.
				if (GridDivisions <= minSize && SmallAngleLimit >= System.Math.Abs(angle % 360.0))
				{
					int first = System.Math.Max(0, SourceStride / 2 - 200);
					int last = System.Math.Min(400, SourceStride / 2);

					int lastRowOffset = SourceBits.Length - SourceStride;

					int sum = 0;

					for (int index = first; index < last; index++) sum += SourceBits[lastRowOffset + index];

					int heightSeed = sum ^ dib.Height,
						widthSeed = sum ^ dib.Width;

					if (expand)
					{
						this.centerX = minSize / (2 * GridDivisions) - widthSeed % (minSize / GridDivisions);
						this.centerY = minSize / (2 * GridDivisions) - heightSeed % (minSize / GridDivisions);
					}
					else
					{
						this.centerX = dib.Width / 2 - minSize / (2 * GridDivisions) - widthSeed % (minSize / GridDivisions);
						this.centerY = dib.Height / 2 - minSize / (2 * GridDivisions) - heightSeed % (minSize / GridDivisions);
					}
				}
				else
				{
					// Otherwise the center is the image middle when cropping and 0 when expanding,
					// because ComputeStartPosition adds the half size in that case.
					this.centerX = (expand) ? 0 : dib.Width / 2;
					this.centerY = (expand) ? 0 : dib.Height / 2;
				}

				this.ComputeStartPosition(dib, radians, cos, sin, expand);
			}

			private void ComputeBounds(RunLengthDib dib, double cos, double sin, bool expand)
			{
				// With expansion, the four corners are rotated about the image middle, 0.5 is
				// added, and the minimum and maximum are truncated toward zero. For a 100 by 50
				// image at 90 degrees this gives Left -24, Right 25, Top -49 and Bottom 50.
				if (!expand)
					this.bounds = dib.GetBounds();
				else
				{
					double halfWidth = ((double)(dib.Width) / 2.0), halfHeight = ((double)(dib.Height) / 2.0);
					double x1 = (halfHeight * sin) - (halfWidth * cos) + 0.5, x2 = (halfHeight * sin) + (halfWidth * cos) + 0.5,
							  x3 = -(halfWidth * cos) - (halfHeight * sin) + 0.5, x4 = (halfWidth * cos) - (halfHeight * sin) + 0.5,
							  y1 = -(halfWidth * sin) - (halfHeight * cos) + 0.5, y2 = (halfWidth * sin) - (halfHeight * cos) + 0.5,
							  y3 = (halfHeight * cos) - (halfWidth * sin) + 0.5, y4 = (halfWidth * sin) + (halfHeight * cos) + 0.5;

					this.bounds.Left = (int)System.Math.Min(System.Math.Min(x4, x3), System.Math.Min(x1, x2));
					bounds.Right = (int)System.Math.Max(System.Math.Max(x3, x4), System.Math.Max(x1, x2));

					bounds.Top = (int)System.Math.Min(System.Math.Min(y3, y4), System.Math.Min(y1, y2));
					bounds.Bottom = (int)System.Math.Max(System.Math.Max(y3, y4), System.Math.Max(y1, y2));
				}

				WidthPixels = this.bounds.Width;
				HeightPixels = this.bounds.Height;

				// RowBuffer holds one packed output row and is reused for every row.
				RowBytes = GetRowBytes(WidthPixels);

				RowBuffer = new byte[RowBytes];
			}

			private void LoadSourceBits(RunLengthDib dib)
			{
				SourceStride = GetRowBytes(dib.Width);

				int[] emptyRow = PixelStorage.asw(dib.Width);
				SourceBits = new byte[dib.Height * SourceStride];

				int row = 0, offset = 0;

				while (row < dib.Height)
				{
					int[] runs = dib.RowRuns[row];

					// Rows for which PixelStorage.b returns true are replaced by emptyRow before
					// unpacking, and rows are written SourceStride bytes apart.
					if (PixelStorage.b(runs))
						runs = emptyRow;

					PixelStorage.a(runs, SourceBits, offset, -1);

					row++;
					offset += SourceStride;
				}
			}

			private void ComputeStartPosition(RunLengthDib dib, double radians, double cos, double sin, bool expand)
			{
				this.CurX = this.CurY = 0;

				// All four steps are 16.16 fixed point. Subtracting 90 degrees makes CosFixed
				// sin(angle) and SinFixed cos(angle). At angle 0 the pixel step is (65536, 0) and
				// the row step is (0, 65536).
				double rowAngle = radians - MathHelper.HalfPi;

				this.CosFixed = (int)(System.Math.Cos(rowAngle) * 65536.0);
				this.SinFixed = (int)(-System.Math.Sin(rowAngle) * 65536.0);
				this.StepX = (int)(cos * 65536.0);
				this.StepY = (int)(-sin * 65536.0);

				// The start is where the output's top-left pixel falls in the source. When
				// cropping at angle 0, both terms are 0, so sampling starts at source 0,0.
				if (expand)
				{
					this.SourceX = (int)(65536.0 * ((double)(bounds.Left + centerX) * cos + (double)(bounds.Top + centerY) * sin + dib.Width / 2.0 - centerX));
					this.SourceY = (int)(65536.0 * ((double)(bounds.Top + centerY) * cos - (double)(bounds.Left + centerX) * sin + dib.Height / 2.0 - centerY));
				}
				else
				{
					this.SourceX = (int)(65536.0 * ((double)(centerX) * (1.0 - cos) - (double)(centerY) * sin));
					this.SourceY = (int)(65536.0 * ((double)(centerY) * (1.0 - cos) + (double)(centerX) * sin));
				}
			}
		}
	}
}

/*
 * Mirrors a run-length image in place. A vertical flip swaps row run arrays end to end, and any
 * mode other than VERTICAL takes the horizontal path. That path rebuilds each row's run list in
 * one scratch buffer shared by all rows and stores the result back in the row.
 */
using System;
using ImageGear.Core;
using App.Metadata;

namespace ColorConversion
{
	internal sealed class DibFlipper
	{
		private DibFlipper()
		{
		}

		public static void Flip(RunLengthDib dib, ImGearFlipModes mode)
		{
			if (ImGearFlipModes.VERTICAL == mode)
			{
				FlipVertical(dib);
			}
			else
			{
				FlipHorizontal(dib);
			}
		}

		public static void FlipVertical(RunLengthDib dib)
		{
			int top = 0;
			int bottom = dib.Height - 1;
			// Swapping pairs until the indices meet leaves the middle row of an odd height in
			// place.
			while (top < bottom)
			{
				int[] temp = dib.RowRuns[top];
				dib.RowRuns[top] = dib.RowRuns[bottom];
				dib.RowRuns[bottom] = temp;
				top++;
				bottom--;
			}
		}

		public static void FlipHorizontal(RunLengthDib dib)
		{
			int[] buffer = PixelStorage.b(dib.Width);
			for (int row = 0; row < dib.Height; row++)
			{
				int[] runs = dib.RowRuns[row];
				// Rows for which PixelStorage.b returns true are left unchanged.
				if (!PixelStorage.b(runs))
				{
					int start = ((0 < runs[1]) ? 1 : 2);
					int count = 1;
					// An extra 0 entry is prepended when the parity of the last run index equals
					// BackgroundValue.
					if (RunLengthDib.BackgroundValue == RunLengthDib.ParityOf(runs[0] - 3))
					{
						buffer[count++] = 0;
					}
					// Positions are read last to first and mirrored as Width minus position. The
					// row then ends with three Width entries, and buffer[0] records the used
					// length.
					for (int index = runs[0] - 4; index >= start; index--)
					{
						buffer[count++] = dib.Width - runs[index];
					}
					buffer[count++] = dib.Width;
					buffer[count++] = dib.Width;
					buffer[count++] = dib.Width;
					buffer[0] = count;
					// The shared buffer is reused by the next row, so its contents are copied into
					// the row's array when that array is long enough, or into a new array
					// otherwise.
					if (runs.Length >= buffer[0])
					{
						Array.Copy(buffer, 0, runs, 0, count);
					}
					else
					{
						dib.RowRuns[row] = PixelStorage.asv(buffer);
					}
				}
			}
		}
	}
}

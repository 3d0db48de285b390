/*
 * Filters a run-length coded image inside a clipped area by giving each pixel the majority value
 * of a kernel-sized neighborhood. In a row, index 0 holds the number of used entries and the later
 * entries are transition columns, with the value flipping at each one. A rolling buffer of
 * kernel.Height rows and a window stored column by column slide across the area. Each change of
 * the majority adds a transition to the output row.
 */
using System;
using App.Metadata;
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class RunLengthSegmenter
	{
		private RunLengthSegmenter()
		{
		}

		public static ImGearDIB ComputeRunLengthImage(RunLengthDib source, ImGearRectangle area, int width, int height)
		{
			ValidateNeighborhood(source, width, height);
			KernelBounds kernel = new KernelBounds(width, height);
			RectangleHelper.ClipToOffsetImage(source, ref area, kernel);
			// An empty or malformed area returns source itself, not a new image.
			if (area.IsEmpty() || !area.IsWellFormed())
				return source;

			RunLengthDib result = new RunLengthDib(source.Width, source.Height, source.ColorSpace, true);
			ImGearDIB.CopyAttributes(result, source);

			int[][] rows = new int[kernel.Height][];
			int[] rowStarts = new int[kernel.Height];
			int[] rowPositions = new int[kernel.Height];
			int[] rowValues = new int[kernel.Height];

			int[] window = new int[kernel.Height * kernel.Width];

			int[] outputRow = PixelStorage.b(source.Width);
			int[] emptyRow = PixelStorage.asw(source.Width);
			RectangleHelper.CopyRowsOutside(result, source, area);
			// Slots 1 to kernel.Height - 1 are filled in advance because each line's shift drops
			// slot 0 and loads only the last slot.
			for (int row = 1; row < kernel.Height; row++)
			{
				rows[row] = source.RowRuns[area.Top + kernel.YStart + (row - 1)];
				if (PixelStorage.b(rows[row]))
					rows[row] = emptyRow;
				rowStarts[row] = 1;
				// rowStarts moves past every transition at or before area.Left + kernel.XStart, so
				// its parity gives the row's value at the window's left edge.
				while (area.Left + kernel.XStart >= rows[row][rowStarts[row]])
					rowStarts[row]++;
			}
			for (int line = area.Top; line <= area.Bottom; line++)
			{
				for (int row = 1; row < kernel.Height; row++)
				{
					rows[row - 1] = rows[row];
					rowStarts[row - 1] = rowStarts[row];
				}
				int last = kernel.Height - 1;
				rows[last] = source.RowRuns[line + kernel.YEnd];
				if (PixelStorage.b(rows[last]))
					rows[last] = emptyRow;
				rowStarts[last] = 1;
				while (area.Left + kernel.XStart >= rows[last][rowStarts[last]])
					rowStarts[last]++;

				int count = 1;
				int center = kernel.Height / 2;
				for (; area.Left > rows[center][count]; count++)
					outputRow[count] = rows[center][count];
				int current = RunLengthDib.ParityOf(count);

				for (int row = 0; row < kernel.Height; row++)
				{
					rowValues[row] = RunLengthDib.ParityOf(rowStarts[row]);
					rowPositions[row] = rowStarts[row];
					for (int column = 1; column < kernel.Width; column++)
					{
						if (area.Left + kernel.XStart + (column - 1) == rows[row][rowPositions[row]])
						{
							rowValues[row] = 0 < rowValues[row] ? RunLengthDib.BackgroundValue : RunLengthDib.ForegroundValue;
							rowPositions[row]++;
						}
						window[kernel.Height * column + row] = rowValues[row];
					}
				}

				for (int x = area.Left; x <= area.Right; x++)
				{
					// Shifting by kernel.Height entries drops the oldest column, because the
					// window is stored column by column, and the new column goes at the end.
					Array.Copy(window, kernel.Height, window, 0, window.Length - kernel.Height);
					for (int row = 0; row < kernel.Height; row++)
					{
						if (x == rows[row][rowPositions[row]])
						{
							rowValues[row] = 0 < rowValues[row] ? RunLengthDib.BackgroundValue : RunLengthDib.ForegroundValue;
							rowPositions[row]++;
						}
						window[window.Length - kernel.Height + row] = rowValues[row];
					}

					int sum = 0;
					foreach (int value in window)
						sum += value;

					// A tie picks ForegroundValue. For a 3x3 window, a sum of 5 gives 9 - 5 = 4 <=
					// 5 and ForegroundValue, while a sum of 4 gives BackgroundValue.
					int majority = window.Length - sum <= sum ? RunLengthDib.ForegroundValue : RunLengthDib.BackgroundValue;
					if (majority != current)
					{
						outputRow[count++] = x + kernel.XStart;
						current = majority;
					}
				}

				// If the filtered value differs from the center row's value at the last scanned
				// column, a transition at area.Right + 1 restores it before the center row's
				// remaining transitions are copied.
				if (current != rowValues[center])
					outputRow[count++] = area.Right + 1;
				while (source.Width != rows[center][rowPositions[center]])
					outputRow[count++] = rows[center][rowPositions[center]++];

				// source.Width is written three times after the last transition, and index 0 then
				// gets the number of used entries.
				outputRow[count++] = source.Width;
				outputRow[count++] = source.Width;
				outputRow[count++] = source.Width;
				outputRow[0] = count;
				result.RowRuns[line] = PixelStorage.asv(outputRow);
			}
			return result;
		}

		private static void ValidateNeighborhood(RunLengthDib source, int width, int height)
		{
			if( 0 >= width || 0 >= height )
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Neighborhood dimensions must be positive values.");
			}
		}
	}
}

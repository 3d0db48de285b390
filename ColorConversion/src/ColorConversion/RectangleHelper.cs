/*
 * Fits rectangles to an image. IntersectOrCopy and ResolveRectangle fall back to the full image
 * when the rectangle is empty. ClipToOffsetImage also shrinks the rectangle by a kernel's start
 * offsets and size. CopyRowsOutside duplicates the rows above and below a rectangle from one
 * run-length image into another.
 */
using System;
using ImageGear.Core;
using App.Metadata;

namespace ColorConversion
{
	internal sealed class RectangleHelper
	{
		public static void IntersectOrCopy(ImGearDIB dib, ref ImGearRectangle rect)
		{
			ImGearRectangle bounds = dib.GetBounds();
			// An empty or malformed rectangle is replaced by the bounds; otherwise it is
			// intersected with them.
			if (!rect.IsEmpty() && rect.IsWellFormed())
			{
				rect.Intersect(bounds);
			}
			else
			{
				rect.CopyFrom(bounds);
			}
		}

		public static void ClipToOffsetImage(ImGearDIB dib, ref ImGearRectangle rect, KernelBounds kernel)
		{
			if (rect.IsEmpty() || !rect.IsWellFormed())
			{
				rect.CopyFrom(dib.GetBounds());
			}
			// With a width of 100, an XStart of -1 and a kernel width of 3, Left becomes at least
			// 1 and Right at most 100 + 1 - 3 = 98.
			rect.Left = Math.Max(rect.Left, -kernel.XStart);
			rect.Top = Math.Max(rect.Top, -kernel.YStart);
			rect.Right = Math.Min(rect.Right, dib.Width - kernel.XStart - kernel.Width);
			rect.Bottom = Math.Min(rect.Bottom, dib.Height - kernel.YStart - kernel.Height);
		}

		public static void CopyRowsOutside(RunLengthDib destination, RunLengthDib source, ImGearRectangle rect)
		{
			// Only rows outside Top..Bottom are copied; rows inside are left for the caller to
			// fill.
			for (int row = 0; row < rect.Top; row++)
			{
				destination.RowRuns[row] = PixelStorage.asv(source.RowRuns[row]);
			}
			for (int row = rect.Bottom + 1; row < source.Height; row++)
			{
				destination.RowRuns[row] = PixelStorage.asv(source.RowRuns[row]);
			}
		}

		private RectangleHelper()
		{
		}

		public static ImGearRectangle ResolveRectangle(ImGearDIB dib, IImGearRectangle rect)
		{
			ImGearRectangle result = ImGearRectangle.s_Empty;
			if (rect == null || rect.IsEmpty())
			{
				result.Left = 0;
				result.Top = 0;
				result.Right = dib.Width - 1;
				result.Bottom = dib.Height - 1;
			}
			else
			{
				// A non-empty rectangle must be an ImGearRectangle, or the cast throws
				// InvalidCastException.
				result = (ImGearRectangle)rect;
			}
			return result;
		}
	}
}

/*
 * Represents a region as a 1-bit run-length mask whose top-left corner sits at Left/Top in image
 * coordinates. The mask is built in one of three ways: by cloning a bitonal page, by scanning a
 * page for pixels equal to a colour, or by turning an ellipse or polygon into per-row run lists
 * through CreateMaskDib and StoreRowRuns. Dilate and Erode unpack the runs into a boolean grid,
 * grow or shrink it, and rebuild the mask with FromBooleanGrid. They then move Left and Top so
 * that unchanged pixels keep their image position.
 */
using System;
using App.Metadata;
namespace ImageGear.Core
{
	/// <summary>
	/// Encapsulates a region of interest defined by a binary mask.
	/// </summary>
	public sealed class ImGearROIMask : ImGearROI
	{
		private RunLengthDib m_Mask;

		/// <summary>
		/// Keeps the given mask itself rather than a clone, so the caller must not go on changing
		/// it.
		/// </summary>
		internal ImGearROIMask(int left, int top, RunLengthDib mask) {
			this.Left = left;
			this.Top = top;
			this.m_Mask = mask;
		}

		/// <summary>
		/// Clones the mask, so the copy and the source can later be changed independently.
		/// </summary>
		private ImGearROIMask(ImGearROIMask source) {
			this.Left = source.Left;
			this.Top = source.Top;
			this.m_Mask = (RunLengthDib)source.m_Mask.Clone();
		}

		public override bool PointInRegion(int coordinateX, int coordinateY) {
			if (coordinateX < Left || coordinateY < Top || coordinateX >= Left + BoundRectangle.Width || coordinateY >= Top + BoundRectangle.Height)
				return false;
			// Coordinates are in image space and are shifted by Left/Top into mask space before
			// the pixel is read.
			return this.m_Mask.ReadPixel(coordinateX - Left, coordinateY - Top) == 1;
		}

		/// <summary>
		/// Creates mask ROI from upper left corner of image.
		/// </summary>
		/// <param name="mask">Page holding a binary (1 bit) mask image.</param>
		public ImGearROIMask(ImGearPage mask) : this(0, 0, mask) {
		}

		/// <summary>
		/// Creates mask ROI at specified place of image.
		/// </summary>
		/// <param name="left">Left position of ROI related to image.</param>
		/// <param name="top">Top position of ROI related to image.</param>
		/// <param name="mask">Page holding a binary (1 bit) mask image.</param>
		public ImGearROIMask(int left, int top, ImGearPage mask) {
			if (mask == null)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "null reference not allowed as mask parameter.");
			if (mask.DIB.IsEmpty())
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "DIB must be allocated in mask.");
			if (!(mask.DIB is RunLengthDib))
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Mask must be binary (1 bit) image.");
			this.Left = left;
			this.Top = top;
			// Cloning the page's DIB detaches the region from later edits to the page.
			this.m_Mask = (RunLengthDib)mask.DIB.Clone();
		}

		/// <summary>
		/// Creates mask ROI from an ellipse or polygon shape.
		/// </summary>
		/// <param name="left">Left offset added to shape coordinates.</param>
		/// <param name="top">Top offset added to shape coordinates.</param>
		/// <param name="shape">Ellipse or polygon describing the region.</param>
		public ImGearROIMask(int left, int top, IImGearShape shape) {
			if (shape == null)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "null reference as shape parameter.");
			if (shape is ImGearEllipse) {
				this.InitFromEllipse(left, top, (ImGearEllipse)shape);
				return;
			}
			if (shape is ImGearPolygon) {
				this.InitFromPolygon(left, top, (ImGearPolygon)shape);
				return;
			}
			ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Shape provided is not supported as ROI shape.");
		}

		/// <summary>
		/// Binary image holding the region.
		/// </summary>
		public ImGearDIB Mask { get { return this.m_Mask; } }

		/// <summary>
		/// Replaces the mask without cloning it; Left and Top are left unchanged.
		/// </summary>
		internal RunLengthDib InternalMask { set { this.m_Mask = value; } }

		public override ImGearROI Clone() {
			return new ImGearROIMask(this);
		}

		public override ImGearRectangle BoundRectangle { get { return new ImGearRectangle(this.Left, this.Top, this.m_Mask.Width, this.m_Mask.Height); } }

		/// <summary>
		/// Creates mask ROI selecting all pixels of a page that have the specified color.
		/// </summary>
		/// <param name="page">Page to scan. Must not be bitonal.</param>
		/// <param name="maskColor">Color of selected pixels.</param>
		/// <param name="invertSelection">If true, pixels not having the color are selected.</param>
		public ImGearROIMask(ImGearPage page, ImGearPixel maskColor, bool invertSelection) {
			if (page.DIB is RunLengthDib)
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB, "Input page can not be bitonal (1-bit image)");
			int width = page.DIB.Width;
			int height = page.DIB.Height;
			// The mask has the same size as the page and is placed at 0,0, as set at the end of
			// this constructor.
			this.m_Mask = new RunLengthDib(width, height, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), true);
			this.m_Mask.Palette = new ImGearRGBQuad[] { new ImGearRGBQuad(0, 0, 0), new ImGearRGBQuad(255, 255, 255) };
			// One row buffer is reused for every row. UpdateRowFrom receives it once per row after
			// it has been refilled.
			ImGearPixelArray rowPixels = new ImGearPixelArray(width, 1, 1);
			byte[] maskRow = (byte[])rowPixels.Data;
			int channelCount = maskColor.ChannelCount;
			int bitsPerChannel = maskColor.BitsPerChannel;
			// Normally a matching pixel writes 1. With invertSelection, matches write 0 and all
			// other pixels write 1.
			byte selected = (byte)(invertSelection ? 0 : 1);
			byte unselected = (byte)(1 - selected);
			for (int row = 0; row < height; row++) {
				ImGearArrayRef raster = page.DIB.GetRaster(row);
				if (bitsPerChannel <= 32) {
					int offset = raster.Offset;
					for (int x = 0; x < width; x++) {
						maskRow[x] = MatchesColor(raster.Content, offset, maskColor, channelCount, bitsPerChannel) ? selected : unselected;
						// Channel values of a pixel are interleaved, so the next pixel starts
						// channelCount elements later.
						offset += channelCount;
					}
				}
				this.m_Mask.UpdateRowFrom(0, row, rowPixels);
			}
			this.Left = 0;
			this.Top = 0;
		}

		/// <summary>
		/// Reads each channel with the element type that fits bitsPerChannel: up to 8 bits as byte,
		/// up to 16 as short, otherwise as int. It stops at the first channel that differs from the
		/// colour.
		/// </summary>
		private static bool MatchesColor(object content, int offset, ImGearPixel color, int channelCount, int bitsPerChannel) {
			for (int channel = 0; channel < channelCount; channel++) {
				int value;
				if (bitsPerChannel <= 8)
					value = ((byte[])content)[offset + channel];
				else if (bitsPerChannel <= 16)
					value = ((short[])content)[offset + channel];
				else
					value = ((int[])content)[offset + channel];
				if (value != color[channel])
					return false;
			}
			return true;
		}

		/// <summary>
		/// Shape-built masks use a palette where index 0 is white and index 1 is black.
		/// </summary>
		private static RunLengthDib CreateMaskDib(int width, int height) {
			RunLengthDib mask = new RunLengthDib(width, height, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), true);
			mask.Palette = new ImGearRGBQuad[2];
			mask.Palette[0].Red = mask.Palette[0].Green = mask.Palette[0].Blue = 255;
			mask.Palette[1].Red = mask.Palette[1].Green = mask.Palette[1].Blue = 0;
			return mask;
		}

		/// <summary>
		/// Builds one row's run list: its own length, then the boundaries, then three copies of
		/// width. Readers stop at the first boundary that is at least width. For example, runs {0,
		/// 3, 7} with width 10 become {7, 0, 3, 7, 10, 10, 10}.
		/// </summary>
		private static void StoreRowRuns(RunLengthDib mask, int row, int[] runs, int count, int width) {
			int[] rowRuns = new int[count + 4];
			rowRuns[0] = rowRuns.Length;
			Array.Copy(runs, 0, rowRuns, 1, count);
			rowRuns[count + 1] = width;
			rowRuns[count + 2] = width;
			rowRuns[count + 3] = width;
			mask.RowRuns[row] = rowRuns;
		}

		private void InitFromEllipse(int left, int top, ImGearEllipse ellipse) {
			int minX = ellipse.LeftTop.X;
			int maxX = ellipse.RightBottom.X;
			int minY = ellipse.LeftTop.Y;
			int maxY = ellipse.RightBottom.Y;
			// The shape's corner points are inclusive, so an ellipse from x = 2 to x = 12 needs 11
			// columns.
			int width = maxX - minX + 1;
			int height = maxY - minY + 1;
			this.Left = left + minX;
			this.Top = top + minY;
			ImGearEllipse localEllipse = new ImGearEllipse();
			// Moves the ellipse so its bounding box starts at 0,0 in mask coordinates. The removed
			// offset goes into Left/Top.
			localEllipse.LeftTop = new ImGearPoint(ellipse.LeftTop.X - minX, ellipse.LeftTop.Y - minY);
			localEllipse.RightBottom = new ImGearPoint(ellipse.RightBottom.X - minX, ellipse.RightBottom.Y - minY);
			RunLengthDib mask = CreateMaskDib(width, height);
			FillEllipse(mask, localEllipse);
			this.m_Mask = mask;
		}

		private static void FillEllipse(RunLengthDib mask, ImGearEllipse ellipse) {
			// The buffer is sized generously; each row uses at most three entries.
			int[] runs = new int[mask.Width + 5];
			double radiusX = ((double)ellipse.RightBottom.X - ellipse.LeftTop.X) / 2.0;
			double radiusY = ((double)ellipse.RightBottom.Y - ellipse.LeftTop.Y) / 2.0;
			double centerX = ((double)ellipse.LeftTop.X + ellipse.RightBottom.X) / 2.0;
			double centerY = ((double)ellipse.LeftTop.Y + ellipse.RightBottom.Y) / 2.0;
			double top = ellipse.LeftTop.Y;
			double bottom = ellipse.RightBottom.Y;
			for (double y = 0.0; y < mask.Height; y++) {
				int count = 0;
				// The leading 0 ends an empty first span, so each row starts outside the region.
				// The pair that follows marks the filled span [start, end).
				runs[count++] = 0;
				if (y >= top && y <= bottom) {
					// Solves the ellipse equation for this row. For corners 0,0 and 10,10 the
					// radius and centre are both 5. Row 5 gives halfWidth 5 and the span [0, 10).
					// Row 0 gives halfWidth 0, so start equals end and no span is stored.
					double halfWidth = Math.Sqrt(radiusX * radiusX * (1.0 - (y - centerY) * (y - centerY) / (radiusY * radiusY)));
					int start = (int)Math.Round(centerX - halfWidth);
					int end = (int)Math.Round(centerX + halfWidth);
					if (start < 0) start = 0;
					if (start > mask.Width) start = mask.Width;
					if (end < 0) end = 0;
					if (end > mask.Width) end = mask.Width;
					if (end > start) {
						runs[count++] = start;
						runs[count++] = end;
					}
				}
				StoreRowRuns(mask, (int)y, runs, count, mask.Width);
			}
		}

		private void InitFromPolygon(int left, int top, ImGearPolygon polygon) {
			// A polygon with no points is rejected because its bounding box would be undefined.
			if (polygon.Points.Length == 0)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			int minX = polygon.Points[0].X;
			int maxX = polygon.Points[0].X;
			int minY = polygon.Points[0].Y;
			int maxY = polygon.Points[0].Y;
			for (int index = 0; index < polygon.Points.Length; index++) {
				if (polygon.Points[index].X > maxX) maxX = polygon.Points[index].X;
				if (polygon.Points[index].X < minX) minX = polygon.Points[index].X;
				if (polygon.Points[index].Y > maxY) maxY = polygon.Points[index].Y;
				if (polygon.Points[index].Y < minY) minY = polygon.Points[index].Y;
			}
			int width = maxX - minX + 1;
			int height = maxY - minY + 1;
			this.Left = left + minX;
			this.Top = top + minY;
			ImGearPoint[] points = new ImGearPoint[polygon.Points.Length];
			for (int index = 0; index < points.Length; index++) {
				// Moves the points so the bounding box starts at 0,0, and moves Left/Top by the
				// same amount.
				points[index].X = polygon.Points[index].X - minX;
				points[index].Y = polygon.Points[index].Y - minY;
			}
			RunLengthDib mask = CreateMaskDib(width, height);
			FillPolygon(mask, points);
			this.m_Mask = mask;
		}

		private static void FillPolygon(RunLengthDib mask, ImGearPoint[] points) {
			int[] crossings = new int[points.Length];
			int[] runs = new int[mask.Width + 5];
			// Scans each row through its pixel centre (y + 0.5), so scanlines never pass exactly
			// through an integer vertex. The cast when storing turns 0.5 back into row 0.
			for (double y = 0.5; y < mask.Height; y++) {
				int crossingCount = 0;
				int previous = points.Length - 1;
				for (int current = 0; current < points.Length; current++) {
					double x1 = points[current].X;
					double y1 = points[current].Y;
					double x2 = points[previous].X;
					double y2 = points[previous].Y;
					// Each edge counts as crossed when one end is strictly below the scanline and
					// the other is at or above it. A vertex shared by two edges is therefore
					// counted only once. Horizontal edges are never counted.
					if ((y1 < y && y2 >= y) || (y2 < y && y1 >= y)) {
						if (x1 == x2) {
							crossings[crossingCount++] = (int)x1;
						} else {
							double slope = (y2 - y1) / (x2 - x1);
							double intercept = y1 - slope * x1;
							// Finds x on the edge at this y and truncates it to an integer.
							crossings[crossingCount++] = (int)((y - intercept) / slope);
						}
					}
					previous = current;
				}
				// An insertion sort orders the crossings from left to right so they can be paired.
				for (int index = 1; index < crossingCount; index++) {
					int value = crossings[index];
					int position = index - 1;
					while (position >= 0 && crossings[position] > value) {
						crossings[position + 1] = crossings[position];
						position--;
					}
					crossings[position + 1] = value;
				}
				int count = 0;
				runs[count++] = 0;
				// Even-odd fill: crossings are taken in pairs as filled spans, and each pair is
				// clipped to [0, width). For the square (0,0), (4,0), (4,4), (0,4), row 0 gives
				// crossings 0 and 4, so the span [0, 4) is stored.
				for (int index = 0; index < crossingCount; index += 2) {
					if (crossings[index] >= mask.Width)
						break;
					if (crossings[index + 1] > 0) {
						if (crossings[index] < 0) crossings[index] = 0;
						if (crossings[index + 1] > mask.Width) crossings[index + 1] = mask.Width;
						if (crossings[index + 1] > crossings[index]) {
							runs[count++] = crossings[index];
							runs[count++] = crossings[index + 1];
						}
					}
				}
				StoreRowRuns(mask, (int)y, runs, count, mask.Width);
			}
		}

		/// <summary>
		/// Turns each grid row into boundaries where the value changes, starting from an assumed
		/// true state. A row that starts false therefore records 0 first. offsetX/offsetY choose
		/// the window of the grid that is read.
		/// </summary>
		internal static RunLengthDib FromBooleanGrid(int width, int height, bool[,] grid, int offsetX, int offsetY) {
			RunLengthDib mask = CreateMaskDib(width, height);
			int[] runs = new int[width + 5];
			for (int y = 0; y < height; y++) {
				int count = 0;
				bool state = true;
				for (int x = 0; x < width; x++) {
					if (grid[y + offsetY, x + offsetX] != state) {
						runs[count++] = x;
						state = !state;
					}
				}
				StoreRowRuns(mask, y, runs, count, width);
			}
			return mask;
		}

		/// <summary>
		/// Grows the region by the specified number of pixels in every direction.
		/// </summary>
		/// <param name="pixCount">Number of pixels to grow by.</param>
		public void Dilate(int pixCount) {
			if (this.m_Mask == null)
				return;
			int width = this.m_Mask.Width;
			int height = this.m_Mask.Height;
			if (pixCount < 0)
				pixCount = -pixCount;
			// The grid is padded by pixCount on every side so grown spans at the edges still fit.
			bool[,] grid = new bool[height + 2 * pixCount, width + 2 * pixCount];
			for (int row = 0; row < height; row++) {
				int[] rowRuns = this.m_Mask.RowRuns[row];
				if (rowRuns == null)
					continue;
				int index = 1;
				int start = 0;
				while (true) {
					int end = rowRuns[index];
					// Boundaries at odd indexes end a filled span that began at start. Even
					// indexes end an unfilled gap.
					if ((index & 1) != 0) {
						int x = start;
						if (x >= width) x = width - 1;
						int length = end - start;
						if (x + length > width) length = width - x;
						if (length > 0) {
							// Stamps a (length + 2p) × (2p + 1) block for each span, with one
							// pixel trimmed from each end of the top and bottom rows. With p = 1,
							// span [3, 5) fills grid columns 3 to 6 on the middle row and 4 to 5
							// on the rows above and below.
							for (int r = 0; r <= 2 * pixCount; r++) {
								int first = 0;
								int last = length + 2 * pixCount;
								if (pixCount > 0 && (r == 0 || r == 2 * pixCount)) {
									first = 1;
									last = length + 2 * pixCount - 1;
								}
								for (int s = first; s < last; s++)
									grid[row + r, start + s] = true;
							}
						}
					}
					if (end >= width)
						break;
					start = end;
					index++;
				}
			}
			width += 2 * pixCount;
			height += 2 * pixCount;
			this.m_Mask = FromBooleanGrid(width, height, grid, 0, 0);
			// The mask grew by pixCount on the left and top, so the origin moves back by the same
			// amount to keep old pixels in place.
			this.Left -= pixCount;
			this.Top -= pixCount;
		}

		/// <summary>
		/// Shrinks the region by the specified number of pixels in every direction.
		/// </summary>
		/// <param name="pixCount">Number of pixels to shrink by.</param>
		public void Erode(int pixCount) {
			if (this.m_Mask == null)
				return;
			if (pixCount < 0)
				pixCount = -pixCount;
			int width = this.m_Mask.Width;
			int height = this.m_Mask.Height;
			bool[,] grid = new bool[height, width];
			for (int row = 0; row < height; row++) {
				int[] rowRuns = this.m_Mask.RowRuns[row];
				if (rowRuns == null)
					continue;
				int index = 1;
				int x = 0;
				while (true) {
					// Unpacks the same alternating run format into the boolean grid, filling only
					// the spans whose boundary is at an odd index.
					if ((index & 1) != 0) {
						while (x < rowRuns[index])
							grid[row, x++] = true;
					}
					if (x >= width)
						break;
					x = rowRuns[index];
					index++;
				}
			}
			bool[,] eroded = new bool[height, width];
			// A pixel survives only if the whole (2p + 1) × (2p + 1) square around it is set. That
			// is why the outer p rows and columns can never survive.
			for (int row = pixCount; row < height - pixCount; row++) {
				for (int col = pixCount; col < width - pixCount; col++) {
					bool allSet = true;
					for (int dy = -pixCount; dy <= pixCount && allSet; dy++) {
						for (int dx = -pixCount; dx <= pixCount; dx++) {
							if (!grid[row + dy, col + dx]) {
								allSet = false;
								break;
							}
						}
					}
					if (allSet)
						eroded[row, col] = true;
				}
			}
			width -= 2 * pixCount;
			height -= 2 * pixCount;
			if (width < 0) width = 0;
			if (height < 0) height = 0;
			// Keeps only the inner window. A 5 × 5 mask eroded by 1 becomes 3 × 3, read from grid
			// offset 1,1, and moves to Left + 1, Top + 1.
			this.m_Mask = FromBooleanGrid(width, height, eroded, pixCount, pixCount);
			this.Left += pixCount;
			this.Top += pixCount;
		}
	} //public sealed class ImGearROIMask
} //namespace ImageGear.Core

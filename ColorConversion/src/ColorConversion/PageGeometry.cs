/*
 * Keeps a raster page's region of interest aligned with its pixels when the page is flipped,
 * shifted or scaled. Each method returns at once when the page has no ROI. Rectangle and mask ROIs
 * are handled separately: a rectangle only needs new coordinates, while a mask also has its own
 * bitmap flipped or resampled. ImGearProcessing calls these methods before it transforms the
 * page's DIB.
 */
using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;
using ImageGear.Processing.Layers;

namespace ColorConversion
{
	internal class PageGeometry
	{
		public static void FlipRoi(ImGearRasterPage page, ImGearFlipModes mode)
		{
			if (page.ROI == null)
			{
				return;
			}
			if (page.ROI is ImGearROIRectangle)
			{
				ImGearROIRectangle imGearROIRectangle = (ImGearROIRectangle)page.ROI;
				switch (mode)
				{
				case ImGearFlipModes.HORIZONTAL:
					// Mirrors the ROI across the page's vertical centre line: on a 100-pixel-wide
					// page, Left 10 with Width 20 becomes Left 70, so the ROI still covers the
					// same 20 columns.
					imGearROIRectangle.Left = page.DIB.Width - imGearROIRectangle.Left - imGearROIRectangle.Width;
					break;
				case ImGearFlipModes.VERTICAL:
					imGearROIRectangle.Top = page.DIB.Height - imGearROIRectangle.Top - imGearROIRectangle.Height;
					break;
				}
			}
			else if (page.ROI is ImGearROIMask)
			{
				ImGearROIMask imGearROIMask = (ImGearROIMask)page.ROI;
				switch (mode)
				{
				case ImGearFlipModes.HORIZONTAL:
					imGearROIMask.Left = page.DIB.Width - imGearROIMask.Left - imGearROIMask.Mask.Width;
					// The mask bits are mirrored as well, because moving only the origin would
					// leave the masked shape facing the old way.
					DibFlipper.FlipHorizontal((RunLengthDib)imGearROIMask.Mask);
					break;
				case ImGearFlipModes.VERTICAL:
					imGearROIMask.Top = page.DIB.Height - imGearROIMask.Top - imGearROIMask.Mask.Height;
					DibFlipper.FlipVertical((RunLengthDib)imGearROIMask.Mask);
					break;
				}
			}
		}

		public static void RotateRoi(ImGearRasterPage page, double angle, ImGearRotationModes mode)
		{
		}

		public static void RotateRoiByValue(ImGearRasterPage page, ImGearRotationValues rotationValue)
		{
		}

		public static void OffsetRoi(ImGearRasterPage page, int width, int height, int offsetX, int offsetY)
		{
			if (page.ROI == null)
			{
				return;
			}
			// Moves the ROI by the same offset that ResizeCanvas applies to the pixels, so it
			// keeps covering the same content.
			page.ROI.Left += offsetX;
			page.ROI.Top += offsetY;
		}

		public static void ScaleRoi(ImGearRasterPage page, int width, int height)
		{
			if (page.ROI == null)
			{
				return;
			}
			// Integer scaling by new size over current DIB size, which truncates: Left 30 on a
			// 200-pixel-wide page resized to 100 becomes 15. It divides by the current DIB size,
			// so it must run before the DIB is replaced.
			page.ROI.Left = page.ROI.Left * width / page.DIB.Width;
			page.ROI.Top = page.ROI.Top * height / page.DIB.Height;
			if (page.ROI is ImGearROIRectangle)
			{
				ImGearROIRectangle imGearROIRectangle = (ImGearROIRectangle)page.ROI;
				imGearROIRectangle.Width = imGearROIRectangle.Width * width / page.DIB.Width;
				imGearROIRectangle.Height = imGearROIRectangle.Height * height / page.DIB.Height;
			}
			else if (page.ROI is ImGearROIMask)
			{
				ImGearROIMask imGearROIMask = (ImGearROIMask)page.ROI;
				RunLengthDib mask = (RunLengthDib)imGearROIMask.Mask;
				int i = mask.Width * width / page.DIB.Width;
				int num = mask.Height * height / page.DIB.Height;
				// The mask is resampled without interpolation to the scaled size and replaces the
				// ROI's internal mask.
				imGearROIMask.InternalMask = (RunLengthDib)DibResampler.ResizeDib(mask, i, num, ImGearInterpolationOptions.GetDefault(ImGearInterpolations.NONE));
			}
		}
	}
}

/*
 * Decides whether each ImGearProcessing operation may run on a page. Every check starts from
 * IsApplicable. The size-changing operations then defer to a bounds check for run-length DIBs or
 * to an interpolation check for other DIBs.
 */
using ColorConversion;
using App.Metadata;
using ImageGear.Core;

namespace ImageGear.Processing
{
	public sealed class ImGearProcessingVerifier
	{
		internal ImGearProcessingVerifier()
		{
		}

		private bool IsApplicable(ImGearPage page)
		{
			// A null page is rejected before the license check is reached.
			if (page == null)
			{
				return false;
			}
			ImGearLicense.RequireFeature(ImGearLicenseFeature.CORE, "Core component");
			// Vector pages always pass, raster pages need a non-empty DIB, and any other page type
			// fails.
			return page is ImGearVectorPage || page is ImGearRasterPage && !page.DIB.IsEmpty();
		}

		public bool CanApplyFlip(ImGearPage page)
		{
			return this.IsApplicable(page);
		}

		public bool CanApplyCrop(ImGearPage page)
		{
			return this.IsApplicable(page);
		}

		public bool CanApplyRotate(ImGearPage page, ImGearRotationModes rotationMode)
		{
			return this.IsApplicable(page);
		}

		public bool CanApplyRotate(ImGearPage page, ImGearInterpolations interpolation)
		{
			if (this.IsApplicable(page))
			{
				if (interpolation == ImGearInterpolations.NONE)
				{
					return true;
				}
				if (interpolation == ImGearInterpolations.BILINEAR || interpolation == ImGearInterpolations.BICUBIC)
				{
					// Bilinear and bicubic blend neighbouring values, so they are allowed only
					// with no palette or with an ascending grayscale palette. Any other
					// interpolation value returns false.
					if (page.DIB.Palette == null || PaletteHelper.IsGrayscaleAscending(page.DIB.Palette))
					{
						return true;
					}
				}
			}
			return false;
		}

		public bool CanApplyRotate(ImGearPage page, ImGearRotationValues rotationValue)
		{
			return this.IsApplicable(page);
		}

		public bool CanApplyResize(ImGearPage page, int width, int height, ImGearInterpolationOptions options)
		{
			if (!this.IsApplicable(page))
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
				return BoundsChecker.IsWithinBounds((RunLengthDib)page.DIB, width, height, options);
			}
			return InterpolationCheck.CanInterpolate(page.DIB, width, height, options);
		}

		public bool CanApplyResizeCanvas(ImGearPage page, int width, int height)
		{
			// Passes null options, so the size checks run without interpolation settings.
			return this.CanApplyResize(page, width, height, null);
		}

		public bool CanApplyCreateThumbnail(ImGearPage page, int width, int height, ImGearInterpolationOptions options)
		{
			return this.CanApplyResize(page, width, height, options);
		}
	}
}

using System;
using ColorConversion;
using App.Metadata;
using ImageGear.Core;

namespace ImageGear.Processing
{
	/// <summary>
	/// Adds methods that help determine if a specific raster processing operation is applicable to a given <see cref="ImageGear.Core.ImGearRasterPage" /> object.
	/// </summary>
	/// <remarks>
	///     <para>An instance of this class can be accessed using the <see cref="ImageGear.Core.ImGearRasterPage.Processing" /> property.</para>
	///     <para> </para>
	///     <para>Some raster processing methods are mutually exclusive. This class reduces the ambiguity for a developer and makes it easier to select the right methods to run. To review a complete list of exceptions thrown in ImageGear for C#, see <a href="../../ImGearExceptions.html">Exceptions Thrown</a>.</para>
	///     <para> </para>
	///     <para><a href="gg745563(vs.81).aspx#acquire_brightness_overview">for C#</a></para>
	/// </remarks>
	public sealed class ImGearRasterProcessingVerifier
	{
		/// <summary>
		/// Constructor
		/// </summary>
		internal ImGearRasterProcessingVerifier()
		{
		}

		/// <summary>
		/// Base page verification
		/// </summary>
		/// <param name="page"><see cref="ImGearRasterPage" /> instance</param>
		/// <returns><b>true</b> if the page is legal, <b>false</b> otherwise.</returns>
		internal bool IsPageValid(ImGearRasterPage page)
		{
			// page must exist with valid dib
			if (page == null)
			{
				// A null page returns false before the licence check runs.
				return false;
			}
			// Every check that passes a non-null page through here also requires the core licence
			// feature, and this happens before the DIB is examined.
			ImGearLicense.RequireFeature(ImGearLicenseFeature.CORE, "Core component");
			// Only a non-empty DIB counts as valid, and every operation check below builds on
			// this.
			return !page.DIB.IsEmpty();
		}

		/// <summary>
		/// Determines if Gaussian Blur can be applied to the  <see cref="ImageGear.Core.ImGearRasterPage" />.
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to verify against.</param>
		/// <returns><b>true</b> if Gaussian Blur can be applied to the raster as
        /// specified by <i>page</i>, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyGaussianBlur(ImGearRasterPage, ImGearFilterOptions)" />
        public bool CanApplyGaussianBlur(ImGearRasterPage page)
        {
            // page must exist with valid dib
            if (!IsPageValid(page))
            {
                return false;
            }

            ImGearDIB dib = page.DIB;
            // Only run-length DIBs are rejected. Unlike most checks here, any other DIB type is
            // accepted, not only ArrayDIB.
            if (dib is RunLengthDib)
            {
                return false; // unsupported case
            }
            return true;
        }

		/// <summary>
		/// Determines if a raster page can be blended with another raster.
		/// </summary>
		/// <param name="page">Page to blend.</param>
		/// <param name="pageToBlendWith">Second page.</param>
		/// <returns><b>true</b> if the operation is supported, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyBlend(ImGearRasterPage, ImGearRasterPage, int)" />
        public bool CanApplyBlend(ImGearRasterPage page, ImGearRasterPage pageToBlendWith)
        {
            // both pages must exist with valid dibs
            if (!IsPageValid(page) || !IsPageValid(pageToBlendWith))
            {
                // Each page is validated on its own, so both need a non-empty DIB and both trigger
                // the licence check.
                return false;
            }

            // color spaces must match
            ImGearColorSpaceIDs space1 =
                page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
            ImGearColorSpaceIDs space2 =
                pageToBlendWith.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
            // Only the bits under ColorMask are compared. Channel depths are then compared over
            // the first page's colour channel count only, and CompareArrays must return 0.
            if (space1 != space2)
            {
                return false;
            }

            // same depth

            return (0 == ArrayResizer.CompareArrays(page.DIB.ChannelDepths,
                pageToBlendWith.DIB.ChannelDepths,
                page.DIB.ColorSpace.ColorChannelCount));
        }

		/// <summary>
		/// Determines if the specified image can be reduced to a color space or indeed color depth defined by the image reducer.
		/// </summary>
		/// <param name="page"><see cref="ImGearRasterPage" /> to test reduce on.</param>
		/// <param name="allowIndexedImages"><b>true</b>  to allow the raster processor to produce an indexed image,
		/// <b>false</b> otherwise.
		/// You always set this  parameter to <b>false</b> when reducing to indexed images.</param>
		/// <returns><b>true</b> if the image can be reduced, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyColorReduce(ImageGear.Core.ImGearRasterPage, int)" />
		[Obsolete("CanApplyColorReduce method will be removed from the public API in a future release. Use CanApplyReduce method instead.")]
		public bool CanApplyColorReduce(ImGearRasterPage page, bool allowIndexedImages)
		{
			// page must exist with valid dib
			if (!IsPageValid(page) || !(page.DIB is ArrayDIB))
			{
				// Only ArrayDIB pages go on to the colour-space test.
				return false;
			}

			ImGearColorSpaceIDs space =
				page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;

			bool result = true;
			switch (space)
			{
			case ImGearColorSpaceIDs.Indexed:
                    if (!allowIndexedImages)
                        result = false;
			    break;
			case ImGearColorSpaceIDs.RGB:
                    if (page.DIB.ChannelDepths[0] != 8 ||
                        page.DIB.ChannelDepths[1] != 8 ||
                        page.DIB.ChannelDepths[2] != 8)
                        result = false;
			    break;
			default:
			    result = false;
                    break;
                
			}
		    return result;

		}

		/// <summary>
		/// Determines if the specified image can be reduced per the specified reducer 
		/// method.
		/// </summary>
        /// <param name="page"><see cref="ImGearRasterPage" /> to test reduce on.</param>
        /// <param name="reductionMethod">Requested reducer method</param>
		/// <returns><b>true</b> if the image can be reduced, <b>false</b>
        /// otherwise.</returns>
        /// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyReduce(ImageGear.Core.ImGearRasterPage, System.Int32, ImGearReductionMethods, System.Int32, System.Int32)" />
        public bool CanApplyReduce(ImGearRasterPage page, ImGearReductionMethods reductionMethod)
        {
            // page must exist with valid dib
            if (!IsPageValid(page) || !(page.DIB is ArrayDIB))
            {
                return false;
            }

            // Pages with no channel depths are rejected before any depth is read.
            if (page.DIB.ChannelDepths == null || page.DIB.ChannelDepths.Length < 1)
            {
                return false;
            }

            // One bit per channel or less is rejected for every reduction method, SCALE included.
            if (page.DIB.BitsPerChannel <= 1)
            {
                return false;
            }

            // Every method except SCALE asks ColorReducer whether the source can become Indexed.
            // BAYER, BITONAL, DIFFUSE and HALFTONE pass true as the third argument, while MEDIAN,
            // OCTREE and POPULARITY pass false. Methods not listed return false.
            switch (reductionMethod)
            {
            case ImGearReductionMethods.BAYER:
                return ColorReducer.ValidateSource(page.DIB, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), true, false);
            case ImGearReductionMethods.BITONAL:
                return ColorReducer.ValidateSource(page.DIB, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), true, false);
            case ImGearReductionMethods.DIFFUSE:
                return ColorReducer.ValidateSource(page.DIB, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), true, false);
            case ImGearReductionMethods.HALFTONE:
                return ColorReducer.ValidateSource(page.DIB, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), true, false);
            case ImGearReductionMethods.MEDIAN:
                return ColorReducer.ValidateSource(page.DIB, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), false, false);
            case ImGearReductionMethods.OCTREE:
                return ColorReducer.ValidateSource(page.DIB, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), false, false);
            case ImGearReductionMethods.POPULARITY:
                return ColorReducer.ValidateSource(page.DIB, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), false, false);
            case ImGearReductionMethods.FixedPalette:
                return ColorReducer.ValidateSource(page.DIB, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), true, false);
            case ImGearReductionMethods.SCALE:
                // SCALE makes no ValidateSource call, so passing the checks above is enough.
                return true;
            default:
                return false;
            }
        }
		/// <summary>
		/// Determines if for a specified image, a color space conversion can be applied.
		/// </summary>
		/// <param name="page"><see cref="ImGearRasterPage" /> to test for color space conversion on.</param>
		/// <param name="space">Requested color space.</param>
		/// <returns><b>true</b> if the image can be color converted, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyConvertColorSpace(ImGearRasterPage, ImGearColorSpace)" />
        public bool CanApplyConvertColorSpace(ImGearRasterPage page, ImGearColorSpace space)
        {
            // page must exist with valid dib
            return IsPageValid(page) &&
                ColorConversionFactory.Exists5(page.DIB.ColorSpace, space);
        }
		/// <summary>
		/// Determines if a specific <see cref="ImageGear.Core.ImGearRasterPage" /> can be merged with this raster
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to merge.</param>
		/// <param name="pageToMergeWith">Second <see cref="ImageGear.Core.ImGearRasterPage" />.</param>
        /// <returns><b>true</b> if <i>page</i> can be merged with <i>pageToMergeWith</i>,
        /// <b>false</b> otherwise.</returns>
        /// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyMerge(ImageGear.Core.ImGearRasterPage, ImageGear.Core.ImGearRasterPage, System.Int32, System.Int32, System.Int32, System.Int32)" />
        public bool CanApplyMerge(ImGearRasterPage page, ImGearRasterPage pageToMergeWith)
        {
            // both pages must exist with valid dibs
            if (!IsPageValid(page) || !IsPageValid(pageToMergeWith))
            {
                return false;
            }

            // color spaces must match
            if (!page.DIB.ColorSpace.Equals(pageToMergeWith.DIB.ColorSpace))
            {
                // Merge compares the full colour space with Equals. This is stricter than the
                // masked colour-model test in CanApplyBlend.
                return false;
            }

            // Only the first page's palette is examined. Without one, matching colour spaces are
            // enough. With one, it must be an ascending grayscale palette.
            if (page.DIB.Palette == null)
            {
                return true; // no palettes
            }
            return PaletteHelper.IsGrayscaleAscending(page.DIB.Palette);
        }
		/// <summary>
		/// Determines if the <see cref="ImageGear.Core.ImGearRasterPage" /> passed can be transformed using LUT. 
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to verify against.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage" /> page  can be transformed 
		/// using LUT, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyTransformWithLUT(ImageGear.Core.ImGearRasterPage, byte[])" />
		public bool CanApplyTransformWithLUT(ImGearRasterPage page)
		{
			// page must exist with valid dib
			if (!IsPageValid(page))
			{
				return false;
			}

			ImGearDIB dib = page.DIB;
			// Only ArrayDIB layouts can take a LUT transform.
			if (!(dib is ArrayDIB))
			{
				return false; // unsupported case
			}
			return true;
		}
		/// <summary>
		/// Determines if the specified <see cref="ImageGear.Core.ImGearRasterPage" /> object can be blended with an alpha.
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to blend.</param>
		/// <param name="alpha">A <see cref="ImageGear.Core.ImGearRasterPage" /> object to use as alpha.</param>
		/// <returns><b>true</b> if the operation is supported, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyBlendWithAlpha(ImageGear.Core.ImGearRasterPage, ImageGear.Core.ImGearRasterPage)" />
		public bool CanApplyBlendWithAlpha(ImGearRasterPage page, ImGearRasterPage alpha)
		{
			// both pages must exist with valid dibs
			if (!IsPageValid(page) || !IsPageValid(alpha))
			{
				// Each page is validated on its own, including the licence check.
				return false;
			}

			// alpha must contain an alpha channel
            if (!alpha.DIB.ColorSpace.ContainsAlpha)
                return false;

            // The alpha-channel test above applies only to the alpha page, so the target page need
            // not carry alpha. Colour models are compared under ColorMask, as in CanApplyBlend.
            ImGearColorSpaceIDs space1 = page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
            ImGearColorSpaceIDs space2 = alpha.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
            // Depths are then compared over the target page's colour channel count only.
            if (space1 != space2)
            {
                return false;
            }

            // same depth
            return (0 == ArrayResizer.CompareArrays(page.DIB.ChannelDepths,
                alpha.DIB.ChannelDepths,
                page.DIB.ColorSpace.ColorChannelCount));
		}

		/// <include file='include/ImGearRasterProcessingVerifier.CanApplyInvertContrast.xml' path='/doc/member[@name="CanApplyInvertContrast-ImGearRasterPage"]/*' />
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyInvertContrast(ImageGear.Core.ImGearRasterPage)" />
		public bool CanApplyInvertContrast(ImGearRasterPage page)
		{
			// Each overload that takes no mode checks against ImGearContrastModes.AUTO.
			return CanApplyInvertContrast(page, ImGearContrastModes.AUTO);
		}

		/// <include file='include/ImGearRasterProcessingVerifier.CanApplyInvertContrast.xml' path='/doc/member[@name="CanApplyInvertContrast-ImGearRasterPage-ImGearContrastModes"]/*' />
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyInvertContrast(ImageGear.Core.ImGearRasterPage, ImageGear.Core.ImGearContrastModes)" />
		public bool CanApplyInvertContrast(ImGearRasterPage page, ImGearContrastModes mode)
		{
			// page must exist with valid dib
			if (!IsPageValid(page))
			{
				return false;
			}

			
				ImGearDIB dib = page.DIB;
				// Run-length DIBs get their own test. Unlike the adjust, stretch and equalize
				// checks, invert does not require an ArrayDIB.
				if (dib is RunLengthDib)
				{
					return ContrastModeCheck.NeedsContrastPass(page.DIB, mode);
				}
				// mode is a copy of the caller's argument, so the mode resolved through ref is
				// dropped here. Only the returned bool matters, and the caller's value never
				// changes.
				bool result = ContrastModeResolver.ResolveContrastMode(page.DIB, ref mode);
                return result;
		}

		/// <include file='include/ImGearRasterProcessingVerifier.CanApplyAdjustContrast.xml' path='/doc/member[@name="CanApplyAdjustContrast-ImGearRasterPage"]/*' />
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyAdjustContrast(ImageGear.Core.ImGearRasterPage)" />
		public bool CanApplyAdjustContrast(ImGearRasterPage page)
		{
			return CanApplyAdjustContrast(page, ImGearContrastModes.AUTO);
		}

		/// <include file='include/ImGearRasterProcessingVerifier.CanApplyAdjustContrast.xml' path='/doc/member[@name="CanApplyAdjustContrast-ImGearRasterPage-ImGearContrastModes"]/*' />
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyAdjustContrast(ImageGear.Core.ImGearRasterPage, ImageGear.Core.ImGearContrastModes)" />
		public bool CanApplyAdjustContrast(ImGearRasterPage page, ImGearContrastModes mode)
		{
            // && short-circuits, so ResolveContrastMode only ever sees valid ArrayDIB pages. The
            // resolved mode stays local, as in CanApplyInvertContrast.
            bool result = IsPageValid(page) && page.DIB is ArrayDIB &&
                ContrastModeResolver.ResolveContrastMode(page.DIB, ref mode);
            return result;
		}

		/// <include file='include/ImGearRasterProcessingVerifier.CanApplyStretchContrast.xml' path='/doc/member[@name="CanApplyStretchContrast-ImGearRasterPage"]/*' />
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyStretchContrast(ImageGear.Core.ImGearRasterPage)" />
		public bool CanApplyStretchContrast(ImGearRasterPage page)
		{
			return CanApplyStretchContrast(page, ImGearContrastModes.AUTO);
		}

		/// <include file='include/ImGearRasterProcessingVerifier.CanApplyStretchContrast.xml' path='/doc/member[@name="CanApplyStretchContrast-ImGearRasterPage-ImGearContrastModes"]/*' />
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyStretchContrast(ImageGear.Core.ImGearRasterPage, ImageGear.Core.ImGearContrastModes)" />
		public bool CanApplyStretchContrast(ImGearRasterPage page, ImGearContrastModes mode)
		{
            // This is the same chain as CanApplyAdjustContrast, and the same ordering rule
            // applies.
            bool result = IsPageValid(page) && page.DIB is ArrayDIB && 
        		ContrastModeResolver.ResolveContrastMode(page.DIB, ref mode);
            return result;
		}

		/// <include file='include/ImGearRasterProcessingVerifier.CanApplyEqualizeContrast.xml' path='/doc/member[@name="CanApplyEqualizeContrast-ImGearRasterPage"]/*' />
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyEqualizeContrast(ImageGear.Core.ImGearRasterPage)" />
		public bool CanApplyEqualizeContrast(ImGearRasterPage page)
		{
			return CanApplyEqualizeContrast(page, ImGearContrastModes.AUTO);
		}

		/// <include file='include/ImGearRasterProcessingVerifier.CanApplyEqualizeContrast.xml' path='/doc/member[@name="CanApplyEqualizeContrast-ImGearRasterPage-ImGearContrastModes"]/*' />
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyEqualizeContrast(ImageGear.Core.ImGearRasterPage, ImageGear.Core.ImGearContrastModes)" />
		public bool CanApplyEqualizeContrast(ImGearRasterPage page, ImGearContrastModes mode)
		{
            // Equalize also rejects pages with more than 16 bits per channel, while exactly 16
            // passes. The depth test runs last, after mode resolution.
            bool result = IsPageValid(page) && page.DIB is ArrayDIB &&
                ContrastModeResolver.ResolveContrastMode(page.DIB, ref mode) && !(page.DIB.BitsPerChannel > 16);
            return result;
		}
		/// <summary>
		/// Determines if a specific <see cref="ImageGear.Core.ImGearRasterPage" /> can be filtered
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to check against.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage" /> can be filtered, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyDemosaic(ImageGear.Core.ImGearRasterPage, ImageGear.Processing.ImGearDemosaicingMethods)" />
		public bool CanApplyDemosaic(ImGearRasterPage page)
		{
			// page must exist with valid dib
			if (!IsPageValid(page))
			{
				return false;
			}

			ImGearDIB dib = page.DIB;
			if (!(dib is ArrayDIB))
			{
				return false; // unsupported case
			}
			if (page.DIB.Palette != null)
			{
				return false; // demosaic supported only for gray and true colors
			}
			return true;
		}

		/// <summary>
		/// Determines if the <see cref="ImageGear.Core.ImGearRasterPage" /> object can be encrypted with a specified password.
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to check for encryption possibility against.</param>
		/// <param name="password">A password to encrypt the image.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage" /> can be filtered, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyCrypt(ImageGear.Core.ImGearRasterPage, string)" />
		public bool CanApplyCrypt(ImGearRasterPage page, string password)
		{
			// The page is never examined, not even for null, so the password alone decides. A null
			// password throws NullReferenceException when Length is read, and an empty one returns
			// false.
			if (password.Length <= 0)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Determines if a despeckle operation can be performed on the <see cref="ImageGear.Core.ImGearRasterPage" />.
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to verify against.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage" /> can be despeckled, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyDespeckle(ImageGear.Core.ImGearRasterPage, int, int, int)" />
		public bool CanApplyDespeckle(ImGearRasterPage page)
		{
			// Despeckle, FindSkewAngle and Deskew accept only run-length DIBs. This is the
			// opposite of the ArrayDIB-only filters further down.
			return IsPageValid(page) && page.DIB is RunLengthDib;
		}
		/// <summary>
		/// Determines if the angle of skew of the image in the <see cref="ImageGear.Core.ImGearRasterPage" /> can be found.
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to check for the angle of skew of the image against.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage" /> can return the angle of skew of the image, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.FindSkewAngle(ImageGear.Core.ImGearRasterPage, int)" />
		public bool CanApplyFindSkewAngle(ImGearRasterPage page)
		{
			return IsPageValid(page) && page.DIB is RunLengthDib;
		}

		/// <summary>
		/// Determines if the image inside the <see cref="ImageGear.Core.ImGearRasterPage" /> can be deskewed.
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to verify against.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage" /> can be deskewed, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.Deskew(ImageGear.Core.ImGearRasterPage, int)" />
		public bool CanApplyDeskew(ImGearRasterPage page)
		{
			return IsPageValid(page) && page.DIB is RunLengthDib;
		}

		/// <summary>
		/// Determines if the <see cref="ImageGear.Core.ImGearRasterPage" /> can be convolved.
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to check against.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage" /> can be convolved, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyConvolve(ImageGear.Core.ImGearRasterPage, ImageGear.Processing.ImGearConvolutionMask)" />
		public bool CanApplyConvolve(ImGearRasterPage page)
		{
			// Convolve, sharpen, median, unsharp mask, smooth and statistics all take any valid
			// ArrayDIB. Nothing here checks depth or colour space.
			return IsPageValid(page) && page.DIB is ArrayDIB;
		}

		/// <summary>
		/// Determines if the <see cref="ImageGear.Core.ImGearRasterPage" /> can be sharpened. 
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to check against.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage" /> can be sharpened,  <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplySharpen(ImageGear.Core.ImGearRasterPage)" />
		public bool CanApplySharpen(ImGearRasterPage page)
		{
			return IsPageValid(page) && page.DIB is ArrayDIB;
		}

		/// <summary>
		/// Determines if the <see cref="ImageGear.Core.ImGearRasterPage" /> can be present as having median colors.
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to check against.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage" /> can be present as having median colors, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyFilterWithMedian(ImageGear.Core.ImGearRasterPage, ImageGear.Processing.ImGearMedianFilterOptions)" />
		public bool CanApplyFilterWithMedian(ImGearRasterPage page)
		{
			return IsPageValid(page) && page.DIB is ArrayDIB;
		}

		/// <summary>
		/// Determines if the <see cref="ImageGear.Core.ImGearRasterPage" /> can be filtered with the Unsharp Mask filter.
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to check against.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage" /> can be filtered with the Unsharp Mask, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyFilterWithUnsharpMask(ImageGear.Core.ImGearRasterPage, ImageGear.Processing.ImGearUnsharpMaskFilterOptions)" />
		public bool CanApplyFilterWithUnsharpMask(ImGearRasterPage page)
		{
			return IsPageValid(page) && page.DIB is ArrayDIB;
		}

		/// <summary>
		/// Determines if the <see cref="ImageGear.Core.ImGearRasterPage" /> has been smoothed.
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to check against.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage" /> has been smoothed, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplySmooth(ImageGear.Core.ImGearRasterPage, ImageGear.Processing.ImGearSmoothOptions)" />
		public bool CanApplySmooth(ImGearRasterPage page)
		{
			return IsPageValid(page) && page.DIB is ArrayDIB;
		}

		/// <summary>
		/// Determines if the  <see cref="ImageGear.Core.ImGearRasterPage" />  parameter can calculate the minimum, maximum, mean, and standard deviation of each channel (band).
		/// </summary>
		/// <param name="page">The <see cref="ImageGear.Core.ImGearRasterPage" /> to check against.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage" /> object can
        /// calculate the minimum, maximum, mean, and standard deviation of each channel (band),
        /// <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyCalculateStatistics(ImageGear.Core.ImGearRasterPage, System.Int16[], ImageGear.Core.ImGearDoublePoint[], System.Double[], System.Double[])" />
		public bool CanApplyCalculateStatistics(ImGearRasterPage page)
		{
			// page must exist with valid dib
			if (!IsPageValid(page))
			{
				return false;
			}

			ImGearDIB dib = page.DIB;
			if (!(dib is ArrayDIB))
			{
				return false; // unsupported case
			}
			return true;
		}


		/// <summary>
		/// Determines if the morphological erode operation can be applied on the <see cref="ImageGear.Core.ImGearRasterPage" />.
		/// </summary>
		/// <param name="page"><see cref="ImageGear.Core.ImGearRasterPage" /> to erode.</param>
		/// <returns><b>true</b> if the morphological erode operation can be applied, <b>false</b> otherwise.</returns>
		public bool CanApplyErode(ImGearRasterPage page)
		{
			// This check is needed because the colour space is read from page.DIB before
			// IsPageValid runs.
			if (page == null)
			{
				return false;
			}

			// The colour space is read even for a page whose DIB then fails IsPageValid as empty.
			ImGearColorSpaceIDs space = page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
			// IsPageValid, with its licence check, still runs before the palette test. A page
			// passes if it is grayscale or has an ascending grayscale palette. Erode, dilate, open
			// and close share this exact test, so changing one means changing all four.
			return this.IsPageValid(page) && (space == ImGearColorSpaceIDs.Grayscale ||
				PaletteHelper.IsGrayscaleAscending(page.DIB.Palette));
		}

		/// <summary>
		/// Determines if the morphological dilate operation can be applied on the <see cref="ImageGear.Core.ImGearRasterPage" />.
		/// </summary>
		/// <param name="page"><see cref="ImageGear.Core.ImGearRasterPage" /> to dilate.</param>
		/// <returns><b>true</b> if the morphological dilate operation can be applied, <b>false</b> otherwise.</returns>
		public bool CanApplyDilate(ImGearRasterPage page)
		{
			if (page == null)
			{
				return false;
			}

			ImGearColorSpaceIDs space = page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
			// This is the same test as CanApplyErode.
			return this.IsPageValid(page) && (space == ImGearColorSpaceIDs.Grayscale ||
				PaletteHelper.IsGrayscaleAscending(page.DIB.Palette));
		}

		/// <summary>
		/// Determines if the morphological open operation can be applied on the <see cref="ImageGear.Core.ImGearRasterPage" />.
		/// </summary>
		/// <param name="page"><see cref="ImageGear.Core.ImGearRasterPage" /> to open.</param>
		/// <returns><b>true</b> if the morphological open operation can be applied, <b>false</b> otherwise.</returns>
		public bool CanApplyOpen(ImGearRasterPage page)
		{
			if (page == null)
			{
				return false;
			}

			ImGearColorSpaceIDs space = page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
			// This is the same test as CanApplyErode.
			return this.IsPageValid(page) && (space == ImGearColorSpaceIDs.Grayscale ||
				PaletteHelper.IsGrayscaleAscending(page.DIB.Palette));
		}

		/// <summary>
		/// Determines if the morphological close operation can be applied on the <see cref="ImageGear.Core.ImGearRasterPage" />.
		/// </summary>
		/// <param name="page"><see cref="ImageGear.Core.ImGearRasterPage" /> to close.</param>
		/// <returns><b>true</b> if the morphological close operation can be applied, <b>false</b> otherwise.</returns>
		public bool CanApplyClose(ImGearRasterPage page)
		{
			if (page == null)
			{
				return false;
			}

			ImGearColorSpaceIDs space = page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
			// This is the same test as CanApplyErode.
			return this.IsPageValid(page) && (space == ImGearColorSpaceIDs.Grayscale ||
				PaletteHelper.IsGrayscaleAscending(page.DIB.Palette));
		}
		
		
		/// <summary>
		/// Determines if the <see cref="ImageGear.Core.ImGearRasterPage.DIB" /> in the <see cref="ImageGear.Core.ImGearRasterPage" /> can be despeckled.
		/// </summary>
		/// <param name="page"><see cref="ImageGear.Core.ImGearRasterPage" /> to close.</param>
		/// <returns><b>true</b> if the <see cref="ImageGear.Core.ImGearRasterPage.DIB" />  can be despeckled, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyGeomDespeckle(ImageGear.Core.ImGearRasterPage, ImageGear.Processing.ImGearDespeckleTypes, ImageGear.Core.ImGearColor, Int32, Int32, Int32)" />
		public bool CanApplyGeomDespeckle(ImGearRasterPage page)
		{
			// Beyond the ArrayDIB type, GrayscaleSmoother must report an 8-bit grayscale DIB.
			return IsPageValid(page) && page.DIB is ArrayDIB && GrayscaleSmoother.IsGrayscale8Bit(page.DIB);
		}


		/// <summary>
		/// Determines if the local contrast of <see cref="ImageGear.Core.ImGearRasterPage.DIB" /> can be enhanced.
		/// </summary>
		/// <param name="page">An <see cref="ImageGear.Core.ImGearRasterPage" /> object to enhance.</param>
		/// <returns><b>true</b> if the local contrast of <see cref="ImageGear.Core.ImGearRasterPage.DIB" /> can be enhanced,
        /// <b>false</b>  otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyEnhanceLocal(ImageGear.Core.ImGearRasterPage, int)" />
		public bool CanApplyEnhanceLocal(ImGearRasterPage page)
		{
			// Beyond the ArrayDIB type, LocalContrastFilter must report an 8-bit gray DIB.
			return IsPageValid(page) && page.DIB is ArrayDIB && LocalContrastFilter.IsEightBitGray(page.DIB);
		}

		/// <summary>
		/// Determines if a distortion can be added to the image data within the <see cref="ImageGear.Core.ImGearRasterPage" />.
		/// </summary>
		/// <param name="page"><see cref="ImageGear.Core.ImGearRasterPage" /> to browse against for sepias.</param>
		/// <returns><b>true</b> if the distortion can be added, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.ApplyAddTilt(ImageGear.Core.ImGearRasterPage, int, int, int, int, double, ImageGear.Processing.ImGearAddTiltMethods)" />
		public bool CanApplyAddTilt(ImGearRasterPage page)
		{
			// AddTilt, FindTilt and RemoveTilt share TiltProcessor.IsSupported, so a change there
			// affects all three checks.
			return IsPageValid(page) && page.DIB is ArrayDIB && TiltProcessor.IsSupported(page.DIB);
		}

		/// <summary>
		/// Determines if the angle of the raster in the <see cref="ImageGear.Core.ImGearRasterPage" /> object can be found.
		/// </summary>
		/// <param name="page">An <see cref="ImageGear.Core.ImGearRasterPage" /> to orient.</param>
		/// <returns><b>true</b> if the angle of the raster can be found,
        /// <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.FindTilt(ImageGear.Core.ImGearRasterPage, double)" />
		public bool CanApplyFindTilt(ImGearRasterPage page)
		{
			return IsPageValid(page) && page.DIB is ArrayDIB && TiltProcessor.IsSupported(page.DIB);
		}

		/// <summary>
		/// Determines if the raster bitmap data in the <see cref="ImageGear.Core.ImGearRasterPage" /> object can be orientated.
		/// </summary>
		/// <param name="page"><see cref="ImageGear.Core.ImGearRasterPage" /> to orient.</param>
		/// <returns>
		///     <b>true</b> if the raster in the <see cref="ImageGear.Core.ImGearRasterPage" /> object can be orientated, 
		///     <b>false</b> otherwise.
		/// </returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.RemoveTilt(ImageGear.Core.ImGearRasterPage, int)" />
		public bool CanApplyRemoveTilt(ImGearRasterPage page)
		{
			return IsPageValid(page) && page.DIB is ArrayDIB && TiltProcessor.IsSupported(page.DIB);
		}

		/// <summary>
		/// Determines if a histogram can be constructed for the <see cref="ImageGear.Core.ImGearRasterPage" /> object.
		/// </summary>
		/// <param name="page">An <see cref="ImageGear.Core.ImGearRasterPage" /> object in which to create a histogram on.</param>
		/// <returns><b>true</b> if a histogram can be built, <b>false</b> otherwise.</returns>
		/// <seealso cref="ImageGear.Processing.ImGearRasterProcessing.TabulateHistogram(ImageGear.Core.ImGearRasterPage, ImageGear.Core.ImGearRasterPage, ImageGear.Core.ImGearRasterPointerF)" />
		public bool CanApplyTabulateHistogram(ImGearRasterPage page)
		{
			// Any valid page qualifies, whatever its DIB type or colour space.
			return IsPageValid(page);
		}
	}
}

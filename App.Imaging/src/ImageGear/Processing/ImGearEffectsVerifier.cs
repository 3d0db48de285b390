using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;
using App.Imaging;
using BagOperations;

namespace ImageGear.Processing
{
    /// <summary>
    ///Perform verification prior to certain image effects methods being called.
    /// </summary>
    public sealed class ImGearEffectsVerifier
    {
        /// <summary>
        /// Gate used by every CanApply check: false for a null page or an empty DIB; a present page
        /// also requires the Advanced Processing license.
        /// </summary>
        internal bool ValidatePage(ImGearRasterPage page)
        {
            if (page == null)
            {
                return false;
            }
            // Only a page that got past the null check reaches the license call, so a null page
            // never touches licensing. Anything that call does on a missing license happens before
            // the emptiness test.
            ImGearLicense.RequireFeature(ImGearLicenseFeature.PROCESSING_ADV, "Advanced Processing component");
            return !page.DIB.IsEmpty();
        }

        /// <summary>
        /// True only for a valid page with no alpha or extra channels whose colour space ID does
        /// not have both low bits set.
        /// </summary>
        internal bool IsSimpleColorSpace(ImGearRasterPage page)
        {
            if (!this.ValidatePage(page))
            {
                return false;
            }
            if (page.DIB.ColorSpace.ContainsAlpha || page.DIB.ColorSpace.ContainsExtra)
            {
                return false;
            }
            // Both low bits set (value & 3 == 3) excludes the colour space. For example, an ID
            // ending in binary 11 fails, while one ending in 01, 10 or 00 passes.
            if ((((int)page.DIB.ColorSpace.Value) & 3) != 3)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Verifies ApplyHotWax effect can be applied to a page.
        /// </summary>
        public bool CanApplyHotWax(ImGearRasterPage page)
        {	
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			// A binary bitmap is refused even when its colour space passes the simple check.
			if (page.DIB is RunLengthDib)
			{
				return false;
			}	    
		    return true;
        }

        /// <summary>
        /// Verifies ApplyGlowingEdges effect can be applied to a page.
        /// </summary>
        public bool CanApplyGlowingEdges(ImGearRasterPage page)
        {			
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
		        return false;	        
		    }
		    return true;
        }
        
        /// <summary>
        /// Verifies ApplySketch effect can be applied to a page.
        /// </summary>
        public bool CanApplySketch(ImGearRasterPage page)
        {
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
		    {
		        return false;
		    }
		    return true;
        }
                
        /// <summary>
        /// Verifies ApplyMonochromeFilm effect can be applied to a page.
        /// </summary>
        public bool CanApplyMonochromeFilm(ImGearRasterPage page)
        {
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
		    {
		        return false;
		    }	    
			// IsSimpleColorSpace has already returned false for this bit pattern, so this test
			// cannot fail here. Removing it does not change the result.
			if ((((int)page.DIB.ColorSpace.Value) & 3) == 3)
			{
				return false;
			}	    
			if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.I)
			{
				return false;
			}
		    return true;
        }

        /// <summary>
        /// Verifies ApplyBoost effect can be applied to a page.
        /// </summary>
        public bool CanApplyBoost(ImGearRasterPage page)
        {			
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
		    {
		        return false;
		    }	    
			// Duplicates the low-bit test already done in IsSimpleColorSpace, so the result stays
			// the same without it.
			if ((((int)page.DIB.ColorSpace.Value) & 3) == 3)
			{
				return false;
			}
	        return true;	    
        }        


        /// <summary>
        /// Verifies AdjustWhiteBalance effect can be applied to a page.
        /// </summary>
        public bool CanApplyAdjustWhiteBalance(ImGearRasterPage page)
        {			
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
				return false;
			}	    
			if ((((int)page.DIB.ColorSpace.Value) & 3) == 3)
			{
				return false;
			}	    
			if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.I)
			{
				return false;
			}
			return true;
        }
        

        /// <summary>
        /// Verifies - RemoveChromaticAberration effect can be applied to a page.
        /// </summary>
        public bool CanApplyRemoveChromaticAberration(ImGearRasterPage page)
        {			
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
				return false;
			}	    
			if ((((int)page.DIB.ColorSpace.Value) & 3) == 3)
			{
				return false;
			}	    
			if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.I)
			{
				return false;
			}
			return true;
        }

        /// <summary>
        /// Verifies ApplyHighDensityRangeEffect can be applied to a page.
        /// </summary>
        public bool CanApplyHighDensityRangeEffect(ImGearRasterPage page)
        {			
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
		    {
		        return false;
		    }	    
		    return true;
        }


        /// <summary>
        /// Verifies ApplyPicturize effect can be applied to a page.
        /// </summary>
        public bool CanApplyPicturize(ImGearRasterPage page)
        {			
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
				return false;
			}	    
		    return true;
        }  


        /// <summary>
        /// Verifies ApplyVignette effect can be applied to a page.
        /// </summary>
        public bool CanApplyVignette(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}	       		
			// Unlike the simple check, alpha is allowed here when it is not premultiplied, but
			// extra channels are never allowed. Because ValidatePage is used, the low-bit colour
			// space test has to be repeated below.
			if (page.DIB.ColorSpace.ContainsExtra || (page.DIB.ColorSpace.ContainsAlpha && page.DIB.ColorSpace.IsPremultiplied))
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
				return false;
			}
			if ((((int)page.DIB.ColorSpace.Value) & 3) == 3)
			{
				return false;
			}
			return true;
        }
        
        /// <summary>
        /// Verifies ApplyRoundCorners effect can be applied to a page.
        /// </summary>
        public bool CanApplyRoundCorners(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}	       		
			// Same rule as Vignette: non-premultiplied alpha passes, premultiplied alpha or extra
			// channels fail.
			if (page.DIB.ColorSpace.ContainsExtra || (page.DIB.ColorSpace.ContainsAlpha && page.DIB.ColorSpace.IsPremultiplied))
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
				return false;
			}
			if ((((int)page.DIB.ColorSpace.Value) & 3) == 3)
			{
				return false;
			}
            return true;            		        
        }

        /// <summary>
        /// Verifies ApplyNightVision effect can be applied to a page.
        /// </summary>
        public bool CanApplyNightVision(ImGearRasterPage page)
        {			
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
		    {
		        return false;
		    }	    
			return true;
        }

        /// <summary>
        /// Verifies ApplyToyCamera effect can be applied to a page.
        /// </summary>
        public bool CanApplyToyCamera(ImGearRasterPage page)
        {			
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
				return false;
			}
			return true;
        }

        /// <summary>
        /// Verifies ApplySepia effect can be applied to a page.
        /// </summary>
        public bool CanApplySepia(ImGearRasterPage page)
        {			
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
				return false;
			}	    
			if ((((int)page.DIB.ColorSpace.Value) & 3) == 3)
			{
				return false;
			}
			if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.I)
			{
				return false;
			}	    
			return true;
        }
        
        /// <summary>
        /// Verifies ApplyDuotone effect can be applied to a page.
        /// </summary>
        public bool CanApplyDuotone(ImGearRasterPage page)
        {			
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
				return false;
			}	    
			if ((((int)page.DIB.ColorSpace.Value) & 3) == 3)
			{
				return false;
			}
			if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.I)
			{
				return false;
			}	    
			return true;
        }
        
        /// <summary>
        /// Verifies ApplySpotlights effect can be applied to a page.
        /// </summary>
        public bool CanApplySpotlights(ImGearRasterPage page)
        {			
			if (this.IsSimpleColorSpace(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
				return false;
			}	    
			return true;
        }
        
        /// <summary>
        /// Verifies ApplySpotlightsPreview effect can be applied to a page.
        /// </summary>
        public bool CanApplySpotlightsPreview(ImGearRasterPage page, ImGearRasterPage previewPage)
        {
			// Both pages must pass the license and emptiness gate, and neither may be binary. The
			// colour space is not checked on either page.
			if (this.ValidatePage(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
				return false;
			}	    
			// The preview page goes through its own ValidatePage call, so a null preview gives
			// false and not an exception.
			if (this.ValidatePage(previewPage) == false)
			{
				return false;
			}
			if (previewPage.DIB is RunLengthDib)
			{
				return false;
			}	    
			return true;
        }

        /// <summary>
        /// Verifies ApplySolarize effect can be applied to a page.
        /// </summary>
        public bool CanApplySolarize(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}
			if (page.DIB is RunLengthDib)
			{
				return false;
			}
			// A page with no palette passes, and so does a page whose palette is gray. Any other
			// palette is refused.
			return page.DIB.Palette == null || PaletteHelper.IsLinearGrayRamp(page.DIB.Palette);
        }


        /// <summary>
        /// Verifies ApplyProcessArea effect can be applied to a page.
        /// </summary>
        public bool CanApplyProcessArea(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}        
			if (!(page.DIB is ArrayDIB))
			{
				return false;
			}
			// Any palette at all, gray or binary included, rejects this effect.
			if (page.DIB.Palette != null)
			{
				return false;
			}	    
            return true;
        }  


        /// <summary>
        /// Verifies ApplyMosaic effect can be applied to a page.
        /// </summary>
        public bool CanApplyMosaic(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}        
			if (!(page.DIB is ArrayDIB))
			{
				return false;
			}
			// Paletted pages pass only when the palette is gray or binary. A page with no palette
			// always passes this step.
			if (page.DIB.Palette != null && !PaletteHelper.IsLinearGrayRamp(page.DIB.Palette) && !PaletteHelper.IsLinearGrayRampReversed(page.DIB.Palette))
			{
				return false;
			}	    
            return true;
        }  


        /// <summary>
        /// Verifies ApplyPixelate effect can be applied to a page.
        /// </summary>
        public bool CanApplyPixelate(ImGearRasterPage page)
        {
            // Pixelate has exactly the rules of Mosaic, so changing Mosaic changes both.
            return this.CanApplyMosaic(page);
        }   
    

        /// <summary>
        /// Verifies ApplyPinch effect can be applied to a page.
        /// </summary>
        public bool CanApplyPinch(ImGearRasterPage page, bool interpolate)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}
			ImGearDIB dib = page.DIB;
			if (!(dib is ArrayDIB))
			{
				return false;
			}
			// The palette restriction applies only when interpolating. Without interpolation, any
			// palette is accepted.
			if (interpolate && dib.Palette != null && !PaletteHelper.IsLinearGrayRamp(page.DIB.Palette) && !PaletteHelper.IsLinearGrayRampReversed(page.DIB.Palette))
			{
				return false;
			}	    
            return true;
        }
        

        /// <summary>
        /// Verifies ApplyWave effect can be applied to a page.
        /// </summary>
        public bool CanApplyWave(ImGearRasterPage page, bool interpolate)
        {
            // Wave, Cylinder, Sphere and Parabola all delegate here, so a change to CanApplyPinch
            // affects all five.
            return this.CanApplyPinch(page, interpolate);
        }  


        /// <summary>
        /// Verifies ApplyCylinder effect can be applied to a page.
        /// </summary>
        public bool CanApplyCylinder(ImGearRasterPage page, bool interpolate)
        {
            return this.CanApplyPinch(page, interpolate);
        }  

        
        /// <summary>
        /// Verifies ApplySphere effect can be applied to a page.
        /// </summary>
        public bool CanApplySphere(ImGearRasterPage page, bool interpolate)
        {
            return this.CanApplyPinch(page, interpolate);
        }  


        /// <summary>
        /// Verifies ApplyParabola effect can be applied to a page.
        /// </summary>
        public bool CanApplyParabola(ImGearRasterPage page, bool interpolate)
        {
            return this.CanApplyPinch(page, interpolate);
        }  

        
        /// <summary>
        /// Verifies ApplyPerspective effect can be applied to a page.
        /// </summary>
        public bool CanApplyPerspective(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}
			if (!(page.DIB is ArrayDIB))
			{
				return false;
			}
            return true;
        }


        /// <summary>
        /// Verifies ApplyDropShadow effect can be applied to a page.
        /// </summary>
        public bool CanApplyDropShadow(ImGearRasterPage page)
        {	
			if (this.ValidatePage(page) == false)
			{
				return false;
			}
			if (!(page.DIB is ArrayDIB))
			{
				return false;
			}
			if (page.DIB.Palette != null && !PaletteHelper.IsLinearGrayRamp(page.DIB.Palette) && !PaletteHelper.IsLinearGrayRampReversed(page.DIB.Palette))
			{
				return false;
			}
	        return true;	    
        }


        /// <summary>
        /// Verifies ApplyEdgeDetection effect can be applied to a page.
        /// </summary>
        public bool CanApplyEdgeDetection(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}
			if (!(page.DIB is ArrayDIB))
			{
				return false;
			}
			// The final decision on the DIB is left to ImageFilters.IsEightBitGrayscale once the DIB is known
			// to be a ArrayDIB.
			return ColorConversion.ImageFilters.IsEightBitGrayscale(page.DIB);
        }        


        /// <summary>
        /// Verifies - ApplyEdgeMap effect can be applied to a page.
        /// </summary>
        public bool CanApplyEdgeMap(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}
			if (!(page.DIB is ArrayDIB))
			{
				return false;
			}
			return true;
        }


        /// <summary>
        /// Verifies ApplyFunctionalLights effect can be applied to a page.
        /// </summary>
        public bool CanApplyFunctionalLights(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}
			if (!(page.DIB is ArrayDIB))
			{
				return false;
			}
			if (page.DIB.Palette != null && !PaletteHelper.IsLinearGrayRamp(page.DIB.Palette) && !PaletteHelper.IsLinearGrayRampReversed(page.DIB.Palette))
			{
				return false;
			}
	        return true;			
        }

        /// <summary>
        /// Verifies ApplySpatter effect can be applied to a page.
        /// </summary>
        public bool CanApplySpatter(ImGearRasterPage page)
        {
            return this.ValidatePage(page);			       
        }     
        

        /// <summary>
        /// Verifies ApplyFragment effect can be applied to a page.
        /// </summary>
        public bool CanApplyFragment(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}        
			if (!(page.DIB is ArrayDIB))
			{
				return false;
			}
			if (page.DIB.Palette != null && !PaletteHelper.IsLinearGrayRamp(page.DIB.Palette) && !PaletteHelper.IsLinearGrayRampReversed(page.DIB.Palette))
			{
				return false;
			}	    
            return true;
        }        
        

        /// <summary>
        /// Verifies ApplyOilify effect can be applied to a page.
        /// </summary>
        public bool CanApplyOilify(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}        
			if (!(page.DIB is ArrayDIB))
			{
				return false;
			}
			// A page is refused only when all four conditions hold: a palette that is neither gray
			// nor binary, and more than 16 bits per channel. Either condition alone still passes.
			if (page.DIB.Palette != null && !PaletteHelper.IsLinearGrayRamp(page.DIB.Palette) && !PaletteHelper.IsLinearGrayRampReversed(page.DIB.Palette) && page.DIB.BitsPerChannel > 16)
			{
				return false;
			}
            return true;
        }        
        
        /// <summary>
        /// Verifies ApplyPointillist effect can be applied to a page.
        /// </summary>
        public bool CanApplyPointillist(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}        
			if (!(page.DIB is ArrayDIB))
			{
				return false;
			}
			return true;
		}        


        /// <summary>
        /// Verifies ApplyLensFlare effect can be applied to a page.
        /// </summary>
        public bool CanApplyLensFlare(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}        
			if (!(page.DIB is ArrayDIB))
			{
				return false;
			}
			// Only the colour part of the ID, taken through ColorMask, is compared, so RGB with
			// other flags set still matches RGB.
			if ((page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) != ImGearColorSpaceIDs.RGB)
			{
				return false;
			}
            return true;
        }        


        /// <summary>
        /// Verifies ApplyShear effect can be applied to a page.
        /// </summary>
        public bool CanApplyShear(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}        
            return true;
        }


        /// <summary>
        /// Verifies ApplyAging effect can be applied to a page.
        /// </summary>
        public bool CanApplyAging(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}        
			if (!(page.DIB is ArrayDIB))
			{
				return false;
			}
			if (page.DIB.Palette != null && !PaletteHelper.IsLinearGrayRamp(page.DIB.Palette) && !PaletteHelper.IsLinearGrayRampReversed(page.DIB.Palette))
			{
				return false;
			}
			// The masked colour family must be RGB, CMYK or I. This check runs after the palette
			// test, so both must pass.
			if ((page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) != ImGearColorSpaceIDs.RGB
				&& (page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) != ImGearColorSpaceIDs.CMYK
				&& (page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) != ImGearColorSpaceIDs.I)
			{
				return false;
			}
            return true;
        }


        /// <summary>
        /// Verifies ApplyRipple effect can be applied to a page.
        /// </summary>
        public bool CanApplyRipple(ImGearRasterPage page)
        {
			if (this.ValidatePage(page) == false)
			{
				return false;
			}        
            return true;
        }

    }
} // namespace ImageGear.Processing

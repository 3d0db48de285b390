/*
 * Each method reports whether one effect accepts a given raster page. Every method starts with
 * isPageValid or isColorPageValid, which return false for a null or empty page. Each method then
 * adds its own tests on the DIB's data interface, its palette kind and its colour-space ID. Some
 * methods only pass on another method's answer: Pixelate returns Mosaic's, and Wave, Cylinder,
 * Sphere and Parabola return Pinch's. The class keeps no state and its constructor does nothing,
 * so one instance can serve any number of calls. The only side effect is the license check made
 * for each non-null page.
 */
using ImageGear.Core;
using ImageGear.Processing.Internal;

namespace ImageGear.Processing
{
    public sealed partial class ImGearEffectsVerifier
    {
        /// <include file='ImGearDocs.xml' path='Class[@name="ImGearEffectsVerifier class"]/Constructor[@name="ImGearEffectsVerifier"]/*' />
        public ImGearEffectsVerifier()
        {
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyHotWax"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyHotWax"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyHotWax"]/RetValue/*' />
        public bool CanApplyHotWax(ImGearRasterPage page)
        {
            // This is the first step of the plain colour-effect rules. isColorPageValid refuses a
            // null or empty page, any alpha or extra channel, and any colour-space ID that carries
            // every CSID_YUV bit.
            if (!isColorPageValid(page))
                return false;

            // This is a type test on the DIB object. A DIB that implements IFLOATDATA is refused
            // whatever its colour space or depth.
            if (page.DIB is IFLOATDATA)
                return false;

            // Any non-empty page with no alpha, no extra channels, no YUV bits and no float data
            // passes. Bit depth and palette are never looked at here.
            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyGlowingEdges"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyGlowingEdges"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyGlowingEdges"]/RetValue/*' />
        public bool CanApplyGlowingEdges(ImGearRasterPage page)
        {
            // The checks and their order match CanApplyHotWax. These twin methods are separate
            // copies, so an edit to one does not carry over to the others.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySketch"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySketch"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySketch"]/RetValue/*' />
        public bool CanApplySketch(ImGearRasterPage page)
        {
            // The rule set is identical to CanApplyHotWax: the colour-page test first, then the
            // float-data refusal.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyMonochromeFilm"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyMonochromeFilm"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyMonochromeFilm"]/RetValue/*' />
        public bool CanApplyMonochromeFilm(ImGearRasterPage page)
        {
            // This method starts like CanApplyHotWax and adds two colour-space tests after the
            // float check.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            // The raw ID is read once here and then compared both as a bit mask and by exact
            // value.
            ImGearColorSpaceIDs lColorSpaceId = page.DIB.ColorSpace.Value;

            // This is a mask test, so the page is refused when its ID contains every bit of
            // CSID_YUV. An ID with extra flag bits on top of CSID_YUV is refused too, not only
            // CSID_YUV itself.
            if ((lColorSpaceId & ImGearColorSpaceIDs.CSID_YUV) == ImGearColorSpaceIDs.CSID_YUV)
                return false;

            // The comparison is exact, so only the plain CSID_BGR value is refused. Any ID that
            // differs from it in even one bit passes this step.
            if (lColorSpaceId == ImGearColorSpaceIDs.CSID_BGR)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyBoost"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyBoost"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyBoost"]/RetValue/*' />
        public bool CanApplyBoost(ImGearRasterPage page)
        {
            // Unlike CanApplyMonochromeFilm, this method has no CSID_BGR test. A plain BGR page
            // that clears the colour and float checks is accepted.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            ImGearColorSpaceIDs lColorSpaceId = page.DIB.ColorSpace.Value;

            if ((lColorSpaceId & ImGearColorSpaceIDs.CSID_YUV) == ImGearColorSpaceIDs.CSID_YUV)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyAdjustWhiteBalance"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyAdjustWhiteBalance"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyAdjustWhiteBalance"]/RetValue/*' />
        public bool CanApplyAdjustWhiteBalance(ImGearRasterPage page)
        {
            // The rules match CanApplyMonochromeFilm: a colour page, no float data, no YUV bits
            // and not exactly CSID_BGR.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            ImGearColorSpaceIDs lColorSpaceId = page.DIB.ColorSpace.Value;

            if ((lColorSpaceId & ImGearColorSpaceIDs.CSID_YUV) == ImGearColorSpaceIDs.CSID_YUV)
                return false;

            if (lColorSpaceId == ImGearColorSpaceIDs.CSID_BGR)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyRemoveChromaticAberration"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyRemoveChromaticAberration"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyRemoveChromaticAberration"]/RetValue/*' />
        public bool CanApplyRemoveChromaticAberration(ImGearRasterPage page)
        {
            // This method follows the CanApplyMonochromeFilm rule set, including the refusal of an
            // exact CSID_BGR ID.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            ImGearColorSpaceIDs lColorSpaceId = page.DIB.ColorSpace.Value;

            if ((lColorSpaceId & ImGearColorSpaceIDs.CSID_YUV) == ImGearColorSpaceIDs.CSID_YUV)
                return false;

            if (lColorSpaceId == ImGearColorSpaceIDs.CSID_BGR)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyHighDensityRangeEffect"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyHighDensityRangeEffect"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyHighDensityRangeEffect"]/RetValue/*' />
        public bool CanApplyHighDensityRangeEffect(ImGearRasterPage page)
        {
            // Only the colour-page and float tests apply here, as in CanApplyHotWax, so BGR pages
            // are accepted.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPicturize"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPicturize"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPicturize"]/RetValue/*' />
        public bool CanApplyPicturize(ImGearRasterPage page)
        {
            // The two checks match CanApplyHotWax, with no palette or colour-space test after
            // them.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyVignette"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyVignette"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyVignette"]/RetValue/*' />
        public bool CanApplyVignette(ImGearRasterPage page)
        {
            // This starts from isPageValid, not isColorPageValid, so alpha is judged by the next
            // line instead of being refused outright.
            if (!isPageValid(page))
                return false;

            // Extra channels are always refused, but alpha is refused only when it is
            // premultiplied. A page whose alpha is not premultiplied goes on to the later tests.
            if (page.DIB.ColorSpace.ContainsExtra || (page.DIB.ColorSpace.ContainsAlpha && page.DIB.ColorSpace.IsPremultiplied))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            // isPageValid does no YUV test, so this method makes its own, using the same mask
            // comparison as isColorPageValid.
            if ((page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.CSID_YUV) == ImGearColorSpaceIDs.CSID_YUV)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyRoundCorners"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyRoundCorners"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyRoundCorners"]/RetValue/*' />
        public bool CanApplyRoundCorners(ImGearRasterPage page)
        {
            // The sequence matches CanApplyVignette: basic validity, then extras and premultiplied
            // alpha, then float data, then YUV bits.
            if (!isPageValid(page))
                return false;

            if (page.DIB.ColorSpace.ContainsExtra || (page.DIB.ColorSpace.ContainsAlpha && page.DIB.ColorSpace.IsPremultiplied))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            if ((page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.CSID_YUV) == ImGearColorSpaceIDs.CSID_YUV)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyNightVision"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyNightVision"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyNightVision"]/RetValue/*' />
        public bool CanApplyNightVision(ImGearRasterPage page)
        {
            // The rules are the same as CanApplyHotWax: a colour page with no float data.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyToyCamera"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyToyCamera"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyToyCamera"]/RetValue/*' />
        public bool CanApplyToyCamera(ImGearRasterPage page)
        {
            // The two checks match CanApplyHotWax, so BGR and every other non-YUV space without
            // alpha pass.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySepia"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySepia"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySepia"]/RetValue/*' />
        public bool CanApplySepia(ImGearRasterPage page)
        {
            // The rules are the same as CanApplyMonochromeFilm, so pages whose ID is exactly
            // CSID_BGR are refused.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            ImGearColorSpaceIDs lColorSpaceId = page.DIB.ColorSpace.Value;

            if ((lColorSpaceId & ImGearColorSpaceIDs.CSID_YUV) == ImGearColorSpaceIDs.CSID_YUV)
                return false;

            if (lColorSpaceId == ImGearColorSpaceIDs.CSID_BGR)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyDuotone"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyDuotone"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyDuotone"]/RetValue/*' />
        public bool CanApplyDuotone(ImGearRasterPage page)
        {
            // This is the CanApplyMonochromeFilm rule set again: colour page, no float, no YUV
            // bits, not exactly CSID_BGR.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            ImGearColorSpaceIDs lColorSpaceId = page.DIB.ColorSpace.Value;

            if ((lColorSpaceId & ImGearColorSpaceIDs.CSID_YUV) == ImGearColorSpaceIDs.CSID_YUV)
                return false;

            if (lColorSpaceId == ImGearColorSpaceIDs.CSID_BGR)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySpotlights"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySpotlights"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySpotlights"]/RetValue/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySpotlights"]/SeeAlso/*' />
        public bool CanApplySpotlights(ImGearRasterPage page)
        {
            // Spotlights uses the colour-page rules, while CanApplySpotlightsPreview below needs
            // only basic validity.
            if (!isColorPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySpotlightsPreview"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySpotlightsPreview"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySpotlightsPreview"]/Params/Param[@name="previewPage"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySpotlightsPreview"]/RetValue/*' />
        public bool CanApplySpotlightsPreview(ImGearRasterPage page, ImGearRasterPage previewPage)
        {
            // Both pages go through isPageValid, so the license check runs once for each non-null
            // page. Neither page is held to the alpha, extra-channel or YUV rules of
            // isColorPageValid.
            if (!isPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            // The preview page is tested only after the main page has passed. A null previewPage
            // is reported as false.
            if (!isPageValid(previewPage))
                return false;

            if (previewPage.DIB is IFLOATDATA)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySolarize"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySolarize"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySolarize"]/RetValue/*' />
        public bool CanApplySolarize(ImGearRasterPage page)
        {
            // Solarize does not demand unsigned integer data; any DIB that is not IFLOATDATA can
            // pass.
            if (!isPageValid(page))
                return false;

            if (page.DIB is IFLOATDATA)
                return false;

            // A page without a palette skips the palette test entirely.
            if (page.DIB.Palette != null)
            {
                // The palette must be grayscale. An RGB palette, which CanApplyMosaic would
                // accept, is refused here.
                if (!ImGearCommonVerifier.isGrayscalePalette(page.DIB.Palette))
                    return false;
            }

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyProcessArea"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyProcessArea"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyProcessArea"]/RetValue/*' />
        public bool CanApplyProcessArea(ImGearRasterPage page)
        {
            if (!isPageValid(page))
                return false;

            // The page's DIB must implement IUNSIGNEDDATA8_16. This single test refuses every
            // other data interface, float included.
            if (!(page.DIB is IUNSIGNEDDATA8_16))
                return false;

            // Any palette at all is refused, grayscale included, so only pages without a palette
            // pass.
            if (page.DIB.Palette != null)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyMosaic"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyMosaic"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyMosaic"]/RetValue/*' />
        public bool CanApplyMosaic(ImGearRasterPage page)
        {
            if (!isPageValid(page))
                return false;

            // The DIB must implement IUNSIGNEDDATA8_16; any other data interface ends the check
            // here.
            if (!(page.DIB is IUNSIGNEDDATA8_16))
                return false;

            if (page.DIB.Palette != null)
            {
                // A page with a palette passes only when the palette is grayscale or RGB. The RGB
                // test runs only when the grayscale test fails.
                if (!ImGearCommonVerifier.isGrayscalePalette(page.DIB.Palette) &&
                    !ImGearCommonVerifier.isRGBPalette(page.DIB.Palette))
                    return false;
            }

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPixelate"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPixelate"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPixelate"]/RetValue/*' />
        public bool CanApplyPixelate(ImGearRasterPage page)
        {
            // Pixelate shares Mosaic's rules exactly, so a change to CanApplyMosaic changes both
            // answers.
            return CanApplyMosaic(page);
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPinch"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPinch"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPinch"]/Params/Param[@name="interpolate"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPinch"]/RetValue/*' />
        public bool CanApplyPinch(ImGearRasterPage page, bool interpolate)
        {
            if (!isPageValid(page))
                return false;

            ImGearDIB lDIB = page.DIB;

            // The data-type test applies whether or not interpolate is set.
            if (!(lDIB is IUNSIGNEDDATA8_16))
                return false;

            // The palette kind matters only when interpolating. With interpolate false, a page
            // with any palette passes once the data-type test does.
            if (interpolate && lDIB.Palette != null)
            {
                if (!ImGearCommonVerifier.isGrayscalePalette(page.DIB.Palette) &&
                    !ImGearCommonVerifier.isRGBPalette(page.DIB.Palette))
                    return false;
            }

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyWave"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyWave"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyWave"]/Params/Param[@name="interpolate"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyWave"]/RetValue/*' />
        public bool CanApplyWave(ImGearRasterPage page, bool interpolate)
        {
            // Wave, Cylinder, Sphere and Parabola each pass their page and interpolate flag
            // straight to CanApplyPinch, so these five methods always agree.
            return CanApplyPinch(page, interpolate);
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyCylinder"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyCylinder"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyCylinder"]/Params/Param[@name="interpolate"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyCylinder"]/RetValue/*' />
        public bool CanApplyCylinder(ImGearRasterPage page, bool interpolate)
        {
            return CanApplyPinch(page, interpolate);
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySphere"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySphere"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySphere"]/Params/Param[@name="interpolate"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySphere"]/RetValue/*' />
        public bool CanApplySphere(ImGearRasterPage page, bool interpolate)
        {
            return CanApplyPinch(page, interpolate);
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyParabola"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyParabola"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyParabola"]/Params/Param[@name="interpolate"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyParabola"]/RetValue/*' />
        public bool CanApplyParabola(ImGearRasterPage page, bool interpolate)
        {
            return CanApplyPinch(page, interpolate);
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPerspective"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPerspective"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPerspective"]/RetValue/*' />
        public bool CanApplyPerspective(ImGearRasterPage page)
        {
            // Perspective checks only validity and the IUNSIGNEDDATA8_16 data type. Any palette
            // and any colour space pass.
            if (!isPageValid(page))
                return false;

            if (!(page.DIB is IUNSIGNEDDATA8_16))
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyDropShadow"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyDropShadow"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyDropShadow"]/RetValue/*' />
        public bool CanApplyDropShadow(ImGearRasterPage page)
        {
            // The palette rule is the same as CanApplyMosaic: no palette, or a grayscale or RGB
            // one.
            if (!isPageValid(page))
                return false;

            if (!(page.DIB is IUNSIGNEDDATA8_16))
                return false;

            if (page.DIB.Palette != null)
            {
                if (!ImGearCommonVerifier.isGrayscalePalette(page.DIB.Palette) &&
                    !ImGearCommonVerifier.isRGBPalette(page.DIB.Palette))
                    return false;
            }

            return true;
        }

		/// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyEdgeDetection"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyEdgeDetection"]/Params/Param[@name="page"]/*' />
		/// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyEdgeDetection"]/RetValue/*' />
        public bool CanApplyEdgeDetection(ImGearRasterPage page)
        {
            // The order of the short-circuit matters. EdgeDetectionVerifier.CanProcess is reached
            // only for a non-null, non-empty page whose DIB implements IUNSIGNEDDATA8_16.
            return isPageValid(page) && (page.DIB is IUNSIGNEDDATA8_16) && EdgeDetectionVerifier.CanProcess(page.DIB);
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyEdgeMap"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyEdgeMap"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyEdgeMap"]/RetValue/*' />
        public bool CanApplyEdgeMap(ImGearRasterPage page)
        {
            // EdgeMap has no palette or colour-space test, only validity and the data-type check.
            return isPageValid(page) && (page.DIB is IUNSIGNEDDATA8_16);
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyFunctionalLights"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyFunctionalLights"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyFunctionalLights"]/RetValue/*' />
        public bool CanApplyFunctionalLights(ImGearRasterPage page)
        {
            // The rule set is the same as CanApplyMosaic: unsigned data, and a palette, if
            // present, that is grayscale or RGB.
            if (!isPageValid(page))
                return false;

            if (!(page.DIB is IUNSIGNEDDATA8_16))
                return false;

            if (page.DIB.Palette != null)
            {
                if (!ImGearCommonVerifier.isGrayscalePalette(page.DIB.Palette) &&
                    !ImGearCommonVerifier.isRGBPalette(page.DIB.Palette))
                    return false;
            }

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySpatter"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySpatter"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplySpatter"]/RetValue/*' />
        public bool CanApplySpatter(ImGearRasterPage page)
        {
            // Only basic validity is required, so float data, palettes, alpha and any colour space
            // are accepted on a non-empty page.
            if (!isPageValid(page))
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyFragment"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyFragment"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyFragment"]/RetValue/*' />
        public bool CanApplyFragment(ImGearRasterPage page)
        {
            // The rules are the same as CanApplyMosaic and CanApplyDropShadow.
            if (!isPageValid(page))
                return false;

            if (!(page.DIB is IUNSIGNEDDATA8_16))
                return false;

            if (page.DIB.Palette != null)
            {
                if (!ImGearCommonVerifier.isGrayscalePalette(page.DIB.Palette) &&
                    !ImGearCommonVerifier.isRGBPalette(page.DIB.Palette))
                    return false;
            }

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyOilify"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyOilify"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyOilify"]/RetValue/*' />
        public bool CanApplyOilify(ImGearRasterPage page)
        {
            if (!isPageValid(page))
                return false;

            if (!(page.DIB is IUNSIGNEDDATA8_16))
                return false;

            if (page.DIB.Palette != null)
            {
                // All three conditions must hold for a refusal. A palette that is neither
                // grayscale nor RGB is rejected only when BitsPerChannel is above 16; at 8 bits
                // per channel such a palette passes.
                if (!ImGearCommonVerifier.isGrayscalePalette(page.DIB.Palette) &&
                    !ImGearCommonVerifier.isRGBPalette(page.DIB.Palette) &&
                     page.DIB.BitsPerChannel > 16)
                    return false;
            }

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPointillist"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPointillist"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyPointillist"]/RetValue/*' />
        public bool CanApplyPointillist(ImGearRasterPage page)
        {
            // As in CanApplyPerspective, only validity and data type are checked.
            if (!isPageValid(page))
                return false;

            if (!(page.DIB is IUNSIGNEDDATA8_16))
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyLensFlare"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyLensFlare"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyLensFlare"]/RetValue/*' />
        public bool CanApplyLensFlare(ImGearRasterPage page)
        {
            if (!isPageValid(page))
                return false;

            if (!(page.DIB is IUNSIGNEDDATA8_16))
                return false;

            // Masking with CSID_BaseMask drops the flag bits, so only the base colour-space value
            // is compared.
            ImGearColorSpaceIDs lBaseColorSpaceId = page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.CSID_BaseMask;
            // Only a base of CSID_RGB passes. A BGR page, for instance, is refused here although
            // CanApplyAging accepts it.
            if (lBaseColorSpaceId != ImGearColorSpaceIDs.CSID_RGB)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyShear"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyShear"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyShear"]/RetValue/*' />
        public bool CanApplyShear(ImGearRasterPage page)
        {
            // As in CanApplySpatter, a non-null, non-empty page is all that is needed.
            if (!isPageValid(page))
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyAging"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyAging"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyAging"]/RetValue/*' />
        public bool CanApplyAging(ImGearRasterPage page)
        {
            if (!isPageValid(page))
                return false;

            if (!(page.DIB is IUNSIGNEDDATA8_16))
                return false;

            if (page.DIB.Palette != null)
            {
                if (!ImGearCommonVerifier.isGrayscalePalette(page.DIB.Palette) &&
                    !ImGearCommonVerifier.isRGBPalette(page.DIB.Palette))
                    return false;
            }

            // The base-masked ID is compared, not the raw value, so flag bits added to a BGR, YUV
            // or RGB ID do not matter.
            ImGearColorSpaceIDs lColorSpaceId = page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.CSID_BaseMask;
            // Unlike the colour effects, Aging accepts YUV and BGR bases along with RGB; every
            // other base is refused.
            if (lColorSpaceId != ImGearColorSpaceIDs.CSID_BGR &&
                lColorSpaceId != ImGearColorSpaceIDs.CSID_YUV &&
                lColorSpaceId != ImGearColorSpaceIDs.CSID_RGB)
                return false;

            return true;
        }

        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyRipple"]/Brief/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyRipple"]/Params/Param[@name="page"]/*' />
        /// <include file='ImGearDocs.xml' path='Methods[@name="CanApplyRipple"]/RetValue/*' />
        public bool CanApplyRipple(ImGearRasterPage page)
        {
            // As in CanApplySpatter and CanApplyShear, Ripple needs only a non-null, non-empty
            // page.
            if (!isPageValid(page))
                return false;

            return true;
        }
    }
}

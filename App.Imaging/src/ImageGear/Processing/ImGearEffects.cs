using App.Metadata;
using System;
using ImageGear.Core;
using App.Imaging;
using BagOperations;
using ColorConversion;

namespace ImageGear.Processing
{
    /// <summary>
    /// ImGearEffects class contains functions, which change image brightness, contrast,
    /// saturation.
    /// </summary>
    public sealed class ImGearEffects
    {
        /// <summary>
        /// One verifier instance is shared by every method of the class through the Verifier
        /// property.
        /// </summary>
        static private ImGearEffectsVerifier verifier = new ImGearEffectsVerifier();

        /// <summary>
        /// This rejects a page the verifier does not accept, such as a null page or one without an
        /// allocated image, with ERR_GENERIC.
        /// </summary>
        static private void CheckPage(ImGearRasterPage page)
        {
            if(!ImGearEffects.Verifier.ValidatePage(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Invalid page specified. It must be non-null and have allocated image.");
            }
        }

        /// <summary>
        /// Returns instance of the verifier for the ImGearEffects class.
        /// </summary>
        static public ImGearEffectsVerifier Verifier
        {
            get
            {
                return ImGearEffects.verifier;
            }
        }

        /// <summary>
        /// Simulates the darkroom solarization technique.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="threshold">Parameter specifies threshold value.
        /// The pixels that possessed the value on the specified channel greater than the threshold will be
        /// altered by this Enhance function and the pixels that possessed the value on the specified channel
        /// less than the threshold will remain unchanged.</param>
        static public void Solarize(ImGearRasterPage page, Int32 threshold)
        {
			ImGearEffects.CheckPage(page);
            ImGearEffects.Solarize(page, threshold, ImGearContrastModes.PIXEL, new ImGearChannelRange(0, page.DIB.ChannelCount), new ImGearContrastOptions());
        }

        /// <summary>
        /// This overload converts the page to the default contrast options and then calls the full
        /// overload.
        /// </summary>
        static public void Solarize(ImGearRasterPage page, Int32 threshold, ImGearContrastModes mode, ImGearChannelRange channels)
        {
			ImGearEffects.CheckPage(page);
            ImGearEffects.Solarize(page, threshold, ImGearContrastModes.PIXEL, channels, new ImGearContrastOptions());
        }

        /// <summary>
        /// Simulates the darkroom solarization technique.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="threshold">Parameter specifies threshold value.
        /// The pixels that possessed the value on the specified channel greater than the threshold will be
        /// altered by this Enhance function and the pixels that possessed the value on the specified channel
        /// less than the threshold will remain unchanged.</param>
        /// <param name="mode">This parameter indicates whether to process the specified bands one at a time or as a unit.</param>
        /// <param name="channels">Bands that need to be processed.</param>
        /// <param name="options">Some options for the exposure contrast filter.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Solarize, the exception with
        /// ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB error code will be generated.</exception>
        static public void Solarize(ImGearRasterPage page, Int32 threshold, ImGearContrastModes mode, ImGearChannelRange channels, ImGearContrastOptions options)
        {
			ImGearEffects.CheckPage(page);
            if (!ImGearEffects.Verifier.CanApplySolarize(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            // The next block picks one of two ways to honour a region of interest. With no ROI,
            // rect stays s_Empty and page1 is the page itself. With a mask ROI, the effect runs on
            // a copy of the mask's bounding rectangle and the copy is merged back afterwards. With
            // any other ROI, the page is processed in place and only its bounding rectangle is
            // passed on.
            ImGearRectangle rect = ImGearRectangle.s_Empty;
            ImGearRasterPage page1 = page;
            if (page.ROI != null)
            {
                if (page.ROI is ImGearROIMask)
                {
                    // A mask ROI cannot be passed as a rectangle, so the bounding box is
                    // duplicated into a separate page. That page is filtered whole and then handed
                    // back to the source page.
                    page1 = page.DuplicateRect(page.ROI.BoundRectangle);
                    // If the duplicate cannot be made, the method returns without changing the
                    // page and without raising an error.
                    if (page1 == null)
                    {
                        return;
                    }					
                }
                else
                {
                    rect = page.ROI.BoundRectangle;
                }				
            }
            // The call on page runs unless the caller asked to ignore DICOM display settings. It
            // runs on the source page, not on page1.
            if (!options.IgnoreDICOMDisplaySettings)
            {
                page.ApplyDicomDisplaySettings();
            }            

            // The filter result replaces the DIB of page1. When there is no mask ROI, page1 is the
            // page, so the change lands in place.
            page1.InternalDIB = ContrastProcessor.ApplyNegate(page1.DIB, threshold, channels.Start, channels.Count, (IImGearRectangle)rect, true);
			// The two pages differ only in the mask-ROI case. The processed duplicate is then
			// passed back to the source page.
			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
        }

        /// <summary>
        /// Enhance image brightness wich increases saturation.
        /// </summary>
        /// <param name="page">Processed image page.</param>
        /// <param name="strength">Factor for the saturation.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Boost, the exception with
        /// ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB error code will be generated.</exception>
        static public void Boost(ImGearRasterPage page, Double strength)
        {
            if (!ImGearEffects.Verifier.CanApplyBoost(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }
            // Factors below 1 are raised to 1, so this method never lowers saturation. For
            // example, 0.4 behaves exactly like 1.
            if (strength < 1)
                strength = 1;
            // The saturation work runs on an 8-bit RGB form of the page. Restore must follow it so
            // the page goes back to its own format.
            TemporaryPageConverter ss = new TemporaryPageConverter(page, "RGB8");
            new SaturationClass(page, strength, true);
            ss.Restore();
        }

        /// <summary>
        /// Converts an input image into a night vision-like image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="preset">Night vision preset.</param>
        /// <param name="noise">Specifies the level of noise.</param>
        /// <param name="borderWidth">Specifies the width of the smooth border.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.NightVision, the exception with
        /// ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB error code will be generated.</exception>
        static public void NightVision(ImGearRasterPage page, ImGearNightVisionPresets preset, Int32 borderWidth, double noise)
        {
            if (!ImGearEffects.Verifier.CanApplyNightVision(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }
            // Each preset builds a soft-edged shape sized from the page, picks an inside and an
            // outside colour, and calls ApplyNightVisionMask. A preset value not listed here falls
            // through and leaves the page unchanged.
            switch (preset)
            {
                case ImGearNightVisionPresets.Binoculars:
                    ImGearBinocular bin = new ImGearBinocular();
                    Int32 height = page.DIB.Height;
                    Int32 width = page.DIB.Width;
                    Int32 difference = 0;
                    // The threshold is 5/3, so a page more than 5:3 wide counts as a wide frame
                    // and the binocular shape is sized from the height. Otherwise it is sized from
                    // the width.
                    if ((width * 1f / height) > 1.6666666666666667)
                    {
                        // Example for a 1000×500 page: the ratio is 2, so difference = 416.
                        // LeftTop = (146, 41) and RightBottom = (854, 459). Distance = 291 and the
                        // soft edge is 20.
                        difference = (Int32)(height / 1.2f);
                        bin.LeftTop = new ImGearPoint((Int32)((width - difference * 1.7) / 2), height / 12);
                        // RightBottom mirrors LeftTop about the page centre, so the shape stays
                        // centred horizontally and vertically.
                        bin.RightBottom = new ImGearPoint(width - bin.LeftTop.X, height - bin.LeftTop.Y);
                        bin.Distance = (Int32)(difference * 0.7);
                    }
                    else
                    {
                        // Example for an 800×600 page: the ratio is 1.33, so difference = 666.
                        // LeftTop.X = (800 − 1198) / 2 = −199, which puts the shape past the left
                        // edge. Distance = 333.
                        difference = (Int32)(width / 1.2f);
                        bin.LeftTop = new ImGearPoint((Int32)((width - difference * 1.8) / 2), height / 12);
                        bin.RightBottom = new ImGearPoint(width - bin.LeftTop.X, height - bin.LeftTop.Y);
                        bin.Distance = (Int32)(difference / 2);
                    }
                    // The soft-edge width is one twentieth of difference, so the blur at the edge
                    // grows with the page size.
                    ShapeBase resultBin = SoftEdgeShape.Create(bin, (Int32)(difference / 20), 1);
                    // Each colour has three channels of 8 bits, which matches the 8-bit RGB form
                    // that ApplyNightVisionMask converts the page to.
                    ImGearPixel cBin = new ImGearPixel(3, 8);
                    ImGearPixel cOut = new ImGearPixel(3, 8);
                    cBin[0] = 0;
                    cBin[1] = 255;
                    cBin[2] = 85;
                    cOut[0] = 255;
                    cOut[1] = 0;
                    cOut[2] = 0;
                    // The trailing arguments are blend 0.35, mode 2 and saturation 0.25. Several
                    // other presets repeat them with different colours and shapes.
                    ImGearEffects.ApplyNightVisionMask(page, resultBin, cBin, cOut, noise, (Double)0.35f, 2, (Double)0.25);
                    return;

                case ImGearNightVisionPresets.NVP_BODY_LINE:
                    ImGearRoundedRectangle bodyLine = new ImGearRoundedRectangle();
                    Int32 height1 = page.DIB.Height;
                    Int32 width1 = page.DIB.Width;
                    // The inset is fixed in pixels: 95 on the left and top, and width − 96 /
                    // height − 96 on the right and bottom. The soft edge is also 95, so the fade
                    // reaches the page border. On pages narrower than about 190 pixels the corners
                    // cross.
                    bodyLine.LeftTop = new ImGearPoint(95, 95);
                    bodyLine.RightBottom = new ImGearPoint(width1 - 96, height1 - 96);
                    // The corner radius is one twentieth of the shorter side. For example, a
                    // 1000×600 page gets a radius of 30.
                    if (width1 > height1)
                    {
                        bodyLine.Radius = (Int32)(height1 / 20);
                    }
                    else
                    {
                        bodyLine.Radius = (Int32)(width1 / 20);
                    }
                    ShapeBase resultBodyLine = SoftEdgeShape.Create(bodyLine, 95, 1);

                    ImGearPixel cBodyLineBin = new ImGearPixel(3, 8);
                    ImGearPixel cBodyLineOut = new ImGearPixel(3, 8);
                    cBodyLineBin[0] = 0;
                    cBodyLineBin[1] = 255;
                    cBodyLineBin[2] = 85;
                    cBodyLineOut[0] = 255;
                    cBodyLineOut[1] = 0;
                    cBodyLineOut[2] = 0;
                    ImGearEffects.ApplyNightVisionMask(page, resultBodyLine, cBodyLineBin, cBodyLineOut, noise, (Double)0.35f, 2, (Double)0.25);
                    return;

                case ImGearNightVisionPresets.NVP_GREENS:
                    ImGearEllipse greens = new ImGearEllipse();
                    ImGearPixel cGreensBin = new ImGearPixel(3, 8);
                    ImGearPixel cGreensOut = new ImGearPixel(3, 8);
                    Int32 height2 = page.DIB.Height;
                    Int32 width2 = page.DIB.Width;
                    Int32 diameter = 0;
                    // The circle diameter is half the shorter side. For example, an 800×600 page
                    // gives 300.
                    if (width2 > height2)
                    {
                        diameter = (Int32)(height2 / 2);
                    }
                    else
                    {
                        diameter = (Int32)(width2 / 2);
                    }
                    // This centres the circle. For 800×600 with diameter 300, LeftTop = (250, 150)
                    // and RightBottom = (550, 450). The soft edge is 15.
                    greens.LeftTop = new ImGearPoint((Int32)((width2 - diameter) / 2), (Int32)((height2 - diameter) / 2));
                    greens.RightBottom = new ImGearPoint(width2 - (Int32)((width2 - diameter) / 2), height2 - (Int32)((height2 - diameter) / 2));
                    ShapeBase resultGreens = SoftEdgeShape.Create(greens, (Int32)(diameter / 20), 1);

                    cGreensBin[0] = 0;
                    cGreensBin[1] = 255;
                    cGreensBin[2] = 0;
                    cGreensOut[0] = 255;
                    cGreensOut[1] = 0;
                    cGreensOut[2] = 0;
                    // Mode 0 here, where the binocular and body-line presets use mode 2.
                    ImGearEffects.ApplyNightVisionMask(page, resultGreens, cGreensBin, cGreensOut, noise, (Double)0.35f, 0, (Double)0.25);
                    return;

                case ImGearNightVisionPresets.NVP_FLAME_LINE:
                    ImGearRoundedRectangle flameLine = new ImGearRoundedRectangle();
                    Int32 height3 = page.DIB.Height;
                    Int32 width3 = page.DIB.Width;
                    // The inset is a fixed 15 pixels, with a 25-pixel soft edge that extends past
                    // the inset toward the border.
                    flameLine.LeftTop = new ImGearPoint(15, 15);
                    flameLine.RightBottom = new ImGearPoint(width3 - 16, height3 - 16);
                    if (width3 > height3)
                    {
                        flameLine.Radius = (Int32)(height3 / 20);
                    }
                    else
                    {
                        flameLine.Radius = (Int32)(width3 / 20);
                    }
                    ShapeBase resultFlameLine = SoftEdgeShape.Create(flameLine, 25, 1);

                    ImGearPixel cFlameLineBin = new ImGearPixel(3, 8);
                    ImGearPixel cFlameLineOut = new ImGearPixel(3, 8);
                    cFlameLineBin[0] = 255;
                    cFlameLineBin[1] = 255;
                    cFlameLineBin[2] = 255;
                    cFlameLineOut[0] = 77;
                    cFlameLineOut[1] = 151;
                    cFlameLineOut[2] = 28;
                    // Blend is 0 for this preset, and mode 1 is used only here.
                    ImGearEffects.ApplyNightVisionMask(page, resultFlameLine, cFlameLineBin, cFlameLineOut, noise, (Double)0, 1, (Double)0.25);
                    return;

                case ImGearNightVisionPresets.NVP_LO_NODE:
                    ImGearEllipse loNode = new ImGearEllipse();
                    Int32 height5 = page.DIB.Height;
                    Int32 width5 = page.DIB.Width;
                    // The ellipse is inset a fixed 35 pixels on every side, so on a non-square
                    // page it follows the page's aspect ratio.
                    loNode.LeftTop = new ImGearPoint(35, 35);
                    loNode.RightBottom = new ImGearPoint(width5 - 36, height5 - 36);
                    ShapeBase resultLoNodez = SoftEdgeShape.Create(loNode, 35, 1);

                    ImGearPixel cLoNodeBin = new ImGearPixel(3, 8);
                    ImGearPixel cLoNodeOut = new ImGearPixel(3, 8);
                    cLoNodeBin[0] = 245;
                    cLoNodeBin[1] = 134;
                    cLoNodeBin[2] = 55;
                    cLoNodeOut[0] = 255;
                    cLoNodeOut[1] = 0;
                    cLoNodeOut[2] = 0;
                    // This preset uses 0.35 for both blend and saturation.
                    ImGearEffects.ApplyNightVisionMask(page, resultLoNodez, cLoNodeBin, cLoNodeOut, noise, (Double)0.35f, 2, (Double)0.35f);
                    return;

                case ImGearNightVisionPresets.NVP_VIDEO_NODE:
                    ImGearRectangle videoNode = new ImGearRectangle();
                    Int32 height6 = page.DIB.Height;
                    Int32 width6 = page.DIB.Width;
                    // All four insets are derived from the width, including the top and bottom
                    // ones. For example, an 800×600 page gives Left = Top = 80, Right = 720 and
                    // Bottom = 520, with an 80-pixel soft edge.
                    videoNode.Left = width6 / 10;
                    videoNode.Top = width6 / 10;
                    videoNode.Right = width6 - width6 / 10;
                    videoNode.Bottom = height6 - width6 / 10;
                    ShapeBase resultVideoNode = SoftEdgeShape.Create(videoNode, width6 / 10, 1);

                    ImGearPixel cVideoNodeBin = new ImGearPixel(3, 8);
                    ImGearPixel cVideoNodeOut = new ImGearPixel(3, 8);
                    cVideoNodeBin[0] = 124;
                    cVideoNodeBin[1] = 158;
                    cVideoNodeBin[2] = 222;
                    cVideoNodeOut[0] = 77;
                    cVideoNodeOut[1] = 151;
                    cVideoNodeOut[2] = 28;
                    ImGearEffects.ApplyNightVisionMask(page, resultVideoNode, cVideoNodeBin, cVideoNodeOut, noise, (Double)0.35f, 0, (Double)0.35f);
                    return;

                case ImGearNightVisionPresets.NVP_WHITE_LINE:
                    ImGearRoundedRectangle whiteLine = new ImGearRoundedRectangle();
                    Int32 height7 = page.DIB.Height;
                    Int32 width7 = page.DIB.Width;
                    // The insets are one seventh of the width on all sides, and the soft edge is
                    // one tenth of the width. For example, a 700-wide page is inset by 100 with a
                    // 70-pixel soft edge.
                    whiteLine.LeftTop = new ImGearPoint((Int32)(width7 / 7), (Int32)(width7 / 7));
                    whiteLine.RightBottom = new ImGearPoint(width7 - (Int32)(width7 / 7), height7 - (Int32)(width7 / 7));
                    whiteLine.Radius = 5;
                    ShapeBase resultWhiteLine = SoftEdgeShape.Create(whiteLine, (Int32)(width7 / 10), 1);

                    ImGearPixel cWhiteLineBin = new ImGearPixel(3, 8);
                    ImGearPixel cWhiteLineOut = new ImGearPixel(3, 8);
                    cWhiteLineBin[0] = 255;
                    cWhiteLineBin[1] = 255;
                    cWhiteLineBin[2] = 255;
                    cWhiteLineOut[0] = 77;
                    cWhiteLineOut[1] = 151;
                    cWhiteLineOut[2] = 28;
                    // Blend is 0.8 for this preset, the highest of the night-vision presets.
                    ImGearEffects.ApplyNightVisionMask(page, resultWhiteLine, cWhiteLineBin, cWhiteLineOut, noise, (Double)0.8, 0, (Double)0.35f);
                    return;
            }

            return;
        }

        /// <summary>
        /// This method shades every row of the page through the shape mask. Pixels inside the mask
        /// move toward insideColor and pixels outside move toward outsideColor, with noise, blend,
        /// mode and saturation passed through to the renderer.
        /// </summary>
        static internal void ApplyNightVisionMask(ImGearRasterPage page, ShapeBase mask, ImGearPixel insideColor, ImGearPixel outsideColor, Double noise, Double blend, Int32 mode, Double saturation)
        {           
			// The page is converted to 8-bit RGB first, which is the only format for which the
			// renderer is created below.
			TemporaryPageConverter icsaver = new TemporaryPageConverter(page, "RGB8");
            RowRenderer renderer = null;
            if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.RGB && page.DIB.ChannelDepths[0] == 8)
            {
                renderer = new InterlacedTintEffect(page, mask, insideColor, outsideColor, noise, blend, mode, saturation);
            }
            // Rows are walked top to bottom. Each row's buffer and offset are handed to the
            // renderer with the row index, so the mask is evaluated per row.
            for (Int32 k = 0; k < page.DIB.Height; k++)
            {
                ImGearArrayRef raster = page.DIB.GetRaster(k);
                renderer.DoRow(raster.Content, k, raster.Offset, page.DIB.Width);
            }
            // Restore puts the page back into its original pixel format after every row has been
            // written.
            icsaver.Restore();
        }

        /// <summary>
        /// Lights the image with a number of circular flashlights.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="lights">Array of spotlights.</param>
        /// <param name="darkenBy">Darkening factor.</param>
        static public void Spotlights(ImGearRasterPage page, ImGearSpotlight[] lights, Double darkenBy)
        {
            if (!ImGearEffects.Verifier.CanApplySpotlights(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }
            // The colour space and a cloned depth array are captured before the page is converted
            // to RGB8. They describe the format the caller's light colours are given in.
            ImGearColorSpace colorSpace = page.DIB.ColorSpace;
            Int32[] channelDepths = (Int32[])page.DIB.ChannelDepths.Clone();
            TemporaryPageConverter ss = new TemporaryPageConverter(page, "RGB8");
            // The caller's light colours are saved here because the loop below converts them in
            // place. They are put back after processing so the caller's array is left as it was
            // passed in.
            ImGearPixel[] colorCopy = new ImGearPixel[lights.Length];
            for (Int32 i = 0; i < lights.Length; i++)
            {
                colorCopy[i] = lights[i].Color.Clone();
                // Each colour is converted from the page's original format into the page's current
                // RGB8 format. The channel weights are cached only after that, so they match the
                // converted colour.
                ImGearRasterProcessing.ConvertPixelFormat(lights[i].Color, colorSpace, channelDepths, null, page);
                lights[i].CacheChannelWeights();
            }
            // darkenBy is turned into a keep factor. For example, darkenBy 0.3 leaves 0.7 of the
            // brightness outside the lights.
            Lights li1 = new Lights(page, lights, 1 - darkenBy);

            li1.DoProcess();

            // This restores each light's original colour object. It must run after DoProcess,
            // which uses the converted colours.
            for (Int32 i = 0; i < lights.Length; i++)
            {
                lights[i].Color = colorCopy[i];
            }
            // Restore runs last, after the lights no longer read the page.
            ss.Restore();
        }

        /// <summary>
        /// Makes a scaled down preview of the image .
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="previewPage">Image page to apply all the transformation to.</param>
        /// <param name="lights">Array of spotlights.</param>
        /// <param name="darkenBy">Darkening factor.</param>
        static public void SpotlightsPreview(ImGearRasterPage page, ImGearRasterPage previewPage, ImGearSpotlight[] lights, Double darkenBy)
        {
            if (!ImGearEffects.Verifier.CanApplySpotlights(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }
            ImGearColorSpace colorSpace = page.DIB.ColorSpace;
            Int32[] channelDepths = (Int32[])page.DIB.ChannelDepths.Clone();
            // Both the preview page and the source page are taken to RGB8. They are restored in
            // reverse order of conversion once the preview has been drawn.
            TemporaryPageConverter icsaver = new TemporaryPageConverter(previewPage, "RGB8");
            TemporaryPageConverter ss = new TemporaryPageConverter(page, "RGB8");
            ImGearPixel[] colorCopy = new ImGearPixel[lights.Length];
            for (Int32 i = 0; i < lights.Length; i++)
            {
                // The colour save, convert and restore steps follow the same pattern as in
                // Spotlights, so the caller's lights are unchanged on return.
                colorCopy[i] = lights[i].Color.Clone();
                ImGearRasterProcessing.ConvertPixelFormat(lights[i].Color, colorSpace, channelDepths, null, page);
                lights[i].CacheChannelWeights();
            }
            Lights li1 = new Lights(page, lights, 1 - darkenBy);

            li1.MakePreview(previewPage);

            for (Int32 i = 0; i < lights.Length; i++)
            {
                lights[i].Color = colorCopy[i];
            }
            icsaver.Restore();
            ss.Restore();
        }

        /// <summary>
        /// Darkens and/or blurs the result of custom Smoothing node around the edges.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="shape">Shape used to produce the Vignette.</param>
        /// <param name="smoothWidth">Parameter specifies the smoothing width.</param>
        /// <param name="smoothFactor">Parameter specifies the smoothing factor.</param>
        /// <param name="fillColor">Parameter specifies the filling color for the Vignette.</param>
        /// <param name="fillInside">Parameter specifies whether the shape should be filled with the color or everything else besides the shape should be filled.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Vignette, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB error code will be generated.</exception>
        static public void Vignette(ImGearRasterPage page, IImGearShape shape, Int32 smoothWidth, Double smoothFactor, ImGearPixel fillColor, bool fillInside)
        {
            if (!ImGearEffects.Verifier.CanApplyVignette(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            // Opacity grows with the square of the smoothing factor. A factor of 0.5 gives 1, 1
            // gives 4, and 0.25 gives 0.25.
            double opacity = 4 * smoothFactor * smoothFactor;
            ShapeBase node = SoftEdgeShape.Create(shape, smoothWidth, opacity);

            ImGearEffects.ApplyVignetteMask(page, node, fillColor, fillInside);
        }

        /// <summary>
        /// Darkens and/or blurs the result of custom Smoothing node around the edges.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="node">Custom smoothing node used to produce the Vignette.</param>
        /// <param name="fill">Filling color for the Vignette.</param>
        /// <param name="fillInside">Whether the shape or everything besides the shape is filled.</param>
        static internal void ApplyVignetteMask(ImGearRasterPage page, ShapeBase node, ImGearPixel fill, bool fillInside)
        {
            // The page's format is recorded before conversion so that the fill colour can be
            // converted from that format to the page's working one.
            ImGearColorSpace colorSpace = page.DIB.ColorSpace;
            Int32[] channelDepths = (Int32[])page.DIB.ChannelDepths.Clone();
            TemporaryPageConverter ss = new TemporaryPageConverter(page, "Vignette");
            RowRenderer renderer = null;
            // The fill colour is cloned so the conversion below does not alter the caller's pixel.
            ImGearPixel color = fill.Clone();
            ImGearRasterProcessing.ConvertPixelFormat(color, colorSpace, channelDepths, null, page);
            // A renderer is chosen by colour space and channel depth. RGB and RGBA at 8 or 16 bits
            // each have their own renderer. The "Vignette" converter above decides which of these
            // formats the page is in at this point.
            if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.RGB && page.DIB.ChannelDepths[0] == 8)
            {
                renderer = new Rgb24RowRenderer(node, color, fillInside);
            }
            if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.RGB && page.DIB.ChannelDepths[0] == 16)
            {
                renderer = new SixteenBitFillEffect(node, color, fillInside);
            }
            if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.RGBA && page.DIB.ChannelDepths[0] == 8)
            {
                renderer = new AlphaFillEffect(node, color, fillInside);
            }
            if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.RGBA && page.DIB.ChannelDepths[0] == 16)
            {
                renderer = new SixteenBitAlphaEffect(node, color, fillInside);
            }
            // Every row of the page goes through the renderer, whatever ROI is set.
            for (Int32 k = 0; k < page.DIB.Height; k++)
            {
                ImGearArrayRef raster = page.DIB.GetRaster(k);
                renderer.DoRow(raster.Content, k, raster.Offset, page.DIB.Width);
            }
            ss.Restore();
        }

        /// <summary>
        /// Auto-generates picture based on the colors of the source picture and produces the resulting picture.
        /// </summary>
        /// <param name="matchingMatrix">Source matrix of matching colors and file names.</param>
        /// <param name="distributionSettings">Distribution settings.</param>
        /// <param name="mixingSettings">Settings for the mixing process.</param>
        /// <exception cref="ImGearException">If the count of all the found and the source pictures is less than 1, the exception with ImGearErrorCodes.ERR_INVALID_PARAMETER error code will be generated.</exception>
        static public ImGearRasterPage Picturize(ImGearPicturizeMatchingMatrix matchingMatrix, ImGearPicturizeDistributionSettings distributionSettings, ImGearPicturizeMixingSettings mixingSettings)
        {
            // The brightness allowance drives the first channel and the colour allowance drives
            // the other two. The pixel-change allowance applies equally to all three.
            double[] dLight = { mixingSettings.AllowBrightnessChange, mixingSettings.AllowColorChange, mixingSettings.AllowColorChange };
            double[] dOut = { mixingSettings.AllowPixelsChange, mixingSettings.AllowPixelsChange, mixingSettings.AllowPixelsChange };

            return matchingMatrix.BuildResult(distributionSettings.MaxRepeatCount, dLight, dOut);
        }

        /// <summary>
        /// Randomly distorts an input image. 
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="vignetteRadius">Toy effect vignette radius.</param>
        /// <param name="vignetteWidth">Toy effect vignette width.</param>
        /// <param name="vignetteDarkness">Toy effect vignette darkness.</param>
        /// <param name="vignetteBlur">Toy effect vignette blur.</param>
        /// <param name="noiseAmount">Level of noise.</param>
        /// <param name="saturationAmount">Toy effect saturation amount.</param>
        /// <param name="fisheyeAmount">Toy effect fisheye amount.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.ToyCamera, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB error code will be generated.</exception>
        static public void ToyCamera(ImGearRasterPage page, Int32 vignetteRadius, Int32 vignetteWidth, Double vignetteDarkness, Int32 vignetteBlur, Double noiseAmount, Double saturationAmount, Double fisheyeAmount)
        {
            if (!ImGearEffects.Verifier.CanApplyToyCamera(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }
            TemporaryPageConverter icsaver = new TemporaryPageConverter(page, "RGB8");
            RowRenderer imGearSmooth = null;

            ShapeBase newImGearSmooth;
            ImGearEllipse imGearEllipse = new ImGearEllipse();

            Int32 width = page.DIB.Width;
            Int32 height = page.DIB.Height;

            // r is half the page diagonal, so the pinch radius reaches the corners. For example,
            // an 800×600 page gives r = 500.
            Int32 r = (Int32)(Math.Sqrt(width * width + height * height) / 2d);

            // The vignette is a circle of vignetteRadius around the page centre. The radius is not
            // limited to the page, so a large value pushes the circle past the edges.
            imGearEllipse.LeftTop = new ImGearPoint(width / 2 - vignetteRadius, height / 2 - vignetteRadius);
            imGearEllipse.RightBottom = new ImGearPoint(width / 2 + vignetteRadius, height / 2 + vignetteRadius);

            newImGearSmooth = SoftEdgeShape.Create(imGearEllipse, vignetteWidth, 1);

            // The fisheye is applied before the vignette and noise, using a negated amount with
            // interpolation. If the page carries an ROI, Pinch respects it like any direct call.
            ImGearEffects.Pinch(page, new ImGearPoint(page.DIB.Width / 2, page.DIB.Height / 2), r, (float)-fisheyeAmount, true, null);

            if (page.DIB.ColorSpace.Value == ImGearColorSpaceIDs.RGB && page.DIB.ChannelDepths[0] == 8)
            {
                imGearSmooth = new NoisyBrightenEffect(page, newImGearSmooth, vignetteDarkness, vignetteBlur, noiseAmount, saturationAmount);
            }
            // The brightening, noise and saturation pass runs on every row after the pinch has
            // reshaped the image.
            for (Int32 k = 0; k < page.DIB.Height; k++)
            {
                ImGearArrayRef raster = page.DIB.GetRaster(k);
                imGearSmooth.DoRow(raster.Content, k, raster.Offset, page.DIB.Width);
            }
            // Restore converts the page back only after both the pinch and the row pass are done.
            icsaver.Restore();      
        }

        /// <summary>
        /// Removes chromatic aberration from an input image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="redScale">Red scale.</param>
        /// <param name="blueScale">Blue scale.</param>
        /// <param name="centerPoint">Point of origin for pinch.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.RemoveChromaticAberration, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB error code will be generated.</exception>
        static public void RemoveChromaticAberration(ImGearRasterPage page, Double redScale, Double blueScale, ImGearPoint centerPoint)
        {
            if (!ImGearEffects.Verifier.CanApplyRemoveChromaticAberration(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            TemporaryPageConverter icsaver = new TemporaryPageConverter(page, "RGB8");

            // Each scale is clamped to the range 0.95 to 1.05. For example, 0.9 becomes 0.95 and
            // 1.2 becomes 1.05.
            if (redScale < 0.95)
                redScale = 0.95;
            if (blueScale < 0.95)
                blueScale = 0.95;
            if (redScale > 1.05)
                redScale = 1.05;
            if (blueScale > 1.05)
                blueScale = 1.05;

            // The green channel keeps a scale of 1 and is the reference for red and blue.
            double[] amounts = { redScale, 1, blueScale };

            // The scales are divided by the smallest of the three, so none is below 1. For
            // example, red 1.03 and blue 0.97 become {1.062, 1.031, 1.0}.
            double min = amounts[0];
            for (int i = 0; i < 3; i++)
            {
                if (amounts[i] < min)
                    min = amounts[i];
            }

            for (int i = 0; i < 3; i++)
            {
                amounts[i] /= min;
            }

            // The scaler works on the page in its constructor. The object itself is not kept.
            new EdgeMirrorScaler(page, amounts, centerPoint);

            icsaver.Restore();
        }

        /// <summary>
        /// Adjusts image white balance.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="sourceWhiteXY">Source white point coordinates.</param>
        /// <param name="destinationWhiteXY">Destination white point coordinates.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.AdjustWhiteBalance, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB error code will be generated.</exception>
        static public void AdjustWhiteBalance(ImGearRasterPage page, ImGearDoublePoint sourceWhiteXY, ImGearDoublePoint destinationWhiteXY)
        {
            if (!ImGearEffects.Verifier.CanApplyAdjustWhiteBalance(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            TemporaryPageConverter icsaver = new TemporaryPageConverter(page, "RGB8");

            // The constructor does the white point shift on the RGB8 page, from the source
            // chromaticity to the destination chromaticity.
            new CoolerWarmer(page, sourceWhiteXY, destinationWhiteXY);

            icsaver.Restore();
        }

        /// <summary>
        /// Adjusts image white balance.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="sourceWhite">Source white point.</param>
        /// <param name="destinationWhite">Destination white point.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.AdjustWhiteBalance, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB error code will be generated.</exception>
        static public void AdjustWhiteBalance(ImGearRasterPage page, ImGearWhiteBalancePreset sourceWhite, ImGearWhiteBalancePreset destinationWhite)
        {
            if (!ImGearEffects.Verifier.CanApplyAdjustWhiteBalance(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            TemporaryPageConverter icsaver = new TemporaryPageConverter(page, "RGB8");

            // Each preset is turned into xy white-point coordinates and then handled as in the
            // coordinate overload.
            ImGearWhiteBalance source = new ImGearWhiteBalance(sourceWhite);
            ImGearWhiteBalance destination = new ImGearWhiteBalance(destinationWhite);

            new CoolerWarmer(page, source.GetWhiteXY(), destination.GetWhiteXY());

            icsaver.Restore();
        }

        /// <summary>
        /// Rounds image corners.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="radius">Radius of curvature.</param>
        /// <param name="fillColor">Parameter specifies filling color for the round corners.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.RoundCorners, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB error code will be generated.</exception>
        static public void RoundCorners(ImGearRasterPage page, Int32 radius, ImGearPixel fillColor)
        {
            if (!ImGearEffects.Verifier.CanApplyRoundCorners(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            ImGearRoundedRectangle rectangle = new ImGearRoundedRectangle();
            // The rectangle spans inclusive pixel coordinates from 0 to width − 1 and height − 1,
            // so it covers the whole page.
            rectangle.LeftTop = new ImGearPoint(0,0);
            rectangle.RightBottom = new ImGearPoint(page.DIB.Width - 1, page.DIB.Height - 1);
            rectangle.Radius = radius;

            // Filling outside the rounded rectangle paints only the cut-off corners. The soft edge
            // is 1 pixel wide with opacity 2.
            ImGearEffects.ApplyVignetteMask(page, SoftEdgeShape.Create(rectangle, 1, 2), fillColor, false);
        }

        /// <summary>
        /// Converts the image to two-channel image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="color1">Color to use for shadows.</param>
        /// <param name="color2">Color to use for highlights.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Duotone, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
        static public void Duotone(ImGearRasterPage page, ImGearPixel color1, ImGearPixel color2)
        {
            if (!ImGearEffects.Verifier.CanApplyDuotone(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            // The page's original format is captured before conversion. Both colours are cloned
            // and then converted from it, so the caller's pixels are untouched.
            ImGearColorSpace colorSpace = page.DIB.ColorSpace;
            Int32[] channelDepths = (Int32[])page.DIB.ChannelDepths.Clone();

            TemporaryPageConverter ss = new TemporaryPageConverter(page, "RGB8");
            ImGearPixel c1 = color1.Clone();
            ImGearPixel c2 = color2.Clone();           

            ImGearRasterProcessing.ConvertPixelFormat(c1, colorSpace, channelDepths, null, page);
            ImGearRasterProcessing.ConvertPixelFormat(c2, colorSpace, channelDepths, null, page);           

            // Shadows map to c1 and highlights to c2 on the RGB8 page.
            Effects.Duotone(page, c1, c2);

            ss.Restore();
        }
        

        /// <summary>
        /// This converts the page to RGB8 and maps it through a colour built from sepiaColor. The
        /// page's format is restored afterwards.
        /// </summary>
        static public void Sepia(ImGearRasterPage page, ImGearPixel sepiaColor)
        {
            if (!ImGearEffects.Verifier.CanApplySepia(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            ImGearColorSpace colorSpace = page.DIB.ColorSpace;
            Int32[] channelDepths = (Int32[])page.DIB.ChannelDepths.Clone();

            TemporaryPageConverter ss = new TemporaryPageConverter(page, "RGB8");
            // The clone keeps the caller's pixel unchanged by the conversion that follows.
            ImGearPixel sc = sepiaColor.Clone(); 
               
            ImGearRasterProcessing.ConvertPixelFormat(sc, colorSpace, channelDepths, null, page);

            // The effect is applied by the constructor. The object is not used after that.
            LabColorMapEffect gsc = new LabColorMapEffect(page, sc);

            ss.Restore();
        }

        /// <summary>
        /// This applies a wax tint taken from waxColor to the page in RGB8, then restores the
        /// page's format.
        /// </summary>
        static public void HotWax(ImGearRasterPage page, ImGearPixel waxColor)
        {
            if (!ImGearEffects.Verifier.CanApplyHotWax(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            ImGearColorSpace colorSpace = page.DIB.ColorSpace;
            Int32[] channelDepths = (Int32[])page.DIB.ChannelDepths.Clone();

            TemporaryPageConverter ss = new TemporaryPageConverter(page, "RGB8");
            ImGearPixel c = waxColor.Clone();            

            ImGearRasterProcessing.ConvertPixelFormat(c, colorSpace, channelDepths, null, page);

            // Each channel is scaled by 2^bits, not by 2^bits − 1, so a value never reaches 1. For
            // example, 255 at 8 bits gives 0.996.
            double[] wax = { ((double)c[0])/(1<<c.BitsPerChannel), ((double)c[1])/(1<<c.BitsPerChannel), ((double)c[2])/(1<<c.BitsPerChannel) };

            HotWaxClass hot = new HotWaxClass(page, wax);
            
            ss.Restore();
        }
		
		  // methods for constructing and processing ROIs
		/// <summary>
		/// Automatically detect ROI in active Page starting from arbitrary point.
		/// </summary>
		/// <param name="page">
		/// Page to be prossessed. 
		/// </param>
		/// <param name="point">
		/// Point from which ROI should be detected. 
		/// </param>
		/// <param name="checker">
		/// Checker, which stop filladge of ROI. 
		/// </param>
		/// <exception cref="ImGearException">
		/// If pixel format of page cannot be processed by ImGearEffects.DetectArea, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.
		/// </exception>		
		static public void DetectArea(ImGearRasterPage page, ImGearPoint point, IImGearPixelChecker checker)
		{
		    // Region detection shares the format check used by ProcessArea.
		    if (!ImGearEffects.Verifier.CanApplyProcessArea(page))
		    {
		        ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
		    }
		    // The detected region replaces any ROI already on the page. The mask is grown from
		    // point until checker stops it.
		    page.ROI = (ImGearROI)RegionFiller.CreateRegionMask((ImGearDIB)page.DIB, point, checker);
		}

		/// <summary>
		/// Process ROI in active 2-dimentional page.
		/// </summary>
		/// <param name="page">
		/// Page to be prossessed. 
		/// </param>
		/// <param name="processor">
		/// Processor of pixels.
		/// </param>
		/// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.ProcessArea, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void ProcessArea(ImGearRasterPage page, IImGearPixelProcessor processor)
		{
		    if (!ImGearEffects.Verifier.CanApplyProcessArea(page))
		    {
		        ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
		    }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;
		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }

		    // The processor runs over page1. That is either the page with rect limiting it, or the
		    // mask duplicate processed whole.
		    ContrastProcessor.ApplyPixelProcessor((ImGearDIB)page1.DIB, processor, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}

		/// <summary>
		/// Pixelate the Image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="fillParameters">Parameters specifies fill parameters.</param>
        /// <param name="cellParameters">Parameters specifies parameters of each cell.</param>
        /// <param name="borderParameters">Parameters specifies parameters of each border.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Pixelate, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>		
        static public void Pixelate(ImGearRasterPage page, ImGearPixelateFillParams fillParameters, ImGearPixelateCellParams cellParameters, ImGearPixelateBorderParams borderParameters)
		{
            if (!ImGearEffects.Verifier.CanApplyMosaic(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;
		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
			
			// The last three arguments are 0, −1 and the ROI rectangle. Pixelate passes one fewer
			// argument than Mosaic below.
			page1.InternalDIB = MosaicFilter.Pixelate(page1.DIB, fillParameters, cellParameters, borderParameters, 0, -1, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}
		
		/// <summary>
		/// Apply the Mosaic Transformation to the Image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="fillParameters">Parameters specifies fill parameters.</param>
        /// <param name="cellParameters">Parameters specifies parameters of each cell.</param>
        /// <param name="borderParameters">Parameters specifies parameters of each border.</param>
		/// <param name="shadowParameters">Parameters specifies parameters of each shadow.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Mosaic, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>	
		static public void Mosaic(ImGearRasterPage page, ImGearMosaicFillParams fillParameters, ImGearMosaicCellParams cellParameters, ImGearMosaicBorderParams borderParameters, ImGearMosaicShadowParams shadowParameters)
		{
            if (!ImGearEffects.Verifier.CanApplyMosaic(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;
		    // parameters2 starts as the caller's object and is replaced by a copy only in the
		    // mask-ROI case, so the caller's cell parameters are not changed.
		    ImGearMosaicCellParams parameters2 = cellParameters;
		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
					if (cellParameters != null)
					{
						parameters2 = new ImGearMosaicCellParams();
						parameters2.Width = cellParameters.Width;
						parameters2.Type  = cellParameters.Type;
						parameters2.Height = cellParameters.Height;
						// The polar centre moves into the duplicate's coordinates. For example, a
						// bound Left of 100 turns PolarCenterX 300 into 200. An offset of 0 or
						// less leaves it as given.
						if (page.ROI.BoundRectangle.Left > 0)
							parameters2.PolarCenterX = cellParameters.PolarCenterX - page.ROI.BoundRectangle.Left;
						else
							parameters2.PolarCenterX = cellParameters.PolarCenterX;
						if (page.ROI.BoundRectangle.Top > 0)
							parameters2.PolarCenterY = cellParameters.PolarCenterY - page.ROI.BoundRectangle.Top;
						else
							parameters2.PolarCenterY = cellParameters.PolarCenterY;
					}
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
			
			// Mosaic passes 5 before the trailing 0, −1 and rectangle. Pixelate has no such
			// argument.
			page1.InternalDIB = MosaicFilter.Mosaic(((ImGearDIB)page1.DIB), fillParameters, parameters2, borderParameters, shadowParameters, 5d, 0, -1, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}
		
		/// <summary>
		/// Apply the Pinch Transformation to the Image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="center">Parameter specifies the center of the pinch.</param>
        /// <param name="radius">Parameter specifies the radius of the pinch.</param>
        /// <param name="strength">Parameter specifies the strength of the pinch.</param>
        /// <param name="interpolate">Parameter specifies whether interpolation is used.</param>
        /// <param name="color">Parameter specifies the edge color.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Pinch, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void Pinch(ImGearRasterPage page, ImGearPoint center, Int32 radius, float strength, bool interpolate, ImGearPixel color)
		{
            if (!ImGearEffects.Verifier.CanApplyPinch(page, interpolate))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
					// The duplicate's origin is the ROI's top-left corner, so the centre is
					// shifted into its coordinates. For example, a centre at (300, 200) with a
					// bound at (100, 50) becomes (200, 150).
					center.X = center.X - page.ROI.BoundRectangle.Left;
					center.Y = center.Y - page.ROI.BoundRectangle.Top;
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
			page1.InternalDIB = ExponentialFalloffOperation.Apply(((ImGearDIB)page1.DIB), center, radius, strength, interpolate, color, 0, -1, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}
		
		/// <summary>
		/// Apply the Cylinder Transformation to the Image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="distance">Parameter specifies distance from center of the cylinder.</param>
        /// <param name="radius">Parameter specifies radius of the cylinder.</param>
        /// <param name="height">Parameter specifies height the cylinder.</param>
        /// <param name="horizontal">Parameter specifies whether the cylinder is horizontal or vertical.</param>
        /// <param name="interpolate">Parameter specifies whether interpolation is used.</param>		
		/// <param name="color">To specifies the filling color that will be used to fill the edges.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.WarpCylinder, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>	
		static public void WarpCylinder(ImGearRasterPage page, Int32 distance, Int32 radius, Int32 height, bool horizontal, bool interpolate, ImGearPixel color)
		{
            if (!ImGearEffects.Verifier.CanApplyCylinder(page, interpolate))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		            // A horizontal cylinder measures distance along y, so Top is subtracted. A
		            // vertical one measures it along x, so Left is subtracted.
		            if (horizontal)
		                distance -= page.ROI.BoundRectangle.Top;
		            else
		                distance -= page.ROI.BoundRectangle.Left;
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
			page1.InternalDIB = AxisWaveOperation.Apply(((ImGearDIB)page1.DIB), distance, radius, height, horizontal, interpolate, color, 0, -1, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}
		
		/// <summary>
		/// Apply the Sphere Transformation to the Image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="center">Parameter specifies center of the source active ROI.</param>
        /// <param name="radius">Parameter specifies a radius of the source active ROI.</param>
        /// <param name="height">Parameter specifies a height parameter.</param>
        /// <param name="interpolate">Parameter specifies whether interpolation is used.</param>
		/// <param name="color">To specifies the filling color that will be used to fill the edges.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.WarpSphere, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void WarpSphere(ImGearRasterPage page, ImGearPoint center, Int32 radius, Int32 height, bool interpolate, ImGearPixel color)
		{
            if (!ImGearEffects.Verifier.CanApplySphere(page, interpolate))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;
		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
					// The centre is moved into the duplicate's coordinates in the same way as in
					// Pinch.
					center.X = center.X - page.ROI.BoundRectangle.Left;
					center.Y = center.Y - page.ROI.BoundRectangle.Top;
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
			
			page1.InternalDIB = RadialWaveOperation.Apply(((ImGearDIB)page1.DIB), center, radius, height, interpolate, color, 0, -1, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}

		/// <summary>
		/// Apply the Parabolic Transformation to the Image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="center">Parameter specifies the center location.</param>
        /// <param name="strength">Parameter specifies the strength of parabolic transformation.</param>
        /// <param name="radiusX">Parameter specifies the x radius of parabolic transformation.</param>
        /// <param name="radiusY">Parameter specifies the y radius of parabolic transformation.</param>
        /// <param name="interpolate">Parameter specifies whether interpolation is used.</param>
		/// <param name="color">To specifies the filling color that will be used to fill the edges.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.WarpParabolic, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void WarpParabolic(ImGearRasterPage page, ImGearPoint center, float strength, Int32 radiusX, Int32 radiusY, bool interpolate, ImGearPixel color)
		{
            // The parabolic warp uses the same format check as Pinch.
            if (!ImGearEffects.Verifier.CanApplyPinch(page, interpolate))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;
		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
					// The centre is moved into the duplicate's coordinates, as in Pinch.
					center.X = center.X - page.ROI.BoundRectangle.Left;
					center.Y = center.Y - page.ROI.BoundRectangle.Top;
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
			
			page1.InternalDIB = EllipticalLensOperation.Apply(((ImGearDIB)page1.DIB), center, strength, radiusX, radiusY, interpolate, color, 0, -1, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}

		/// <summary>
		/// Apply the Radial Transformation to the Image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="center">Parameter specifies the origin of the calculation. </param>
        /// <param name="amplitude">Parameter specifies the amplitude (height) of the sine waves.</param>
        /// <param name="frequency">Parameter specifies the number of sine waves.</param>
        /// <param name="phase">Parameter specifies the horizontal offset of the sine waves.</param>
        /// <param name="attenuation">Parameter specifies the amount of attenuation that will be applied to each wave.</param>
        /// <param name="interpolate">Parameter specifies whether interpolation is used.</param>
        /// <param name="color">To specifies the filling color that will be used to fill the edges.</param>
        static public void RadialWave(ImGearRasterPage page, ImGearPoint center, float amplitude, float frequency, float phase, float attenuation, bool interpolate, ImGearPixel color)
		{
		    // This method has no format check. Any format is passed straight to the ripple
		    // operation.
		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;
		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
					// The centre is moved into the duplicate's coordinates, as in Pinch.
					center.X = center.X - page.ROI.BoundRectangle.Left;
					center.Y = center.Y - page.ROI.BoundRectangle.Top;
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
			
			page1.InternalDIB = RippleOperation.Apply(((ImGearDIB)page1.DIB), center, amplitude, frequency, phase, attenuation, interpolate, color, 0, -1, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}

		/// <summary>
		/// Apply the Directional Wave Transformation to the Image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="angle">Parameter specifies the angle of the directional waves.</param>
        /// <param name="amplitude">Parameter specifies the amplitude (height) of the sine waves.</param>
        /// <param name="frequency">Parameter specifies the number of sine waves.</param>
        /// <param name="phase">Parameter specifies the horizontal offset of the sine waves.</param>
        /// <param name="attenuation">Parameter specifies the amount of attenuation that will be applied to each wave.</param>
        /// <param name="interpolate">Parameter specifies whether interpolation is used.</param>
        /// <param name="color">To specifies the filling color that will be used to fill the edges.</param>
		static public void DirectionalWave(ImGearRasterPage page, float angle, float amplitude, float frequency, float phase, float attenuation, bool interpolate, ImGearPixel color)
		{
		    // This method has no format check. The angle needs no offset for a mask ROI because it
		    // does not depend on position.
		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
			page1.InternalDIB = DirectionalWaveOperation.Apply(((ImGearDIB)page1.DIB), angle, amplitude, frequency, phase, attenuation, interpolate, color, 0, -1, (IImGearRectangle)rect);
			
			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}
		
		/// <summary>
		/// Mark the boundaries of objects in an Image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="method">Method used to detect edges.</param>
        /// <exception cref="ImGearException">If specified method or pixel format of page cannot be processed by ImGearEffects.EdgeDetection, an exception
        /// will be generated.</exception>
		static public void EdgeDetection(ImGearRasterPage page, ImGearEdgeDetectionMethods method)
		{
			// The public overload always processes every supported channel of the page's colour
			// space.
			ImGearEffects.CheckPage(page);
            ImGearEffects.EdgeDetection(page, method, new ImGearChannelRange(0, page.DIB.ChannelCount));
		}

		/// <summary>
		/// This private overload repeats the page check because it can be reached with any channel
		/// range.
		/// </summary>
		static private void EdgeDetection(ImGearRasterPage page, ImGearEdgeDetectionMethods method, ImGearChannelRange channels)
		{
			ImGearEffects.CheckPage(page);
		    if (!ImGearEffects.Verifier.CanApplyEdgeDetection(page))
		    {
		        // An unsupported format raises ERR_NOT_SUPPORTED here, where most effects raise
		        // ERR_INVALID_FORMAT.
		        ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET);
		    }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
			
			page1.InternalDIB = Convolution.ApplyEdgeDetection(((ImGearDIB)page1.DIB), method, channels.Start, channels.Count, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}
		
		/// <summary>
		/// Mark the boundaries of objects in an Image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="method">Parameter specifies what method will be used to detect edges.</param>
        static public void EdgeMap(ImGearRasterPage page, ImGearEdgeMapMethods method)
		{
			ImGearEffects.CheckPage(page);
            // This overload covers every supported channel. The three-argument overload lets the
            // caller choose the channels.
            ImGearEffects.EdgeMap(page, method, new ImGearChannelRange(0, page.DIB.ChannelCount));
		}

		/// <summary>
		/// Mark the boundaries of objects in an Image.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="method">Parameter specifies what method will be used to detect edges.</param>
        /// <exception cref="ImGearException">If specified method or pixel format of page cannot be processed by ImGearEffects.EdgeMap, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
        /// <param name="channels">Bands that need to be processed.</param>
		static public void EdgeMap(ImGearRasterPage page, ImGearEdgeMapMethods method, ImGearChannelRange channels)
		{
			ImGearEffects.CheckPage(page);
		    if (!ImGearEffects.Verifier.CanApplyEdgeMap(page))
		    {
		        ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
		    }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
			page1.InternalDIB = EdgeMapFilter.ComputeEdgeMap(((ImGearDIB)page1.DIB), method, channels.Start, channels.Count, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}
		
		/// <summary>
		/// Makes the image look as though viewed from another angle. .
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="point0">Parameter specifies source points.</param>
        /// <param name="point1">Parameter specifies source points.</param>
        /// <param name="point2">Parameter specifies source points.</param>
        /// <param name="point3">Parameter specifies source points.</param>
        /// <param name="color">To specifies the filling color that will be used to fill the edges.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Perspective, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void Perspective(ImGearRasterPage page, ImGearPoint point0, ImGearPoint point1, ImGearPoint point2, ImGearPoint point3, ImGearPixel color)
		{
            if (!ImGearEffects.Verifier.CanApplyPerspective(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
			// The four points are passed as given. They are not shifted into the duplicate's
			// coordinates for a mask ROI.
			page1.InternalDIB = QuadrilateralWarpOperation.Apply(((ImGearDIB)page1.DIB), point0, point1, point2, point3, color, 0, -1, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}
		
		/// <summary>
		/// Adds the drop shadow on the image. 
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="width">Parameter specifies the antialias sprite width.</param>
        /// <param name="distance">Parameter specifies distance of "sunlight".</param>
        /// <param name="angle">Parameter specifies angle of "sunlight" on the antialias sprite.</param>
        /// <param name="insideColor">Parameter specifies inside drop shadow color.</param>
        /// <param name="outsideColor">Parameter specifies outside drop shadow color.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.DropShadow, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void DropShadow(ImGearRasterPage page, Int32 width, Int32 distance, Int32 angle, ImGearPixel insideColor, ImGearPixel outsideColor)
		{
            if (!ImGearEffects.Verifier.CanApplyDropShadow(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

			// A drop shadow pads the whole DIB and ignores any ROI. The padded result replaces the
			// page's DIB.
			page.InternalDIB = ImagePadder.PadImage(((ImGearDIB)page.DIB), width, distance, angle, insideColor, outsideColor);
		}

		///<summary>
		/// Lights the Image with specified radial white light.
        ///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="center">Parameter specifies the origin of the calculation.</param>
        /// <param name="amplitude">Parameter specifies amplitude (height) of the sine waves.</param>
        /// <param name="frequency">Parameter specifies number of sine waves.</param>
        /// <param name="phase">Parameter specifies offset of the sine waves.</param>
        /// <param name="attenuation">Parameter specifies the amount of attenuation.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.RadialLight, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void RadialLight(ImGearRasterPage page, ImGearPoint center, float[] amplitude, float frequency, float phase, float attenuation)
		{
            if (!ImGearEffects.Verifier.CanApplyFunctionalLights(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
			// The lighting is computed from page.DIB with rect. For a rectangular ROI, rect limits
			// the area.
			page.InternalDIB = LightingEffect.a(((ImGearDIB)page.DIB), center, amplitude, frequency, phase, attenuation, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}

		///<summary>
		/// Lights the Image with specified directional white light.
        ///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="direction">Parameter specifies direction of the wave front.</param>
        /// <param name="amplitude">Parameter specifies amplitude (height) of the sine waves.</param>
        /// <param name="frequency">Parameter specifies number of sine waves.</param>
        /// <param name="phase">Parameter specifies offset of the sine waves.</param>
        /// <param name="attenuation">Parameter specifies the amount of attenuation.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.DirectionalLight, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void DirectionalLight(ImGearRasterPage page, float direction, float[] amplitude, float frequency, float phase, float attenuation)
		{
            if (!ImGearEffects.Verifier.CanApplyFunctionalLights(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
			page.InternalDIB = LightingEffect.a(((ImGearDIB)page.DIB), direction, amplitude, frequency, phase, attenuation, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}

		///<summary>
		/// Lights the Image with freely specified radial white light.
        ///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="center">Parameter specifies the origin of the calculation.</param>
        /// <param name="points">Parameter specifies pointer to the array of coordinates of the radius points.</param>
        /// <param name="amplitude">Parameter specifies amplitude (height) of the sine waves.</param>
        /// <param name="frequency">Parameter specifies number of sine waves.</param>
        /// <param name="phase">Parameter specifies offset of the sine waves.</param>
        /// <param name="attenuation">Parameter specifies the amount of attenuation.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.FreeRadialLight, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void FreeRadialLight(ImGearRasterPage page, ImGearPoint center, float[] points, float[] amplitude, float frequency, float phase, float attenuation)
		{
            if (!ImGearEffects.Verifier.CanApplyFunctionalLights(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
			page.InternalDIB = LightingEffect.a(((ImGearDIB)page.DIB), center, points, amplitude, frequency, phase, attenuation, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}

		///<summary>
		/// Lights the Image with freely specified directional white light.
        ///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="direction">Parameter specifies direction of the wave front.</param>
        /// <param name="points">Parameter specifies pointer to the array of coordinates of the radius points.</param>
        /// <param name="amplitude">Parameter specifies amplitude (height) of the sine waves.</param>
        /// <param name="frequency">Parameter specifies number of sine waves.</param>
        /// <param name="phase">Parameter specifies offset of the sine waves.</param>
        /// <param name="attenuation">Parameter specifies the amount of attenuation.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.FreeDirectionalLight, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void FreeDirectionalLight(ImGearRasterPage page, float direction, float[] points, float[] amplitude, float frequency, float phase, float attenuation)
		{
            if (!ImGearEffects.Verifier.CanApplyFunctionalLights(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
			page.InternalDIB = LightingEffect.a(((ImGearDIB)page.DIB), direction, points, amplitude, frequency, phase, attenuation, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}

		///<summary>
		/// Scatters the Image pixels.
		///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="horizontalDiffusion">Parameter specifies horizontal diffusion.</param>
        /// <param name="verticalDiffusion">Parameter specifies vertical diffusion.</param>
        /// <param name="smoothness">Parameter specifies smoothness.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Spatter, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void Spatter(ImGearRasterPage page, Int32 horizontalDiffusion, Int32 verticalDiffusion, Int32 smoothness)
		{
            if (!ImGearEffects.Verifier.CanApplySpatter(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
			
			page.InternalDIB = RandomDisplacementEffect.Apply(((ImGearDIB)page.DIB), horizontalDiffusion, verticalDiffusion, smoothness, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}

		///<summary>
		/// Duplicate Image offset by a specified distance.
		///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="displacement">Parameter specifies the displacement for the copy.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Fragment, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void Fragment(ImGearRasterPage page, Int32 displacement)
		{
            if (!ImGearEffects.Verifier.CanApplyFragment(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
			page.InternalDIB = RowKernelFilter.ApplyRowFilter(((ImGearDIB)page.DIB), displacement, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}
		
		///<summary>
		/// Make image look like having been gone through a paint with an emphasis on vertical and horizontal brush strokes.
		///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="brushSize">Parameter specifies size of the brush.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Oilify, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void Oilify(ImGearRasterPage page, Int32 brushSize)
		{
            if (!ImGearEffects.Verifier.CanApplyOilify(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            Int32[] depth = null;
            if (page.DIB.BitsPerChannel > 8)
            {
                // Bitmap-type colour spaces are left at their depth. Other types deeper than 8
                // bits are reduced to 8 per channel for the median filter.
                var type = page.DIB.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
                if (type != ImGearColorSpaceIDs.Indexed)
                {
                    var nDepth = new Int32[page.DIB.ChannelDepths.Length];
                    for (int i = 0; i < nDepth.Length; i++)
                    {
                        nDepth[i] = 8;
                    }
                    // The original depths are saved before the change so that the page's depth can
                    // be restored at the end.
                    depth = (Int32[])page.DIB.ChannelDepths.Clone();
                    ImGearRasterProcessing.ChangeChannelDepths(page, nDepth);
                }
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;
		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
			
			page.InternalDIB = MedianFilter.Apply(((ImGearDIB)page.DIB), brushSize, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}

            // The depth is restored after any merge, so the page leaves this method at its
            // original depth.
            if (depth != null)
            {
                ImGearRasterProcessing.ChangeChannelDepths(page, depth);
            }
        }

        ///<summary>
        /// Pointillize image using small points of one color.
        ///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="pointSize">Parameter specifies size of each point.</param>
        /// <param name="pointType">Parameter specifies shape of each point.</param>
        /// <param name="smoothness">Parameter specifies smoothness.</param>
        /// <param name="color">Parameter specifies color of each point.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Pointillist, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void Pointillist(ImGearRasterPage page, Int32 pointSize, ImGearBrushType pointType, Int32 smoothness, ImGearPixel color)
		{
            if (!ImGearEffects.Verifier.CanApplyPointillist(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            // A paletted page passing neither palette check gets smoothness 0.
            if (page.DIB.Palette != null && !PaletteHelper.IsLinearGrayRamp(page.DIB.Palette) && !PaletteHelper.IsLinearGrayRampReversed(page.DIB.Palette))
            {
                smoothness = 0;
            }

		    ImGearRasterPage page1 = page;
		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		    }
		    
            // The brush effect receives no rectangle. With a rectangular ROI the whole page is
            // processed.
            page.InternalDIB = BrushEffect2.Apply(((ImGearDIB)page.DIB), pointSize, pointType, smoothness, color);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
		}

        ///<summary>
		/// Lens Flares (bright bursts of light that appear where the camera lens is pointed at bright light sources). 
		/// Choose the location and intensity of the lens flare.
		///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="flareCenter">Parameter specifies the source flare center coordinate. </param>
		/// <param name="primaryBrightness">Parameter specifies the primary brightness of the lens. </param>
		/// <param name="secondaryBrightness">Parameter specifies the secondary brightness of the lens.</param>
		/// <param name="flareType">Parameter specifies the type of the flare.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.LensFlare, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
		static public void LensFlare(ImGearRasterPage page, ImGearPoint flareCenter, Double primaryBrightness, Double secondaryBrightness, ImGearLensFlareType flareType)
        {
            if (!ImGearEffects.Verifier.CanApplyLensFlare(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
			// Negative brightness values are raised to 0.
			if (primaryBrightness < 0)
				primaryBrightness = 0;
			if (secondaryBrightness < 0)
				secondaryBrightness = 0;

			// The presets are set up before one is read below.
			LensFlareRenderer.InitPresets();
            LensSettings params2;
		    // Each flare type maps to one preset. Any type not listed, including unknown values,
		    // uses the warm lens.
		    if (flareType == ImGearLensFlareType.Zoom50_300)
            {
                params2 = LensFlareRenderer.DefaultLens;
            }
            else if (flareType == ImGearLensFlareType.Prime35mm)
            {
                params2 = LensFlareRenderer.InvertedLens;
            }
            else if (flareType == ImGearLensFlareType.LFT_FLARE_105MM_LENS)
            {
                params2 = LensFlareRenderer.SmallHaloLens;
            }
            else
            {
                params2 = LensFlareRenderer.WarmLens;
            }
			// The caller's brightness values override the preset's Amount and Factor.
			params2.Amount = primaryBrightness;
			params2.Factor = secondaryBrightness;
			
			page.InternalDIB = LensFlareRenderer.Apply(((ImGearDIB)page.DIB), flareCenter, params2, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
        }

        ///<summary>
        /// Shearing is a distortion of the vertical or horizontal orientation of an image through an angle controlled by a curve. 
        ///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="curvePoints">Parameter specifies source shear points.</param>
        /// <param name="fillStyle">Parameter specifies type of area fill.</param>
        /// <param name="interpolate">Image interpolation mode.</param>
        /// <param name="vertical">Parameter specifies direction of shearing.</param>
        /// <param name="color">To specifies the filling color that will be used to fill the edges.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Shear, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
        static public void Shear(ImGearRasterPage page, Double[] curvePoints, ImGearShearFillStyle fillStyle, bool interpolate, bool vertical, ImGearPixel color)
        {
            if (!ImGearEffects.Verifier.CanApplyShear(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            // A paletted page that fails both palette checks is sheared without interpolation.
            if (page.DIB.Palette != null && !PaletteHelper.IsLinearGrayRamp(page.DIB.Palette) && !PaletteHelper.IsLinearGrayRampReversed(page.DIB.Palette))
            {
                interpolate = false;
            }

            // The shear runs on the whole DIB and ignores any ROI.
            page.InternalDIB = ImageShearer.Shear(((ImGearDIB)page.DIB), curvePoints, fillStyle, interpolate, vertical, color);
        }

        ///<summary>
		/// Change the appearance of an Image into what it looks like after years of aging. 
        ///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="saturation">Parameter specifies the level of saturation.</param>
        /// <param name="deviation">Parameter specifies the level of deviation.</param>
        /// <param name="imageContrast">Parameter specifies the contrast of the real image.</param>
        /// <param name="lineContrast">Parameter specifies the level of line contrast.</param>
        /// <param name="lineDensity">Parameter specifies the level of line density.</param>
        /// <param name="backgroundColor">Parameter specifies the color of the background.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Aging, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
        static public void Aging(ImGearRasterPage page, Double saturation, Double deviation, Double imageContrast, Double lineContrast, Int32 lineDensity, Double[] backgroundColor)
        {
            if (!ImGearEffects.Verifier.CanApplyAging(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
            page.InternalDIB = NoiseEffect.Apply(((ImGearDIB)page.DIB), saturation, deviation, imageContrast, lineContrast, lineDensity, backgroundColor, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
        }

        ///<summary>
        /// This transform produces the effect of the surface of a pool of water.
        ///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="depth">Parameter specifies the depth of the ripple effect.</param>
        /// <param name="periodX">Parameter specifies the size of the ripple effect in the horizontal direction.</param>
        /// <param name="periodY">Parameter specifies the size of the ripple effect in the vertical direction.</param>
        /// <param name="pattern">Parameter specifies the type of the ripple.</param>
        /// <param name="smoothness">Parameter specifies the smoothness.</param>
        /// <param name="invert">Parameter specifies reversal of ripple.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Ripple, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
        static public void Ripple(ImGearRasterPage page, float depth, Int32 periodX, Int32 periodY, ImGearRipplePattern pattern, float smoothness, bool invert)
        {
            if (!ImGearEffects.Verifier.CanApplyRipple(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
            page.InternalDIB = RippleFactory.Apply(((ImGearDIB)page.DIB), depth, periodX, periodY, pattern, smoothness, invert, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
        }

        ///<summary>
        /// This transform produces the effect of the surface of a pool of water.
        ///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="depth">Parameter that defines the depth of the ripple effect.</param>
        /// <param name="texture">Parameter that defines the source texture.</param>
        /// <param name="scale">Parameter that defines the scaling option for the source image.</param>
        /// <param name="offsetX">Parameter that defines the ripple effect offset in the horizontal direction.</param>
        /// <param name="offsetY">Parameter that defines the ripple effect offset in the vertical direction.</param>
        /// <param name="smoothness">Parameter that defines the smoothness.</param>
        /// <param name="invert">Parameter that defines reversal of ripple.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.RippleTexture, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
        static public void RippleTexture(ImGearRasterPage page, ImGearRasterPage texture, float depth, float scale, Int32 offsetX, Int32 offsetY, float smoothness, bool invert)
        {
            if (!ImGearEffects.Verifier.CanApplyRipple(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }
            // A missing texture, or one held as a RunLengthDib, is rejected as an invalid format.
            if ((texture == null) || (texture.DIB is RunLengthDib))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;
		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
            page.InternalDIB = TextureDisplacement.Create(((ImGearDIB)page.DIB), ((ImGearDIB)texture.DIB), depth, scale, offsetX, offsetY, smoothness, invert, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
        }

        ///<summary>
        /// This transform produces the effect of the surface of a pool of water.
		/// Channel depths must be same for all bands of src and dst and equals 8(but not 1).
        ///</summary>
        /// <param name="page">Source image page.</param>
        /// <param name="depth">Parameter that defines the depth of the ripple effect.</param>
        /// <param name="distributionX">Parameter that defines the direction along the x-axis.</param>
        /// <param name="distributionY">Parameter that defines the direction along the y-axis.</param>
        /// <param name="periodX">Parameter that defines the size of the ripple effect in the horizontal direction.</param>
        /// <param name="phaseX">Parameter that defines the ripple effect offset in the horizontal direction.</param>
        /// <param name="periodY">Parameter that defines the size of the ripple effect in the vertical direction.</param>
        /// <param name="phaseY">Parameter that defines the ripple effect offset in the vertical direction.</param>
        /// <param name="smoothness">Parameter that defines the smoothness.</param>
        /// <param name="angle">The angle.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.RippleFreeHand, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
        static public void RippleFreeHand(ImGearRasterPage page, float depth, float[] distributionX, float[] distributionY, Int32 periodX, Int32 phaseX, Int32 periodY, Int32 phaseY, float smoothness, float angle)
        {
            if (!ImGearEffects.Verifier.CanApplyRipple(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }
            // Both distribution arrays must hold at least one value. Otherwise ERR_GENERIC is
            // raised.
            if ((distributionX == null) || (distributionX.Length < 1) || (distributionY == null) || (distributionY.Length < 1))
            {
                ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE);
            }

		    ImGearRectangle rect = ImGearRectangle.s_Empty;
		    ImGearRasterPage page1 = page;

		    if (page.ROI != null)
		    {
		        if (page.ROI is ImGearROIMask)
		        {
		            page1 = page.DuplicateRect(page.ROI.BoundRectangle);
		            if (page1 == null)
		            {
		                return;
		            }
		        }
		        else
		        {
		            rect = page.ROI.BoundRectangle;
		        }
		    }
		    
            page.InternalDIB = WaveDisplacement.CreateWave(((ImGearDIB)page.DIB), depth, distributionX, distributionY, periodX, phaseX, periodY, phaseY, smoothness, angle, (IImGearRectangle)rect);

			if (page1 != page)
			{
				page.CopyMaskedPixels(page1);
			}
        }
		
		/// <summary>
		/// Make the image appear to be composed of glowing lines.
		/// </summary>
        /// <param name="page">Source image page.</param>
		/// <param name="intensity">Parameter specifies the intensity level.</param>
		/// <param name="sharpness">Parameter specifies the sharpness level.</param>
		/// <param name="saturation">Parameter specifies saturation.</param>
		static public void GlowingEdges(ImGearRasterPage page, Int32 intensity, Int32 sharpness, Double saturation)
        {
            if (!ImGearEffects.Verifier.CanApplyGlowingEdges(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            TemporaryPageConverter ss = new TemporaryPageConverter(page, "RGB8");

            GlowingEdgesClass g = new GlowingEdgesClass(page, intensity, sharpness, saturation);

            ss.Restore();
        }

        /// <summary>
        /// Simulates the tonal values of a graphite stick.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="texture">Parameter specifies the texture of the image.</param>
        /// <param name="scaling">Parameter specifies scaling factor.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.Sketch, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
        static public void Sketch(ImGearRasterPage page, ImGearRasterPage texture, Double scaling)
        {
            if (!ImGearEffects.Verifier.CanApplySketch(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            // The texture is cloned, so the resizing and conversion below never touch the caller's
            // texture page.
            ImGearRasterPage page1 = (ImGearRasterPage)texture.Clone();

            // The conversion is always done at the smaller of the two sizes: before an enlargement
            // and after a reduction. For example, a 200×100 texture at 1.5 is converted first and
            // then resized to 300×150.
            if (scaling != 1)
            {
                if (scaling >= 1)
                {
                    TemporaryPageConverter ss = new TemporaryPageConverter(page1, "RGB8");
                }
                ImGearBicubicInterpolationOptions options = new ImGearBicubicInterpolationOptions();
                // The new size is truncated toward zero. For example, 0.33 × 100 gives 33.
                ImGearProcessing.Resize(page1, (Int32)(page1.DIB.Width * scaling), (Int32)(page1.DIB.Height * scaling), options);
                if (scaling < 1)
                {
                    TemporaryPageConverter ss1 = new TemporaryPageConverter(page1, "RGB8");
                }
            }
            else
            {
                TemporaryPageConverter ss3 = new TemporaryPageConverter(page1, "RGB8");
            }

            TemporaryPageConverter ss2 = new TemporaryPageConverter(page, "RGB8");


            // The pencil pass reads the converted texture and writes into the RGB8 page.
            new Pencil(page, page1);

            ss2.Restore();
        }

        /// <summary>
        /// Allows you to manipulate the image's shadow, middle, and highlight density.
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="shadowStart">Parameter specifies start shadow position.</param>
        /// <param name="shadowEnd">Parameter specifies end shadows position.</param>
        /// <param name="shadowThreshold">Parameter specifies threshold value between shadows.</param>
        /// <param name="highlightStart">Parameter specifies start highlight position.</param>
        /// <param name="highlightEnd">Parameter specifies end highlight position.</param>
        /// <param name="highlightThreshold">Parameter specifies threshold value between highlights.</param>
        /// <param name="midtoneStart">Parameter specifies start midtone position.</param>
        /// <param name="midtoneEnd">Parameter specifies end midtone position.</param>
        ///<param name="radius">Determines filling edge's radius.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.HighDensityRangeEffect, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
        static public void HighDensityRangeEffect(ImGearRasterPage page, Double shadowStart, Double shadowEnd, Double shadowThreshold, Double highlightStart, Double highlightEnd, Double highlightThreshold, Double midtoneStart, Double midtoneEnd, Double radius)
        {
            if (!ImGearEffects.Verifier.CanApplyHighDensityRangeEffect(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            TemporaryPageConverter ss = new TemporaryPageConverter(page, "RGB8");

            new ToneAdjuster(page, shadowStart, shadowEnd, shadowThreshold, highlightStart, highlightEnd, highlightThreshold, midtoneStart, midtoneEnd, radius);

            ss.Restore();
        }

        /// <summary>
        /// Choose from the available film profiles to simulate film. .
        /// </summary>
        /// <param name="page">Source image page.</param>
        /// <param name="preset">Monochrome film preset.</param>
        /// <exception cref="ImGearException">If pixel format of page cannot be processed by ImGearEffects.MonochromeFilm, the exception with ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB
        /// error code will be generated.</exception>
        /// <exception cref="ImGearException">If double array containing film profiles is incorrect, the exception with ImGearErrorCodes.ERR_INVALID_DATA error code will be generated.</exception>
        static public void MonochromeFilm(ImGearRasterPage page, ImGearMonochromeFilmPreset preset)
        {
            if (!ImGearEffects.Verifier.CanApplyMonochromeFilm(page))
            {
                ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
            }

            // The page is converted under the "MonochromeFilm" profile and restored after the
            // preset has been applied.
            TemporaryPageConverter ss = new TemporaryPageConverter(page, "MonochromeFilm");

            // Each preset passes seven response values, and the first and last are always equal.
            // Linear is flat at 0.5. A preset outside this list applies no film curve.
            if (preset.Equals(ImGearMonochromeFilmPreset.AgfaPanAPX))
            {
                new MonochromeFilmClass(page, new double[] { 0.4, 0.9, 0.62, 0.51, 0.35, 0.83, 0.4 });
            }
            if (preset.Equals(ImGearMonochromeFilmPreset.IIfordDelta))
            {
                new MonochromeFilmClass(page, new double[] { 0.52, 0.65, 0.68, 0.7, 0.45, 0.65, 0.52 });
            }
            if (preset.Equals(ImGearMonochromeFilmPreset.IIfordFP4))
            {
                new MonochromeFilmClass(page, new double[] { 0.45, 0.9, 0.65, 0.56, 0.4, 0.5, 0.45 });
            }
            if (preset.Equals(ImGearMonochromeFilmPreset.KodakTriX))
            {
                new MonochromeFilmClass(page, new double[] { 0.38, 0.82, 0.63, 0.72, 0.68, 0.9, 0.38 });
            }
            if (preset.Equals(ImGearMonochromeFilmPreset.Linear))
            {
                new MonochromeFilmClass(page, new double[] { 0.5, 0.5, 0.5, 0.5, 0.5, 0.5, 0.5 });
            }
            if (preset.Equals(ImGearMonochromeFilmPreset.SilverHalide))
            {
                new MonochromeFilmClass(page, new double[] { 0.05, 0.05, 0.05, 0.2, 0.7, 0.8, 0.05 });
            }

            ss.Restore();
        }
	}
}

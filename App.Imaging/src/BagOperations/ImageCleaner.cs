/*
 * Cleans bilevel page bitmaps: it removes straight lines, dotted lines, punch holes, border lines
 * and noise blobs, crops to the inked area, inverts dark pages, counts long blocks and turns pages
 * judged upside down. Blocks come from BlobTracer, either as an AT_BAG of AT_BAGBLOCK boxes or,
 * for straight lines, as a PointerArrayPair of patterns and groups. Filter steps drop bag blocks
 * by setting xLeft to -1 and leave the tallest kept height in CenterY. Fill steps then spread each
 * affected row to one byte per pixel, set the chosen pixels to 1, pack the bits back and store a
 * compacted row in RowRuns. Each filter must run before its fill, because the fill sizes its row
 * buffers from CenterY and skips dropped blocks. Steps that replace the bitmap, such as cropping,
 * rotating, deskewing and contrast changes, hand the result back through the page's InternalDIB.
 */
using App.Metadata;
using App.Imaging;
using ImageGear.Core;
using ImageGear.Processing;
using ImageGear.Processing.ImageClean;
using System;

namespace BagOperations
{
    /// <summary>
    /// Static helpers that clean binary page images. Every operation here reads and writes the
    /// page's bitmap as rows of runs, so pages whose DIB is not a RunLengthDib are left unchanged.
    /// </summary>
    internal sealed class ImageCleaner
    {
        //---------------------------------------------------------------------------
        public static int CountInkPixels(ImGearRasterPage ImGearPage, int MaxDocDimension)
        {
            // Hands the page's DIB to CountInkPixelsInDib and passes MaxDocDimension on unchanged
            // to the long-block count; the value returned is whatever that method reports.
            return CountInkPixelsInDib(ImGearPage.DIB, MaxDocDimension);
        }

        //---------------------------------------------------------------------------
        public static void RemoveBorderLines(ImGearRasterPage im, ImGearICBorderOptions option)
        {
            // RemoveBorderLinesFromPage picks its path by whether option is null: an option set
            // removes traced runs that meet its width and count limits, while null switches to the
            // scan that looks for long runs near each edge of the page.
            RemoveBorderLinesFromPage(im, option);
        }

        //---------------------------------------------------------------------------
        public static void RemoveNoiseBlobsInPage(ImGearRasterPage im, int Tolerance, int nContrast, int nBinaryThreshold, int MinFeature, int MaxFeature, int XMMPerPixel)
        {
            // Every argument is forwarded unchanged: Tolerance and nContrast become the minimum
            // block width and height of the first filter, MinFeature and MaxFeature bound the
            // larger side of each kept block, and XMMPerPixel is the margin added around each kept
            // block in the inversion mask.
            RemoveNoiseBlobs(im, Tolerance, nContrast, nBinaryThreshold, MinFeature, MaxFeature, XMMPerPixel);
        }

        //---------------------------------------------------------------------------
        public static void RemoveSpecks(ImGearRasterPage ImGearPage, int Tolerance, int nContrast, int nBinaryThreshold)
        {
            // Fixed settings for speck removal: a kept block needs a larger side from 10 to 100
            // pixels and gets a 10 pixel margin in the mask. A 12 by 4 block qualifies by its
            // larger side of 12, while a 120 by 3 block does not.
            RemoveNoiseBlobs(ImGearPage, Tolerance, nContrast, nBinaryThreshold, 10, 100, 10);
        }

        //---------------------------------------------------------------------------
        public static void AlignDocument(ImGearPage im, ImGearICDocumentType DocType)
        {
            // AlignDocumentPage deskews first and then decides from the text layout whether to
            // turn the page by 180 degrees; a document type other than the three it handles still
            // deskews but never turns.
            AlignDocumentPage(im, DocType);
        }

        //---------------------------------------------------------------------------
        public static void ApplyContrastIfDark(ImGearPage im, int nThreshold)
        {
            // nThreshold is compared with the share of run pixels as a percentage, so a value of
            // 50 inverts a page once more than half of its pixels lie inside runs.
            InvertIfDark(im, nThreshold);
        }

        //---------------------------------------------------------------------------
        public static void CropToContent(ImGearPage ImGearPage)
        {
            CropToInkBounds(ImGearPage);
        }

        //---------------------------------------------------------------------------
        public static void RemovePunchHoles(ImGearPage im, ImGearICPunchHoleOptions option)
        {
            RemovePunchHolesFromPage(im, option);
        }


        //---------------------------------------------------------------------------
        public static void RemoveDottedLines(ImGearPage im, ImGearICDotLineOptions option)
        {
            RemoveDotLinesFromPage(im, option);
        }

        //---------------------------------------------------------------------------
        public static void RemoveLines(ImGearPage im, ImGearICLineOptions option)
        {
            RemoveLinesFromPage(im, option);
        }

        /// <summary>
        /// The private constructor keeps the class from being instantiated, so its members are
        /// reached only through the static methods.
        /// </summary>
        private ImageCleaner()
        {
        }

        // Creates the default line removal options.
        public static ImGearICLineOptions CreateLineOptions()
        {
            ImGearICLineOptions option = new ImGearICLineOptions();
            return option;
        }

        // Creates the default punch hole removal options.
        public static ImGearICPunchHoleOptions CreatePunchHoleOptions()
        {
            ImGearICPunchHoleOptions option = new ImGearICPunchHoleOptions();
            return option;
        }

        // Creates the default dot line removal options.
        public static ImGearICDotLineOptions CreateDotLineOptions()
        {
            ImGearICDotLineOptions option = new ImGearICDotLineOptions();
            return option;
        }

        /// <summary>
        /// A null option set is replaced by the defaults, so callers may pass null. Pages that are
        /// not RunLengthDib are returned unchanged.
        /// </summary>
        public static void RemovePunchHolesFromPage(ImGearPage im, ImGearICPunchHoleOptions option)
        {
            ImGearDIB DIBImage = im.DIB;
            ImGearICPunchHoleOptions pOption;

            if (option != null)
            {
                pOption = option;
            }
            else
            {
                pOption = CreatePunchHoleOptions();
            }

            if (DIBImage is RunLengthDib)
            {
                RunLengthDib myDIBImage = (RunLengthDib)DIBImage;
                RemovePunchHolesFromBitmap(myDIBImage, pOption);
            }
        }

        /// <summary>
        /// A null option set is replaced by the defaults. Only RunLengthDib pages are processed.
        /// </summary>
        public static void RemoveDotLinesFromPage(ImGearPage im, ImGearICDotLineOptions option)
        {
            ImGearDIB DIBImage = im.DIB;
            ImGearICDotLineOptions pOption;

            if (option != null)
            {
                pOption = option;
            }
            else
            {
                pOption = CreateDotLineOptions();
            }

            if (DIBImage is RunLengthDib)
            {
                RunLengthDib myDIBImage = (RunLengthDib)DIBImage;
                RemoveDotLinesFromBitmap(myDIBImage, pOption);
            }
        }

        /// <summary>
        /// A null option set is replaced by the defaults. Only RunLengthDib pages are processed.
        /// </summary>
        public static void RemoveLinesFromPage(ImGearPage im, ImGearICLineOptions option)
        {
            ImGearDIB DIBImage = im.DIB;
            ImGearICLineOptions pOption;

            if (option != null)
            {
                pOption = option;
            }
            else
            {
                pOption = CreateLineOptions();
            }

            if (DIBImage is RunLengthDib)
            {
                RunLengthDib myDIBImage = (RunLengthDib)DIBImage;
                RemoveLinesFromBitmap(myDIBImage, pOption);
            }
        }

        // Remove Lines
        public static void RemoveLinesFromBitmap(RunLengthDib Image, ImGearICLineOptions option)
        {
            // After Trace, PrimaryArray is read as PatternSearchState patterns and SecondaryArray
            // as LineSearchState groups whose Buffer entries are indexes into PrimaryArray;
            // ResetPair runs on param before that.
            PointerArrayPair param = new PointerArrayPair();
            BagHelpers.ResetPair(param);

            // A failed trace leaves the bitmap untouched. ClassifyLines has to run first, because
            // EraseMarkedLines paints only the patterns whose Index it has set to 1.
            if (BlobTracer.Trace(Image, param))
            {
                ClassifyLines(ref param, Image, option);
                EraseMarkedLines(ref param, Image, option);
            }
        }

        // Paints over the rows of every pattern that is marked for cleaning.
        private static void EraseMarkedLines(ref PointerArrayPair param, RunLengthDib Image, ImGearICLineOptions option)
        {
            // For every PrimaryArray pattern marked with Index 1, each row inside its Area is
            // spread to one byte per pixel, columns Area.Left through Area.Left + Area.Width - 1
            // are set to 1, and the row is packed and stored back compacted in RowRuns. Rows
            // outside marked areas are never rewritten.
            int hh;
            int i;
            int k;

            // One byte per pixel for every row of the image.
            AT_PTRARRAY Asi;
            Asi = new AT_PTRARRAY();

            int Width, Height;
            byte[] blackPix = null;

            if (!BagHelpers.ResetArray(ref Asi))
                return;

            Width = Image.Width;
            Height = Image.Height;

            // Asi holds Height byte rows of Width bytes, one for each possible row offset, so
            // offset i inside any pattern's Area has a buffer as long as the Area fits inside the
            // image.
            BagHelpers.EnsureCapacity(ref Asi, Height);
            for (hh = 0; hh < Height; hh++)
            {
                blackPix = new byte[Width];
                BagHelpers.AddItem(ref Asi, blackPix);
            }

            for (k = 0; k < param.PrimaryArray.dwCurrentSize; k++)
            {
                // bOut is a packed row of (Width + 7) / 8 bytes, so a width of 13 needs 2 bytes;
                // it and pRaster are made fresh for each pattern.
                byte[] bOut = new byte[(Image.Width + 7) / 8];
                int[] pRaster = PixelStorage.CreateEmptyRow(Image.Width);

                PatternSearchState cons = (PatternSearchState)BagHelpers.GetItem(param.PrimaryArray, k);

                // Only Index 1 is painted; ClassifyLines gives that value to line patterns and to
                // the short thin sub-blocks it keeps with them.
                if (cons.Index == 1)
                {
                    for (i = 0; i < cons.Area.Height; i++)
                    {
                        int[] srcRaster = Image.RowRuns[i + cons.Area.Top];

                        // When this check holds for a row, the row returned by
                        // PixelStorage.CreateEmptyRow(Image.Width) is used in its place before unpacking.
                        if (PixelStorage.IsUninitialized(srcRaster))
                            srcRaster = pRaster;

                        PixelStorage.a(srcRaster, bOut, 0, -1);

                        // converting all from one bit to byte
                        blackPix = (byte[])BagHelpers.GetItem(Asi, i);

                        // Bits are packed most significant first: pixel j lives in byte j / 8
                        // under mask 1 << (7 - j % 8). Pixel 10, for instance, is bit 0x20 of byte
                        // 1.
                        for (int j = 0; j < blackPix.Length; j++)
                        {
                            byte b1 = bOut[j / 8];

                            if ((b1 & (1 << (7 - (j % 8)))) != 0)
                            {
                                blackPix[j] = 1;
                            }
                            else
                            {
                                blackPix[j] = 0;
                            }
                        }

                        // hh is reused here as a column counter; Area.Left plus Area.Width has to
                        // stay within the row, or the index runs past the end of blackPix.
                        for (hh = 0; hh < cons.Area.Width; hh++)
                        {
                            blackPix[hh + cons.Area.Left] = 1;
                        }

                        // bit collection of black and white from byte values.
                        for (int ii = 0; ii < blackPix.Length; ii++)
                        {
                            int m;
                            int p;
                            m = ii / 8;
                            p = ii % 8;

                            if (blackPix[ii] != 0)
                            {
                                bOut[m] |= (byte)(1 << (7 - p));
                            }
                            else
                            {
                                bOut[m] &= (byte)~(1 << (7 - p));
                            }
                        }

                        // Raster is a fresh buffer for each row, and the array stored back into
                        // RowRuns for that line is what CompactRow returns for it.
                        int[] Raster = PixelStorage.CreateRowBuffer(Image.Width);
                        // Assigning again to the DIB image
                        PixelStorage.a(bOut, 0, Raster, Image.Width);
                        Image.RowRuns[i + cons.Area.Top] = PixelStorage.CompactRow(Raster);
                    }
                }
            }
        }

        // Determines the lines and marks the patterns to clean.
        private static void ClassifyLines(ref PointerArrayPair param, RunLengthDib Image, ImGearICLineOptions option)
        {
            // Turns the option limits into pixels, then visits each LineSearchState group in
            // SecondaryArray. A group is marked with Index 1 when one of its member patterns is
            // longer than the minimum length and thinner than the maximum width in an enabled
            // direction. The members of a marked group are then checked again with inclusive
            // limits, and their sub-blocks are sorted into parts kept with the line and blockers.
            // Patterns and sub-blocks left with Index 1 are what EraseMarkedLines paints.
            int k;

            // Resolution.
            int resX;

            // maximum width in pixel
            int nMaxTiltDistPixel;

            // minimum length in pixel
            int nMinTiltLenPixel;

            // The resolution is converted to meters, so resX is pixels per meter after integer
            // division of the ratio; a result of zero falls back to 11811.
            ImGearResolution res = (ImGearResolution)(Image.ImageResolution);
            res.ConvertUnits(ImGearResolutionUnits.METERS);

            resX = (res.XNumerator / res.XDenominator);

            if (resX == 0)
                resX = 11811;

            // With a unit set, a size becomes pixels as millimeters times pixels per meter over
            // 1000: MaxWidth 0.1 inch at 11811 pixels per meter gives 2.54 * 11811 / 1000 = 29.99,
            // truncated to 29 pixels. With the enum's default unit the option values are cast to
            // int and used as pixel counts directly.
            if (option.Unit != default(ImGearICUnits))
            {
                nMaxTiltDistPixel = (int)(ToMillimeters(option.Unit, option.MaxWidth) * resX / 1000);
                nMinTiltLenPixel = (int)(ToMillimeters(option.Unit, option.MinLength) * resX / 1000);
            }
            else
            {
                nMaxTiltDistPixel = (int)(option.MaxWidth);
                nMinTiltLenPixel = (int)(option.MinLength);
            }

            nMinTiltLenPixel /= (int)Math.Max(1, nMinTiltLenPixel * Math.Sin(0));

            for (k = 0; k < param.SecondaryArray.dwCurrentSize; k++)
            {
                LineSearchState TempGroup = (LineSearchState)BagHelpers.GetItem(param.SecondaryArray, k);

                TempGroup.Index = 5;

                if (TempGroup != null)
                {
                    int dwsize;

                    //Find Bounding rectangle of the group and determine
                    //if it consists of a line
                    TempGroup.Area = new ImGearRectangle(0, 0);

                    // The group's Area becomes the union of its members' areas: the first member's
                    // Area is copied and later ones widen it by the min of Left and Top and the
                    // max of Right and Bottom. The loop stops at the first member that qualifies
                    // as a line, so the union then covers only the members seen up to that one.
                    for (dwsize = 0; dwsize < TempGroup.Buffer.dwCurrentSize; dwsize++)
                    {
                        int n = (int)BagHelpers.GetItem(TempGroup.Buffer, dwsize);

                        PatternSearchState gcc = (PatternSearchState)BagHelpers.GetItem(param.PrimaryArray, n);

                        if (dwsize == 0)
                            TempGroup.Area = gcc.Area;
                        else
                        {
                            TempGroup.Area.Left = Math.Min(TempGroup.Area.Left, gcc.Area.Left);
                            TempGroup.Area.Top = Math.Min(TempGroup.Area.Top, gcc.Area.Top);

                            TempGroup.Area.Right = Math.Max(TempGroup.Area.Right, gcc.Area.Right);
                            TempGroup.Area.Bottom = Math.Max(TempGroup.Area.Bottom, gcc.Area.Bottom);
                        }

                        // Horizontal test: wider than the minimum length and lower than the
                        // maximum width, both strict. With MinLength 100 and MaxWidth 5 pixels a
                        // 300 by 3 pattern qualifies and a 300 by 5 one does not. With both
                        // directions enabled, either test can mark the group.
                        if ((option.Direction & ImGearICDirection.HORIZONTAL) != 0)
                        {
                            if (gcc.Area.Width > nMinTiltLenPixel && gcc.Area.Height < nMaxTiltDistPixel)
                            {
                                TempGroup.Index = 1;
                            }
                        }

                        //Vertical
                        if ((option.Direction & ImGearICDirection.VERTICAL) != 0)
                        {
                            if (gcc.Area.Height > nMinTiltLenPixel && gcc.Area.Width < nMaxTiltDistPixel)
                            {
                                TempGroup.Index = 1;
                            }
                        }

                        if (TempGroup.Index == 1)
                        {
                            break;
                        }
                    }
                    // Members of a marked group are tested again with inclusive limits, and now
                    // every enabled direction must pass: with both directions on, a pattern has to
                    // meet the long and thin test across and down at once.
                    if (TempGroup.Index == 1)
                    {
                        for (dwsize = 0; dwsize < TempGroup.Buffer.dwCurrentSize; dwsize++)
                        {
                            int n = (int)BagHelpers.GetItem(TempGroup.Buffer, dwsize);

                            PatternSearchState gcc = (PatternSearchState)BagHelpers.GetItem(param.PrimaryArray, n);

                            // Check if block is line.
                            if ((option.Direction & ImGearICDirection.HORIZONTAL) == 0 ||
                                (gcc.Area.Width >= nMinTiltLenPixel && gcc.Area.Height <= nMaxTiltDistPixel))
                            {
                                if ((option.Direction & ImGearICDirection.VERTICAL) == 0 ||
                                    (gcc.Area.Height >= nMinTiltLenPixel && gcc.Area.Width <= nMaxTiltDistPixel))
                                {
                                    int j = 0;
                                    int k2 = 0;

                                    // Each sub-block listed in the pattern's Buffer is classed by
                                    // its own size: t 1 is long and thin, 4 long but thick, 5
                                    // short and thin, 3 short and thick. With both directions
                                    // enabled the vertical result replaces the horizontal one. A
                                    // class 4 sub-block sets the pattern's Index to 0 and ends the
                                    // scan, and class 5 sub-blocks get Index 1 so they are painted
                                    // with the line.
                                    for (j = 0; j < gcc.Buffer.dwCurrentSize; j++)
                                    {
                                        int m = (int)BagHelpers.GetItem(gcc.Buffer, j);
                                        PatternSearchState gccBlock = (PatternSearchState)BagHelpers.GetItem(param.PrimaryArray, m);

                                        int t = 5;

                                        if ((option.Direction & ImGearICDirection.HORIZONTAL) != 0)
                                        {
                                            if (gccBlock.Area.Width > nMinTiltLenPixel)
                                            {
                                                if (gccBlock.Area.Height < nMaxTiltDistPixel)
                                                    t = 1;
                                                else
                                                    t = 4;
                                            }
                                            else if (gccBlock.Area.Height < nMaxTiltDistPixel)
                                                t = 5;
                                            else
                                                t = 3;
                                        }

                                        if ((option.Direction & ImGearICDirection.VERTICAL) != 0)
                                        {
                                            if (gccBlock.Area.Height > nMinTiltLenPixel)
                                            {
                                                if (gccBlock.Area.Width < nMaxTiltDistPixel)
                                                    t = 1;
                                                else
                                                    t = 4;
                                            }
                                            else if (gccBlock.Area.Width < nMaxTiltDistPixel)
                                                t = 5;
                                            else
                                                t = 3;
                                        }

                                        if (t == 4)
                                        {
                                            gcc.Index = 0;
                                            k2 = 1;
                                            break;
                                        }
                                        if (t == 5 || t == 2)
                                        {
                                            gccBlock.Index = 1;
                                        }
                                    }
                                    // k2 stays 0 only when no class 4 sub-block was met, and only
                                    // then is the pattern itself marked. Class 5 sub-blocks marked
                                    // before a class 4 one was reached keep their Index 1.
                                    if (k2 == 0)
                                    {
                                        gcc.Index = 1;
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        //---------------------------------------------------------------------------
        public static void RemoveDotLinesFromBitmap(RunLengthDib Image, ImGearICDotLineOptions option)
        {
            AT_BAG bg;
            bg = new AT_BAG();

            // A failed bag setup or region scan returns before any pixel is touched.
            if (!BagHelpers.InitBag(ref bg))
                return;

            if (!BlobTracer.ScanRegion(Image, ref bg, false, 0, 1))
                return;

            // Order matters: FilterDotsBySize drops blocks by setting xLeft to -1 and stores the
            // tallest kept height in CenterY, FindDotLines marks blocks lying on a found line with
            // nState -2, and FillDots sizes its row buffers from CenterY and fills only the marked
            // blocks.
            FilterDotsBySize(ref bg, Image, option);
            FindDotLines(ref bg, Image, option);
            FillDots(ref bg, Image, option);
        }

        //---------------------------------------------------------------------------
        public static void RemovePunchHolesFromBitmap(RunLengthDib Image, ImGearICPunchHoleOptions option)
        {
            AT_BAG bag;
            bag = new AT_BAG();

            int Width = Image.Width;
            int Height = Image.Height;

            if (!BagHelpers.InitBag(ref bag))
                return;

            if (!BlobTracer.ScanRegion(Image, ref bag, false, 0, 1))
                return;

            // FilterPunchHoles must run first, since FillPunchHoles takes its row count from the
            // CenterY it leaves and fills every block whose xLeft is still not -1.
            FilterPunchHoles(Image, ref bag, Width, Height, option);
            FillPunchHoles(ref bag, Image, option);
        }

        //---------------------------------------------------------------------------
        private static double ToMillimeters(ImGearICUnits units, double value)
        {
            // MM passes through, INCH is multiplied by 25.4, and any other unit also passes
            // through unchanged, so 2 inches give 50.8 while 2 of an unhandled unit give 2.
            ImGearICUnits _units = units;

            switch (_units)
            {
                case ImGearICUnits.MM:
                    return value;

                case ImGearICUnits.INCH:
                    return value * 25.4;

                default:
                    return value;
            }
        }
        //---------------------------------------------------------------------------
        // Horizontal and Vertical
        private static void FindDotLines(ref AT_BAG baseBag, RunLengthDib Image, ImGearICDotLineOptions option)
        {
            // The horizontal search uses normal angles from 80 to just under 100 degrees, where
            // the distance x cos + y sin is close to y, so the lines it finds run across the page;
            // the vertical search uses -10 to just under 10 degrees, where the distance is close
            // to x. Both searches mark blocks in the same baseBag, so a block marked by the first
            // stays marked for FillDots.
            if ((option.Direction & ImGearICDirection.HORIZONTAL) != 0)
            {
                double dDegreeFrom = 80.0;
                double dDegreeTo = 100.0;
                double dDegreeStep = 0.5;
                AT_PTRARRAY result;
                result = new AT_PTRARRAY();
                BagHelpers.ResetArray(ref result);
                HoughDotLines(ref baseBag, Image, option, dDegreeFrom, dDegreeTo, dDegreeStep, ref result);
            }

            if ((option.Direction & ImGearICDirection.VERTICAL) != 0)
            {
                double dDegreeFrom = -10.0;
                double dDegreeTo = 10.0;
                double dDegreeStep = 0.5;
                AT_PTRARRAY result;
                result = new AT_PTRARRAY();
                BagHelpers.ResetArray(ref result);
                HoughDotLines(ref baseBag, Image, option, dDegreeFrom, dDegreeTo, dDegreeStep, ref result);
            }
        }

        // Hough transform over the block centers; blocks on a found line are marked.
        private static void HoughDotLines(
            ref AT_BAG baseBag,
            RunLengthDib Image,
            ImGearICDotLineOptions Options,
           double dDegreeFrom,
           double dDegreeTo,
           double dDegreeStep,
           ref AT_PTRARRAY baseLine)
        {
            // Sine and cosine are stored as integers scaled by 65536, so a product shifted right
            // by 16 gives whole pixels again.
            double dUnit = 65536;
            int[] pSinFrom, pCosFrom, pHoughVoting;
            int dwDisUnit, dwDisNum;
            // The vote threshold is Max(MinNumber - 1, 3): MinNumber 5 needs 4 votes per cell,
            // while MinNumber 2 still needs 3.
            int maxCountPerLine = Math.Max(Options.MinNumber - 1, 3);

            int nWidth = 0, nHeight = 0;
            nWidth = Image.Width;
            nHeight = Image.Height;

            // Init Sin Cos.
            int theTotalDegree = (int)(Math.Abs(dDegreeTo - dDegreeFrom) / dDegreeStep);
            // The angle count is the range divided by the step, end excluded: |100 - 80| / 0.5 =
            // 40 angles, from 80.0 to 99.5.
            pSinFrom = new int[theTotalDegree];
            pCosFrom = new int[theTotalDegree];

            for (int i = 0; i < theTotalDegree; i++)
            {
                double theRadian = (dDegreeFrom + i * dDegreeStep) * (Math.PI / 180);
                pSinFrom[i] = (int)(Math.Sin(theRadian) * dUnit);
                pCosFrom[i] = (int)(Math.Cos(theRadian) * dUnit);
            }   //sin, cos

            // Distances are binned in steps of 2 pixels up to half the diagonal. A 2000 by 1000
            // image has a diagonal of 2236, giving 1118 distance rows, and the vote array is laid
            // out row by row with index bin * angleCount + angle.
            dwDisUnit = (int)Math.Sqrt((double)(nWidth * nWidth + nHeight * nHeight));
            dwDisNum = dwDisUnit / 2;

            // create Hough voting space
            pHoughVoting = new int[dwDisNum * theTotalDegree];
            for (int i = 0; i < dwDisNum * theTotalDegree; i++)
            {
                pHoughVoting[i] = 0;
            }
            // Each surviving block votes once per angle with its center point. A center of (400,
            // 120) at 90 degrees has distance 120 and falls in bin 60; a negative distance is
            // folded to the bin of its absolute value.
            for (int m = 0; m < baseBag.dwCurrentSize; m++)
            {
                AT_BAGBLOCK bkblk = baseBag.lpData[m];

                if (bkblk.xLeft != -1)
                {
                    //find center of the block.
                    int cx, cy;
                    cx = (int)((bkblk.xRight + bkblk.xLeft) / 2);
                    cy = (int)((bkblk.yRight + bkblk.yLeft) / 2);

                    // do hough transformation.
                    for (int degreeID = 0; degreeID < theTotalDegree; degreeID++)
                    {
                        int theDist = (cx * pCosFrom[degreeID] + cy * pSinFrom[degreeID]) >> 16;
                        int dtemp = theDist / 2;

                        if (dtemp < 0)
                        {
                            dtemp = Math.Abs(dtemp);
                        }
                        pHoughVoting[(degreeID) + (theTotalDegree * dtemp)]++;
                    }
                }
            }

            // find the lines from Hough voting space.
            int nTmpcol;
            DotCandidate pTmp;
            AT_PTRARRAY pResult;
            pResult = new AT_PTRARRAY();
            BagHelpers.ResetArray(ref pResult);

            // Every cell with enough votes becomes a DotCandidate carrying its angle, scaled sine
            // and cosine, and Offset = bin * 2, so bin 60 becomes Offset 120. Neighbouring cells
            // along nearly the same line can each become a separate candidate.
            for (int row = 0; row < dwDisNum; row++)
            {
                for (int col = 0; col < theTotalDegree; col++)
                {
                    if (pHoughVoting[(row * theTotalDegree) + col] >= maxCountPerLine)
                    {
                        pTmp = new DotCandidate();
                        pTmp.Angle = (dDegreeFrom + col * dDegreeStep);
                        pTmp.SinScaled = (pSinFrom[col]);
                        pTmp.CosScaled = (pCosFrom[col]);
                        pTmp.Offset = (row * 2);
                        pTmp.VoteCount = (pHoughVoting[(row * theTotalDegree) + col]);
                        BagHelpers.ResetArray(ref pTmp.Members);
                        BagHelpers.AddItem(ref pResult, pTmp);
                    }
                }
            }

            // assign the blocks to the lines
            int fromX = 0;
            int fromY = 0;

            // Each block joins every candidate whose Offset lies less than 2 pixels from the
            // block's own distance at that angle, so one block can belong to several candidates.
            // With Offset 120, a distance of 121 joins and 122 does not.
            for (int curBlob = 0; curBlob < baseBag.dwCurrentSize; curBlob++)
            {
                AT_BAGBLOCK bkblk = baseBag.lpData[curBlob];
                if (bkblk.xLeft != -1)
                {
                    fromX = (int)((bkblk.xRight + bkblk.xLeft) / 2);
                    fromY = (int)((bkblk.yRight + bkblk.yLeft) / 2);

                    nTmpcol = 0;

                    for (; nTmpcol < pResult.dwCurrentSize; nTmpcol++)
                    {
                        DotCandidate tmp = (DotCandidate)BagHelpers.GetItem(pResult, nTmpcol);
                        if (tmp != null)
                        {
                            double dErr = 0; //Real error.
                            int nDist;
                            nDist = ((fromX * tmp.CosScaled + fromY * tmp.SinScaled) >> 16) & 0xffff;
                            dErr = nDist - tmp.Offset;

                            if (Math.Abs(dErr) < 2)
                            {
                                BagHelpers.AddItem(ref tmp.Members, curBlob);
                            }
                        }
                    }
                }
            }
            // Candidates with fewer members than MinNumber are set to null in pResult, and the
            // loop that follows skips null entries.
            nTmpcol = 0;
            // drop the lines with too few dots
            for (; nTmpcol < pResult.dwCurrentSize; nTmpcol++)
            {
                DotCandidate tmp = (DotCandidate)BagHelpers.GetItem(pResult, nTmpcol);
                if (tmp != null)
                {
                    if (tmp.Members.dwCurrentSize < Options.MinNumber)
                    {
                        BagHelpers.SetItem(ref pResult, nTmpcol, null);
                    }
                }
            }

            //Have result!
            nTmpcol = 0;
            // nState -2 is the mark FillDots requires before it tests and fills a block.
            for (; nTmpcol < pResult.dwCurrentSize; nTmpcol++)
            {
                DotCandidate tmp = (DotCandidate)BagHelpers.GetItem(pResult, nTmpcol);
                if (tmp != null)
                {
                    if (tmp.Members.dwCurrentSize > 0)
                    {
                        for (int dwpos = 0; dwpos < tmp.Members.dwCurrentSize; dwpos++)
                        {
                            int num = (int)BagHelpers.GetItem(tmp.Members, dwpos);

                            if (baseBag.lpData[num].xLeft != -1)
                            {
                                //it is the found line.
                                baseBag.lpData[num].nState = -2;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Keeps blocks whose width and height both lie between MinDiameter and MaxDiameter in
        /// pixels, using the horizontal resolution for width and the vertical one for height. For
        /// 0.5 to 2 mm at 11811 pixels per meter the limits are 5 and 23 pixels, so a 6 by 6 dot
        /// stays and a 3 by 3 speck goes. dwBagSize becomes the kept count and CenterY the tallest
        /// kept height, which FillDots uses as its number of row buffers.
        /// </summary>
        private static void FilterDotsBySize(ref AT_BAG baseBag, RunLengthDib Image, ImGearICDotLineOptions option)
        {
            int dwsize;
            int nMaxWidthPixel, nMinWidthPixel, nMaxHeightPixel, nMinHeightPixel;

            int dElementNum = 0;
            int nMaxHeight = 0;

            // for rescale resolution info .
            int resX, resY;
            ImGearResolution res = (ImGearResolution)(Image.ImageResolution);
            res.ConvertUnits(ImGearResolutionUnits.METERS);

            resX = (res.XNumerator / res.XDenominator);
            resY = (res.YNumerator / res.YDenominator);

            if (resX == 0)
                resX = 11811;
            if (resY == 0)
                resY = 11811;

            if (option.Unit != default(ImGearICUnits))
            {
                nMaxWidthPixel = (int)(ToMillimeters(option.Unit, option.MaxDiameter) * resX / 1000);
                nMinWidthPixel = (int)(ToMillimeters(option.Unit, option.MinDiameter) * resX / 1000);
                nMaxHeightPixel = (int)(ToMillimeters(option.Unit, option.MaxDiameter) * resY / 1000);
                nMinHeightPixel = (int)(ToMillimeters(option.Unit, option.MinDiameter) * resY / 1000);
            }
            else
            {
                nMaxWidthPixel = (int)(option.MaxDiameter);
                nMinWidthPixel = (int)(option.MinDiameter);
                nMaxHeightPixel = (int)(option.MaxDiameter);
                nMinHeightPixel = (int)(option.MinDiameter);
            }

            for (dwsize = 0; dwsize < baseBag.dwCurrentSize; dwsize++)
            {
                AT_BAGBLOCK tempblk = baseBag.lpData[dwsize];
                // Sizes count both end pixels, so a block from x 10 to 15 is 6 pixels wide.
                int lenv = Math.Abs(tempblk.xRight - tempblk.xLeft) + 1;
                int heiv = Math.Abs(tempblk.yRight - tempblk.yLeft) + 1;
                if (tempblk.xLeft != -1)
                {
                    if (lenv > nMaxWidthPixel || lenv < nMinWidthPixel || heiv > nMaxHeightPixel ||
                        heiv < nMinHeightPixel)
                    {
                        baseBag.lpData[dwsize].xLeft = -1;
                    }
                    else
                    {
                        nMaxHeight = Math.Max(nMaxHeight, heiv);
                        dElementNum = dElementNum + 1;
                    }
                }
            }

            baseBag.dwBagSize = dElementNum;
            baseBag.CenterY = nMaxHeight;
        }

        /// <summary>
        /// Applies the same diameter limits as the dot filter and then an aspect test: width over
        /// height must lie between MinAspect and MaxAspect. A 30 by 20 block has aspect 1.5 and is
        /// dropped when MaxAspect is 1.2. dwBagSize and CenterY are set as in the dot filter, and
        /// FillPunchHoles takes CenterY as its row count.
        /// </summary>
        private static void FilterPunchHoles(RunLengthDib Image, ref AT_BAG baseBag, int Width, int Height, ImGearICPunchHoleOptions option)
        {
            // for rescale resolution info .
            int resX, resY;
            int nMaxWidthPixel, nMinWidthPixel, nMaxHeightPixel, nMinHeightPixel;
            int dElementNum = 0;
            int dwsize;
            int nMaxHeight = 0;

            ImGearResolution res = (ImGearResolution)(Image.ImageResolution);
            res.ConvertUnits(ImGearResolutionUnits.METERS);

            resX = (res.XNumerator / res.XDenominator);
            resY = (res.YNumerator / res.YDenominator);

            // Each axis falls back to 11811 pixels per meter on its own when its integer ratio
            // comes out as zero.
            if (resX == 0)
                resX = 11811;
            if (resY == 0)
                resY = 11811;

            if (option.Unit != default(ImGearICUnits))
            {
                nMaxWidthPixel = (int)(ToMillimeters(option.Unit, option.MaxDiameter) * resX / 1000);
                nMinWidthPixel = (int)(ToMillimeters(option.Unit, option.MinDiameter) * resX / 1000);
                nMaxHeightPixel = (int)(ToMillimeters(option.Unit, option.MaxDiameter) * resY / 1000);
                nMinHeightPixel = (int)(ToMillimeters(option.Unit, option.MinDiameter) * resY / 1000);
            }
            else
            {
                nMaxWidthPixel = (int)(option.MaxDiameter);
                nMinWidthPixel = (int)(option.MinDiameter);
                nMaxHeightPixel = (int)(option.MaxDiameter);
                nMinHeightPixel = (int)(option.MinDiameter);
            }

            for (dwsize = 0; dwsize < baseBag.dwCurrentSize; dwsize++)
            {
                AT_BAGBLOCK tempblk = baseBag.lpData[dwsize];
                int lenv = Math.Abs(tempblk.xRight - tempblk.xLeft) + 1;
                int heiv = Math.Abs(tempblk.yRight - tempblk.yLeft) + 1;
                double aspect = (double)lenv / (double)heiv;
                if (tempblk.xLeft != -1)
                {
                    if (lenv > nMaxWidthPixel || lenv < nMinWidthPixel || heiv > nMaxHeightPixel ||
                        heiv < nMinHeightPixel)
                    {
                        baseBag.lpData[dwsize].xLeft = -1;
                    }
                    else if (aspect > option.MaxAspect || aspect < option.MinAspect)
                    {
                        baseBag.lpData[dwsize].xLeft = -1;
                    }
                    else
                    {
                        nMaxHeight = Math.Max(nMaxHeight, heiv);
                        dElementNum++;
                    }
                }
            }

            baseBag.dwBagSize = dElementNum;
            baseBag.CenterY = nMaxHeight;
        }

        // Fills the round blocks that lie on a found dot line.
        private static void FillDots(ref AT_BAG baseBag, RunLengthDib Image, ImGearICDotLineOptions option)
        {
            // For each block still kept and marked -2 by the Hough step, every row of the block is
            // spread into the mask row for its offset, and MeasureBlankAround counts the zero
            // pixels running out from the block's center on that row. The sum over all rows is
            // compared with the area of a disc as tall as the block, pi / 4 * h * h; when the
            // difference per row of height is under 2, the block's whole box is set to 1 and its
            // rows are written back.
            int num;

            AT_PTRARRAY maskArr;
            maskArr = new AT_PTRARRAY();

            int nWidth;
            byte[] pbyt = null;

            int[] pLenArr = null;

            if (!BagHelpers.ResetArray(ref maskArr))
                return;

            // One mask row per row of the tallest kept block; no kept block is taller than
            // CenterY, so every row offset used below has a buffer.
            BagHelpers.EnsureCapacity(ref maskArr, baseBag.CenterY);

            nWidth = Image.Width;

            for (num = 0; num < baseBag.CenterY; num++)
            {
                pbyt = new byte[nWidth];
                BagHelpers.AddItem(ref maskArr, pbyt);
            }

            pLenArr = new int[baseBag.CenterY];

            int dwsize, cnt, num2;

            for (dwsize = 0; dwsize < baseBag.dwCurrentSize; dwsize++)
            {
                AT_BAGBLOCK baginfo = baseBag.lpData[dwsize];
                int wid = Math.Abs(baginfo.xRight - baginfo.xLeft) + 1;
                int heig = Math.Abs(baginfo.yRight - baginfo.yLeft) + 1;
                double HW;

                if (baginfo.xLeft != -1 && baginfo.nState == -2)
                {
                    byte[] bOut = new byte[(Image.Width + 7) / 8];
                    int[] pRaster = PixelStorage.CreateEmptyRow(Image.Width);

                    // Row offset num2 indexes both image row yLeft + num2 and the mask row, so
                    // pLenArr ends with one blank count per row of the block.
                    for (num2 = 0; num2 < heig; num2++)
                    {
                        // getting the source raster
                        int[] srcRaster = Image.RowRuns[num2 + baginfo.yLeft];

                        if (PixelStorage.IsUninitialized(srcRaster))
                            srcRaster = pRaster;

                        PixelStorage.a(srcRaster, bOut, 0, -1);

                        // converting all from one bit to byte
                        pbyt = (byte[])BagHelpers.GetItem(maskArr, num2);

                        for (int j = 0; j < pbyt.Length; j++)
                        {
                            byte b1 = bOut[j / 8];

                            if ((b1 & (1 << (7 - (j % 8)))) != 0)
                            {
                                pbyt[j] = 1;
                            }
                            else
                            {
                                pbyt[j] = 0;
                            }
                        }

                        pLenArr[num2] = MeasureBlankAround(pbyt, baginfo.xLeft, baginfo.xRight);
                    }

                    // For height 20 the disc area is pi / 4 * 400 = 314.16. A blank sum of 300
                    // gives |(int)(-14.16)| = 14 and 14 / 20 = 0.7, under 2, so the block is
                    // filled; a sum of 250 gives 64 / 20 = 3.2 and the block stays as it is.
                    cnt = 0;
                    for (num2 = 0; num2 < heig; num2++)
                    {
                        cnt += pLenArr[num2];
                    }
                    cnt = Math.Abs((int)(cnt - (Math.PI / 4) * heig * heig));
                    HW = 2;

                    // Close enough to a disc: fill the block.
                    if ((cnt / (double)heig < HW))
                    {
                        // The fill reuses the mask rows spread above, so pixels outside the block
                        // on those rows keep their values and only columns xLeft through xLeft +
                        // width - 1 change.
                        for (num2 = 0; num2 < heig; num2++)
                        {
                            pbyt = (byte[])BagHelpers.GetItem(maskArr, num2);
                            for (num = 0; num < wid; num++)
                            {
                                pbyt[num + baginfo.xLeft] = 1;
                            }

                            // bit collection of black and white from byte values.
                            for (int ii = 0; ii < pbyt.Length; ii++)
                            {
                                int m;
                                int p;
                                m = ii / 8;
                                p = ii % 8;

                                if (pbyt[ii] != 0)
                                {
                                    bOut[m] |= (byte)(1 << (7 - p));
                                }
                                else
                                {
                                    bOut[m] &= (byte)~(1 << (7 - p));
                                }
                            }

                            int[] Raster = PixelStorage.CreateRowBuffer(Image.Width);
                            // Assigning again to the DIB image
                            PixelStorage.a(bOut, 0, Raster, Image.Width);
                            Image.RowRuns[num2 + baginfo.yLeft] = PixelStorage.CompactRow(Raster);
                        }
                    }
                }
            }
        }

        // Sets the pixels of a rectangle to the given color.
        private static void FillRect(RunLengthDib Image, ImGearRectangle mRect, byte nColor)
        {
            // Rewrites mRect.Height rows starting at mRect.Top: each row's bits are spread to one
            // byte per pixel, or cleared to zeros when its run array counts as uninitialized, then
            // columns Left through Left + Width - 1 take nColor and the row is packed and stored
            // back. Any nonzero nColor sets the bit, so only zero and nonzero are told apart.
            int lowj, locali;

            int nWidth;
            nWidth = Image.Width;
            byte[] allLine = new byte[nWidth];
            int Width = mRect.Width;
            int Height = mRect.Height;

            byte[] bOut = new byte[(Image.Width + 7) / 8];

            PixelStorage.CreateEmptyRow(Image.Width);

            for (locali = 0; locali < Height; locali++)
            {
                int[] pRaster = Image.RowRuns[locali + mRect.Top];

                if (PixelStorage.IsUninitialized(pRaster))
                {
                    for (int j = 0; j < allLine.Length; j++)
                    {
                        allLine[j] = 0;
                    }
                }
                else
                {
                    // getting the source raster
                    PixelStorage.a(pRaster, bOut, 0, -1);

                    // converting all from one bit to byte
                    for (int j = 0; j < allLine.Length; j++)
                    {
                        byte b1 = bOut[j / 8];

                        if ((b1 & (1 << (7 - (j % 8)))) != 0)
                        {
                            allLine[j] = 1;
                        }
                        else
                        {
                            allLine[j] = 0;
                        }
                    }

                }

                for (lowj = 0; lowj < Width; lowj++)
                {
                    allLine[lowj + mRect.Left] = nColor;
                }

                // bit collection of black and white from byte values.
                for (int ii = 0; ii < allLine.Length; ii++)
                {
                    int m;
                    int p;
                    m = ii / 8;
                    p = ii % 8;

                    if (allLine[ii] != 0)
                    {
                        bOut[m] |= (byte)(1 << (7 - p));
                    }
                    else
                    {
                        bOut[m] &= (byte)~(1 << (7 - p));
                    }
                }

                int[] Raster = PixelStorage.CreateRowBuffer(Image.Width);
                // Assigning again to the DIB image
                PixelStorage.a(bOut, 0, Raster, Image.Width);
                Image.RowRuns[locali + mRect.Top] = PixelStorage.CompactRow(Raster);
            }
        }

        // Fills the round blocks that were kept as punch holes.
        private static void FillPunchHoles(ref AT_BAG baseBag, RunLengthDib Image, ImGearICPunchHoleOptions option)
        {
            // Same disc test and fill as FillDots, but every block left by FilterPunchHoles is
            // tried, with no nState mark required.
            int n;

            AT_PTRARRAY HolesBitOffsets;
            HolesBitOffsets = new AT_PTRARRAY();

            int wdth;
            byte[] pbyt = null;

            int[] pLenArr = null;

            if (!BagHelpers.ResetArray(ref HolesBitOffsets))
                return;

            //Allocate .
            BagHelpers.EnsureCapacity(ref HolesBitOffsets, baseBag.CenterY);

            wdth = Image.Width;

            for (n = 0; n < baseBag.CenterY; n++)
            {
                pbyt = new byte[wdth];
                BagHelpers.AddItem(ref HolesBitOffsets, pbyt);
            }

            // Init other.
            pLenArr = new int[baseBag.CenterY];

            int num, LastVal, locali;

            for (num = 0; num < baseBag.dwCurrentSize; num++)
            {
                AT_BAGBLOCK baginfo = baseBag.lpData[num];
                int SenVar = Math.Abs(baginfo.xRight - baginfo.xLeft) + 1;
                int adwBagSize = Math.Abs(baginfo.yRight - baginfo.yLeft) + 1;
                double pdwBagSize;

                if (baginfo.xLeft != -1)
                {
                    byte[] bOut = new byte[(Image.Width + 7) / 8];
                    int[] pRaster = PixelStorage.CreateEmptyRow(Image.Width);

                    for (locali = 0; locali < adwBagSize; locali++)
                    {
                        // getting the source raster
                        int[] srcRaster = Image.RowRuns[locali + baginfo.yLeft];

                        if (PixelStorage.IsUninitialized(srcRaster))
                            srcRaster = pRaster;

                        PixelStorage.a(srcRaster, bOut, 0, -1);

                        // converting all from one bit to byte
                        pbyt = (byte[])BagHelpers.GetItem(HolesBitOffsets, locali);

                        for (int j = 0; j < pbyt.Length; j++)
                        {
                            byte b1 = bOut[j / 8];

                            if ((b1 & (1 << (7 - (j % 8)))) != 0)
                            {
                                pbyt[j] = 1;
                            }
                            else
                            {
                                pbyt[j] = 0;
                            }
                        }

                        pLenArr[locali] = MeasureBlankAround(pbyt, baginfo.xLeft, baginfo.xRight);
                    }

                    // Find
                    LastVal = 0;
                    for (locali = 0; locali < adwBagSize; locali++)
                    {
                        LastVal += pLenArr[locali];
                    }
                    // For a hole 10 pixels tall the disc area is 78.54; a blank sum of 70 gives
                    // |(int)(-8.54)| = 8, and 8 / 10 = 0.8 passes the test against 2.
                    LastVal = Math.Abs((int)(LastVal - (Math.PI / 4) * adwBagSize * adwBagSize));
                    pdwBagSize = 2;

                    if ((LastVal / (double)adwBagSize < pdwBagSize))
                    {
                        // Fill the boxes.
                        for (locali = 0; locali < adwBagSize; locali++)
                        {
                            pbyt = (byte[])BagHelpers.GetItem(HolesBitOffsets, locali);
                            for (n = 0; n < SenVar; n++)
                            {
                                pbyt[n + baginfo.xLeft] = 1;
                            }

                            // bit collection of black and white from byte values.
                            for (int ii = 0; ii < pbyt.Length; ii++)
                            {
                                int m;
                                int p;
                                m = ii / 8;
                                p = ii % 8;

                                if (pbyt[ii] != 0)
                                {
                                    bOut[m] |= (byte)(1 << (7 - p));
                                }
                                else
                                {
                                    bOut[m] &= (byte)~(1 << (7 - p));
                                }
                            }

                            int[] Raster = PixelStorage.CreateRowBuffer(Image.Width);
                            // Assigning again to the DIB image
                            PixelStorage.a(bOut, 0, Raster, Image.Width);
                            Image.RowRuns[locali + baginfo.yLeft] = PixelStorage.CompactRow(Raster);
                        }
                    }
                }
            }
        }

        // Counts the blank pixels on both sides of the center of a row segment.
        public static int MeasureBlankAround(byte[] pbyt, int xLeft, int xRight)
        {
            // Walks right from the pixel after the center while pixels are 0, then left from the
            // center itself, stopping at the segment ends, so only pixels from xLeft to xRight are
            // read. For xLeft 10 and xRight 20 the center is 15; with zeros at 16 to 18 and at 12
            // to 15 the result is 3 + 4 = 7. A set center pixel adds nothing on the left, and a
            // segment blank from end to end returns xRight - xLeft + 1.
            int xCenter = (int)((xLeft + xRight) / 2);
            int pixCount = 0;
            int off = 0;

            for (off = xCenter + 1; off <= xRight && pbyt[off] == 0; off++) { }
            pixCount += off - xCenter - 1;

            for (off = xCenter; off >= xLeft && pbyt[off] == 0; off--) { }

            pixCount += xCenter - off;
            return pixCount;
        }

        //---------------------------------------------------------------------------
        // Crops the page to the inked area with a margin of two pixels.
        public static void CropToInkBounds(ImGearPage page)
        {
            // Only RunLengthDib pages are cropped. The page's bitmap is replaced by the cropped
            // copy.
            ImGearDIB DIBImage = page.DIB;

            if (DIBImage is RunLengthDib)
            {
                RunLengthDib Image = (RunLengthDib)DIBImage;
                int width = Image.Width;
                int height = Image.Height;
                int row;
                ImGearRectangle bounds = new ImGearRectangle();
                bounds.Top = 0;
                bounds.Bottom = height - 1;

                // Each row array holds runs[0] followed by start and end pairs from runs[1], and
                // count = (runs[0] - 1) / 2 - 1 is taken as the number of ink runs. The first row
                // with a positive count, less 2 and clamped at 0, becomes Top; the scan from the
                // bottom sets Bottom the same way, plus 2 and clamped at height - 1. Ink first
                // found in row 10 gives Top 8.
                for (row = 0; row < height; row++)
                {
                    int[] runs = Image.RowRuns[row];
                    int count = (runs[0] - 1) / 2 - 1;
                    if (count > 0)
                    {
                        bounds.Top = row - 2 > 0 ? row - 2 : 0;
                        break;
                    }
                }

                for (row = height - 1; row >= 0; row--)
                {
                    int[] runs = Image.RowRuns[row];
                    int count = (runs[0] - 1) / 2 - 1;
                    if (count > 0)
                    {
                        bounds.Bottom = row + 2 < height - 1 ? row + 2 : height - 1;
                        break;
                    }
                }

                bounds.Left = width;
                bounds.Right = -1;

                // Only rows from Top to Bottom are searched for the horizontal extent: Left is the
                // smallest runs[1] and Right the largest runs[count * 2] - 1. With runs = {5, 10,
                // 20, 30, 35}, count is 1, so that row gives Left 10 and Right 19.
                for (row = bounds.Top; row <= bounds.Bottom; row++)
                {
                    int[] runs = Image.RowRuns[row];
                    int count = (runs[0] - 1) / 2 - 1;
                    if (count > 0)
                    {
                        int first = runs[1];
                        if (first < bounds.Left)
                            bounds.Left = first;

                        int last = runs[count * 2] - 1;
                        if (last > bounds.Right)
                            bounds.Right = last;
                    }
                }

                // A page without ink is left as it is.
                if (bounds.Right < bounds.Left)
                    return;

                // The same 2 pixel margin is added on both sides, clamped to 0 and width - 1.
                if (bounds.Left - 2 > 0)
                    bounds.Left -= 2;
                else
                    bounds.Left = 0;

                if (bounds.Right + 2 < width - 1)
                    bounds.Right += 2;
                else
                    bounds.Right = width - 1;

                // The cropped result is assigned to Image and stored as the page's InternalDIB.
                Image = (RunLengthDib)ColorConversion.DibCropper.Crop(Image, bounds.Left, bounds.Top, bounds.Width, bounds.Height);
                page.InternalDIB = Image;
            }
        }

        // Inverts the page when its share of run pixels exceeds the threshold.
        private static void InvertIfDark(ImGearPage im, int iHofset)
        {
            ImGearDIB DIBImage = im.DIB;
            if (DIBImage is RunLengthDib)
            {
                RunLengthDib myDIBImage = (RunLengthDib)DIBImage;
                int dWidth = myDIBImage.Width;
                int dHeight = myDIBImage.Height;
                bool ByteBool = false;
                int total;
                double percentage;
                total = CountRunPixels(myDIBImage);

                if (total == -1)
                    return;

                // percentage is the share of pixels inside runs across the page. A 1000 by 1000
                // page with 600000 such pixels gives 60, which is strictly greater than a
                // threshold of 50, so the page is inverted.
                percentage = (double)total / (double)(dWidth * dHeight);

                if (percentage * 100 > iHofset)
                    ByteBool = true;

                if (ByteBool == true)
                {
                    // The rectangle spans the whole page, so the PALETTE contrast mode applies
                    // everywhere, and its result replaces the page's DIB.
                    ImGearRectangle invert = new ImGearRectangle(0, 0, dWidth, dHeight);
                    myDIBImage = (RunLengthDib)ColorConversion.PaletteContrastHelper.ApplyContrastMode(myDIBImage, ImGearContrastModes.PALETTE, invert);
                    im.InternalDIB = myDIBImage;
                }

            }
        }
        //---------------------------------------------------------------------------

        private static int CountRunPixels(RunLengthDib cv)
        {
            // Adds up the per-row counts from the overload below for every row of the bitmap.
            int Height;
            int Total = 0;

            Height = cv.Height;

            for (int i = 0; i < Height; i++)
            {
                Total += CountRunPixels(cv, i);
            }

            return Total;
        }

        //---------------------------------------------------------------------------
        private static int CountRunPixels(RunLengthDib cv, int lin)
        {
            // Reads (runs[0] - 1) / 2 pairs of start and end, each adding end - start. For runs =
            // {5, 10, 20, 30, 35} that is (20 - 10) + (35 - 30) = 15 pixels.
            int Rumbs;
            int i;
            int Sum = 0;

            int[] lineptr = cv.RowRuns[lin];
            Rumbs = (lineptr[0] - 1) / 2;

            for (i = 0; i < Rumbs; i++)
            {
                Sum += lineptr[i * 2 + 1 + 1] - lineptr[i * 2 + 1];
            }

            return Sum;
        }

        //---------------------------------------------------------------------------
        // Border Removal.

        // This function removes the black border lines on all four sides.
        private static void RemoveBorderLinesFromPage(ImGearRasterPage im, ImGearICBorderOptions option)
        {
            RunLengthDib myDIBImage;
            ImGearDIB DIBImage = im.DIB;

            if (DIBImage is RunLengthDib)
            {
                myDIBImage = (RunLengthDib)DIBImage;

                int dWidth = myDIBImage.Width;
                int dHeight = myDIBImage.Height;

                // Each pass works on the rows of the bitmap as it stands, so the other sides are
                // reached by flipping and rotating: the flips come in pairs with the same mode,
                // and the turn by 90 degrees is undone by the turn by 270 at the end, leaving the
                // bitmap in its starting orientation. After the 90 degree turn the row count is
                // the old width, which is why the later passes end at dWidth - 1.
                if (option != null)
                {
                    RemoveBorderRuns(myDIBImage, 0, option, 0, dHeight - 1, 1);
                    ColorConversion.DibFlipper.Flip(myDIBImage, default(ImGearFlipModes));
                    RemoveBorderRuns(myDIBImage, 1, option, 0, dHeight - 1, 1);
                    ColorConversion.DibFlipper.Flip(myDIBImage, default(ImGearFlipModes));
                    myDIBImage = (RunLengthDib)ColorConversion.RotationHelper.Rotate(myDIBImage, ImGearRotationValues.VALUE_90);
                    RemoveBorderRuns(myDIBImage, 3, option, 0, dWidth - 1, 1);
                    ColorConversion.DibFlipper.Flip(myDIBImage, default(ImGearFlipModes));
                    RemoveBorderRuns(myDIBImage, 2, option, 0, dWidth - 1, 1);
                    ColorConversion.DibFlipper.Flip(myDIBImage, default(ImGearFlipModes));
                    myDIBImage = (RunLengthDib)ColorConversion.RotationHelper.Rotate(myDIBImage, ImGearRotationValues.VALUE_270);
                }
                else
                {
                    // Without options, ScanBorderLines walks from one end of the current bitmap
                    // towards its middle row; in each orientation passes start both at row 0 and
                    // near the last row, so both ends are visited.
                    ScanBorderLines(myDIBImage, dHeight - 1, 0, -1);
                    ColorConversion.DibFlipper.Flip(myDIBImage, default(ImGearFlipModes));
                    ScanBorderLines(myDIBImage, 0, dHeight - 1, 1);
                    ScanBorderLines(myDIBImage, dHeight - 1, 0, -1);
                    ColorConversion.DibFlipper.Flip(myDIBImage, default(ImGearFlipModes));
                    myDIBImage = (RunLengthDib)ColorConversion.RotationHelper.Rotate(myDIBImage, ImGearRotationValues.VALUE_90);
                    ScanBorderLines(myDIBImage, 0, dWidth - 1, 1);
                    ScanBorderLines(myDIBImage, dWidth - 2, 0, -1);
                    ColorConversion.DibFlipper.Flip(myDIBImage, default(ImGearFlipModes));
                    ScanBorderLines(myDIBImage, 0, dWidth - 1, 1);
                    ScanBorderLines(myDIBImage, dWidth - 2, 0, -1);
                    ColorConversion.DibFlipper.Flip(myDIBImage, default(ImGearFlipModes));
                    myDIBImage = (RunLengthDib)ColorConversion.RotationHelper.Rotate(myDIBImage, ImGearRotationValues.VALUE_270);
                }
                // Rotate's result was assigned to myDIBImage, so it is this local, after the last
                // turn, that is stored back on the page.
                im.InternalDIB = myDIBImage;
            }
        }

        //---------------------------------------------------------------------------
        // Walks the rows from start towards the middle and removes the long runs found near the border.
        private static void ScanBorderLines(RunLengthDib img, int start, int end, int step)
        {
            // Steps from start towards the middle row. Each stretch of consecutive rows where
            // MeasureRun gives a nonzero value is read whole: j2 keeps its largest value and LEN
            // the row where that value appeared, and nLine_diff_cont counts rows whose value is at
            // least 20. A stretch with six or more such rows, or two or more when its peak row
            // lies within 5 rows of start, is traced with TraceBorders from LEN towards end and
            // back towards start, adding bags to arr.
            int i, j, index;
            AT_BAG bag;
            AT_PTRARRAY arr;
            arr = new AT_PTRARRAY();
            AT_BAG rowBag;
            rowBag = new AT_BAG();
            int LEN = 0;

            int hght;
            hght = img.Height;

            // Init Structures.
            if (!BagHelpers.ResetArray(ref arr))
                return;

            if (!BagHelpers.InitBag(ref rowBag))
                return;

            // Go until the middle of the image.
            i = (start - step);
            // i begins one step before start so the first increment lands on start. The middle row
            // hght / 2 ends any stretch and is never measured as part of one.
            while ((step > 0 && (i < hght / 2)) || (step < 0 && (i > hght / 2)))
            {
                i += step;
                BlobTracer.FillRow(ref rowBag, img, i);

                if ((BlobTracer.MeasureRun(ref rowBag) == 0) && (i != (hght / 2)))
                    continue;

                int nLine_diff_cont, j2;
                nLine_diff_cont = j2 = 0;

                while (((j = BlobTracer.MeasureRun(ref rowBag)) != 0) && (i != (hght / 2)))
                {
                    if (j2 < j)
                    {
                        j2 = j;
                        LEN = i;
                    }
                    if (j >= 20)
                    {
                        nLine_diff_cont++;
                    }
                    i += step;
                    BlobTracer.FillRow(ref rowBag, img, i);
                }

                // With a value of 30 on rows 0 to 2 and start 0, the stretch has three qualifying
                // rows and its peak at row 0, within 5 rows of start, so the second test passes
                // although the first needs six.
                if (((nLine_diff_cont >= 6) && (j2 >= 20)) || ((nLine_diff_cont >= 2) && (j2 >= 20) && (Math.Abs(LEN - start) < 5)))
                {
                    if (!BlobTracer.TraceBorders(img, ref arr, LEN, end, step, 0, 0, 0, null, true))
                        return;

                    if (!BlobTracer.TraceBorders(img, ref arr, LEN, start, -step, 0, 0, 0, null, true))
                        return;
                }
            }

            index = 0;
            for (; (BagHelpers.GetItem(arr, index) == null) && (index < arr.dwCurrentSize); index++)
            {
            }

            // When arr holds no bag the method returns without changing the bitmap.
            if (index >= arr.dwCurrentSize)
                return;


            do
            {
                object rtb = BagHelpers.GetItem(arr, index);

                if (rtb != null)
                {
                    bag = (AT_BAG)BagHelpers.GetItem(arr, index);

                    if (BlobTracer.UpdateBounds(ref bag))
                    {
                        int[] pRaster = PixelStorage.CreateEmptyRow(img.Width);
                        int[] Raster = PixelStorage.CreateRowBuffer(img.Width);
                        byte[] bOut = new byte[(img.Width + 7) / 8];

                        // Remove Lines.
                        for (i = 0; i < bag.dwCurrentSize; i++)
                        {
                            int left = bag.lpData[i].xLeft;
                            int right = bag.lpData[i].xRight;
                            int top = bag.lpData[i].yLeft;

                            int[] srcRaster = img.RowRuns[top];

                            if (PixelStorage.IsUninitialized(srcRaster))
                                srcRaster = pRaster;

                            PixelStorage.a(srcRaster, bOut, 0, -1);

                            // The block's span from xLeft to xRight on row yLeft is set bit by
                            // bit: pixel left + j is bit 7 - (left + j) % 8 of byte (left + j) /
                            // 8.
                            for (j = 0; j < (right - left + 1); j++)
                            {
                                int m = (left + j) / 8;
                                int p = (left + j) % 8;
                                bOut[m] |= (byte)(1 << (7 - p));
                            }

                            // Assigning again to the DIB image
                            PixelStorage.a(bOut, 0, Raster, img.Width);
                            ArrayResizer.a(bOut, 0, bOut.Length, (byte)0);
                            img.RowRuns[top] = PixelStorage.CompactRow(Raster);
                        }
                    }
                }
            }
            while (++index < arr.dwCurrentSize);
        }

        //---------------------------------------------------------------------------
        private static void RemoveBorderRuns(RunLengthDib img, int side, ImGearICBorderOptions option, int first, int last, int step)
        {
            // Traces from the middle row towards last and from the middle row back towards first,
            // passing side and option to TraceBorders. A bag is painted only when at least
            // nMinLinesNum of its blocks are nMinLineWidth pixels wide or more, and then all of
            // its blocks are set to 1, narrow ones included. With nMinLineWidth 50 and
            // nMinLinesNum 3, widths 60, 70, 10 and 55 give a count of 3, so all four spans are
            // painted.
            int index;
            AT_BAG bag;
            AT_PTRARRAY arr;
            arr = new AT_PTRARRAY();
            AT_BAG to_del;
            to_del = new AT_BAG();

            int hght;
            hght = img.Height;

            // Init Structures.
            if (!BagHelpers.ResetArray(ref arr))
                return;
            if (!BagHelpers.InitBag(ref to_del))
                return;

            // Run from the middle towards both ends and store the border runs.
            if (!BlobTracer.TraceBorders(img, ref arr, (hght / 2), last, step, 0, 0, side, option, true))
                return;

            if (!BlobTracer.TraceBorders(img, ref arr, (hght / 2), first, -step, 0, 0, side, option, true))
                return;

            for (index = 0; index < arr.dwCurrentSize; index++)
            {
                if (BagHelpers.GetItem(arr, index) != null)
                {
                    int cnt = 0;

                    bag = (AT_BAG)BagHelpers.GetItem(arr, index);
                    int lenVal, j2;
                    lenVal = j2 = 0;
                    for (; lenVal < bag.dwCurrentSize; lenVal++)
                    {
                        if (bag.lpData[lenVal].xRight - bag.lpData[lenVal].xLeft + 1 >= option.nMinLineWidth)
                        {
                            cnt++;
                        }
                    }

                    int[] pRaster = PixelStorage.CreateEmptyRow(img.Width);
                    int[] Raster = PixelStorage.CreateRowBuffer(img.Width);
                    byte[] bOut = new byte[(img.Width + 7) / 8];

                    // Remove Lines.
                    if (cnt >= option.nMinLinesNum)
                    {
                        for (lenVal = 0; lenVal < bag.dwCurrentSize; lenVal++)
                        {
                            int left = bag.lpData[lenVal].xLeft;
                            int right = bag.lpData[lenVal].xRight;
                            int top = bag.lpData[lenVal].yLeft;

                            // getting the source raster
                            int[] srcRaster = img.RowRuns[top];

                            if (PixelStorage.IsUninitialized(srcRaster))
                                srcRaster = pRaster;

                            PixelStorage.a(srcRaster, bOut, 0, -1);
                            for (j2 = 0; j2 < (right - left + 1); j2++)
                            {
                                int m = (left + j2) / 8;
                                int p = (left + j2) % 8;
                                bOut[m] |= (byte)(1 << (7 - p));
                            }

                            // Assigning again to the DIB image
                            PixelStorage.a(bOut, 0, Raster, img.Width);
                            ArrayResizer.a(bOut, 0, bOut.Length, (byte)0);
                            img.RowRuns[top] = PixelStorage.CompactRow(Raster);
                        }
                    }
                }
            }
        }

        //---------------------------------------------------------------------------
        private static void ClearSmallBlobs(ImGearDIB im, int minWidth, int minHeight, int threshold)
        {
            // Scans with the given threshold, drops blocks smaller than minWidth by minHeight and
            // blocks lying inside larger kept ones, and hands the rest to FillBlobRows with
            // threshold as its XMMPerPixel argument. No kept block after filtering leaves the
            // bitmap as it is.
            if (im is RunLengthDib)
            {
                RunLengthDib Image = (RunLengthDib)im;
                AT_BAG baseBag;
                baseBag = new AT_BAG();

                BagHelpers.InitBag(ref baseBag);

                if (!BlobTracer.ScanRegion(Image, ref baseBag, false, threshold, 1))
                    return;

                FilterBlobsBySize(ref baseBag, minWidth, minHeight);

                if (baseBag.dwBagSize == 0)
                    return;

                // Fill Mask.
                FillBlobRows(ref baseBag, Image, threshold);
            }
        }

        //---------------------------------------------------------------------------
        private static void FilterBlobsBySize(ref AT_BAG baseBag, int MinWidth, int MinHeight)
        {
            // Drops blocks narrower than MinWidth or shorter than MinHeight by setting xLeft to
            // -1, and records each kept block's index in mitBag through AddBlock;
            // RemoveContainedBlocks reads that index back from the block's xLeft. dwBagSize is set
            // to the kept count before nested blocks are removed, so it can exceed the number left
            // afterwards. CenterY and CenterX hold the largest kept height and width.
            int nCount = 0;
            int dwsize;
            int nMaxHeight = 0;
            int nMaxWidth = 0;

            int mitWidth = baseBag.dwCurrentSize;
            AT_BAG mitBag = new AT_BAG();
            BagHelpers.InitBag(ref mitBag);

            for (dwsize = 0; dwsize < mitWidth; dwsize++)
            {
                AT_BAGBLOCK gnBaseData = baseBag.lpData[dwsize];
                if (gnBaseData.xLeft != -1)
                {
                    int wVal = Math.Abs(gnBaseData.xRight - gnBaseData.xLeft) + 1;
                    int minVal = Math.Abs(gnBaseData.yRight - gnBaseData.yLeft) + 1;
                    if ((wVal < MinWidth) || (minVal < MinHeight))
                        baseBag.lpData[dwsize].xLeft = -1;
                    else
                    {
                        nMaxHeight = Math.Max(nMaxHeight, minVal);
                        nMaxWidth = Math.Max(nMaxWidth, wVal);
                        nCount++;
                        BagHelpers.AddBlock(ref mitBag, dwsize, 0, 0, 0);
                    }
                }
            }

            baseBag.dwBagSize = nCount;
            baseBag.CenterY = nMaxHeight;
            baseBag.CenterX = nMaxWidth;

            // Drop the blocks that lie inside another kept block.
            RemoveContainedBlocks(ref baseBag, ref mitBag);
        }

        //---------------------------------------------------------------------------
        private static void RemoveContainedBlocks(ref AT_BAG BB, ref AT_BAG CC)
        {
            // For each kept block i, any other still-kept block whose box lies inside i's box,
            // edges included, is dropped. With two identical boxes the first in mitBag drops the
            // second, which is then skipped on its own turn, so one copy remains. The pass is
            // quadratic in the number of kept blocks.
            for (int i = 0; i < CC.dwCurrentSize; i++)
            {
                int j, lr_i;

                lr_i = CC.lpData[i].xLeft;
                AT_BAGBLOCK lrbdata = BB.lpData[lr_i];

                if (lrbdata.xLeft != -1)
                {
                    for (j = 0; j < CC.dwCurrentSize; j++)
                    {
                        int ldwBagData = CC.lpData[j].xLeft;
                        AT_BAGBLOCK ldata = BB.lpData[ldwBagData];
                        if (ldwBagData != lr_i && ldata.xLeft != -1)
                        {
                            if (lrbdata.xLeft <= ldata.xLeft && lrbdata.yLeft <= ldata.yLeft &&
                                lrbdata.xRight >= ldata.xRight && lrbdata.yRight >= ldata.yRight)
                            {
                                BB.lpData[ldwBagData].xLeft = -1;
                            }
                        }
                    }
                }
            }
        }

        //---------------------------------------------------------------------------
        private static void FillBlobRows(ref AT_BAG baseBag, RunLengthDib Image, int XMMPerPixel)
        {
            // For each kept block, TraceBorders collects bags over the block's rows,
            // FindLargestBag picks the bag with the most blocks, and CollectRowSpans records that
            // bag's left and right end per row offset in trBorder and sets xVal to the largest
            // offset found. Rows from yLeft up to but not including yLeft + xVal are then
            // rewritten. trBorder has two entries per image row, enough for any offset within the
            // image, and a failed trace returns at once, leaving later blocks untouched.
            int num, n;

            int height;
            height = Image.Height;

            n = height * 2;

            int[] trBorder;
            trBorder = new int[n];

            for (num = 0; num < baseBag.dwCurrentSize; num++)
            {
                AT_BAGBLOCK dBagblk = baseBag.lpData[num];

                int xVal = Math.Abs(dBagblk.yRight - dBagblk.yLeft);
                if (dBagblk.xLeft != -1)
                {
                    AT_PTRARRAY brblValue;
                    brblValue = new AT_PTRARRAY();

                    BagHelpers.ResetArray(ref brblValue);
                    BagHelpers.EnsureCapacity(ref brblValue, baseBag.CenterY);

                    if (!BlobTracer.TraceBorders(Image, ref brblValue, dBagblk.yLeft, dBagblk.yRight, 1, 1, XMMPerPixel, 0, null, false))
                        return;

                    int tempnd = FindLargestBag(ref brblValue);
                    AT_BAG tempSelu = (AT_BAG)BagHelpers.GetItem(brblValue, tempnd);

                    CollectRowSpans(ref tempSelu, trBorder, dBagblk.yLeft, ref xVal);

                    int j;
                    int[] ltValue = PixelStorage.CreateEmptyRow(Image.Width);
                    int[] lpVal = PixelStorage.CreateRowBuffer(Image.Width);
                    byte[] binaryImg = new byte[(Image.Width + 7) / 8];
                    for (j = 0; j < xVal; j++)
                    {
                        int[] srcRaster = Image.RowRuns[j + dBagblk.yLeft];

                        if (PixelStorage.IsUninitialized(srcRaster))
                            srcRaster = ltValue;

                        PixelStorage.a(srcRaster, binaryImg, 0, -1);
                        ArrayResizer.a(binaryImg, 0, binaryImg.Length, (byte)0xFF);
                        PixelStorage.a(binaryImg, 0, lpVal, Image.Width);
                        ArrayResizer.a(binaryImg, 0, binaryImg.Length, (byte)0);
                        Image.RowRuns[j + dBagblk.yLeft] = PixelStorage.CompactRow(lpVal);
                    }
                }
            }
        }

        //---------------------------------------------------------------------------
        // Stores the left and right end of every row of the bag.
        private static bool CollectRowSpans(ref AT_BAG Arr, int[] p, int Q, ref int MaxUPar)
        {
            // p holds a left and a right end for each row offset y - Q, at 2 * offset and 2 *
            // offset + 1. The first loop leaves the last block's ends on each row, and the second
            // widens them by min and max over all blocks, giving the union of that row's spans:
            // blocks [10, 20] and [30, 40] on one row end as [10, 40]. MaxUPar receives the
            // largest row offset seen, 0 for an empty bag, and the method always returns true.
            MaxUPar = 0;
            int num;

            for (num = 0; num < Arr.dwCurrentSize; num++)
            {
                p[2 * (Arr.lpData[num].yLeft - Q)] = Arr.lpData[num].xLeft;
                p[2 * (Arr.lpData[num].yLeft - Q) + 1] = Arr.lpData[num].xRight;
                MaxUPar = Math.Max(Arr.lpData[num].yLeft - Q, MaxUPar);
            }

            for (num = 0; num < Arr.dwCurrentSize; num++)
            {
                p[2 * (Arr.lpData[num].yLeft - Q)] = Math.Min(p[2 * (Arr.lpData[num].yLeft - Q)], Arr.lpData[num].xLeft);
                p[2 * (Arr.lpData[num].yLeft - Q) + 1] = Math.Max(p[2 * (Arr.lpData[num].yLeft - Q) + 1], Arr.lpData[num].xRight);
            }

            return true;
        }

        //---------------------------------------------------------------------------
        private static int FindLargestBag(ref AT_PTRARRAY pArr)
        {
            // Returns the index of the non-null bag with the largest dwBagSize among those
            // UpdateBounds accepts; ties keep the earlier index, and 0 comes back when none
            // qualifies, so a caller cannot tell index 0 from no match.
            AT_BAG Arr;
            int nPELoc = 0;
            int num;

            int tDBagSize = 0;

            for (num = 0; num < pArr.dwCurrentSize; num++)
            {
                if (BagHelpers.GetItem(pArr, num) != null)
                {
                    Arr = (AT_BAG)BagHelpers.GetItem(pArr, num);
                    if (BlobTracer.UpdateBounds(ref Arr) && Arr.dwBagSize > tDBagSize)
                    {
                        nPELoc = num;
                        tDBagSize = Arr.dwBagSize;
                    }
                }
            }

            return nPELoc;
        }

        //---------------------------------------------------------------------------
        private static int FindPivot(ref AT_BAG baseBag, int[] dDiv, int thetacalleft, int thetacalright, bool isvertical)
        {
            // Looks for an entry whose key differs from the key at thetacalleft, the key being
            // yLeft, or xLeft when isvertical. The search starts just past the middle and walks
            // right, and if the right side is all equal it walks left from the same start. When
            // one is found, the larger of the two keys is returned; when the range has one entry
            // or all keys are the same, 0 is returned. For keys 5, 5, 9, 5 over indexes 0 to 3 the
            // search starts at index 2, finds 9 and returns 9.
            int dwCalcV = thetacalleft;

            if (thetacalleft != thetacalright)
            {
                dwCalcV = ((thetacalleft + thetacalright) >> 1) + 1;

                if (!isvertical)
                {
                    for (; dwCalcV <= thetacalright && baseBag.lpData[dDiv[thetacalleft]].yLeft == baseBag.lpData[dDiv[dwCalcV]].yLeft; dwCalcV++)
                    {
                    }
                    if (dwCalcV > thetacalright)
                    {
                        for (dwCalcV = ((thetacalleft + thetacalright) >> 1) + 1; dwCalcV > thetacalleft && baseBag.lpData[dDiv[thetacalleft]].yLeft == baseBag.lpData[dDiv[dwCalcV]].yLeft; dwCalcV--)
                        {
                        }
                    }
                }
                else
                {
                    for (; dwCalcV <= thetacalright && baseBag.lpData[dDiv[thetacalleft]].xLeft == baseBag.lpData[dDiv[dwCalcV]].xLeft; dwCalcV++)
                    {
                    }
                    if (dwCalcV > thetacalright)
                    {
                        for (dwCalcV = ((thetacalleft + thetacalright) >> 1) + 1; dwCalcV > thetacalleft && baseBag.lpData[dDiv[thetacalleft]].xLeft == baseBag.lpData[dDiv[dwCalcV]].xLeft; dwCalcV--)
                        {
                        }
                    }
                }
            }
            if (dwCalcV != thetacalleft)
            {
                if (!isvertical)
                {
                    if (baseBag.lpData[dDiv[thetacalleft]].yLeft > baseBag.lpData[dDiv[dwCalcV]].yLeft)
                        return baseBag.lpData[dDiv[thetacalleft]].yLeft;
                    return baseBag.lpData[dDiv[dwCalcV]].yLeft;
                }
                else
                {
                    if (baseBag.lpData[dDiv[thetacalleft]].xLeft > baseBag.lpData[dDiv[dwCalcV]].xLeft)
                        return baseBag.lpData[dDiv[thetacalleft]].xLeft;
                    return baseBag.lpData[dDiv[dwCalcV]].xLeft;
                }
            }
            return 0;
        }

        //---------------------------------------------------------------------------
        // Quick sort of the block indexes by top (or left) coordinate.
        private static void SortByPosition(ref AT_BAG baseBag, int[] dDiv, int nReviPos, int lowPar, bool isvertical)
        {
            // Quick sort of the index array dDiv from nReviPos to lowPar by each block's yLeft, or
            // xLeft when isvertical. A pivot of 0 from FindPivot means the range has nothing left
            // to order. Because the pivot is the larger of two different keys, the range holds
            // keys both below it and at or above it. Entries below the pivot move left and those
            // at or above it move right, and dwCalcV ends at the first entry of the right part.
            int Q = FindPivot(ref baseBag, dDiv, nReviPos, lowPar, isvertical);

            if (Q != 0)
            {
                int dwCalcV = nReviPos;
                int dwVxIndex = lowPar;

                while (dwCalcV < dwVxIndex)
                {
                    if (isvertical)
                    {
                        for (; baseBag.lpData[dDiv[dwCalcV]].xLeft < Q && dwCalcV < dwVxIndex; dwCalcV++)
                        {
                        }
                        for (; baseBag.lpData[dDiv[dwVxIndex]].xLeft >= Q && dwCalcV < dwVxIndex; dwVxIndex--)
                        {
                        }
                    }
                    else
                    {
                        for (; baseBag.lpData[dDiv[dwCalcV]].yLeft < Q && dwCalcV < dwVxIndex; dwCalcV++)
                        {
                        }
                        for (; baseBag.lpData[dDiv[dwVxIndex]].yLeft >= Q && dwCalcV < dwVxIndex; dwVxIndex--)
                        {
                        }
                    }
                    if (dwCalcV < dwVxIndex)
                    {
                        int temp;
                        temp = dDiv[dwCalcV];
                        dDiv[dwCalcV] = dDiv[dwVxIndex];
                        dDiv[dwVxIndex] = temp;
                    }
                }

                // Sort...
                SortByPosition(ref baseBag, dDiv, nReviPos, dwCalcV - 1, isvertical);
                SortByPosition(ref baseBag, dDiv, dwCalcV, lowPar, isvertical);
            }
        }

        //---------------------------------------------------------------------------
        // Inverts the noise blobs of the page inside a mask built from the kept features.
        private static void RemoveNoiseBlobs(ImGearRasterPage im, int Tolerance, int nContrast, int nBinaryThreshold, int MinFeature, int MaxFeature, int XMMPerPixel)
        {
            ImGearDIB DIBImage = im.DIB;

            if (!(DIBImage is RunLengthDib))
                return;

            RunLengthDib IGDib = (RunLengthDib)DIBImage;

            AT_BAG bag;
            bag = new AT_BAG();

            AT_BAG bag1;
            bag1 = new AT_BAG();

            int x, y, i;
            int j;
            ImGearRectangle dRect;
            dRect = new ImGearRectangle();
            ImGearRectangle fillRect;
            fillRect = new ImGearRectangle();

            int width, height;
            width = IGDib.Width;
            height = IGDib.Height;

            BagHelpers.InitBag(ref bag1);

            // First pass: blocks found with nBinaryThreshold, filtered with Tolerance as minimum
            // width and nContrast as minimum height, nested blocks removed. The boxes that survive
            // serve as regions, and blocks of the second pass are kept only inside one of them.
            if (!BlobTracer.ScanRegion(IGDib, ref bag1, false, nBinaryThreshold, 1))
                return;

            FilterBlobsBySize(ref bag1, Tolerance, nContrast);

            if (bag1.dwBagSize == 0)
                return;

            // Drop the regions with too little ink.
            for (x = 0; x < bag1.dwCurrentSize; x++)
            {
                // cur counts zero bits over the region's rows from yLeft to before yRight and its
                // columns xLeft to xRight, while area counts the whole box. A region is dropped
                // when three times cur is below area: in a 10 by 10 box, 33 counted pixels give 99
                // < 100 and drop it, while 34 give 102 and keep it.
                if (bag1.lpData[x].xLeft != -1)
                {
                    int cur = 0;
                    byte[] bOut = new byte[(IGDib.Width + 7) / 8];
                    int[] pRaster = PixelStorage.CreateEmptyRow(IGDib.Width);
                    for (y = bag1.lpData[x].yLeft; y < bag1.lpData[x].yRight; y++)
                    {
                        // getting the source raster
                        int[] srcRaster = IGDib.RowRuns[y];

                        if (PixelStorage.IsUninitialized(srcRaster))
                            srcRaster = pRaster;

                        PixelStorage.a(srcRaster, bOut, 0, -1);
                        for (i = bag1.lpData[x].xLeft; i < bag1.lpData[x].xRight + 1; i++)
                        {
                            byte b1 = bOut[i / 8];

                            if ((b1 & (1 << (7 - i % 8))) == 0)
                            {
                                cur++;
                            }
                        }

                    }
                    int area = (bag1.lpData[x].xRight - bag1.lpData[x].xLeft + 1) *
                        (bag1.lpData[x].yRight - bag1.lpData[x].yLeft + 1);

                    if (3 * cur < area)
                    {
                        bag1.lpData[x].xLeft = -1;
                    }
                }
            }

            dRect.Left = dRect.Top = 0;
            dRect.Right = width - 1;
            dRect.Bottom = height - 1;
            // ClipBilevelRegion runs over the whole page and its result replaces IGDib before the
            // second scan.
            IGDib = (RunLengthDib)ColorConversion.PaletteContrastHelper.ClipBilevelRegion(IGDib, dRect);

            BagHelpers.InitBag(ref bag);
            // Second pass at threshold 0: a block survives only when its larger side lies between
            // MinFeature and MaxFeature inclusive and its box lies inside a region kept by the
            // first pass; cdwsize counts the survivors.
            if (!BlobTracer.ScanRegion(IGDib, ref bag, false, 0, 1))
                return;

            int dwsize, cdwsize;
            dwsize = bag.dwCurrentSize;       // total blocks
            cdwsize = 0;        // kept blocks

            for (x = 0; x < dwsize; x++)
            {
                if (bag.lpData[x].xLeft != -1)
                {
                    int cwidth, cheight;
                    cwidth = Math.Abs(bag.lpData[x].xRight - bag.lpData[x].xLeft) + 1;
                    cheight = Math.Abs(bag.lpData[x].yRight - bag.lpData[x].yLeft) + 1;
                    cwidth = Math.Max(cwidth, cheight);

                    if ((cwidth < MinFeature) || (cwidth > MaxFeature))
                        bag.lpData[x].xLeft = -1;
                    else
                    {
                        bool bFound;
                        bFound = false;
                        for (y = 0; y < bag1.dwCurrentSize; y++)
                        {
                            if (bag1.lpData[y].xLeft != -1 &&
                                bag.lpData[x].yLeft >= bag1.lpData[y].yLeft &&
                                bag.lpData[x].yRight <= bag1.lpData[y].yRight &&
                                bag.lpData[x].xLeft >= bag1.lpData[y].xLeft &&
                                bag.lpData[x].xRight <= bag1.lpData[y].xRight)
                            {
                                bFound = true;
                                break;
                            }
                        }
                        if (!bFound)
                        {
                            bag.lpData[x].xLeft = -1;
                        }
                        else
                        {
                            cdwsize++;
                        }
                    }
                }
            }
            // IGDib is clipped again over the same full-page rectangle, and this result is the
            // bitmap stored on the page before the inversion.
            IGDib = (RunLengthDib)ColorConversion.PaletteContrastHelper.ClipBilevelRegion(IGDib, dRect);

            if (cdwsize > 0)
            {
                // consolidate them into one
                int[] idxArr = new int[cdwsize];
                // idxArr lists the surviving block indexes, and uidxArr collects the exclusive end
                // of each group. After sorting by top, a group ends wherever the next top exceeds
                // the previous one by more than nBinaryThreshold: tops 10, 12, 40, 41 with a
                // threshold of 5 end a group after the second entry, giving groups 0 to 1 and 2 to
                // 3.
                int[] uidxArr = new int[cdwsize];

                int z;
                z = 0;

                for (x = 0; x < dwsize; x++)
                {
                    if (bag.lpData[x].xLeft != -1)
                    {
                        idxArr[z++] = x;
                    }
                }
                SortByPosition(ref bag, idxArr, 0, z - 1, false);
                int idxval, locali;

                idxval = 0;
                for (x = 0; x < cdwsize - 1; x++)
                {
                    if (bag.lpData[idxArr[x + 1]].yLeft > bag.lpData[idxArr[x]].yLeft + nBinaryThreshold)
                        uidxArr[idxval++] = (x + 1);
                }
                uidxArr[idxval++] = cdwsize;
                int first, last;

                first = 0;
                for (i = 0; i < idxval; i++)
                {
                    last = uidxArr[i] - 1;
                    SortByPosition(ref bag, idxArr, first, last, true);

                    // Within a group sorted by left edge, each block whose left edge lies no more
                    // than nBinaryThreshold past the current anchor's right edge is merged into
                    // the anchor through MergeBlocks; a block beyond that gap becomes the new
                    // anchor.
                    for (locali = first, j = first + 1; j <= last; j++)
                    {
                        if (bag.lpData[idxArr[j]].xLeft <= bag.lpData[idxArr[locali]].xRight + nBinaryThreshold)
                        {
                            BagHelpers.MergeBlocks(ref bag, idxArr[locali], idxArr[j]);
                        }
                        else
                            locali = j;
                    }
                    first = last + 1;
                }

                dwsize = bag.dwCurrentSize;
                RunLengthDib myImage;
                // The mask is a new bitmap of the same size, color space and channel depths, with
                // every row set from an empty row, so only the rectangles filled below are set.
                myImage = (RunLengthDib)ImGearDIB.Create(IGDib.Width, IGDib.Height, IGDib.ColorSpace, IGDib.ChannelDepths, true);

                for (j = 0; j < myImage.Height; j++)
                {
                    int[] allLine;
                    allLine = PixelStorage.CreateEmptyRow(myImage.Width);
                    myImage.RowRuns[j] = PixelStorage.CompactRow(allLine);
                }

                ImGearRectangle dRect1;
                dRect1 = new ImGearRectangle(0, 0, myImage.Width, myImage.Height);

                myImage = (RunLengthDib)ColorConversion.PaletteContrastHelper.ClipBilevelRegion(myImage, dRect1);

                for (x = 0; x < dwsize; x++)
                {
                    if (bag.lpData[x].xLeft != -1)
                    {
                        // Each kept block is grown by XMMPerPixel pixels on every side and clamped
                        // to the page: a block from x 5 to 20 with margin 10 becomes 0 to 30 on a
                        // wide page.
                        fillRect.Left = Math.Max(0, bag.lpData[x].xLeft - XMMPerPixel);
                        fillRect.Right = Math.Min(width - 1, bag.lpData[x].xRight + XMMPerPixel);
                        fillRect.Top = Math.Max(0, bag.lpData[x].yLeft - XMMPerPixel);
                        fillRect.Bottom = Math.Min(height - 1, bag.lpData[x].yRight + XMMPerPixel);

                        // Fill the mask
                        FillRect(myImage, fillRect, 1);
                    }
                }

                // The mask becomes the page's ROI only around the InvertContrast call, and the
                // earlier ROI is put back afterwards. The clipped bitmap is stored on the page
                // before that call.
                ImGearROIMask roiMask = new ImGearROIMask(0, 0, myImage);
                ImGearROI prevROI = im.ROI;

                im.ROI = roiMask;

                im.InternalDIB = IGDib;
                ImGearRasterProcessing.InvertContrast(im);
                im.ROI = prevROI;
            }
        }

        //---------------------------------------------------------------------------
        private static int CountInkPixelsInDib(ImGearDIB ImGearPage, int MaxDocDimension)
        {
            // doInvertFlag is set when palette entry 0 is not gray 0 or entry 1 is not gray 255,
            // and is passed to CountLongBlocks with MaxDocDimension; without a palette the flag
            // stays false.
            int maxGrayWidthOrHeight = 0;

            if (ImGearPage is RunLengthDib)
            {
                RunLengthDib image = (RunLengthDib)ImGearPage;
                bool doInvertFlag = false;

                if (image.Palette != null)
                {
                    if (!image.Palette[0].IsGray((byte)0) || !image.Palette[1].IsGray((byte)255))
                        doInvertFlag = true;
                }

                ColorConversion.SkewDetector.CountLongBlocks(image, doInvertFlag,
                    MaxDocDimension, out maxGrayWidthOrHeight);
            }
            // Returns 0 for non-binary images; otherwise returns the count set by CountLongBlocks.
            return maxGrayWidthOrHeight;
        }

        //---------------------------------------------------------------------------
        // Turns the page by 180 degrees when its text is judged upside down.
        private static void AlignDocumentPage(ImGearPage im, ImGearICDocumentType DocType)
        {
            Layout pro = new Layout();
            AT_BAG bag;
            bag = new AT_BAG();
            int count1 = 0;
            int count2 = 0;
            bool bStandardDoc = true;
            ImGearDIB DIBImage = im.DIB;

            if (DIBImage is RunLengthDib)
            {
                // The page is deskewed first and its DIB read again afterwards, so the layout
                // below is built from the bitmap the deskew left on the page.
                ColorConversion.SkewDetector.DeskewPage((ImGearRasterPage)im, 0.0, ImGearRotationModes.EXPAND, false);
                RunLengthDib Image = (RunLengthDib)im.DIB;

                // Create bag
                pro.Lists = null;
                BuildLayout(Image, ref pro, ref bag);

                // STANDARD compares votes for taller-before-shorter and shorter-before-taller
                // neighbours and keeps the page on a tie. LEFT_ALIGNED keeps it when left edges
                // vary no more than right edges, and RIGHT_ALIGNED takes the opposite outcome, so
                // equal spreads turn the page. Any other type leaves bStandardDoc true and the
                // page unturned.
                switch (DocType)
                {
                    case ImGearICDocumentType.STANDARD:
                        CountAlignmentVotes(ref pro, ref bag, ref count1, ref count2);
                        bStandardDoc = (count1 >= count2);
                        break;
                    case ImGearICDocumentType.LEFT_ALIGNED:
                        CompareEdgeSpread(ref pro, ref bag, ref bStandardDoc);
                        break;
                    case ImGearICDocumentType.RIGHT_ALIGNED:
                        CompareEdgeSpread(ref pro, ref bag, ref bStandardDoc);
                        bStandardDoc = !bStandardDoc;
                        break;
                    default:
                        break;
                }
                if (!bStandardDoc)
                    Image = (RunLengthDib)ColorConversion.RotationHelper.Rotate(Image, ImGearRotationValues.VALUE_180);

                im.InternalDIB = Image;
            }
        }

        //---------------------------------------------------------------------------
        private static void CountAlignmentVotes(ref Layout prro, ref AT_BAG Bag, ref int LT_SIZE, ref int RT_SIZE)
        {
            // Walks each text line with at least two blocks, pairing every block with the one
            // before it. hh and ww are the heights of the earlier and the later block, xx and gg
            // their widths, and a pair is judged only when one of the two is more than 5 pixels
            // tall.
            int sn;
            RunList prx;
            RunNode dp;
            RunNode dp2;
            LT_SIZE = RT_SIZE = 0;

            for (sn = 0; sn < prro.ListCount; sn++)
            {
                prx = prro.Lists[sn];
                if (prx.Count > 1)
                {
                    dp2 = prx.Head;
                    dp = prx.Head.Next;
                    do
                    {
                        int dds1, dds2, dds51, dds52, ytID1, ytID2, xtID1, xtID2;
                        int hh, ww, xx, gg;
                        dds1 = Bag.lpData[dp2.Index].yLeft;
                        dds2 = Bag.lpData[dp2.Index].yRight;
                        dds51 = Bag.lpData[dp.Index].yLeft;
                        dds52 = Bag.lpData[dp.Index].yRight;

                        ytID1 = Bag.lpData[dp2.Index].xLeft;
                        ytID2 = Bag.lpData[dp2.Index].xRight;
                        xtID1 = Bag.lpData[dp.Index].xLeft;
                        xtID2 = Bag.lpData[dp.Index].xRight;
                        hh = dds2 - dds1;
                        ww = dds52 - dds51;
                        xx = ytID2 - ytID1;
                        gg = xtID2 - xtID1;
                        if (hh > 5 || ww > 5)
                        {
                            // LT counts pairs where the earlier block is 1.1 to 2 times as tall as
                            // the later one, the later top drops further than their bottoms
                            // differ, and the earlier block is the line's first or the horizontal
                            // gap is at least 0.75 times the smaller width. Earlier rows 100 to
                            // 120 and later rows 108 to 120 give heights 20 and 12, 13.2 <= 20 <=
                            // 24 and 8 > 0, so a first-in-line pair counts.
                            if (hh > ww)
                            {
                                if (1.1 * ww <= hh && 2 * ww >= hh && dds51 - dds1 > Math.Abs(dds52 - dds2) &&
                                    (dp2.Equals(prx.Head) || xtID1 - ytID2 >= 0.75 * Math.Min(xx, gg)))
                                {
                                    LT_SIZE = LT_SIZE + 1;
                                }
                            }
                            else
                            {
                                // RT is the mirror test: the later block is 1.1 to 2 times as
                                // tall, its bottom lies further down than the tops differ, and it
                                // is the line's last or the gap test holds.
                                if (1.1 * hh <= ww && 2 * hh >= ww && dds52 - dds2 > Math.Abs(dds51 - dds1) &&
                                    (dp.Next == null || xtID1 - ytID2 >= 0.75 * Math.Min(xx, gg)))
                                {
                                    RT_SIZE = RT_SIZE + 1;
                                }
                            }
                        }

                        dp2 = dp;
                        dp = dp.Next;
                    }
                    while (dp != null);
                }
            }
        }

        //---------------------------------------------------------------------------
        private static void CompareEdgeSpread(ref Layout prro, ref AT_BAG Bag, ref bool LepszyU)
        {
            // Takes the left edge of each line's first block and the right edge of its last block,
            // averages both with integer division, then sums every line's distance from those
            // means. Lefts 100, 102, 98 give mean 100 and spread 4; rights 900, 700, 850 give mean
            // 816 and spread 234, so LepszyU is true. Lines without blocks are skipped, and with
            // none at all both sums are 0 and the result is true.
            int sn;
            RunList prx;
            RunNode dp;
            RunNode pLast = new RunNode();
            int Ql1, Ql2;
            int root1 = 0;
            int root2 = 0;
            int roott1 = 0;
            int roott2 = 0;
            int counter = 0;

            for (sn = 0; sn < prro.ListCount; sn++)
            {
                prx = prro.Lists[sn];
                if (prx.Count > 0)
                {
                    dp = prx.Head;
                    Ql1 = Bag.lpData[dp.Index].xLeft;
                    root1 += Ql1;

                    // Going to last node.
                    for (; dp != null; dp = dp.Next)
                        pLast = dp;

                    Ql2 = Bag.lpData[pLast.Index].xRight;
                    roott1 += Ql2;
                    counter++;
                }
            }

            if (counter != 0)
            {
                root1 /= counter;
                roott1 /= counter;
            }

            for (sn = 0; sn < prro.ListCount; sn++)
            {
                prx = prro.Lists[sn];
                if (prx.Count > 0)
                {
                    dp = prx.Head;
                    Ql1 = Bag.lpData[dp.Index].xLeft;
                    root2 += Math.Abs(Ql1 - root1);
                    for (; dp != null; dp = dp.Next)
                        pLast = dp;
                    Ql2 = Bag.lpData[pLast.Index].xRight;
                    roott2 += Math.Abs(Ql2 - roott1);
                }
            }

            LepszyU = root2 <= roott2;
        }
        //---------------------------------------------------------------------------
        // Groups the blocks of the image into text lines by their vertical centers.
        private static void BuildLayout(ImGearDIB im, ref Layout proc, ref AT_BAG Basee)
        {
            // Counts, for every image row, how many blocks have their vertical center there. Rows
            // with nonzero counts that touch form a band, and each band becomes one line whose
            // Position is the band's row with the highest count; that row receives the band's
            // total and the band's other rows are zeroed.
            bool inBlock;
            int[] histogram = null;
            int bx = 0;
            int dist = 5;

            if (im is RunLengthDib)
            {
                int y, i, val, j, sumY, max, hp, cpID;
                AT_BAGBLOCK tp;
                RunNode node, prev, next;
                RunLengthDib Image = (RunLengthDib)im;

                BagHelpers.InitBag(ref Basee);

                // The histogram has one entry per image row.
                if (BlobTracer.ScanRegion(Image, ref Basee, false, 0, 1))
                {
                    bx = Image.Height;

                    histogram = new int[bx];
                    ArrayResizer.a(histogram, 0, histogram.Length, 0);
                }

                for (i = 0; i < Basee.dwCurrentSize; i++)
                {
                    tp = Basee.lpData[i];
                    if (tp.xLeft != -1)
                    {
                        j = (tp.yRight + tp.yLeft) / 2;
                        histogram[j] += 1;
                    }
                }

                //Initialize the layout.
                proc.Lists = null;
                proc.ListCount = 0;

                // hp is the peak row of the current block
                max = hp = -1;
                sumY = 0;
                inBlock = false;

                // Counts 0, 2, 5, 1, 0 over rows 0 to 4 form one band from row 1 to 3 with peak
                // row 2, leaving 8 at row 2 and 0 elsewhere. A band is closed and counted only
                // when a zero row follows it.
                for (j = 0; j < bx; j++)
                {
                    if (!inBlock)
                    {
                        if (histogram[j] == 0)
                            continue;

                        // start of a block
                        max = histogram[j];
                        hp = j;
                        sumY += histogram[j];
                        histogram[j] = 0;
                        inBlock = true;
                        continue;
                    }

                    if (histogram[j] == 0)
                    {
                        // end of the block: keep its total at its peak row
                        histogram[hp] = sumY;
                        sumY = 0;
                        inBlock = false;
                        proc.ListCount++;
                        max = hp = -1;
                    }
                    else
                    {
                        if (max < histogram[j])
                        {
                            max = histogram[j];
                            hp = j;
                        }
                        sumY += histogram[j];
                        histogram[j] = 0;
                    }
                }

                // Number of block found.
                proc.Lists = new RunList[proc.ListCount];

                for (j = 0; j < proc.ListCount; j++)
                {
                    proc.Lists[j] = new RunList();
                }

                // Second pass: each zero row is given the index of the next line at or below it,
                // and each peak row its own index. With peaks at rows 50 and 80, rows 0 to 50 hold
                // 0, rows 51 to 80 hold 1 and later rows hold 2, equal to ListCount.
                val = 0;
                // Every row gets the index of the next line below it.
                for (j = 0; j < bx; j++)
                {
                    if (histogram[j] == 0)
                        histogram[j] = val;
                    else
                    {
                        proc.Lists[val].Position = j;
                        proc.Lists[val].Count = 0;
                        proc.Lists[val].Head = null;

                        histogram[j] = val;
                        val++;
                    }
                }
                // Put every block into the nearest line.
                for (i = 0; i < Basee.dwCurrentSize; i++)
                {
                    tp = Basee.lpData[i];
                    if (tp.xLeft != -1)
                    {
                        j = (tp.yRight + tp.yLeft) / 2;
                        // Middle of block
                        y = (tp.xRight + tp.xLeft) / 2;

                        node = new RunNode();
                        cpID = histogram[j];

                        node.Index = i;
                        node.Position = y;
                        node.Next = null;
                        if (cpID == 0)
                            Insert(ref proc, 0, ref node);
                        else if (cpID == proc.ListCount)
                            Insert(ref proc, cpID - 1, ref node);
                        else if (j - proc.Lists[cpID - 1].Position < proc.Lists[cpID].Position - j)
                            Insert(ref proc, cpID - 1, ref node);
                        else
                            Insert(ref proc, cpID, ref node);
                    }
                }

                // Move the blocks that reach into the next line.
                for (j = 0; j < proc.ListCount - 1; j++)
                {
                    // Blocks of line j whose bottom comes within dist rows of the next line's
                    // Position, or passes it, move to line j + 1. next is read before Insert
                    // because Insert rewrites node.Next, and a moved block can move again when
                    // line j + 1 is processed.
                    node = proc.Lists[j].Head;
                    prev = null;

                    while (node != null)
                    {
                        tp = Basee.lpData[node.Index];

                        if (tp.yRight + dist >= proc.Lists[j + 1].Position)
                        {
                            if (prev == null)
                                proc.Lists[j].Head = node.Next;
                            else
                                prev.Next = node.Next;
                            next = node.Next;
                            // reinsert
                            Insert(ref proc, j + 1, ref node);
                            proc.Lists[j].Count--;
                            node = next;
                        }
                        else
                        {
                            prev = node;
                            node = node.Next;
                        }
                    }
                }
            }
        }

        //---------------------------------------------------------------------------
        // Inserts the node into the line, kept ordered by position.
        private static bool Insert(ref Layout proc, int n, ref RunNode Val)
        {
            RunList proval;
            RunNode tp;
            RunNode cpID = null;

            // Keeps each line's list in ascending Position order; a node equal to existing ones
            // goes after them, since only a strictly larger Position stops the walk. Inserting 20
            // into 10, 30 places it between them, and inserting 30 places it after the existing
            // 30. An out-of-range line index returns false and changes nothing; otherwise Count
            // grows by one.
            if ((n < 0) || (n >= proc.ListCount))
                return false;

            proval = proc.Lists[n];

            tp = proval.Head;
            for (; tp != null; tp = tp.Next)
            {
                if (tp.Position > Val.Position)
                {
                    if (cpID != null)
                    {
                        cpID.Next = Val;
                        Val.Next = tp;
                        break;
                    }
                    proval.Head = Val;
                    Val.Next = tp;
                    break;
                }
                cpID = tp;
            }
            if (tp == null)
            {
                if (cpID != null)
                {
                    cpID.Next = Val;
                    Val.Next = null;
                }
                else
                {
                    proval.Head = Val;
                    Val.Next = null;
                }
            }
            proval.Count++;

            return true;
        }

        /// <summary>
        /// One Hough cell that passed the vote threshold: Angle in degrees, SinScaled and CosScaled
        /// scaled by 65536, Offset the distance bin times 2 in pixels, VoteCount the cell's votes,
        /// and Members the indexes of the bag blocks assigned to it.
        /// </summary>
        internal class DotCandidate
        {
            public double Angle;
            public int SinScaled;
            public int CosScaled;
            public double Offset;
            public int VoteCount;
            public AT_PTRARRAY Members;

            public DotCandidate()
            {
                Members = new AT_PTRARRAY();
            }
        }

        /// <summary>
        /// One block in a line's list: Index is its position in the bag, Position its horizontal
        /// center, which Insert uses for ordering.
        /// </summary>
        private class RunNode
        {
            public int Index;
            public int Position;
            public RunNode Next;

            public RunNode()
            {
                Index = 0;
                Position = 0;
                Next = null;
            }
        }

        /// <summary>
        /// One text line: Head starts a list ordered by Position, Count tracks its nodes, and
        /// Position is the line's peak row. The constructor's Head is a placeholder node with Index
        /// 0, and BuildLayout sets Head to null for each line it records.
        /// </summary>
        private class RunList
        {
            public RunNode Head;
            public int Count;
            public int Position;

            public RunList()
            {
                Head = new RunNode();
                Count = 0;
                Position = 0;
            }
        }

        /// <summary>
        /// Holds the lines built by BuildLayout, with ListCount giving the number of entries in
        /// Lists.
        /// </summary>
        private class Layout
        {
            public RunList[] Lists;
            public int ListCount;

            public Layout()
            {
                Lists = null;
                ListCount = 0;
            }
        }
    }
}

/*
 * Rotates ArrayDIB images, either by quarter and half turns with exact pixel moves or by any angle
 * with resampling. RotateRightAngle handles 180 degrees by flipping the source in place on both
 * axes; for every other rotation value it builds a new image with width and height swapped.
 * RotateByAngle picks the output size, builds a fill color array from the given pixel, and
 * converts the angle to a cosine and a negated sine. It then hands both images to one of the three
 * Map*Pixels methods. Each mapping method visits every destination pixel relative to the
 * destination centre and maps it back to a source position relative to the source centre. It then
 * samples by nearest pixel, bilinear or cubic blending, and positions outside the source take the
 * fill color.
 */
using System;
using ImageGear.Core;

using App.Metadata;
using ImageGear.Processing;

namespace ColorConversion {
    /// <summary>
    /// Holds only static methods, so calls share no state.
    /// </summary>
    internal class ImageRotator {

        /// <summary>
        /// Returns the rotated image. For 180 degrees this is the source object itself, changed in
        /// place. Every other rotation value gets a newly allocated image whose width is the source
        /// height and whose height is the source width. VALUE_90 takes the branch that writes each
        /// destination column downward, and any value other than VALUE_90 and VALUE_180 takes the
        /// branch that writes upward.
        /// </summary>
        public static ImGearDIB RotateRightAngle(ImGearDIB src, ImGearRotationValues rotation) {
            // A half turn equals a horizontal flip plus a vertical flip, so no new image is
            // allocated and the caller's image is altered.
            if (rotation == ImGearRotationValues.VALUE_180) {
                ImageFlipper.Flip((ArrayDIB)src, ImGearFlipModes.HORIZONTAL);
                ImageFlipper.Flip((ArrayDIB)src, ImGearFlipModes.VERTICAL);
                return src;
            }
            // The cast throws InvalidCastException if src is not an ArrayDIB; the half-turn path
            // casts the same way.
            ArrayDIB dib = (ArrayDIB)src;


            /* SECTION: Rotate image by 90 degrees in either direction */
            int ws, hs, stride, col, row, si, di, step;

            /* Grab info from src DIB. */
            ws = dib.Width;
            hs = dib.Height;
            // stride counts samples per pixel, so every offset below is in array elements of the
            // channel type, not in bytes.
            stride = dib.ChannelCount;

            /* allocate a DIB structure for the new image */
            ArrayDIB dib_out = new ArrayDIB(hs, ws, dib.ColorSpace, dib.ChannelDepths, true);
            /* copy the attributes of the source image to the new image */
            ImGearDIB.CopyAttributes(dib_out, dib);
            
            /* compute row skip for writing destination */
            int dst_skip = dib_out.GetRowStride();


            // Each source row becomes one destination column: col walks along the source row while
            // di walks down or up that column by one destination row stride per pixel. Example
            // with a 4x3 RGB source (ws 4, hs 3, stride 3): the destination is 3 wide and 4 tall.
            // For VALUE_90 and row 0, source row 2 is read and its four pixels land in destination
            // column 0, rows 0 to 3.
            for (row = 0; row < hs; row++) {
                /* compute pointer bumps for either clockwise (+90) or counterclockwise (-90) */
                if (rotation == ImGearRotationValues.VALUE_90) {
                    /* last row of src becomes first column of dst */
                    si = dib.GetRowOffset(hs - row - 1);
                    // Start at the top of destination column row; row*stride is the element offset
                    // of that column's first pixel.
                    di = row * stride;
                    /* goto row below */
                    step = dst_skip;
                } else {
                    /* first row of src becomes first column of dst, written bottom-up */
                    si = dib.GetRowOffset(row);
                    // Start at the bottom destination row (ws - 1) in column row and step upward.
                    // In the 4x3 example, row 0 starts at dst_skip*3, so source pixel 3 of row 0
                    // ends up in destination row 0.
                    di = dst_skip * (ws - 1) + row * stride;
                    /* goto row above */
                    step = -dst_skip;
                }
                int i;
                // Only 8, 16 and 32 bits per channel are copied. The Content cast must match the
                // depth (byte[] for 8, short[] for 16, int[] for 32), or it throws.
                switch (dib.BitsPerChannel) {
                case 8: {
                        // The source and destination arrays are fetched again for each source row.
                        byte[] srcData = (byte[])dib.GetImage().Content;
                        byte[] dstData = (byte[])dib_out.GetImage().Content;
                        for (col = 0; col < ws; col++) {
                            for (i = 0; i < stride; i++) {
                                // si advances without jumps, so the channels of consecutive source
                                // pixels are read in order along the row; only di jumps between
                                // pixels.
                                dstData[di + i] = srcData[si++];
                            }
                            // Move to the next destination row: down for VALUE_90 (positive
                            // dst_skip), up otherwise.
                            di += step;
                        }
                        break;
                    }
                case 16: {
                        short[] srcData = (short[])dib.GetImage().Content;
                        short[] dstData = (short[])dib_out.GetImage().Content;
                        for (col = 0; col < ws; col++) {
                            for (i = 0; i < stride; i++) {
                                dstData[di + i] = srcData[si++];
                            }
                            di += step;
                        }
                        break;
                    }
                case 32: {
                        int[] srcData = (int[])dib.GetImage().Content;
                        int[] dstData = (int[])dib_out.GetImage().Content;
                        for (col = 0; col < ws; col++) {
                            for (i = 0; i < stride; i++) {
                                dstData[di + i] = srcData[si++];
                            }
                            di += step;
                        }
                        break;
                    }
                // Other depths copy nothing, so dib_out comes back with the copied attributes and
                // whatever pixel contents its constructor gave it.
                default:
                    break;
                }
            }
            return dib_out;
        }

        //*****************************************************************************************
        //
        //   MapNearestPixels()
        //
        //   Rotates the source image into the destination image about their centers using
        //   nearest neighbour sampling.  cosine and sine are given in .13 fixed point.
        //   Destination pixels that map outside the source image get the fill color.

        public static void MapNearestPixels(ArrayDIB img_src, ArrayDIB img_dst, System.Array fill, int cosine, int sine) {
            // Works backwards from the output. For each destination pixel (x, y), measured from
            // the destination centre, the source position is (x*cosine - y*sine, x*sine +
            // y*cosine) in .13 fixed point, plus the source centre. With the negated sine that
            // RotateByAngle passes, this is the inverse of the corner rotation used to size the
            // output. The image arrays and fill must use the element type that matches the source
            // bits per channel, and fill needs at least ChannelCount entries.
            int k;
            int xmax, ymax;
            int src_width, src_height, dst_width, dst_height;
            int xs, ys;
            int xtmp;
            int src_skip, dst_skip, stride;
            int xcent, ycent;
            int mxr, mxl, myb, myt;
            byte[] bImgSrc = null, bImgDst = null, bColor = null;
            short[] bImgSrc16 = null, bImgDst16 = null, bColor16 = null;
            int[] bImgSrc32 = null, bImgDst32 = null, bColor32 = null;
            int x, y;
            bool MaskFlag;
            int imgSrcOffset;

            /* grab info from input dib's. */
            src_width = img_src.Width;
            src_height = img_src.Height;
            dst_width = img_dst.Width;
            dst_height = img_dst.Height;

            /* Compute bounds for output image. */
            mxl = -dst_width / 2;
            // x runs from mxl to mxr and y from myt to myb, which gives exactly dst_width and
            // dst_height values: width 5 gives -2..2, and width 4 gives -2..1.
            mxr = dst_width - 1 + mxl;
            myt = -dst_height / 2;
            myb = dst_height - 1 + myt;

            stride = img_src.ChannelCount;
            // The destination row start is recomputed from the row stride for each row, so padding
            // at the end of a destination row is stepped over, not written.
            dst_skip = img_dst.GetRowStride();
            src_skip = img_src.GetRowStride();

            /* compute centers for src */
            xcent = src_width / 2;
            // The source centre uses integer division: width 5 gives 2, and width 4 also gives 2,
            // the pixel just right of the middle.
            ycent = src_height / 2;
            int nBitsPerChannel = img_src.BitsPerChannel;
            int x1 = 0;
            // Only the array set for this depth is filled. The later switches test the same
            // nBitsPerChannel, so they always read the set chosen here. Any other depth leaves
            // every array null, and the pixel switches below then write nothing.
            switch (nBitsPerChannel) {
                case 8:
                    bImgSrc = (byte[])img_src.Pixels;
                    bImgDst = (byte[])img_dst.Pixels;
                    bColor = (byte[])fill;
                    break;
                case 16:
                    bImgSrc16 = (short[])img_src.Pixels;
                    bImgDst16 = (short[])img_dst.Pixels;
                    bColor16 = (short[])fill;
                    break;
                case 32:
                    bImgSrc32 = (int[])img_src.Pixels;
                    bImgDst32 = (int[])img_dst.Pixels;
                    bColor32 = (int[])fill;
                    break;
            }
            /* make center a .13 */
            xcent <<= 13;
            // Shifting by 13 puts the whole-pixel centres into .13 fixed point, where 8192 is one
            // pixel, so they can be added to the products of coordinates and the .13 cosine and
            // sine.
            ycent <<= 13;

            /* Loop for entire out image bounding box. */
            for (y = -dst_height / 2; y <= myb; y++) {
                // x1 points one element before the first sample of this destination row because
                // every write uses ++x1. Each pixel, whether copied or filled, advances x1 by
                // exactly stride, which keeps the row in step.
                x1 = (y + dst_height / 2) * dst_skip - 1;

                /* compute the source x and y coordinates for the first point in the row */
                xtmp = -dst_width / 2;
                // Source position of the leftmost pixel of this row. Example at angle 0 (cosine
                // 8192, sine 0) with source and destination width 5: xtmp is -2, so xs is -2*8192
                // + 2*8192 = 0, and the row starts at source column 0.
                xs = (xtmp * cosine) - (y * sine) + xcent;
                ys = (xtmp * sine) + (y * cosine) + ycent;

                /* for each pixel in the row, map the coordinates and do the fast copy */
                x = -dst_width / 2 - 1;
                // The pre-increment starts x at mxl, so the body runs once per destination column.
                while (++x <= mxr) {
                    /* Test to see if the source pixel lands inside the source image. */
                    MaskFlag = true;

                    // An arithmetic right shift floors, so a position of -0.5 pixel (-4096) gives
                    // -1 and counts as outside; truncating division would have given column 0.
                    xmax = xs >> 13;
                    if (xmax >= 0 && xmax < src_width) {
                        ymax = ys >> 13;
                        if (ymax >= 0 && ymax < src_height) {
                            MaskFlag = false;
                            // This is the offset one sample before the source pixel's first
                            // channel, because the copy loops pre-increment.
                            imgSrcOffset = ymax * src_skip + xmax * stride - 1;
                            switch (nBitsPerChannel) {
                                case 8:
                                    for (k = 0; k < stride; k++) {
                                        bImgDst[++x1] = bImgSrc[++imgSrcOffset];
                                    }
                                    break;
                                case 16:
                                    for (k = 0; k < stride; k++) {
                                        bImgDst16[++x1] = bImgSrc16[++imgSrcOffset];
                                    }
                                    break;
                                case 32:
                                    for (k = 0; k < stride; k++) {
                                        bImgDst32[++x1] = bImgSrc32[++imgSrcOffset];
                                    }
                                    break;
                            }
                        }
                    }

                    /* copy the fill color to the destination */
                    if (MaskFlag) {
                        // Outside positions get one fill sample per channel, read from fill[0] up
                        // to fill[stride - 1].
                        switch (nBitsPerChannel) {
                            case 8:
                                for (k = 0; k < stride; k++) {
                                    bImgDst[++x1] = bColor[k];
                                }
                                break;
                            case 16:
                                for (k = 0; k < stride; k++) {
                                    bImgDst16[++x1] = bColor16[k];
                                }
                                break;
                            case 32:
                                for (k = 0; k < stride; k++) {
                                    bImgDst32[++x1] = bColor32[k];
                                }
                                break;
                        }
                    }

                    /* add the increments */
                    xs += cosine;
                    // Moving one destination pixel right adds one cosine and one sine to the
                    // source position. This equals recomputing the formula with x + 1, so the row
                    // needs only additions.
                    ys += sine;
                }
            }
            return;
        }

        /*****************************************************************************************
        *
        *   MapBilinearPixels()
        *
        *   Rotates the source image into the destination image about their centers using
        *   bilinear interpolation.  cosine and sine are given in .13 fixed point.
        *   Neighbours that lie outside the source image are taken from the fill color.
        */
        public static void MapBilinearPixels(
            ArrayDIB img_src, ArrayDIB img_dst, System.Array fill, int cosine, int sine
            ) {
            // Uses the same inverse mapping and .13 fixed point as MapNearestPixels, but blends
            // the four source pixels around each position by their fractional distances. A
            // neighbour outside the source contributes the fill color with its own weight, so
            // edges blend into the fill instead of being cut off.
            int k;
            int src_width, src_height, dst_width, dst_height;
            int xs, ys, xsl, xsr, ysl, ysr, xs_frac, ys_frac;
            int xs_first, ys_first;
            int src_skip, dst_skip, stride;
            int xcent, ycent;
            int mxr, mxl, myb, myt;
            byte[] bImgSrc = null, bImgDst = null, bColor = null;
            short[] bImgSrc16 = null, bImgDst16 = null, bColor16 = null;
            int[] bImgSrc32 = null, bImgDst32 = null, bColor32 = null;
            int x, y;
            int offs;
            int idxUL, idxUR, idxLL, idxLR;
            int wUL, wUR, wLL, wLR;
            // Signed decides how 16- and 32-bit samples are widened before weighting. 8-bit
            // samples are C# bytes and are always unsigned.
            bool bSigned = img_src.Signed;

            /* grab info from input dib's. */
            src_width = img_src.Width;
            src_height = img_src.Height;
            dst_width = img_dst.Width;
            dst_height = img_dst.Height;

            /* Compute bounds for output image. */
            mxl = -dst_width / 2;
            mxr = dst_width - 1 + mxl;
            myt = -dst_height / 2;
            myb = dst_height - 1 + myt;

            stride = img_src.ChannelCount;
            dst_skip = img_dst.GetRowStride();
            src_skip = img_src.GetRowStride();

            /* compute centers for src */
            xcent = src_width / 2;
            ycent = src_height / 2;
            int nBitsPerChannel = img_src.BitsPerChannel;
            switch (nBitsPerChannel) {
                case 8:
                    bImgSrc = (byte[])img_src.Pixels;
                    bImgDst = (byte[])img_dst.Pixels;
                    bColor = (byte[])fill;
                    break;
                case 16:
                    bImgSrc16 = (short[])img_src.Pixels;
                    bImgDst16 = (short[])img_dst.Pixels;
                    bColor16 = (short[])fill;
                    break;
                case 32:
                    bImgSrc32 = (int[])img_src.Pixels;
                    bImgDst32 = (int[])img_dst.Pixels;
                    bColor32 = (int[])fill;
                    break;
            }
            /* compute the source x and y coordinates (.13) of the first point in the top row */
            xs_first = mxl * cosine + (xcent << 13);
            // Source position, in .13, of the left end of the centre row (y = 0): mxl times cosine
            // and sine, plus the source centre.
            ys_first = mxl * sine + (ycent << 13);
            /* Loop for entire out image bounding box. */
            for (y = -dst_height / 2; y <= myb; y++) {
                /* for each pixel in the row, map the coordinates and interpolate */
                offs = (y + dst_height / 2) * dst_skip;
                // Each row is offset from the centre row by y times the vector (-sine, cosine),
                // which matches the nearest-pixel mapping exactly.
                xs = xs_first - sine * y;
                ys = ys_first + cosine * y;
                // The for header advances xs and ys by one column step after each pixel, while
                // offs moves through the row's samples left to right.
                for (x = -dst_width / 2; x <= mxr; x++, xs += cosine, ys += sine) {
                    /* Split the source position into whole pixel and .13 fraction. */
                    xsr = xs & (~0x1FFF);
                    // Masking off the low 13 bits floors the position to a whole pixel even when
                    // it is negative, so the fraction xs - xsr is always 0 to 8191. Example: xs
                    // 26624 (3.25 pixels) gives xsr 24576 and fraction 2048, and xsr becomes 3
                    // after the shift.
                    ysr = ys & (~0x1FFF);

                    xs_frac = xs - xsr;
                    ys_frac = ys - ysr;
                    xsr >>= 13;
                    ysr >>= 13;

                    // The second neighbour lies one pixel past the floored position, on the side
                    // the fraction points to, and the fraction is kept non-negative.
                    if (xs_frac < 0) {
                        xsl = xsr - 1;
                        xs_frac = -xs_frac;
                    } else {
                        xsl = xsr + 1;
                    }

                    if (ys_frac < 0) {
                        ysl = ysr - 1;
                        ys_frac = -ys_frac;
                    } else {
                        ysl = ysr + 1;
                    }
                    // -1 marks a neighbour outside the source. Each of the four is checked
                    // separately, so a position on the border can mix source pixels with fill.
                    idxUL = -1;
                    idxUR = -1;
                    idxLL = -1;
                    idxLR = -1;
                    if ((ysr >= 0) && (ysr < src_height)) {
                        if ((xsr >= 0) && (xsr < src_width))
                            idxUL = ysr * src_skip + (xsr * stride);
                        if ((xsl >= 0) && (xsl < src_width))
                            idxUR = ysr * src_skip + (xsl * stride);
                    }
                    if ((ysl >= 0) && (ysl < src_height)) {
                        if ((xsr >= 0) && (xsr < src_width))
                            idxLL = ysl * src_skip + (xsr * stride);
                        if ((xsl >= 0) && (xsl < src_width))
                            idxLR = ysl * src_skip + (xsl * stride);
                    }
                    /* weights of the four neighbours in .13 fixed point */
                    wUL = ((8192 - xs_frac) * (8192 - ys_frac)) >> 13;
                    // Each weight is a product of fractions or their complements, and the four sum
                    // to 8192 or slightly less after the shifts truncate. Example: x fraction 2048
                    // (0.25) and y fraction 4096 (0.5) give wUL 3072, wUR 1024, wLL 3072 and wLR
                    // 1024.
                    wUR = (xs_frac * (8192 - ys_frac)) >> 13;
                    wLL = ((8192 - xs_frac) * ys_frac) >> 13;
                    wLR = (xs_frac * ys_frac) >> 13;
                    switch (nBitsPerChannel) {
                        case 8: {
                                byte[] pUL, pUR, pLL, pLR;
                                // An outside neighbour reads the fill array from index 0, so the
                                // per-channel loop below takes fill channel k for channel k.
                                if (idxUL < 0) {
                                    pUL = bColor;
                                    idxUL = 0;
                                } else
                                    pUL = bImgSrc;
                                if (idxUR < 0) {
                                    pUR = bColor;
                                    idxUR = 0;
                                } else
                                    pUR = bImgSrc;
                                if (idxLL < 0) {
                                    pLL = bColor;
                                    idxLL = 0;
                                } else
                                    pLL = bImgSrc;
                                if (idxLR < 0) {
                                    pLR = bColor;
                                    idxLR = 0;
                                } else
                                    pLR = bImgSrc;
                                // Each channel is a weighted sum shifted down by 13. The weights
                                // total at most 8192, so the result stays within 0 to 255.
                                for (k = 0; k < stride; k++) {
                                    bImgDst[offs++] = (byte)(((pUL[idxUL++] * wUL) + (pUR[idxUR++] * wUR) +
                                                        (pLL[idxLL++] * wLL) + (pLR[idxLR++] * wLR)) >> 13);
                                }
                                break;
                            }
                        case 16: {
                                short[] pUL, pUR, pLL, pLR;
                                if (idxUL < 0) {
                                    pUL = bColor16;
                                    idxUL = 0;
                                } else
                                    pUL = bImgSrc16;
                                if (idxUR < 0) {
                                    pUR = bColor16;
                                    idxUR = 0;
                                } else
                                    pUR = bImgSrc16;
                                if (idxLL < 0) {
                                    pLL = bColor16;
                                    idxLL = 0;
                                } else
                                    pLL = bImgSrc16;
                                if (idxLR < 0) {
                                    pLR = bColor16;
                                    idxLR = 0;
                                } else
                                    pLR = bImgSrc16;
                                for (k = 0; k < stride; k++) {
                                    // For unsigned data, each short is cast to ushort so values
                                    // above 32767 weigh in as 32768 to 65535 instead of as
                                    // negatives. The low 16 bits of the sum are then stored back.
                                    if (bSigned)
                                        bImgDst16[offs++] = (short)(((pUL[idxUL++] * wUL) + (pUR[idxUR++] * wUR) + (pLL[idxLL++] * wLL) + (pLR[idxLR++] * wLR)) >> 13);
                                    else
                                        bImgDst16[offs++] = (short)((((ushort)pUL[idxUL++] * wUL) + ((ushort)pUR[idxUR++] * wUR) + ((ushort)pLL[idxLL++] * wLL) + ((ushort)pLR[idxLR++] * wLR)) >> 13);
                                }
                                break;
                            }
                        case 32: {
                                int[] pUL, pUR, pLL, pLR;
                                if (idxUL < 0) {
                                    pUL = bColor32;
                                    idxUL = 0;
                                } else
                                    pUL = bImgSrc32;
                                if (idxUR < 0) {
                                    pUR = bColor32;
                                    idxUR = 0;
                                } else
                                    pUR = bImgSrc32;
                                if (idxLL < 0) {
                                    pLL = bColor32;
                                    idxLL = 0;
                                } else
                                    pLL = bImgSrc32;
                                if (idxLR < 0) {
                                    pLR = bColor32;
                                    idxLR = 0;
                                } else
                                    pLR = bImgSrc32;
                                // A 32-bit sample times a .13 weight can exceed the int range, so
                                // this depth turns the weights into fractions of one and sums in
                                // double. The int cast truncates toward zero.
                                double fUL = wUL / 8192.0;
                                double fUR = wUR / 8192.0;
                                double fLL = wLL / 8192.0;
                                double fLR = wLR / 8192.0;
                                for (k = 0; k < stride; k++) {
                                    if (bSigned)
                                        bImgDst32[offs++] = (int)((pUL[idxUL++] * fUL) + (pUR[idxUR++] * fUR) + (pLL[idxLL++] * fLL) + (pLR[idxLR++] * fLR));
                                    else
                                        bImgDst32[offs++] = (int)(((uint)pUL[idxUL++] * fUL) + ((uint)pUR[idxUR++] * fUR) + ((uint)pLL[idxLL++] * fLL) + ((uint)pLR[idxLR++] * fLR));
                                }
                                break;
                            }
                    }
                }
            }
            return;
        }

        /*****************************************************************************************
        *
        *   MapBicubicPixels()
        *
        *   Rotates the source image into the destination image about their centers using
        *   cubic interpolation between the four neighbouring pixels.  cosine and sine are
        *   given as floating point values.  Neighbours that lie outside the source image are
        *   taken from the fill color.
        */
        public static void MapBicubicPixels(
            ArrayDIB img_src, ArrayDIB img_dst, System.Array fill,
            double cosine, double sine) {
            // Uses the same inverse mapping as the other two methods, but in double instead of .13
            // fixed point, so cosine and sine arrive as plain values such as 0.866 and -0.5. It
            // blends two neighbours along x, then the two row results along y, each with the cubic
            // weight 3t² - 2t³. That weight is 0 at t = 0, 0.5 at t = 0.5 and 1 at t = 1.
            int i;
            int src_width, src_height, dst_width, dst_height;
            int src_skip, dst_skip;

            /* grab info from input dib's. */
            src_width = img_src.Width;
            src_height = img_src.Height;
            dst_width = img_dst.Width;
            dst_height = img_dst.Height;

            /* Compute bounds for output image. */
            int mxl = -dst_width / 2;
            int mxr = dst_width - 1 + mxl;
            int myt = -dst_height / 2;
            int myb = dst_height - 1 + myt;

            int stride = img_src.ChannelCount;
            int nBitsPerChannel = img_src.BitsPerChannel;
            dst_skip = img_dst.GetRowStride();
            src_skip = img_src.GetRowStride();

            byte[] bImgSrc = null, bImgDst = null, bColor = null;
            short[] bImgSrc16 = null, bImgDst16 = null, bColor16 = null;
            int[] bImgSrc32 = null, bImgDst32 = null, bColor32 = null;
            switch (nBitsPerChannel) {
                case 8:
                    bImgSrc = (byte[])img_src.Pixels;
                    bImgDst = (byte[])img_dst.Pixels;
                    bColor = (byte[])fill;
                    break;
                case 16:
                    bImgSrc16 = (short[])img_src.Pixels;
                    bImgDst16 = (short[])img_dst.Pixels;
                    bColor16 = (short[])fill;
                    break;
                case 32:
                    bImgSrc32 = (int[])img_src.Pixels;
                    bImgDst32 = (int[])img_dst.Pixels;
                    bColor32 = (int[])fill;
                    break;
            }
            // Source position of the left end of the centre row. The centres are whole pixels
            // because src_width / 2 and src_height / 2 are integer divisions done before the
            // conversion to double.
            double bXs_First = -(dst_width / 2) * cosine + (src_width / 2);
            double bYs_First = -(dst_width / 2) * sine + (src_height / 2);
            bool bSigned = img_src.Signed;
            /* Loop for entire out image bounding box. */
            for (int y = -dst_height / 2; y <= myb; y++) {
                /* for each pixel in the row, map the coordinates and interpolate */
                int offs = (y + dst_height / 2) * dst_skip;

                // Same row step as the bilinear version: each row moves by (-sine, cosine) from
                // the centre row.
                double bXs = bXs_First - sine * y;
                double bYs = bYs_First + cosine * y;

                for (int x = -dst_width / 2; x <= mxr; x++, bXs += cosine, bYs += sine) {
                    /* Split the source position into whole pixel and fraction. */
                    int xsr = (int)bXs;
                    // The int casts truncate toward zero, unlike the floor in the fixed-point
                    // methods, so a position of -0.25 gives xsr 0 and a fraction of -0.25.
                    int ysr = (int)bYs;

                    double xs_frac = bXs - xsr;
                    double ys_frac = bYs - ysr;

                    int xsl, ysl;
                    // A negative fraction arises only for negative positions. The second neighbour
                    // is then the pixel to the left (or above), and the fraction is flipped to its
                    // magnitude. Example: -0.25 gives xsr 0, xsl -1 and xs_frac 0.25, and xsl then
                    // falls outside the source.
                    if (xs_frac < 0.0) {
                        xsl = xsr - 1;
                        xs_frac = -xs_frac;
                    } else {
                        xsl = xsr + 1;
                    }

                    if (ys_frac < 0.0) {
                        ysl = ysr - 1;
                        ys_frac = -ys_frac;
                    } else {
                        ysl = ysr + 1;
                    }
                    // -1 marks a neighbour outside the source, which is replaced by the fill color
                    // below.
                    int idxUL = -1, idxUR = -1, idxLL = -1, idxLR = -1;
                    if ((ysr >= 0) && (ysr < src_height)) {
                        if ((xsr >= 0) && (xsr < src_width)) {
                            idxUL = ysr * src_skip + (xsr * stride);
                        }
                        if ((xsl >= 0) && (xsl < src_width))
                            idxUR = ysr * src_skip + (xsl * stride);
                    }
                    if ((ysl >= 0) && (ysl < src_height)) {
                        if ((xsr >= 0) && (xsr < src_width))
                            idxLL = ysl * src_skip + (xsr * stride);
                        if ((xsl >= 0) && (xsl < src_width))
                            idxLR = ysl * src_skip + (xsl * stride);
                    }

                    // For the x fraction t, xSq3 is 3t² and xCube2 is 2t³. Example: t = 0.25 gives
                    // 0.1875 and 0.03125, so the second neighbour gets weight 0.15625.
                    double xSq3 = xs_frac * xs_frac * 3.0;
                    double xCube2 = xSq3 * xs_frac * 2.0 / 3.0;
                    double ySq3 = ys_frac * ys_frac * 3.0;
                    double yCube2 = ySq3 * ys_frac * 2.0 / 3.0;
                    switch (nBitsPerChannel) {
                        case 8: {
                                byte[] pUL;
                                if (idxUL < 0) {
                                    pUL = bColor;
                                    idxUL = 0;
                                } else {
                                    pUL = bImgSrc;
                                }
                                byte[] pUR;
                                if (idxUR < 0) {
                                    pUR = bColor;
                                    idxUR = 0;
                                } else {
                                    pUR = bImgSrc;
                                }
                                byte[] pLL;
                                if (idxLL < 0) {
                                    pLL = bColor;
                                    idxLL = 0;
                                } else {
                                    pLL = bImgSrc;
                                }
                                byte[] pLR;
                                if (idxLR < 0) {
                                    pLR = bColor;
                                    idxLR = 0;
                                } else {
                                    pLR = bImgSrc;
                                }
                                for (i = 0; i < stride; i++) {
                                    // top is UL + (UR - UL) * (3t² - 2t³), the cubic blend of the
                                    // upper pair along x; bottom does the same for the lower pair.
                                    double top = pUL[idxUL] - (pUR[idxUR] - pUL[idxUL]) * xCube2 +
                                                        (pUR[idxUR] - pUL[idxUL]) * xSq3;
                                    double bottom = pLL[idxLL] - (pLR[idxLR] - pLL[idxLL]) * xCube2 +
                                                        (pLR[idxLR] - pLL[idxLL]) * xSq3;
                                    // Blends top and bottom along y the same way. The weight stays
                                    // between 0 and 1, so the value stays between its neighbours,
                                    // and the byte conversion drops the fraction.
                                    bImgDst[offs] = (byte)(top - (bottom - top) * yCube2 + (bottom - top) * ySq3);
                                    ++offs;
                                    // All four indices advance together, so a fill neighbour steps
                                    // through the fill channels while a source neighbour steps
                                    // through its pixel's channels.
                                    ++idxUL;
                                    ++idxUR;
                                    ++idxLL;
                                    ++idxLR;
                                }
                                break;
                            }
                        case 16: {
                                short[] pUL;
                                if (idxUL < 0) {
                                    pUL = bColor16;
                                    idxUL = 0;
                                } else {
                                    pUL = bImgSrc16;
                                }
                                short[] pUR;
                                if (idxUR < 0) {
                                    pUR = bColor16;
                                    idxUR = 0;
                                } else {
                                    pUR = bImgSrc16;
                                }
                                short[] pLL;
                                if (idxLL < 0) {
                                    pLL = bColor16;
                                    idxLL = 0;
                                } else {
                                    pLL = bImgSrc16;
                                }
                                short[] pLR;
                                if (idxLR < 0) {
                                    pLR = bColor16;
                                    idxLR = 0;
                                } else {
                                    pLR = bImgSrc16;
                                }
                                for (i = 0; i < stride; i++) {
                                    double top;
                                    double bottom;
                                    // Signed data uses the shorts as they are. Unsigned data
                                    // widens each one through ushort, so values above 32767 count
                                    // as positive.
                                    if (bSigned) {
                                        top = pUL[idxUL] - (pUR[idxUR] - pUL[idxUL]) * xCube2 +
                                                            (pUR[idxUR] - pUL[idxUL]) * xSq3;
                                        bottom = pLL[idxLL] - (pLR[idxLR] - pLL[idxLL]) * xCube2 +
                                                            (pLR[idxLR] - pLL[idxLL]) * xSq3;
                                    } else {
                                        top = (ushort)pUL[idxUL] - ((ushort)pUR[idxUR] - (ushort)pUL[idxUL]) * xCube2 +
                                                            ((ushort)pUR[idxUR] - (ushort)pUL[idxUL]) * xSq3;
                                        bottom = (ushort)pLL[idxLL] - ((ushort)pLR[idxLR] - (ushort)pLL[idxLL]) * xCube2 +
                                                            ((ushort)pLR[idxLR] - (ushort)pLL[idxLL]) * xSq3;
                                    }
                                    bImgDst16[offs] = (short)(top - (bottom - top) * yCube2 + (bottom - top) * ySq3);
                                    ++offs;
                                    ++idxUL;
                                    ++idxUR;
                                    ++idxLL;
                                    ++idxLR;
                                }
                                break;
                            }
                        case 32: {
                                int[] pUL;
                                if (idxUL < 0) {
                                    pUL = bColor32;
                                    idxUL = 0;
                                } else {
                                    pUL = bImgSrc32;
                                }
                                int[] pUR;
                                if (idxUR < 0) {
                                    pUR = bColor32;
                                    idxUR = 0;
                                } else {
                                    pUR = bImgSrc32;
                                }
                                int[] pLL;
                                if (idxLL < 0) {
                                    pLL = bColor32;
                                    idxLL = 0;
                                } else {
                                    pLL = bImgSrc32;
                                }
                                int[] pLR;
                                if (idxLR < 0) {
                                    pLR = bColor32;
                                    idxLR = 0;
                                } else {
                                    pLR = bImgSrc32;
                                }
                                for (i = 0; i < stride; i++) {
                                    double top;
                                    double bottom;
                                    if (bSigned) {
                                        top = pUL[idxUL] - (pUR[idxUR] - pUL[idxUL]) * xCube2 +
                                                            (pUR[idxUR] - pUL[idxUL]) * xSq3;
                                        bottom = pLL[idxLL] - (pLR[idxLR] - pLL[idxLL]) * xCube2 +
                                                            (pLR[idxLR] - pLL[idxLL]) * xSq3;
                                    } else {
                                        // For unsigned 32-bit data each sample is cast to uint
                                        // and the difference is taken in double, so a negative
                                        // difference keeps its sign.
                                        top = ((uint)pUL[idxUL]) - ((double)(uint)pUR[idxUR] - (uint)pUL[idxUL]) * xCube2 +
                                                            ((double)(uint)pUR[idxUR] - (uint)pUL[idxUL]) * xSq3;
                                        bottom = ((uint)pLL[idxLL]) - ((double)(uint)pLR[idxLR] - (uint)pLL[idxLL]) * xCube2 +
                                                            ((double)(uint)pLR[idxLR] - (uint)pLL[idxLL]) * xSq3;
                                    }
                                    bImgDst32[offs] = (int)(top - (bottom - top) * yCube2 + (bottom - top) * ySq3);
                                    ++offs;
                                    ++idxUL;
                                    ++idxUR;
                                    ++idxLL;
                                    ++idxLR;
                                }
                                break;
                            }
                    }
                }
            }
            return;
        }



        /// <summary>
        /// Integer corner offset from the source centre. It first holds the unrotated corner, which
        /// is then overwritten with its rounded rotated position.
        /// </summary>
        private struct rot_point {
            public int x, y;
        };

        //*****************************************************************************************
        //
        //   RotateByAngle()
        //
        //   Rotates the source image by an arbitrary angle given in degrees.  The result either
        //   keeps the source dimensions (clipped) or is enlarged to hold the whole rotated image.
        //   Uncovered areas are set to the fill color.
        public static ImGearDIB RotateByAngle(ImGearDIB src, double angle, ImGearRotationModes mode, ImGearPixel fill, ImGearInterpolations interpolation) {
            // Sizes and allocates the output, builds the fill array and delegates the per-pixel
            // work, reading the source without changing it. The returned image is new even at
            // angle 0. An interpolation value other than the three handled leaves it unmapped.
            int	x, y, i;
            ArrayDIB src_img = (ArrayDIB)src;
            ArrayDIB new_img;

            /* Grab info from input dib. */
            int dst_width, dst_height;
            int src_width = src_img.Width;
            int src_height = src_img.Height;

            /* Convert angle to radians. */
            angle *= (Math.PI / 180);
            // The negated sine is what the mapping methods receive as sine, which turns their
            // formula into the inverse rotation from destination back to source.
            double fCosine = Math.Cos(angle);
            double fNegSine = -Math.Sin(angle);
            int nXcent = src_width / 2;
            int nYcent = src_height / 2;
            int nChannelCount = src_img.ChannelCount;
            int nBitsPerChannel = src_img.BitsPerChannel;

            /* compute our new width and height */
            if (mode == ImGearRotationModes.CLIP_IMAGE) {
                // Clip mode keeps the source size, so parts of the rotated image beyond it are
                // lost and uncovered areas get the fill.
                dst_width = src_width;
                dst_height = src_height;
            } else {
                int xmin = src_width;  /* init this to max width */
                int xmax = -src_width; /* init this to the min width */
                int ymin = src_height;
                int ymax = -src_height;
                rot_point[] rot_points = new rot_point[4];
                // Corners are offsets from the integer centre. For a 4x3 source (centre 2, 1) they
                // have x of -2 or 1 and y of -1 or 1.
                rot_points[0].x = -nXcent;
                rot_points[0].y = -nYcent;
                rot_points[1].x = -nXcent;
                rot_points[1].y = src_height - 1 - nYcent;
                rot_points[2].x = src_width - 1 - nXcent;
                rot_points[2].y = src_height - 1 - nYcent;
                rot_points[3].x = src_width - 1 - nXcent;
                rot_points[3].y = -nYcent;
                /* Compute rotated points and remember max and min values in each axis. */
                for (i = 0; i < 4; i++) {
                    x = rot_points[i].x;
                    y = rot_points[i].y;
                    // Forward rotation (x cos - y sin, x sin + y cos), written with fNegSine; the
                    // mapping methods use its inverse.
                    double dbX = (fCosine * x) + (fNegSine * y);
                    // Adding or subtracting 0.5 before the int cast rounds half away from zero:
                    // -1.5 becomes -2 and 1.5 becomes 2.
                    if (dbX < 0)
                        dbX -= .50;
                    else
                        dbX += .50;
                    double dbY = (-fNegSine * x) + (fCosine * y);
                    if (dbY < 0)
                        dbY -= .50;
                    else
                        dbY += .50;
                    rot_points[i].x = (int)dbX;
                    rot_points[i].y = (int)dbY;
                }
                for (i = 0; i < 4; i++) {
                    if (xmin > rot_points[i].x)
                        xmin = rot_points[i].x;
                    if (xmax < rot_points[i].x)
                        xmax = rot_points[i].x;
                    if (ymin > rot_points[i].y)
                        ymin = rot_points[i].y;
                    if (ymax < rot_points[i].y)
                        ymax = rot_points[i].y;
                }
                // The output size is the corners' bounding box, inclusive. Example: 90 degrees on
                // a 4x3 source moves the corners to x in -1..1 and y in -2..1, which gives a
                // result 3 wide and 4 tall.
                dst_width = xmax - xmin + 1;
                dst_height = ymax - ymin + 1;
            }

            /* Allocate a new DIB. */
            new_img = new ArrayDIB(dst_width, dst_height, src_img.ColorSpace, src_img.ChannelDepths, true);
            /* copy the attributes of the source image to the new image */
            ImGearDIB.CopyAttributes(new_img, src_img);

            /* Prepare the fill color. */
            byte[] data8 = null;
            short[] data16 = null;
            int[] data32 = null;

            System.Array Fill = null;

            // Only the bits under ColorMask are compared against CMYK.
            bool CMYK = ((src_img.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) == ImGearColorSpaceIDs.CMYK);

            switch (nBitsPerChannel) {
                case 8: {
                        data8 = new byte[nChannelCount];
                        // The pixel's channels are copied one by one and cast to byte, so the fill
                        // pixel needs at least nChannelCount channels.
                        if (fill != null) {
                            for (int fIndex = 0; fIndex < nChannelCount; fIndex++) {
                                data8[fIndex] = (byte)fill[fIndex];
                            }
                        } else if (CMYK) {
                            // With no fill pixel the colour is all zero, except that 8-bit CMYK
                            // sets channel 3 (K) to 255.
                            data8[3] = 255;
                        }
                        Fill = data8;
                        break;
                    }
                case 16: {
                        // With no fill pixel, 16- and 32-bit fills stay all zero, CMYK included.
                        data16 = new short[nChannelCount];
                        if (fill != null) {
                            for (int fIndex = 0; fIndex < nChannelCount; fIndex++) {
                                data16[fIndex] = (short)fill[fIndex];
                            }
                        }
                        Fill = data16;
                    }
                    break;

                case 32:
                    data32 = new int[nChannelCount];
                    if (fill != null) {
                        for (int fIndex = 0; fIndex < nChannelCount; fIndex++) {
                            data32[fIndex] = fill[fIndex];
                        }
                    }
                    Fill = data32;
                    break;
            } //switch
            int sinMult, cosMult;

            /* Do the rotation. */
            cosMult = (fCosine >= 0) ? (int)(fCosine * (1 << 13) + 0.5) : (int)(fCosine * (1 << 13) - 0.5);
            // Cosine and negated sine become .13 fixed point, rounded half away from zero. Example
            // at 30 degrees: cosine 0.8660 times 8192 is 7094.48, which gives 7094, and the
            // negated sine -0.5 gives -4096.
            sinMult = (fNegSine >= 0) ? (int)(fNegSine * (1 << 13) + 0.5) : (int)(fNegSine * (1 << 13) - 0.5);
            // Nearest and bilinear take the fixed-point values, and bicubic takes the doubles.
            if (interpolation == ImGearInterpolations.NO_INTERPOLATION) {
                MapNearestPixels(src_img, new_img, Fill, cosMult, sinMult);
            } else if (interpolation == ImGearInterpolations.BILINEAR) {
                MapBilinearPixels(src_img, new_img, Fill, cosMult, sinMult);
            } else if (interpolation == ImGearInterpolations.BICUBIC) {
                MapBicubicPixels(src_img, new_img, Fill,
                                      fCosine, fNegSine);
            }

            return new_img;
        }

    }
}

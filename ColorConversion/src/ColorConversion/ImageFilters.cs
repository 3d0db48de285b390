/*
 * Three edge-detection filters for the 8-bit single-channel grayscale area of an ImGearDIB. Each
 * copies the resolved rectangle out, turns it into a 0/255 edge map and writes it back into the
 * same image. They share a first-order recursive smoothing step, result = previous + alpha *
 * (input - previous), run forward and backward along rows and columns by the small helpers at the
 * end. ApplyEdgeThinning and ApplyGradientSmoothing thin gradients by non-maximum suppression,
 * while ApplyDirectionalMask scores the boundary of a difference-of-smoothings mask. Every filter
 * ends in ApplyHysteresis, which keeps only connected components that are large enough and contain
 * a strong pixel.
 */
using System;
using ImageGear.Core;
using ImageGear.Processing;

namespace ColorConversion
{
	/// <summary>
	/// Every member is static and works only on the arrays passed in, so the filters keep no state
	/// between calls. Each call allocates its own buffers of width * height bytes.
	/// </summary>
	internal class ImageFilters
	{
        /// <summary>
        /// Runs smoothed gradients, non-maximum suppression and hysteresis on the resolved area,
        /// and writes the 0/255 map back into image, which is modified in place and returned.
        /// smoothing becomes the blend factor alpha = 1 - smoothing. A smoothing of 0 gives alpha
        /// 1, so no smoothing happens. A smoothing of 0.75 gives alpha 0.25, so each step moves a
        /// quarter of the way toward the next input.
        /// </summary>
        public static ImGearDIB ApplyEdgeThinning(ImGearDIB image, float smoothing, int lowThreshold, int highThreshold,
            int minimumSize, IImGearRectangle rectangle)
        {
            // The error is reported through ImGearException.ThrowError for any image that is not
            // one 8-bit grayscale channel, because every buffer below holds one byte per pixel.
            if (!IsEightBitGrayscale(image))
            {
                ImGearException.ThrowError(ImGearErrorCodes.REQUIRE_8BIT_GRAYSCALE_1CHANNEL);
            }

            // Only this rectangle is copied, filtered and written back. Its width and height set
            // the stride and size of every buffer.
            ImGearRectangle area = RectangleHelper.ResolveRectangle(image, rectangle);

            float alpha = (float)(1.0 - smoothing);

            int width = area.Width;
            int height = area.Height;
            int length = width * height;
            // pixels.Data is read as a byte[] of width * height values in row order. Below it
            // serves as input, then as scratch, then as the suppression output.
            ImGearPixelArray pixels = image.GetAreaCopy(area.Left, area.Top,
                area.Right, area.Bottom);
            byte[] gradientX = new byte[length];
            byte[] gradientY = new byte[length];

            // Fills gradientX and gradientY with horizontal and vertical gradient magnitudes. The
            // call also overwrites pixels.Data with a smoothed copy, so the original pixels are
            // gone afterwards.
            ComputeGradients((byte[])pixels.Data, gradientX, gradientY, width, height, length, alpha);

            // Writes thinned values only into the interior of pixels.Data. ApplyHysteresis never
            // reads the first and last rows and clears the first and last columns, so the ring
            // left by ComputeGradients has no effect.
            SuppressNonMaxima(gradientX, gradientY, (byte[])pixels.Data, width, height);

            // gradientX is no longer needed and becomes the output. ApplyHysteresis clears it and
            // sets 255 on the kept edge pixels, reading the thinned values from pixels.Data.
            ApplyHysteresis((byte[])pixels.Data, gradientX, width, height, length,
                lowThreshold, highThreshold, minimumSize);

            // Swaps the edge map into the pixel array, so the area written back is 0/255 rather
            // than gradient values.
            pixels.Data = gradientX;
            image.UpdateAreaFrom(area.Left, area.Top, area.Right, area.Bottom, pixels);

            return image;
        }

        /// <summary>
        /// Edge detector that also keeps a direction code per pixel. ComputeDirectionalGradients
        /// produces magnitudes and codes 0 to 3 for each axis, and the four loops below smooth
        /// those codes. SuppressDirectionalNonMaxima then keeps pixels where the code changes
        /// against a neighbour, and hysteresis produces the 0/255 map, written back into image in
        /// place.
        /// </summary>
        public static ImGearDIB ApplyGradientSmoothing(ImGearDIB image, float smoothing, int lowThreshold, int highThreshold,
            int minimumSize, IImGearRectangle rectangle)
        {
            if (!IsEightBitGrayscale(image))
            {
                ImGearException.ThrowError(ImGearErrorCodes.REQUIRE_8BIT_GRAYSCALE_1CHANNEL);
            }

            ImGearRectangle area = RectangleHelper.ResolveRectangle(image, rectangle);

            int i, j;
            int width = area.Width;
            int height = area.Height;
            int length = height * width;
            // Dominance factor for SuppressDirectionalNonMaxima. One axis is tested alone only
            // when its magnitude exceeds 1.3 times the other's.
            float c = 1.3f;

            ImGearPixelArray imGearPixelArray =
                image.GetAreaCopy(area.Left, area.Top,
                area.Right, area.Bottom);

            smoothing = (float)(1.0 - smoothing);

            // Following the argument order of ComputeDirectionalGradients, northWest and westNorth
            // receive the horizontal and vertical magnitudes, and northEast and eastNorth receive
            // the matching direction codes.
            byte[] northWest = new byte[length];
            byte[] northEast = new byte[length];
            byte[] westNorth = new byte[length];
            byte[] eastNorth = new byte[length];

            ComputeDirectionalGradients((byte[])imGearPixelArray.Data, northWest,
                westNorth, northEast, eastNorth, width,
                height, length, smoothing);

            // Visits every pixel of rows 1 to height - 2 (j is the row start). Where both
            // horizontal neighbours have a code of 2 or 3, the pixel takes its left neighbour's
            // code. The update is in place and runs left to right, so a changed code is what the
            // next pixel sees on its left. Example: codes 3, 0, 2 become 3, 3, 2.
            for (j = width; j < length - width; j += width)
            {
                for (i = j; i < j + width; i++)
                {
                    if ((northEast[i - 1] > 1) &&
                            (northEast[i + 1] > 1))
                    {
                        northEast[i] = northEast[i - 1];
                    }
                }
            }

            // Same fill for codes 0 and 1: a pixel between two neighbours below 2 takes the left
            // code, so 1, 3, 0 becomes 1, 1, 0. Running after the first loop, this can change
            // again a pixel that loop already changed.
            for (j = width; j < length - width; j += width)
            {
                for (i = j; i < j + width; i++)
                {
                    if ((northEast[i - 1] < 2) &&
                            (northEast[i + 1] < 2))
                    {
                        northEast[i] = northEast[i - 1];
                    }
                }
            }

            // Repeats the fill on the vertical codes, comparing the pixels above and below and
            // copying the code from above. Rows are processed top to bottom, so filled values flow
            // downward.
            for (j = width; j < length - width; j += width)
            {
                for (i = j; i < j + width; i++)
                {
                    if ((eastNorth[i - width] > 1) &&
                            (eastNorth[i + width] > 1))
                    {
                        eastNorth[i] = eastNorth[i - width];
                    }
                }
            }

            // Vertical counterpart of the second loop, for codes below 2.
            for (j = width; j < length - width; j += width)
            {
                for (i = j; i < j + width; i++)
                {
                    if ((eastNorth[i - width] < 2) &&
                            (eastNorth[i + width] < 2))
                    {
                        eastNorth[i] = eastNorth[i - width];
                    }
                }
            }

            // Kept magnitudes go into pixels.Data, which ComputeDirectionalGradients has already
            // overwritten with scratch values.
            SuppressDirectionalNonMaxima(northWest, westNorth, northEast, eastNorth,
                (byte[])imGearPixelArray.Data, width,
                height, c);

            // northWest is no longer needed and becomes the 0/255 output.
            ApplyHysteresis((byte[])imGearPixelArray.Data,
                northWest, width, height, length,
                lowThreshold, highThreshold, minimumSize);

            imGearPixelArray.Data = northWest;
            image.UpdateAreaFrom(area.Left, area.Top, area.Right, area.Bottom, imGearPixelArray);

            return image;
        }

        /// <summary>
        /// Finds edges as the boundary of a sign mask. The area is smoothed with firstSmoothing,
        /// and that result is smoothed again with secondSmoothing. Pixels where the twice-smoothed
        /// value is not below the once-smoothed one form the mask. Boundary pixels of the mask are
        /// then scored by contrast in a windowSize neighbourhood of the original pixels before
        /// hysteresis. pixels.Data is not written until the result is swapped in.
        /// </summary>
        public static ImGearDIB ApplyDirectionalMask(ImGearDIB image, float firstSmoothing, float secondSmoothing,
            int lowThreshold, int highThreshold, int minimumSize, int windowSize, IImGearRectangle rectangle)
        {
            if (!IsEightBitGrayscale(image))
            {
                ImGearException.ThrowError(ImGearErrorCodes.REQUIRE_8BIT_GRAYSCALE_1CHANNEL);
            }

            ImGearRectangle area = RectangleHelper.ResolveRectangle(image, rectangle);

            int i;
            int width = area.Width;
            int height = area.Height;
            int length = height * width;

            ImGearPixelArray pixels =
                image.GetAreaCopy(area.Left, area.Top,
                area.Right, area.Bottom);

            firstSmoothing = (float)(1.0 - firstSmoothing);
            secondSmoothing = (float)(1.0 - secondSmoothing);

            byte[] smoothed = new byte[length];
            byte[] mask = new byte[length];

            // SmoothImage never writes its source, so pixels.Data still holds the original values
            // when ComputeEdgeContrast reads it.
            SmoothImage(firstSmoothing, width, height, length, (byte[])pixels.Data, smoothed);
            SmoothImage(secondSmoothing, width, height, length, smoothed, mask);

            // Both operands are bytes promoted to int, so the difference is signed. mask becomes 1
            // where the twice-smoothed value is at least the once-smoothed one (120 against 118)
            // and 0 otherwise (115 against 118).
            for (i = 0; i < length; i++)
            {
                if (mask[i] - smoothed[i] >= 0)
                {
                    mask[i] = 1;
                }
                else
                {
                    mask[i] = 0;
                }
            }

            // smoothed is reused as the output. Mask boundary pixels get a contrast score, and
            // other interior pixels get 0.
            ComputeEdgeContrast(width, height, windowSize, (byte[])pixels.Data,
                mask, smoothed);
            // The scores in smoothed are thresholded. mask has already been consumed, so it is
            // cleared and receives the 0/255 edge map.
            ApplyHysteresis(smoothed, mask, width, height, length,
                lowThreshold, highThreshold, minimumSize);

            pixels.Data = mask;
            image.UpdateAreaFrom(area.Left, area.Top, area.Right, area.Bottom, pixels);

            return image;
        }

        /// <summary>
        /// True only for the grayscale color space with exactly one channel of 8 bits, which is the
        /// layout the filters read as one byte per pixel.
        /// </summary>
        public static Boolean IsEightBitGrayscale(ImGearDIB image)
        {
            ImGearColorSpace ColorSpace;

            ColorSpace = image.ColorSpace;

            int ChannelCount = image.ChannelCount;
            int BitDepth = image.BitDepth;

            if ((ColorSpace.Value != ImGearColorSpaceIDs.Grayscale) ||
                (ChannelCount != 1) ||
                (BitDepth != 8))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Smooths source into result in both directions along both axes without writing source.
        /// Rows are smoothed left to right, then right to left; columns top to bottom, then bottom
        /// to top. Each backward pass keeps the last column or row as its seed. Example with alpha
        /// 0.5 on the row 0, 100, 0: the forward pass gives 0, 50, 25, and the backward pass from
        /// 25 gives 19, 38, 25.
        /// </summary>
        private static void SmoothImage(float alpha, int width, int height, int length,
            byte[] source, byte[] result)
        {
            int lastRowStart;
            int lastRow = height - 1;
            int columnLimit = width - 2;

            SmoothRowsForwardCopy(source, result, length, width, alpha);
            SmoothRowsBackwardInPlace(result, length, width, columnLimit, alpha);
            SmoothColumnsForwardInPlace(result, width, length, alpha);

            // The bottom row is the seed that SmoothColumnsBackwardInPlace leaves unchanged.
            lastRowStart = lastRow * width;

            SmoothColumnsBackwardInPlace(result, lastRowStart, width, alpha);
        }

        /// <summary>
        /// Horizontal gradient: source is smoothed down and up the columns into horizontal. That is
        /// then smoothed along each row left to right into smoothed, and right to left into
        /// vertical, which serves as scratch. The gradient is the absolute difference of the two
        /// row passes, so forward 40 and backward 90 give 50. The vertical gradient swaps the axes:
        /// row passes into vertical, then column passes down into smoothed and up into source,
        /// which is overwritten as scratch.
        /// </summary>
        private static void ComputeGradients(byte[] source, byte[] horizontal, byte[] vertical,
            int width, int height, int length, float alpha)
        {
            byte[] smoothed = new byte[length];
            int i, rowOffset;
            int lastColumn = width - 1;
            int lastRow = height - 1;
            int columnLimit = lastColumn - 1;
            int rowLimit = lastRow - 1;

            SmoothColumnsForward(source, horizontal, width, length, alpha);

            // The backward column pass starts on the second-to-last row. SmoothColumnsBackwardFrom
            // reads the row below its start, so the last row stays as the seed.
            rowOffset = rowLimit * width;

            SmoothColumnsBackwardFrom(horizontal, rowOffset, width, alpha);
            SmoothRowsForward(horizontal, smoothed, length, width, alpha);
            SmoothRowsBackward(horizontal, vertical, length, width, lastColumn, columnLimit, alpha);

            // horizontal can be overwritten here because the two row passes have already copied
            // its smoothed contents into smoothed and vertical.
            for (i = 0; i < length - 1; i++)
            {
                horizontal[i] = (byte)Math.Abs(vertical[i] - smoothed[i]);
            }

            // vertical is refilled from source, discarding its scratch values. source must still
            // be original at this point, because only the backward pass below overwrites it.
            SmoothRowsForwardCopy(source, vertical, length, width, alpha);
            SmoothRowsBackwardInPlace(vertical, length, width, columnLimit, alpha);
            SmoothColumnsForwardCopy(vertical, smoothed, width, length, alpha);

            // SmoothColumnsBackward seeds from this last row itself, unlike
            // SmoothColumnsBackwardFrom above.
            rowOffset = lastRow * width;

            // The backward pass lands in source and destroys the caller's pixels; the subtraction
            // below reads it from there.
            SmoothColumnsBackward(vertical, source, width, rowOffset, alpha);

            for (i = 0; i < length - 1; i++)
            {
                vertical[i] = (byte)Math.Abs(source[i] - smoothed[i]);
            }
        }

        /// <summary>
        /// Thins gradients for interior pixels. Each pixel is compared along the axis with the
        /// larger magnitude, and ties go to vertical. It is kept only if it is strictly above the
        /// previous neighbour and at least the next one; otherwise it becomes 0. The uneven test
        /// keeps only the first pixel of a flat peak, so horizontal values 10, 50, 50, 10 keep the
        /// first 50. The outer ring of result is never written.
        /// </summary>
        private static void SuppressNonMaxima(byte[] horizontal, byte[] vertical, byte[] result, int width, int height)
        {
            for (int i = 1; i < height - 1; i++)
            {
                int j;
                int rowStart = i * width;

                for (j = 1; j < width - 1; j++)
                {
                    int index = rowStart + j;

                    int west = index - 1;
                    int east = index + 1;
                    int north = index - width;
                    int south = index + width;

                    if (horizontal[index] > vertical[index])
                    {
                        if (horizontal[index] > horizontal[west] && horizontal[index] >= horizontal[east])
                        {
                            result[index] = horizontal[index];
                        }
                        else
                        {
                            result[index] = 0;
                        }
                    }
                    else
                    {
                        if (vertical[index] > vertical[north] && vertical[index] >= vertical[south])
                        {
                            result[index] = vertical[index];
                        }
                        else
                        {
                            result[index] = 0;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Works in two passes. First, each interior mask pixel with at least one of its eight
        /// neighbours outside the mask is marked 1, and every other interior pixel is set to 0.
        /// Second, each marked pixel whose window fits in the area is rescored: the absolute
        /// difference between the mean of source inside the mask and outside it, or one mean alone
        /// if the other side is empty. Inside mean 180 and outside mean 60 give 120.
        /// </summary>
        private static void ComputeEdgeContrast(int width, int height, int windowSize, byte[] source,
            byte[] mask, byte[] result)
        {
            int center, northWest, north, northEast, west, east, southWest, south, southEast;
            int row, column, rowStart, index;
            int start, position, windowStart, windowPosition;
            int insideCount, outsideCount;
            // Integer division, so windowSize 5 gives half 2. half sets how far the window reaches
            // up and to the left of the pixel.
            int half = windowSize / 2;

            for (row = 1; row < height - 1; row++)
            {
                rowStart = row * width;

                for (column = 1; column < width - 1; column++)
                {
                    index = rowStart + column;

                    center = index;

                    if (mask[center] > 0)
                    {
                        north = center - width;

                        northWest = north - 1;
                        northEast = north + 1;

                        west = center - 1;
                        east = center + 1;

                        south = center + width;

                        southWest = south - 1;
                        southEast = south + 1;

                        // A single neighbour outside the mask makes this a boundary pixel. Pixels
                        // deep inside the mask get 0.
                        if ((mask[northWest] == 0) || (mask[north] == 0) ||
                            (mask[northEast] == 0) || (mask[west] == 0) ||
                            (mask[east] == 0) || (mask[southWest] == 0) ||
                            (mask[south] == 0) || (mask[southEast] == 0))
                        {
                            result[index] = 1;
                        }
                        else
                        {
                            result[index] = 0;
                        }
                    }
                    else
                    {
                        result[index] = 0;
                    }
                }
            }

            // start covers columns half to width - half - 1 of row half. The inner loop walks each
            // such column down for height - windowSize rows, so every window stays inside the
            // area. Marked pixels outside this range keep the value 1.
            for (start = half * width + half; start < (half + 1) * width - half; start++)
            {
                for (position = start; position < start + width * (height - windowSize); position += width)
                {
                    if (result[position] > 0)
                    {
                        insideCount = 0;
                        outsideCount = 0;
                        float insideSum;
                        float outsideSum;

                        insideSum = outsideSum = 0.0F;

                        // The window covers windowSize rows starting half above the pixel, and the
                        // 2 * half columns starting half to its left. For windowSize 5 that is
                        // rows -2 to +2 and columns -2 to +1.
                        for (windowStart = position - half * width - half; windowStart < position - half * width + half; windowStart++)
                        {
                            for (windowPosition = windowStart; windowPosition < windowStart + windowSize * width; windowPosition += width)
                            {
                                if (mask[windowPosition] > 0)
                                {
                                    insideSum += source[windowPosition];
                                    insideCount++;
                                }
                                else
                                {
                                    outsideSum += source[windowPosition];
                                    outsideCount++;
                                }

                                // The score is recomputed after every sample, so the value left at
                                // the end is the one for the full window. One of the counts has
                                // just been incremented, so whichever branch runs never divides by
                                // zero.
                                if (insideCount == 0)
                                {
                                    result[position] = (byte)Math.Abs(outsideSum / outsideCount);
                                }
                                else if (outsideCount == 0)
                                {
                                    result[position] = (byte)Math.Abs(insideSum / insideCount);
                                }
                                else
                                {
                                    result[position] = (byte)Math.Abs(insideSum / insideCount - outsideSum / outsideCount);
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Per axis, runs the same forward and backward smoothings as ComputeGradients, but also
        /// keeps a direction code. Let q be the value both passes ran on, p the forward pass and o
        /// the backward pass. The magnitude is abs(o - p). The code is 2 or 3 when o + p &gt;= 2q
        /// and 0 or 1 otherwise; the odd code means o &gt;= p. Example: o 120, p 100, q 105 gives
        /// 220 &gt;= 210, so code 3 with magnitude 20. source is overwritten as scratch.
        /// </summary>
        private static void ComputeDirectionalGradients(byte[] source, byte[] horizontalGradient, byte[] verticalGradient,
            byte[] horizontalDirection, byte[] verticalDirection, int width, int height, int length, float alpha)
        {
            int i, rowOffset;
            int lastColumn = width - 1;
            int lastRow = height - 1;
            int columnLimit = lastColumn - 1;
            int rowLimit = lastRow - 1;

            SmoothColumnsForward(source, horizontalGradient, width, length, alpha);

            rowOffset = rowLimit * width;

            SmoothColumnsBackwardFrom(horizontalGradient, rowOffset, width, alpha);
            SmoothRowsForward(horizontalGradient, horizontalDirection, length, width, alpha);
            SmoothRowsBackward(horizontalGradient, verticalGradient, length, width, lastColumn, columnLimit, alpha);

            // horizontalGradient turns from q into the magnitude, and horizontalDirection turns
            // from p into the code. Each index is read before it is written, so the in-place
            // update is consistent.
            for (i = 0; i < length - 1; i++)
            {
                int o;
                int p;
                int q;

                o = verticalGradient[i];
                p = horizontalDirection[i];
                q = horizontalGradient[i];

                if ((o + p - q - q) >= 0)
                {
                    q = o - p;

                    if (q >= 0)
                    {
                        horizontalDirection[i] = 3;
                        horizontalGradient[i] = (byte)q;
                    }
                    else
                    {
                        horizontalDirection[i] = 2;
                        horizontalGradient[i] = (byte)(-q);
                    }
                }
                else
                {
                    q = o - p;

                    if (q >= 0)
                    {
                        horizontalDirection[i] = 1;
                        horizontalGradient[i] = (byte)q;
                    }
                    else
                    {
                        horizontalDirection[i] = 0;
                        horizontalGradient[i] = (byte)(-q);
                    }
                }
            }

            // verticalGradient, no longer needed after the loop above, is refilled from source.
            // source is still original here; the backward column pass below overwrites it.
            SmoothRowsForwardCopy(source, verticalGradient, length, width, alpha);
            SmoothRowsBackwardInPlace(verticalGradient, length, width, columnLimit, alpha);
            SmoothColumnsForwardCopy(verticalGradient, verticalDirection, width, length, alpha);

            rowOffset = lastRow * width;

            SmoothColumnsBackward(verticalGradient, source, width, rowOffset, alpha);

            for (i = 0; i < length - 1; i++)
            {
                int o;
                int p;
                int q;

                o = source[i];
                p = verticalDirection[i];
                q = verticalGradient[i];

                if ((o + p - q - q) >= 0)
                {
                    q = o - p;

                    if (q >= 0)
                    {
                        verticalDirection[i] = 3;
                        verticalGradient[i] = (byte)q;
                    }
                    else
                    {
                        verticalDirection[i] = 2;
                        verticalGradient[i] = (byte)(-q);
                    }
                }
                else
                {
                    q = o - p;

                    if (q >= 0)
                    {
                        verticalDirection[i] = 1;
                        verticalGradient[i] = (byte)q;
                    }
                    else
                    {
                        verticalDirection[i] = 0;
                        verticalGradient[i] = (byte)(-q);
                    }
                }
            }
        }

        /// <summary>
        /// Keeps a magnitude only where the code changes against the west neighbour (horizontal) or
        /// north neighbour (vertical): either code 2 after a code below 2, or code 1 after a code
        /// above 1. An axis whose magnitude exceeds factor times the other is tested alone.
        /// Otherwise the horizontal test runs first, and a passing vertical test replaces its
        /// result when that result is 0 or the vertical magnitude is larger. With factor 1.3,
        /// magnitudes 40 and 35 take the combined branch.
        /// </summary>
        private static void SuppressDirectionalNonMaxima(byte[] horizontalGradient, byte[] verticalGradient,
                byte[] horizontalDirection, byte[] verticalDirection, byte[] result, int width, int height, float factor)
        {
            // Only west and north neighbours are read, so the loops can safely include the last
            // row and column.
            for (int i = 1; i < height; i++)
            {
                int j;
                int rowStart = i * width;

                for (j = 1; j < width; j++)
                {
                    int index = rowStart + j;
                    int west = index - 1;
                    int north = index - width;

                    if (horizontalGradient[index] > factor * verticalGradient[index])
                    {
                        if ((horizontalDirection[index] == 2 && horizontalDirection[west] < 2) ||
                           (horizontalDirection[west] > 1 && horizontalDirection[index] == 1))
                        {
                            result[index] = horizontalGradient[index];
                        }
                        else
                        {
                            result[index] = 0;
                        }
                    }
                    else if (verticalGradient[index] > factor * horizontalGradient[index])
                    {
                        if ((verticalDirection[index] == 2 && verticalDirection[north] < 2) ||
                            (verticalDirection[north] > 1 && verticalDirection[index] == 1))
                        {
                            result[index] = verticalGradient[index];
                        }
                        else
                        {
                            result[index] = 0;
                        }
                    }
                    else
                    {
                        if ((horizontalDirection[index] == 2 && horizontalDirection[west] < 2) ||
                            (horizontalDirection[west] > 1 && horizontalDirection[index] == 1))
                        {
                            result[index] = horizontalGradient[index];
                        }
                        else
                        {
                            result[index] = 0;
                        }

                        if (result[index] == 0 || (verticalGradient[index] > horizontalGradient[index]))
                        {
                            if ((verticalDirection[index] == 2 && verticalDirection[north] < 2) ||
                                (verticalDirection[north] > 1 && verticalDirection[index] == 1))
                            {
                                result[index] = verticalGradient[index];
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Hysteresis by labeling runs row by row. It finds horizontal runs above lowThreshold and
        /// links each to the touching runs on the row above, including diagonal contact. Segments
        /// are joined by union-find. Afterwards, each segment with more than minimumSize pixels
        /// that contains a pixel above highThreshold is painted 255 in result, and everything else
        /// becomes 0. Example: with minimumSize 10 and highThreshold 150, a 12-pixel component
        /// holding one value of 200 is kept whole.
        /// </summary>
        private static void ApplyHysteresis(byte[] source, byte[] result, int width, int height, int length,
            int lowThreshold, int highThreshold, int minimumSize)
        {
            // Runs of the row above, indexed from 1: [0] start column, [1] end column, [2] the
            // segment number they were labeled with.
            int[][] previousRuns;
            // This row's runs, indexed from 1: [0] start, [1] end, [2] and [3] the first and last
            // touching run above (0 when none), [4] the segment number assigned. Index 0 and index
            // currentCount + 1 act as sentinels.
            int[][] currentRuns;
            // Indexed from 1. Key is the parent segment (0 at a root), Node the pixel count,
            // Length the number of runs, and StartNode the segment's own index. DeltaLength is the
            // head of its run list and NextDeltaLength the tail.
            mlink[] segments;
            // Pool of run records: FromNode is the row, ToNode the start column, Weight the
            // length, and next the following record in the segment's list. runCount starts at 1,
            // so next is 0 on a list's last record.
            dlink[] runs;
            mlink segment;
            dlink run;
            int row, column, position, neighbor, rowStart, pixel, index;
            int previousIndex, runIndex, mergeIndex, runColumn, fillColumn;
            int currentCount = 0;
            int previousCount = 0;
            int segmentCount = 0;
            int root = 0;
            int otherRoot = 0;
            int parent = 0;
            int segmentCapacity;
            int runCapacity;
            int runCount = 1;

            previousRuns = new int[width][];
            currentRuns = new int[width][];

            for (index = 0; index < width; index++)
            {
                previousRuns[index] = new int[3];
                previousRuns[index].Initialize();

                currentRuns[index] = new int[5];
                currentRuns[index].Initialize();
            }

            // Both tables start with width entries. Whenever full, they grow by width entries and
            // copy the old contents.
            segmentCapacity = width;

            segments = new mlink[segmentCapacity];

            runCapacity = width;

            runs = new dlink[runCapacity];

            // Rows 0 and height - 1 are skipped, so border pixels never belong to an edge.
            for (row = 1; row < height - 1; row++)
            {
                rowStart = row * width;

                // Zeroing both end columns of source keeps every run inside its row, so the
                // position - 1 and position + 1 lookups never cross into another row. This writes
                // into the caller's buffer.
                source[rowStart + width - 1] = (byte)0;
                source[rowStart] = (byte)0;

                for (column = 1; column < width - 1; column++)
                {
                    position = rowStart + column;

                    // The thresholds are cast to byte, so only their low 8 bits count and 300 acts
                    // as 44. A pixel above the threshold opens a run when its left neighbour is
                    // not above it, and closes the run when its right neighbour is not.
                    if (source[position] > (byte)lowThreshold)
                    {
                        neighbor = position - 1;

                        if (source[neighbor] <= (byte)lowThreshold)
                        {
                            currentRuns[++currentCount][0] = column;
                        }

                        neighbor = position + 1;

                        if (source[neighbor] <= (byte)lowThreshold)
                        {
                            currentRuns[currentCount][1] = column;
                        }
                    }
                }

                if (currentCount > 0)
                {
                    // Runs are matched against the row above only if that row had runs; otherwise
                    // every run here starts a new segment.
                    if (previousCount > 0)
                    {
                        previousIndex = 1;

                        for (runIndex = 1; runIndex <= currentCount; runIndex++)
                        {
                            // Runs touch when each reaches within one column of the other: current
                            // [2, 5] touches previous [6, 9] because 5 >= 6 - 1. The loop moves
                            // through the runs above that start no later than one past this run's
                            // end. It records the first of them that also ends no earlier than one
                            // before this run's start.
                            while ((currentRuns[runIndex][1] >= previousRuns[previousIndex][0] - 1) &&
                                previousIndex <= previousCount)
                            {
                                if ((previousRuns[previousIndex][1] >= currentRuns[runIndex][0] - 1) &&
                                    currentRuns[runIndex][2] == 0)
                                {
                                    currentRuns[runIndex][2] = previousIndex;
                                }

                                previousIndex++;
                            }

                            // Steps back to the last run scanned and stores it as the last
                            // touching run. The runs above are sorted, so every run from [2] to
                            // [3] touches. previousIndex stays there so the next current run can
                            // share that run.
                            if (currentRuns[runIndex][2] > 0)
                            {
                                currentRuns[runIndex][3] = --previousIndex;
                            }
                        }
                    }

                    // No real touching index reaches 1000000. So the first run never takes the
                    // shared-with-left branch, and the last run never attaches a successor.
                    currentRuns[currentCount + 1][2] = 1000000;
                    currentRuns[0][3] = 1000000;

                    for (runIndex = 1; runIndex <= currentCount; runIndex++)
                    {
                        // No touching run above, so a new segment is started. Its single run
                        // record is both the head and the tail of its list.
                        if (currentRuns[runIndex][2] == 0)
                        {
                            currentRuns[runIndex][4] = ++segmentCount;

                            if (segmentCount >= segmentCapacity)
                            {
                                segmentCapacity += width;

                                mlink[] grownSegments = new mlink[segmentCapacity];
                                Array.Copy(segments, 0, grownSegments, 0, segmentCapacity - width);
                                segments = grownSegments;
                            }

                            segments[segmentCount].Key = 0;
                            segments[segmentCount].Length = 1;
                            segments[segmentCount].Node = currentRuns[runIndex][1] - currentRuns[runIndex][0] + 1;
                            segments[segmentCount].StartNode = segmentCount;

                            if (runCount >= runCapacity)
                            {
                                runCapacity += width;

                                dlink[] grownRuns = new dlink[runCapacity];
                                Array.Copy(runs, 0, grownRuns, 0, runCapacity - width);
                                runs = grownRuns;
                            }

                            runs[runCount].FromNode = row;
                            runs[runCount].ToNode = currentRuns[runIndex][0];
                            runs[runCount].Weight = segments[segmentCount].Node;
                            runs[runCount].next = 0;
                            segments[segmentCount].DeltaLength = runCount;
                            segments[segmentCount].NextDeltaLength = runCount;

                            runCount++;
                        }
                        else if (currentRuns[runIndex - 1][3] == currentRuns[runIndex][2])
                        {
                            // The root is found by following Key until it is 0. No path
                            // compression is done.
                            root = previousRuns[currentRuns[runIndex - 1][2]][2];
                            parent = segments[root].Key;

                            while (parent != 0)
                            {
                                root = parent;
                                parent = segments[root].Key;
                            }

                            if (currentRuns[runIndex][2] != currentRuns[runIndex][3])
                            {
                                for (mergeIndex = currentRuns[runIndex][2] + 1; mergeIndex <= currentRuns[runIndex][3]; mergeIndex++)
                                {
                                    otherRoot = previousRuns[mergeIndex][2];
                                    parent = segments[otherRoot].Key;

                                    while (parent != 0)
                                    {
                                        otherRoot = parent;
                                        parent = segments[otherRoot].Key;
                                    }

                                    // The merge splices the other root's run list in front of this
                                    // root's and adds the pixel and run counts. It then points the
                                    // other root at this one and zeroes its pixel count, so the
                                    // final pass skips it.
                                    if (otherRoot != root)
                                    {
                                        runs[segments[otherRoot].NextDeltaLength].next = segments[root].DeltaLength;
                                        segments[root].DeltaLength = segments[otherRoot].DeltaLength;
                                        segments[root].Node += segments[otherRoot].Node;
                                        segments[root].Length += segments[otherRoot].Length;
                                        segments[otherRoot].Key = segments[root].StartNode;
                                        segments[otherRoot].Node = 0;
                                    }
                                }
                            }

                            // When the right run's touching range starts where this run's range
                            // ends, both touch the same run above. The right run is appended to
                            // this segment now and labeled, and its own iteration then takes the
                            // shared branch.
                            if (currentRuns[runIndex][3] == currentRuns[runIndex + 1][2])
                            {
                                segments[root].Node += currentRuns[runIndex + 1][1] - currentRuns[runIndex + 1][0] + 1;

                                if (runCount >= runCapacity)
                                {
                                    runCapacity += width;

                                    dlink[] grownRuns = new dlink[runCapacity];
                                    Array.Copy(runs, 0, grownRuns, 0, runCapacity - width);
                                    runs = grownRuns;
                                }

                                runs[runCount].FromNode = row;
                                runs[runCount].ToNode = currentRuns[runIndex + 1][0];
                                runs[runCount].Weight = currentRuns[runIndex + 1][1] - currentRuns[runIndex + 1][0] + 1;
                                segments[root].Length++;
                                runs[runCount].next = segments[root].DeltaLength;
                                segments[root].DeltaLength = runCount;

                                runCount++;

                                currentRuns[runIndex + 1][4] = segments[root].StartNode;
                            }
                        }
                        else
                        {
                            // Ordinary case: find the root of the first touching run, append this
                            // run, merge the roots of any further touching runs, and attach the
                            // right neighbour as above.
                            root = previousRuns[currentRuns[runIndex][2]][2];
                            segment = segments[root];

                            while (segment.Key != 0)
                            {
                                root = segment.Key;
                                segment = segments[root];
                            }

                            segments[root].Node += currentRuns[runIndex][1] - currentRuns[runIndex][0] + 1;

                            if (runCount >= runCapacity)
                            {
                                runCapacity += width;

                                dlink[] grownRuns = new dlink[runCapacity];
                                Array.Copy(runs, 0, grownRuns, 0, runCapacity - width);
                                runs = grownRuns;
                            }

                            runs[runCount].FromNode = row;
                            runs[runCount].ToNode = currentRuns[runIndex][0];
                            runs[runCount].Weight = currentRuns[runIndex][1] - currentRuns[runIndex][0] + 1;
                            // New records are pushed onto the front of the list, so the tail keeps
                            // pointing at the segment's first run.
                            runs[runCount].next = segments[root].DeltaLength;
                            segments[root].DeltaLength = runCount;

                            runCount++;

                            currentRuns[runIndex][4] = segments[root].StartNode;

                            segments[root].Length++;

                            if (currentRuns[runIndex][2] != currentRuns[runIndex][3])
                            {
                                for (mergeIndex = currentRuns[runIndex][2] + 1; mergeIndex <= currentRuns[runIndex][3]; mergeIndex++)
                                {
                                    otherRoot = previousRuns[mergeIndex][2];
                                    segment = segments[otherRoot];

                                    while (segment.Key != 0)
                                    {
                                        otherRoot = segment.Key;
                                        segment = segments[otherRoot];
                                    }

                                    if (otherRoot != root)
                                    {
                                        runs[segments[otherRoot].NextDeltaLength].next = segments[root].DeltaLength;
                                        segments[root].DeltaLength = segments[otherRoot].DeltaLength;
                                        segments[root].Node += segments[otherRoot].Node;
                                        segments[root].Length += segments[otherRoot].Length;
                                        segments[otherRoot].Key = segments[root].StartNode;
                                        segments[otherRoot].Node = 0;
                                    }
                                }
                            }

                            if (currentRuns[runIndex][3] == currentRuns[runIndex + 1][2])
                            {
                                segments[root].Node += currentRuns[runIndex + 1][1] - currentRuns[runIndex + 1][0] + 1;

                                if (runCount >= runCapacity)
                                {
                                    runCapacity += width;

                                    dlink[] grownRuns = new dlink[runCapacity];
                                    Array.Copy(runs, 0, grownRuns, 0, runCapacity - width);
                                    runs = grownRuns;
                                }

                                runs[runCount].FromNode = row;
                                runs[runCount].ToNode = currentRuns[runIndex + 1][0];
                                runs[runCount].Weight = currentRuns[runIndex + 1][1] - currentRuns[runIndex + 1][0] + 1;
                                segments[root].Length++;
                                runs[runCount].next = segments[root].DeltaLength;
                                segments[root].DeltaLength = runCount;

                                runCount++;

                                currentRuns[runIndex + 1][4] = segments[root].StartNode;
                            }
                        }
                    }

                    // This row becomes the row above: start, end and segment number are copied,
                    // and the overlap fields and the sentinel past the last run are cleared for
                    // reuse.
                    for (runIndex = 1; runIndex <= currentCount; runIndex++)
                    {
                        previousRuns[runIndex][0] = currentRuns[runIndex][0];
                        previousRuns[runIndex][1] = currentRuns[runIndex][1];
                        previousRuns[runIndex][2] = currentRuns[runIndex][4];
                        currentRuns[runIndex][2] = currentRuns[runIndex][3] = 0;
                    }

                    currentRuns[currentCount + 1][2] = 0;
                }

                // An empty row leaves previousCount at 0, so nothing connects across it.
                previousCount = currentCount;
                currentCount = 0;
            }

            // The whole output is cleared; only kept segments are written below.
            Array.Clear(result, 0, result.Length);

            Boolean searching = true;

            for (index = 1; index <= segmentCount; index++)
            {
                searching = true;

                segment = segments[index];

                // Merged-away segments have Node 0, so with minimumSize 0 or more only roots are
                // examined. A root's list holds all Length runs of its component.
                if (segment.Node > minimumSize)
                {
                    run = runs[segment.DeltaLength];

                    for (row = 1; row <= segment.Length && searching != false; row++)
                    {
                        for (runColumn = run.ToNode; runColumn <= run.ToNode + run.Weight - 1 && searching != false; runColumn++)
                        {
                            pixel = run.FromNode * width + runColumn;

                            // One pixel above highThreshold is enough. The run list is walked
                            // again from its head, every pixel is set to 255, and the search for
                            // this segment stops.
                            if (source[pixel] > (byte)highThreshold)
                            {
                                run = runs[segment.DeltaLength];

                                for (mergeIndex = 1; mergeIndex <= segment.Length; mergeIndex++)
                                {
                                    for (fillColumn = run.ToNode; fillColumn <= run.ToNode + run.Weight - 1; fillColumn++)
                                    {
                                        position = run.FromNode * width + fillColumn;
                                        result[position] = 255;
                                    }

                                    run = runs[run.next];
                                }

                                searching = false;

                                break;
                            }
                        }

                        if (searching)
                        {
                            run = runs[run.next];
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Forward pass down each column from source into result, rounding half up. The top row is
        /// copied, and each lower pixel blends its source value into the result above. With alpha
        /// 0.25, above 100 and source 200 give 125.5, stored as 125.
        /// </summary>
        private static void SmoothColumnsForward(byte[] source, byte[] result, int width, int length, float alpha)
        {
            int i;
            int j = 0;

            {
                int k, l;

                for (j = 0; j < width; j++)
                {
                    result[j] = source[j];

                    for (i = j + width; i < length; i += width)
                    {
                        k = result[i - width];
                        l = source[i];
                        result[i] = (byte)(k + alpha * (l - k) + 0.5);
                    }
                }
            }
        }

        /// <summary>
        /// In-place backward column pass from the row at rowOffset up to row 0. Each pixel reads
        /// the row below, so rowOffset must be at most the start of the second-to-last row, and the
        /// rows below it stay unchanged.
        /// </summary>
        private static void SmoothColumnsBackwardFrom(byte[] data, int rowOffset, int width, float alpha)
        {
            int i;
            int j = 0;

            {
                int k, l;

                for (j = rowOffset; j < rowOffset + width; j++)
                {
                    for (i = j; i >= 0; i -= width)
                    {
                        k = data[i + width];
                        l = data[i];
                        data[i] = (byte)(k + alpha * (l - k) + 0.5);
                    }
                }
            }
        }

        /// <summary>
        /// Left-to-right pass along each row from source into result, seeded with the row's first
        /// pixel. SmoothRowsForwardCopy performs the same computation.
        /// </summary>
        private static void SmoothRowsForward(byte[] source, byte[] result, int length, int width, float alpha)
        {
            int i;
            int j = 0;

            {
                int k, l;

                for (j = 0; j < length; j += width)
                {
                    result[j] = source[j];

                    for (i = j + 1; i < j + width; i++)
                    {
                        k = result[i - 1];
                        l = source[i];
                        result[i] = (byte)(k + alpha * (l - k) + 0.5);
                    }
                }
            }
        }

        /// <summary>
        /// Right-to-left pass along each row from source into result. The pixel at lastColumn is
        /// copied as the seed, and columns columnLimit down to 0 blend toward it; callers pass
        /// width - 1 and width - 2.
        /// </summary>
        private static void SmoothRowsBackward(byte[] source, byte[] result, int length, int width,
            int lastColumn, int columnLimit, float alpha)
        {
            int i;
            int j = 0;

            {
                int k, l;

                for (j = 0; j < length; j += width)
                {
                    result[j + lastColumn] = source[j + lastColumn];

                    for (i = j + columnLimit; i >= j; i--)
                    {
                        k = result[i + 1];
                        l = source[i];
                        result[i] = (byte)(k + alpha * (l - k) + 0.5);
                    }
                }
            }
        }

        /// <summary>
        /// Same left-to-right row pass as SmoothRowsForward. Here it starts each chain of passes
        /// from the untouched source.
        /// </summary>
        private static void SmoothRowsForwardCopy(byte[] source, byte[] result, int length, int width, float alpha)
        {
            int i;
            int j = 0;

            {
                int k, l;

                for (j = 0; j < length; j += width)
                {
                    result[j] = source[j];

                    for (i = j + 1; i < j + width; i++)
                    {
                        k = result[i - 1];
                        l = source[i];
                        result[i] = (byte)(k + alpha * (l - k) + 0.5);
                    }
                }
            }
        }

        /// <summary>
        /// In-place right-to-left pass. Starting at columnLimit (width - 2) leaves each row's last
        /// pixel as the seed.
        /// </summary>
        private static void SmoothRowsBackwardInPlace(byte[] data, int length, int width, int columnLimit, float alpha)
        {
            int i;
            int j = 0;

            {
                int k, l;

                for (j = 0; j < length; j += width)
                {
                    for (i = j + columnLimit; i >= j; i--)
                    {
                        k = data[i + 1];
                        l = data[i];
                        data[i] = (byte)(k + alpha * (l - k) + 0.5);
                    }
                }
            }
        }

        /// <summary>
        /// Same top-to-bottom column pass as SmoothColumnsForward.
        /// </summary>
        private static void SmoothColumnsForwardCopy(byte[] source, byte[] result, int width, int length, float alpha)
        {
            int i;
            int j = 0;

            {
                int k, l;

                for (j = 0; j < width; j++)
                {
                    result[j] = source[j];

                    for (i = j + width; i < length; i += width)
                    {
                        k = result[i - width];
                        l = source[i];
                        result[i] = (byte)(k + alpha * (l - k) + 0.5);
                    }
                }
            }
        }

        /// <summary>
        /// Bottom-to-top pass from source into result. The row at rowOffset is copied as the seed,
        /// and every row above blends toward it. The gradient builders pass their source buffer as
        /// result here.
        /// </summary>
        private static void SmoothColumnsBackward(byte[] source, byte[] result, int width, int rowOffset, float alpha)
        {
            int i;
            int j = 0;

            {
                int k, l;

                for (j = rowOffset; j < rowOffset + width; j++)
                {
                    result[j] = source[j];

                    for (i = j - width; i >= 0; i -= width)
                    {
                        k = result[i + width];
                        l = source[i];
                        result[i] = (byte)(k + alpha * (l - k) + 0.5);
                    }
                }
            }
        }

        /// <summary>
        /// In-place top-to-bottom column pass; row 0 is the seed.
        /// </summary>
        private static void SmoothColumnsForwardInPlace(byte[] data, int width, int length, float alpha)
        {
            int i;
            int j = 0;

            {
                int k, l;

                for (j = 0; j < width; j++)
                {
                    for (i = j + width; i < length; i += width)
                    {
                        k = data[i - width];
                        l = data[i];
                        data[i] = (byte)(k + alpha * (l - k) + 0.5);
                    }
                }
            }
        }

        /// <summary>
        /// In-place bottom-to-top pass. Unlike SmoothColumnsBackwardFrom, the row at rowOffset
        /// itself is the seed, so callers pass the start of the last row.
        /// </summary>
        private static void SmoothColumnsBackwardInPlace(byte[] data, int rowOffset, int width, float alpha)
        {
            int i;
            int j = 0;

            {
                int k, l;

                for (j = rowOffset; j < rowOffset + width; j++)
                {
                    for (i = j - width; i >= 0; i -= width)
                    {
                        k = data[i + width];
                        l = data[i];
                        data[i] = (byte)(k + alpha * (l - k) + 0.5);
                    }
                }
            }
        }
	}
}

/*
 * Applies pixelate and mosaic effects to an ArrayDIB, choosing a worker class from the image's
 * bits per channel. For a mosaic, MosaicBase first draws cell borders into a boolean mask that
 * covers the processed region. The borders are either a jittered rectangular grid or jittered
 * polar spokes and rings, drawn by stamping a round brush along lines. Each row is then blended:
 * masked pixels are mixed with the border colour and the others with the fill colour, both
 * weighted by opacity. When shadows are enabled, an emboss pass shifts each channel above a
 * threshold by the difference between neighbouring pixels in the chosen direction. The 8, 16 and
 * 32-bit subclasses supply only the blend and emboss loops over their typed pixel arrays.
 */
using App.Metadata;
using System;

namespace App.Imaging {
    internal class MosaicFilter {
        /// <summary>
        /// The argument is cast to ArrayDIB, so any other ImGearDIB type throws
        /// InvalidCastException. Only 8, 16 and 32 bits per channel get a worker; any other depth
        /// skips processing. dib2 is the same object as dib, so the returned reference is always
        /// the input.
        /// </summary>
        public static ImageGear.Core.ImGearDIB Pixelate(ImageGear.Core.ImGearDIB dib, ImageGear.Processing.ImGearPixelateFillParams fillParams, ImageGear.Processing.ImGearPixelateCellParams cellParams, ImageGear.Processing.ImGearPixelateBorderParams borderParams, int xresolution, int yresolution, ImageGear.Core.IImGearRectangle region) {
            ArrayDIB dib2 = (ArrayDIB)dib;
            PixelateDiffusionXfProcessor pixel = null;
            switch (dib2.BitsPerChannel) {
                case 8:
                    pixel = new BytePixelateFilter(dib2, fillParams, cellParams, borderParams, xresolution, yresolution, region);
                    break;
                case 16:
                    pixel = new ShortPixelateFilter(dib2, fillParams, cellParams, borderParams, xresolution, yresolution, region);
                    break;
                case 32:
                    pixel = new IntPixelateFilter(dib2, fillParams, cellParams, borderParams, xresolution, yresolution, region);
                    break;
                default:
                    break;
            }
            if (pixel != null)
                pixel.Apply();
            return dib2;
        }

        /// <summary>
        /// Dispatches the same way as Pixelate: the bits per channel choose MosaicFilter8,
        /// MosaicFilter16 or MosaicFilter32, each working on srcdib.Pixels through a typed array.
        /// For unsupported depths no filter is built, and the input is returned as is.
        /// </summary>
        public static ImageGear.Core.ImGearDIB Mosaic(ImageGear.Core.ImGearDIB dib, ImageGear.Processing.ImGearMosaicFillParams fillParams, ImageGear.Processing.ImGearMosaicCellParams cellParams, ImageGear.Processing.ImGearMosaicBorderParams borderParams, ImageGear.Processing.ImGearMosaicShadowParams shadowParams, double smoothness, int channel, int count, ImageGear.Core.IImGearRectangle region) {
            ArrayDIB dib2 = (ArrayDIB)dib;
            MosaicBase mosaic = null;
            switch (dib2.BitsPerChannel) {
                case 8:
                    mosaic = new MosaicFilter8(dib2, fillParams, cellParams, borderParams, shadowParams, smoothness, channel, count, region);
                    break;
                case 16:
                    mosaic = new MosaicFilter16(dib2, fillParams, cellParams, borderParams, shadowParams, smoothness, channel, count, region);
                    break;
                case 32:
                    mosaic = new MosaicFilter32(dib2, fillParams, cellParams, borderParams, shadowParams, smoothness, channel, count, region);
                    break;
                default:
                    break;
            }

            if (mosaic != null)
                mosaic.Apply();

            return dib2;
        }

        /// <summary>
        /// Holds the depth-independent part of the mosaic: mask drawing, colour precomputation and
        /// the emboss row window. Apply fills cellMask first and then calls the overridable Blend
        /// and Emboss once per row, so subclasses touch only pixels and never the mask.
        /// </summary>
        internal class MosaicBase : MosaicFilterBase {
            /// <summary>
            /// Holds one flag per pixel of the processed region, row-major with stride Width and
            /// with coordinates relative to the region. True marks a border pixel. Stamp only ever
            /// sets flags, so overlapping strokes accumulate.
            /// </summary>
            protected bool[] cellMask;
            /// <summary>
            /// Square brush of brushSize × brushSize flags. CreateBrush rebuilds it before each
            /// family of lines, and Stamp uses whichever brush was built last.
            /// </summary>
            protected bool[] brushMask;
            private int brushSize;
            protected double cellWidth;
            protected double cellHeight;
            /// <summary>
            /// Border colour channels premultiplied by border opacity; Blend adds these to masked
            /// pixels.
            /// </summary>
            protected double[] fillChannelValues;
            /// <summary>
            /// Weight that Blend keeps from the original pixel under a border: 1 minus the border
            /// opacity.
            /// </summary>
            protected double fillOpacityInverse;
            /// <summary>
            /// Fill colour channels premultiplied by fill opacity; Blend adds these to pixels
            /// outside the mask.
            /// </summary>
            protected double[] shadowChannelValues;
            /// <summary>
            /// Weight that Blend keeps from the original pixel outside the mask: 1 minus the fill
            /// opacity.
            /// </summary>
            protected double shadowOpacityInverse;
            /// <summary>
            /// Set in Apply from the shadow direction and intensity, and read by every Emboss
            /// override to scale the neighbour difference.
            /// </summary>
            protected double embossScale;
            private SmoothingFilter smoothingFilter;

            /// <summary>
            /// Reads one channel of a colour as an int, choosing the array type from the pixel's
            /// bits per channel. The 8 and 16-bit cases honour isSigned; every other depth is read
            /// as int[] whatever isSigned says.
            /// </summary>
            public static int GetChannelValue(ImageGear.Core.ImGearPixel pixel, int channel, bool isSigned) {
                switch (pixel.BitsPerChannel) {
                    case 8:
                        if (isSigned)
                            return ((sbyte[])pixel.Channels)[channel];
                        return ((byte[])pixel.Channels)[channel];
                    case 16:
                        if (isSigned)
                            return ((short[])pixel.Channels)[channel];
                        return ((ushort[])pixel.Channels)[channel];
                    default:
                        return ((int[])pixel.Channels)[channel];
                }
            }

            public MosaicBase(ArrayDIB srcdib, ImageGear.Processing.ImGearMosaicFillParams fillParams, ImageGear.Processing.ImGearMosaicCellParams cellParams, ImageGear.Processing.ImGearMosaicBorderParams borderParams, ImageGear.Processing.ImGearMosaicShadowParams shadowParams, double smoothness, int channel, int count, ImageGear.Core.IImGearRectangle rect)
                : base(srcdib, fillParams, cellParams, borderParams, shadowParams, channel, count, rect) {
                cellWidth = 20.0;
                cellHeight = 1.0;
                cellMask = new bool[Width * Height];
                Array.Clear(cellMask, 0, cellMask.Length);

                // Worked example of the mix Blend performs later: a border opacity of 0.25 and a
                // border channel of 100 store 25 here and a keep weight of 0.75, so a pixel of 200
                // under a border becomes 200 × 0.75 + 25 = 175.
                fillChannelValues = new double[BorderParams.Color.ChannelCount];
                fillOpacityInverse = 1f - BorderParams.Opacity;
                for (int channelIndex = 0; channelIndex < fillChannelValues.Length; channelIndex++)
                    fillChannelValues[channelIndex] = GetChannelValue(BorderParams.Color, channelIndex, srcdib.Signed) * BorderParams.Opacity;

                // The fill colour's channel count sizes this table. Blend indexes both tables by
                // the absolute channel number, from FirstChannel to LastChannel.
                shadowChannelValues = new double[FillParams.Color.ChannelCount];
                shadowOpacityInverse = 1f - FillParams.Opacity;
                for (int channelIndex = 0; channelIndex < shadowChannelValues.Length; channelIndex++)
                    shadowChannelValues[channelIndex] = GetChannelValue(FillParams.Color, channelIndex, srcdib.Signed) * FillParams.Opacity;

                // NextJitter passes every random offset through this filter, which is built from
                // the smoothness argument.
                smoothingFilter = new SmoothingFilter(smoothness, 1);
            }

            /// <summary>
            /// Rasterises a filled disk into brushMask with the midpoint circle algorithm, filling
            /// horizontal spans rather than single outline points. For even sizes, even shifts one
            /// side of each span by a pixel so the disk stays inside the grid. Example: size 1 sets
            /// the single cell, size 2 fills all four cells, and size 3 sets the five cells of a
            /// plus shape.
            /// </summary>
            private void CreateBrush(int size) {
                brushMask = new bool[size * size];
                brushSize = size;
                Array.Clear(brushMask, 0, brushMask.Length);

                int radius = size / 2;
                int decision = 3 - 2 * radius;
                int centerX = size / 2;
                int centerY = size / 2;
                int even = (size & 1) == 1 ? 0 : 1;

                // For each step x, the loop fills the spans on the rows centre ± radius and centre
                // ± x. radius is decremented inside the loop, so this bound tightens as the circle
                // is traced and the loop stops once x passes the current radius.
                for (int x = 0; x <= radius; x++) {
                    for (int col = centerX - x - even; col <= centerX + x; col++) {
                        if (col >= 0 && col < size) {
                            if (centerY - radius >= 0 && centerY - radius < size)
                                brushMask[(centerY - radius) * size + col] = true;
                            if (centerY + radius - even >= 0 && centerY + radius - even < size)
                                brushMask[(centerY + radius - even) * size + col] = true;
                        }
                    }
                    for (int col = centerX - radius; col <= centerX + radius - even; col++) {
                        if (col >= 0 && col < size) {
                            if (centerY - x - even >= 0 && centerY - x - even < size)
                                brushMask[(centerY - x - even) * size + col] = true;
                            if (centerY + x >= 0 && centerY + x < size)
                                brushMask[(centerY + x) * size + col] = true;
                        }
                    }
                    // A negative decision keeps the current radius; otherwise the outer span rows
                    // move one pixel inward.
                    if (decision < 0) {
                        decision += 4 * x + 6;
                    } else {
                        decision += 4 * (x - radius) + 10;
                        radius--;
                    }
                }
            }

            /// <summary>
            /// Walks from (x, y) towards (endX, endY) in max(|dx|, |dy|) steps. Each axis
            /// accumulates its own delta into an error term and moves one pixel once that error
            /// exceeds the step count. Every visited point is stamped with the current brush.
            /// </summary>
            private void DrawLine(int x, int y, int endX, int endY) {
                int errorX = 0;
                int errorY = 0;
                int deltaX = endX - x;
                int deltaY = endY - y;
                int stepX = deltaX > 0 ? 1 : deltaX == 0 ? 0 : -1;
                int stepY = deltaY > 0 ? 1 : deltaY == 0 ? 0 : -1;
                if (deltaX < 0)
                    deltaX = -deltaX;
                if (deltaY < 0)
                    deltaY = -deltaY;
                int steps = deltaX > deltaY ? deltaX : deltaY;

                // The starting point skips the bounds test used inside the loop; Stamp's clipping
                // keeps the brush writes inside cellMask.
                Stamp(x, y);
                for (int step = steps; step > 0; step--) {
                    errorX += deltaX;
                    errorY += deltaY;
                    if (errorX > steps) {
                        errorX -= steps;
                        x += stepX;
                    }
                    if (errorY > steps) {
                        errorY -= steps;
                        y += stepY;
                    }
                    if (y >= 0 && y < Height && x >= 0 && x < Width)
                        Stamp(x, y);
                }
            }

            /// <summary>
            /// Draws a value from RandomSource between the bounds −Irregularity and Irregularity +
            /// 1, doubles it and feeds it through smoothingFilter.
            /// </summary>
            private double NextJitter() {
                return smoothingFilter.Filter(2 * RandomSource.Next(-BorderParams.Irregularity, BorderParams.Irregularity + 1), 0);
            }

            /// <summary>
            /// ORs the brush into cellMask with its top-left corner at (x − brushSize/2, y −
            /// brushSize/2), clipping the rectangle to the region. Example: brushSize 3 at (0, 5)
            /// covers columns −1..1, clipped to 0..1, and rows 4..6.
            /// </summary>
            private void Stamp(int x, int y) {
                int left = x - brushSize / 2;
                int right = left + brushSize - 1;
                int top = y - brushSize / 2;
                int bottom = top + brushSize - 1;
                if (left < 0)
                    left = 0;
                if (right >= Width)
                    right = Width - 1;
                if (top < 0)
                    top = 0;
                if (bottom >= Height)
                    bottom = Height - 1;

                for (int brushRow = 0; top <= bottom; top++, brushRow++) {
                    int brushIndex = brushRow * brushSize;
                    int maskRow = top * Width;
                    for (int col = left; col <= right; col++, brushIndex++)
                        cellMask[maskRow + col] |= brushMask[brushIndex];
                }
            }

            /// <summary>
            /// Draws polar or spiderweb cells: straight spokes from the polar centre, then
            /// concentric rings spaced CellParams.Height apart, both with random jitter. Spokes use
            /// a brush of BorderParams.Width and rings a brush of BorderParams.Height.
            /// </summary>
            private void DrawPolarCells() {
                int right = Left + Width - 1;
                int bottom = Top + Height - 1;
                int centerX = BorderParams.Height / 2;
                int centerY = BorderParams.Height / 2;

                // maxRadius becomes the largest of the four distances from (centerX, centerY) to
                // the region's corners. It serves both as the spoke length and as the limit for
                // ring radii.
                int distance1 = (int)Math.Sqrt(centerX * centerX + centerY * centerY);
                int distance2 = (int)Math.Sqrt(centerX * centerX + (bottom - centerY) * (bottom - centerY));
                int distance3 = (int)Math.Sqrt((right - centerX) * (right - centerX) + (bottom - centerY) * (bottom - centerY));
                int distance4 = (int)Math.Sqrt((right - centerX) * (right - centerX) + centerY * centerY);
                int maxRadius = distance1 < distance2 ? distance2 : distance1;
                if (maxRadius < distance3)
                    maxRadius = distance3;
                if (maxRadius < distance4)
                    maxRadius = distance4;

                int ringRadius = CellParams.Height;
                // CellParams.Width is read as hundredths of a radian, then adjusted so a whole
                // number of steps spans the circle. Example: Width 50 gives 0.5 rad; 2π/0.5 ≈
                // 12.57 truncates to 12, so angleStep becomes 2π/12 ≈ 0.524 rad.
                double angleStep = CellParams.Width / 100.0;
                angleStep = 2 * Math.PI / (int)(2 * Math.PI / angleStep);
                int angleCount = (int)(2 * Math.PI / angleStep);

                double lastX, lastY;
                double cos, sin;

                if (BorderParams.Width > 0) {
                    CreateBrush(BorderParams.Width);
                    // radii holds 0..maxRadius−1, one sample per pixel of distance from the
                    // centre.
                    int[] radii = new int[maxRadius];
                    for (int radiusIndex = 0; radiusIndex < maxRadius; radiusIndex++)
                        radii[radiusIndex] = radiusIndex;
                    // jitterScale starts at 0.5 and grows by jitterStep per radius sample, so the
                    // sideways wobble widens with distance. Example: maxRadius 100 gives a step of
                    // 0.04 and a scale near 4.5 at the outer end.
                    double jitterStep = 1.0 / maxRadius * 4.0;

                    for (int angleIndex = 0; angleIndex < angleCount; angleIndex++) {
                        sin = Math.Sin(angleStep * angleIndex);
                        cos = Math.Cos(angleStep * angleIndex);
                        double jitterScale = 0.5;
                        lastX = 0.0;
                        lastY = 0.0;
                        for (int radiusIndex = 0; radiusIndex < maxRadius; radiusIndex++, jitterScale += jitterStep) {
                            // The offset is applied along (−sin, cos), perpendicular to the spoke,
                            // so the spoke wobbles sideways while its radial position stays at
                            // radii[radiusIndex]. lastX and lastY start at 0, so every spoke
                            // begins at the polar centre.
                            double offset = NextJitter() * jitterScale;
                            double pointX = radii[radiusIndex] * cos - offset * sin;
                            double pointY = radii[radiusIndex] * sin + offset * cos;
                            DrawLine((int)(lastX + CellParams.PolarCenterX), (int)(lastY + CellParams.PolarCenterY), (int)(pointX + CellParams.PolarCenterX), (int)(pointY + CellParams.PolarCenterY));
                            lastX = pointX;
                            lastY = pointY;
                        }
                    }
                }

                if (BorderParams.Height > 0) {
                    CreateBrush(BorderParams.Height);
                    // Polar rings are traced in 360 one-degree steps. Spiderweb rings keep the
                    // spoke step, so each ring is a polygon with a corner on every spoke.
                    if (CellParams.Type != ImageGear.Processing.ImGearMosaicType.Spiderweb) {
                        angleStep = Math.PI / 180.0;
                        angleCount = 360;
                    }
                    // The cosine and sine of one step are computed once, and the ring point is
                    // rotated by them incrementally.
                    cos = Math.Cos(angleStep);
                    sin = Math.Sin(angleStep);

                    // Rings start at one cell height and grow by CellParams.Height until they
                    // reach maxRadius.
                    while (ringRadius < maxRadius) {
                        double pointX = ringRadius;
                        double pointY = 0.0;
                        lastX = ringRadius;
                        lastY = 0.0;
                        for (int angleIndex = 0; angleIndex < angleCount; angleIndex++) {
                            double rotatedX = pointX * cos - pointY * sin;
                            double rotatedY = pointX * sin + pointY * cos;
                            // Jitter goes into separate variables only. pointX and pointY keep the
                            // unjittered rotation, so offsets never accumulate around the ring.
                            double jitteredX = rotatedX + NextJitter();
                            double jitteredY = rotatedY + NextJitter();
                            DrawLine((int)(lastX + CellParams.PolarCenterX), (int)(lastY + CellParams.PolarCenterY), (int)(jitteredX + CellParams.PolarCenterX), (int)(jitteredY + CellParams.PolarCenterY));
                            lastX = jitteredX;
                            lastY = jitteredY;
                            pointX = rotatedX;
                            pointY = rotatedY;
                        }
                        ringRadius += CellParams.Height;
                    }
                }
            }

            /// <summary>
            /// Draws a rectangular grid: horizontal borders every CellParams.Height rows with a
            /// BorderParams.Height brush, then vertical borders every CellParams.Width columns with
            /// a BorderParams.Width brush. Each pixel of a line gets its own jitter across the
            /// line, so borders wander. The brush is rebuilt between the two passes because Stamp
            /// always uses the latest one.
            /// </summary>
            private void DrawGridCells() {
                if (BorderParams.Height > 0) {
                    CreateBrush(BorderParams.Height);
                    for (int y = 0; y < Height; y += CellParams.Height) {
                        for (int x = 0; x < Width; x++)
                            Stamp(x, y + (int)NextJitter());
                    }
                }
                if (BorderParams.Width > 0) {
                    CreateBrush(BorderParams.Width);
                    for (int x = 0; x < Width; x += CellParams.Width) {
                        for (int y = 0; y < Height; y++)
                            Stamp(x + (int)NextJitter(), y);
                    }
                }
            }

            /// <summary>
            /// Per-row pixel update. The base does nothing, so only the depth subclasses change
            /// pixels.
            /// </summary>
            protected virtual void Blend(int y) {
            }

            /// <summary>
            /// raster0 and raster2 are the two rows compared around row y. xdec and xinc are pixel
            /// offsets into raster0 and raster2 respectively.
            /// </summary>
            protected virtual void Emboss(int y, Array raster0, Array raster2, int xinc, int xdec) {
            }

            /// <summary>
            /// The mask has to be complete before any Blend call, because each row's blend reads
            /// cellMask; embossing follows blending.
            /// </summary>
            public void Apply() {
                if (CellParams.Type == ImageGear.Processing.ImGearMosaicType.Polar || CellParams.Type == ImageGear.Processing.ImGearMosaicType.Spiderweb)
                    DrawPolarCells();
                else
                    DrawGridCells();

                for (int y = 0; y < Height; y++)
                    Blend(y);

                if (ShadowParams.Enabled) {
                    // HighResolution compares neighbours one pixel away; otherwise they are two
                    // pixels away.
                    int step = ShadowParams.HighResolution ? 1 : 2;
                    int dx = 0;
                    int dy = 0;
                    embossScale = 1.0;
                    ImageGear.Core.ImGearPixelArray[] rows = new ImageGear.Core.ImGearPixelArray[3];

                    // dy selects the comparison rows and dx the horizontal shift. Diagonal
                    // directions also scale the difference by 0.707. Any direction not listed
                    // leaves dx and dy at 0.
                    switch (ShadowParams.Direction) {
                        case ImageGear.Processing.ImGearDirection.North:
                            dx = 0;
                            dy = step;
                            break;
                        case ImageGear.Processing.ImGearDirection.East:
                            dx = step;
                            dy = 0;
                            break;
                        case ImageGear.Processing.ImGearDirection.South:
                            dx = 0;
                            dy = -step;
                            break;
                        case ImageGear.Processing.ImGearDirection.West:
                            dx = -step;
                            dy = 0;
                            break;
                        case ImageGear.Processing.ImGearDirection.NorthEast:
                            dx = step;
                            dy = step;
                            embossScale = 0.707;
                            break;
                        case ImageGear.Processing.ImGearDirection.SouthEast:
                            dx = step;
                            dy = -step;
                            embossScale = 0.707;
                            break;
                        case ImageGear.Processing.ImGearDirection.SouthWest:
                            dx = -step;
                            dy = -step;
                            embossScale = 0.707;
                            break;
                        case ImageGear.Processing.ImGearDirection.NorthWest:
                            dx = -step;
                            dy = step;
                            embossScale = 0.707;
                            break;
                    }

                    // rows is a three-row window taken from SourceDib: rows[0] is the row above y,
                    // rows[1] is row y and rows[2] is the row below. Seeding both first entries
                    // with row 0 makes the top row its own upper neighbour.
                    rows[0] = SourceDib.GetRowCopy(0, 0, Width);
                    rows[1] = SourceDib.GetRowCopy(0, 0, Width);
                    // firstRow and firstRow + dy pick which window rows to compare. North uses
                    // rows 0 and 1 with step 1, or rows 0 and 2 with step 2. South gives rows 1
                    // and 0, or 2 and 0. East and West, with dy 0, compare row 1 with itself.
                    int firstRow = dy < 0 ? -dy : dy == 0 ? 1 : 0;
                    // xdec is half the original dx rounded toward zero, and the new dx, passed as
                    // xinc, is half rounded away from zero. Example: East with step 2 gives xdec 1
                    // and xinc 1; step 1 gives xdec 0 and xinc 1; West with step 1 gives xdec 0
                    // and xinc −1.
                    int xdec = dx / 2;
                    if (dx < 0)
                        dx = (dx - 1) / 2;
                    else
                        dx = (dx + 1) / 2;
                    embossScale *= ShadowParams.Intensity;

                    for (int y = 0; y < Height; y++) {
                        // On the last row the row below is clamped to Height − 1, matching the top
                        // edge.
                        int nextRow = y < Height - 1 ? y + 1 : Height - 1;
                        rows[2] = SourceDib.GetRowCopy(0, nextRow, Width);
                        Emboss(y, rows[firstRow].Data, rows[firstRow + dy].Data, dx, xdec);
                        // Shifting the window reuses the two newer rows, so each iteration fetches
                        // only one row from SourceDib.
                        rows[0] = rows[1];
                        rows[1] = rows[2];
                    }
                }
            }
        }

        /// <summary>
        /// 8-bit worker over the byte pixel array. For signed images, Emboss reinterprets each byte
        /// as sbyte.
        /// </summary>
        internal class MosaicFilter8 : MosaicBase {
            private byte[] pixels;

            public MosaicFilter8(ArrayDIB srcdib, ImageGear.Processing.ImGearMosaicFillParams fillParams, ImageGear.Processing.ImGearMosaicCellParams cellParams, ImageGear.Processing.ImGearMosaicBorderParams borderParams, ImageGear.Processing.ImGearMosaicShadowParams shadowParams, double smoothness, int channel, int count, ImageGear.Core.IImGearRectangle rect)
                : base(srcdib, fillParams, cellParams, borderParams, shadowParams, smoothness, channel, count, rect) {
                pixels = (byte[])srcdib.Pixels;
            }

            /// <summary>
            /// For every pixel of row y, sums the processed channels of the shifted neighbours in
            /// the two comparison rows and of the pixel itself. Pixels whose own sum is below
            /// ShadowParams.Threshold × ChannelCount are left alone. Every other pixel gets (after
            /// − before) × embossScale added to each channel, clamped to the sample range.
            /// </summary>
            protected override void Emboss(int y, Array raster0, Array raster2, int xinc, int xdec) {
                int offset = SourceDib.GetRowOffset(y);
                byte[] previous = (byte[])raster0;
                byte[] next = (byte[])raster2;
                int rowLength = Width * ChannelCount;
                int threshold = ShadowParams.Threshold * ChannelCount;
                // Converts the offsets from pixels to array samples, so they land on the same
                // channel of the neighbouring pixel.
                xinc *= ChannelCount;
                xdec *= ChannelCount;
                bool isSigned = SourceDib.Signed;

                for (int position = 0; position < rowLength; position += ChannelCount, offset += ChannelCount) {
                    // Neighbour positions are clamped to the first and last pixel of the row, so
                    // edge pixels compare against themselves.
                    int left = position - xdec;
                    int right = position + xinc;
                    if (left < 0)
                        left = 0;
                    else if (left >= rowLength)
                        left = rowLength - ChannelCount;
                    if (right < 0)
                        right = 0;
                    else if (right >= rowLength)
                        right = rowLength - ChannelCount;

                    int before = 0;
                    int current = 0;
                    int after = 0;
                    if (isSigned) {
                        for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                            before += (sbyte)previous[left + ch];
                            current += (sbyte)pixels[offset + ch];
                            after += (sbyte)next[right + ch];
                        }
                        if (current >= threshold) {
                            int delta = (int)((after - before) * embossScale);
                            for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                                int value = (sbyte)pixels[offset + ch] + delta;
                                // Signed results are clamped to −127..127 and stored back as the
                                // byte bit pattern.
                                if (value < -127)
                                    pixels[offset + ch] = unchecked((byte)-127);
                                else if (value > 127)
                                    pixels[offset + ch] = 127;
                                else
                                    pixels[offset + ch] = (byte)value;
                            }
                        }
                    } else {
                        for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                            before += previous[left + ch];
                            current += pixels[offset + ch];
                            after += next[right + ch];
                        }
                        if (current >= threshold) {
                            // Example: before 300, after 420 and embossScale 0.5 give a delta of
                            // 60, so a channel of 230 becomes 290 and is clamped to 255.
                            int delta = (int)((after - before) * embossScale);
                            for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                                int value = pixels[offset + ch] + delta;
                                if (value < 0)
                                    pixels[offset + ch] = 0;
                                else if (value > 255)
                                    pixels[offset + ch] = 255;
                                else
                                    pixels[offset + ch] = (byte)value;
                            }
                        }
                    }
                }
            }

            /// <summary>
            /// Mixes each pixel of row y with either the border colour or the fill colour,
            /// depending on its cellMask flag. The pixel offset starts at the region's Left column,
            /// while the mask row is region-relative. Example: fill opacity 0 gives a keep weight
            /// of 1 and zero fill values, so non-border pixels keep their value.
            /// </summary>
            protected override void Blend(int y) {
                int offset = SourceDib.GetRowOffset(y) + Left * ChannelCount;
                int maskRow = y * Width;
                for (int x = 0; x < Width; x++, offset += ChannelCount) {
                    for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                        if (cellMask[maskRow + x])
                            pixels[offset + ch] = (byte)(pixels[offset + ch] * fillOpacityInverse + fillChannelValues[ch]);
                        else
                            pixels[offset + ch] = (byte)(pixels[offset + ch] * shadowOpacityInverse + shadowChannelValues[ch]);
                    }
                }
            }
        }

        /// <summary>
        /// 16-bit worker. Samples live in a short array, and unsigned images are read and written
        /// through ushort casts.
        /// </summary>
        internal class MosaicFilter16 : MosaicBase {
            private short[] pixels;

            public MosaicFilter16(ArrayDIB srcdib, ImageGear.Processing.ImGearMosaicFillParams fillParams, ImageGear.Processing.ImGearMosaicCellParams cellParams, ImageGear.Processing.ImGearMosaicBorderParams borderParams, ImageGear.Processing.ImGearMosaicShadowParams shadowParams, double smoothness, int channel, int count, ImageGear.Core.IImGearRectangle rect)
                : base(srcdib, fillParams, cellParams, borderParams, shadowParams, smoothness, channel, count, rect) {
                pixels = (short[])srcdib.Pixels;
            }

            /// <summary>
            /// Same emboss as the 8-bit version, but with 16-bit ranges: signed values clamp to
            /// −32767..32767 and unsigned ones to 0..65535.
            /// </summary>
            protected override void Emboss(int y, Array raster0, Array raster2, int xinc, int xdec) {
                int offset = SourceDib.GetRowOffset(y);
                short[] previous = (short[])raster0;
                short[] next = (short[])raster2;
                int rowLength = Width * ChannelCount;
                int threshold = ShadowParams.Threshold * ChannelCount;
                xinc *= ChannelCount;
                xdec *= ChannelCount;
                bool isSigned = SourceDib.Signed;

                for (int position = 0; position < rowLength; position += ChannelCount, offset += ChannelCount) {
                    int left = position - xdec;
                    int right = position + xinc;
                    if (left < 0)
                        left = 0;
                    else if (left >= rowLength)
                        left = rowLength - ChannelCount;
                    if (right < 0)
                        right = 0;
                    else if (right >= rowLength)
                        right = rowLength - ChannelCount;

                    int before = 0;
                    int current = 0;
                    int after = 0;
                    if (isSigned) {
                        for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                            before += previous[left + ch];
                            current += pixels[offset + ch];
                            after += next[right + ch];
                        }
                        if (current >= threshold) {
                            int delta = (int)((after - before) * embossScale);
                            for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                                int value = pixels[offset + ch] + delta;
                                if (value < -32767)
                                    pixels[offset + ch] = -32767;
                                else if (value > 32767)
                                    pixels[offset + ch] = 32767;
                                else
                                    pixels[offset + ch] = (short)value;
                            }
                        }
                    } else {
                        for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                            // The ushort casts make stored values above 32767 count as large
                            // positives instead of negatives.
                            before += (ushort)previous[left + ch];
                            current += (ushort)pixels[offset + ch];
                            after += (ushort)next[right + ch];
                        }
                        if (current >= threshold) {
                            int delta = (int)((after - before) * embossScale);
                            for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                                // Reading through ushort, and writing 65535 as its short bit
                                // pattern, keeps the full unsigned range in the short array.
                                int value = (ushort)pixels[offset + ch] + delta;
                                if (value < 0)
                                    pixels[offset + ch] = 0;
                                else if (value > 65535)
                                    pixels[offset + ch] = unchecked((short)ushort.MaxValue);
                                else
                                    pixels[offset + ch] = (short)value;
                            }
                        }
                    }
                }
            }

            /// <summary>
            /// Uses the same mask-driven mix as the 8-bit Blend, with a separate signed branch that
            /// stays in short arithmetic.
            /// </summary>
            protected override void Blend(int y) {
                int offset = SourceDib.GetRowOffset(y) + Left * ChannelCount;
                int maskRow = y * Width;
                bool isSigned = SourceDib.Signed;
                for (int x = 0; x < Width; x++, offset += ChannelCount) {
                    if (isSigned) {
                        for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                            if (cellMask[maskRow + x])
                                pixels[offset + ch] = (short)(pixels[offset + ch] * fillOpacityInverse + fillChannelValues[ch]);
                            else
                                pixels[offset + ch] = (short)(pixels[offset + ch] * shadowOpacityInverse + shadowChannelValues[ch]);
                        }
                    } else {
                        // Converting to ushort before weighting and back through ushort makes a
                        // stored −1 mix as 65535. Example: with a keep weight of 0.5 and zero
                        // colour, it becomes 32767.
                        for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                            if (cellMask[maskRow + x])
                                pixels[offset + ch] = (short)(ushort)((ushort)pixels[offset + ch] * fillOpacityInverse + fillChannelValues[ch]);
                            else
                                pixels[offset + ch] = (short)(ushort)((ushort)pixels[offset + ch] * shadowOpacityInverse + shadowChannelValues[ch]);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// 32-bit worker over the int pixel array. It has no signed branch and reads samples as
        /// plain ints.
        /// </summary>
        internal class MosaicFilter32 : MosaicBase {
            private int[] pixels;

            public MosaicFilter32(ArrayDIB srcdib, ImageGear.Processing.ImGearMosaicFillParams fillParams, ImageGear.Processing.ImGearMosaicCellParams cellParams, ImageGear.Processing.ImGearMosaicBorderParams borderParams, ImageGear.Processing.ImGearMosaicShadowParams shadowParams, double smoothness, int channel, int count, ImageGear.Core.IImGearRectangle rect)
                : base(srcdib, fillParams, cellParams, borderParams, shadowParams, smoothness, channel, count, rect) {
                pixels = (int[])srcdib.Pixels;
            }

            /// <summary>
            /// Performs the same neighbour comparison as the other depths, summing the int samples
            /// directly.
            /// </summary>
            protected override void Emboss(int y, Array raster0, Array raster2, int xinc, int xdec) {
                int offset = SourceDib.GetRowOffset(y);
                int[] previous = (int[])raster0;
                int[] next = (int[])raster2;
                int rowLength = Width * ChannelCount;
                int threshold = ShadowParams.Threshold * ChannelCount;
                xinc *= ChannelCount;
                xdec *= ChannelCount;

                for (int position = 0; position < rowLength; position += ChannelCount, offset += ChannelCount) {
                    int left = position - xdec;
                    int right = position + xinc;
                    if (left < 0)
                        left = 0;
                    else if (left >= rowLength)
                        left = rowLength - ChannelCount;
                    if (right < 0)
                        right = 0;
                    else if (right >= rowLength)
                        right = rowLength - ChannelCount;

                    int before = 0;
                    int current = 0;
                    int after = 0;
                    for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                        before += previous[left + ch];
                        current += pixels[offset + ch];
                        after += next[right + ch];
                    }
                    if (current >= threshold) {
                        int delta = (int)((after - before) * embossScale);
                        for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                            int value = pixels[offset + ch] + delta;
                            if (value < 0)
                                pixels[offset + ch] = 0;
                            else if (value > 255)
                                pixels[offset + ch] = 255;
                            else
                                pixels[offset + ch] = value;
                        }
                    }
                }
            }

            /// <summary>
            /// Uses the same mask-driven mix as the other depths, truncating the weighted sum to
            /// int.
            /// </summary>
            protected override void Blend(int y) {
                int offset = SourceDib.GetRowOffset(y) + Left * ChannelCount;
                int maskRow = y * Width;
                for (int x = 0; x < Width; x++, offset += ChannelCount) {
                    for (int ch = FirstChannel; ch <= LastChannel; ch++) {
                        if (cellMask[maskRow + x])
                            pixels[offset + ch] = (int)(pixels[offset + ch] * fillOpacityInverse + fillChannelValues[ch]);
                        else
                            pixels[offset + ch] = (int)(pixels[offset + ch] * shadowOpacityInverse + shadowChannelValues[ch]);
                    }
                }
            }
        }
    }
}

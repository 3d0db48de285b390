/*
 * Paints a stippled copy of an image. The constructor sizes a square weight kernel from the point
 * size and smoothness, and Render stamps that kernel many times across a new image with the
 * source's size, color space and channel depths. Each stamp takes its color from the single source
 * pixel under its jittered center. The destination starts as either a flat fill color or a copy of
 * the source, and each kernel weight, in units of 1/4096, blends the stamp color over what is
 * already there. For the Sticker brush type, an image-sized coverage grid records the strongest
 * weight copied into each pixel, so later stamps either replace that pixel outright or blend only
 * near the edge of the earlier stamp.
 */
using App.Metadata;
namespace App.Imaging
{
    using ImageGear.Core;
    using ImageGear.Processing;
    using System;

    internal class BrushEffect2
    {
        /// <summary>
        /// Kernel width in pixels, twice the point size, so the kernel radius equals pointSize.
        /// </summary>
        private int diameter;
        private ImGearBrushType brushType;
        private ImGearPixel fillColor;
        private ArrayDIB source;
        /// <summary>
        /// Square grid of blend weights with diameter cells per side; 4096 makes the stamp color
        /// replace the pixel and 0 leaves the pixel unchanged.
        /// </summary>
        private ushort[,] kernel;
        /// <summary>
        /// Highest weight written into each image pixel by the Sticker copy path, indexed [row,
        /// column]; allocated only when the brush type is not Points.
        /// </summary>
        private ushort[,] coverage;
        /// <summary>
        /// Smoothness after the constructor's clamping; it is at most 1 for the non-Points types,
        /// and 0 makes Sticker stamps hard-edged.
        /// </summary>
        private int smoothness;

        public BrushEffect2(ImGearDIB dib, int pointSize, ImGearBrushType pointType, int smoothness, ImGearPixel color)
        {
            this.source = (ArrayDIB) dib;
            this.diameter = pointSize * 2;
            this.brushType = pointType;
            // Caps smoothness at three quarters of the point size with integer division: pointSize
            // 5 gives 15 / 4 = 3, so a request of 7 becomes 3.
            if (smoothness >= ((pointSize * 3) / 4))
            {
                smoothness = (pointSize * 3) / 4;
            }
            // With no color, fillColor stays null and Render starts from a copy of the source
            // instead of a flat fill.
            if (color != null)
            {
                if ((((int) ((ImGearDIB) this.source).ColorSpace.Value) & 0xff) == 9)
                {
                    this.fillColor = new ImGearPixel(4, ((ImGearDIB) this.source).BitsPerChannel);
                    if (color.ChannelCount >= 3)
                    {
                        byte cyan = (byte) (0xff - color[0]);
                        byte magenta = (byte) (0xff - color[1]);
                        byte yellow = (byte) (0xff - color[2]);
                        // Each of the first three input channels is inverted against 255, and the
                        // smallest inverted value becomes the fourth channel and is subtracted
                        // from the other three: (200, 100, 50) inverts to (55, 155, 205) and ends
                        // as (0, 100, 150, 55).
                        byte black = (cyan > magenta) ? ((magenta > yellow) ? yellow : magenta) : ((cyan > yellow) ? yellow : cyan);
                        this.fillColor[0] = (byte) (cyan - black);
                        this.fillColor[1] = (byte) (magenta - black);
                        this.fillColor[2] = (byte) (yellow - black);
                        this.fillColor[3] = black;
                    }
                }
                else
                {
                    this.fillColor = color;
                }
            }
            this.kernel = new ushort[this.diameter, this.diameter];
            if (pointType == ImGearBrushType.Points)
            {
                BuildKernel(this.kernel, this.diameter, smoothness);
            }
            else
            {
                if (smoothness > 1)
                {
                    smoothness = 1;
                }
                // The non-Points types pass pointSize as the softness, which equals the radius
                // here, so the weights fade linearly from the center out to the rim.
                BuildKernel(this.kernel, this.diameter, pointSize);
                // The grid starts at zero, so on a fresh pixel a Sticker weight above 32 takes the
                // copy path and a smaller weight can only blend.
                this.coverage = new ushort[dib.Height, dib.Width];
            }
            this.smoothness = smoothness;
        }

        /// <summary>
        /// Fills a size × size grid with the area a disc of radius size / 2 covers in each cell,
        /// scaled to 0..4096. It computes one quadrant and mirrors it into all four; Render always
        /// passes an even size.
        /// </summary>
        internal static void BuildKernel(ushort[,] kernel, int size, int softness)
        {
            int radius = size / 2;
            if (softness > radius)
            {
                softness = radius;
            }
            double r = radius;
            // For each quadrant column, the disc area already given to the rows above, so that
            // each cell gets only its own share.
            double[] filled = new double[radius];
            Array.Clear(filled, 0, radius);
            // Quadrant coordinates put the disc center at the origin; row 0 is the top row, its
            // lower edge lies at y = radius − 1, and y drops by 1 for each row.
            double y = radius - 1;
            for (int row = 0; row < radius; row++)
            {
                double x = 0.0;
                // Where the circle crosses the row's lower edge; a cell starting at or past this
                // point gets no area.
                double edge = Math.Sqrt((radius * radius) - (y * y));
                for (int column = 0; column < radius; column++)
                {
                    double amount;
                    double span = edge - x;
                    if (span <= 0.0)
                    {
                        amount = 0.0;
                    }
                    else
                    {
                        if (span >= 1.0)
                        {
                            span = 1.0;
                        }
                        double right = x + span;
                        // These terms are twice the antiderivative of sqrt(r² − x²), so half their
                        // difference is the area under the arc from x to right. Subtracting y·span
                        // keeps only the part above the row's lower edge.
                        double areaRight = (right * Math.Sqrt((r * r) - (right * right))) + ((r * r) * Math.Asin(right / r));
                        double areaLeft = (x * Math.Sqrt((r * r) - (x * x))) + ((r * r) * Math.Asin(x / r));
                        // Size 4, row 0, column 0: y = 1, edge ≈ 1.732 and span = 1, so the amount
                        // is 3.826 / 2 − 1 − 0 ≈ 0.913.
                        amount = (((areaRight - areaLeft) / 2.0) - (y * span)) - filled[column];
                        if (amount < 0.0)
                        {
                            amount = 0.0;
                        }
                        filled[column] += amount;
                    }
                    if (amount > 1.0)
                    {
                        amount = 1.0;
                    }
                    if (softness > 0)
                    {
                        // The distance from the disc center to the cell's inner corner decides the
                        // fade. With radius 5 and softness 2, a corner at distance 4 keeps (5 − 4)
                        // / 2, half of its area.
                        double distance = Math.Sqrt((y * y) + (x * x));
                        if (distance > (radius - softness))
                        {
                            amount *= (radius - distance) / ((double) softness);
                        }
                    }
                    else
                    {
                        // With no softness, each cell is either fully on or fully off, split at
                        // half coverage.
                        amount = (amount < 0.5) ? 0 : 1;
                    }
                    // Fixed point with 4096 standing for 1.0, matching the >> 12 in Render; 0.913
                    // becomes 3741.
                    int weight = (int) ((amount * 4096.0) + 0.5);
                    // The row index counts down from the top, and the column index counts outward
                    // from the vertical center line, both to the right and to the left.
                    kernel[row, radius + column] = (ushort) weight;
                    kernel[row, (radius - 1) - column] = (ushort) weight;
                    kernel[(size - 1) - row, radius + column] = (ushort) weight;
                    kernel[(size - 1) - row, (radius - 1) - column] = (ushort) weight;
                    x += 1.0;
                }
                y -= 1.0;
            }
        }

        /// <summary>
        /// Returns a new DIB and only reads the source; a diameter of 0 or less returns the source
        /// itself.
        /// </summary>
        private ArrayDIB Render()
        {
            int width = ((ImGearDIB) this.source).Width;
            int height = ((ImGearDIB) this.source).Height;
            int stride = this.source.GetRowStride();
            int channels = ((ImGearDIB) this.source).ChannelCount;
            int bitsPerChannel = ((ImGearDIB) this.source).BitsPerChannel;
            bool signed = ((ImGearDIB) this.source).Signed;
            if (this.diameter <= 0)
            {
                return this.source;
            }
            // The loops below index this buffer with the source's stride and channel count.
            ArrayDIB destDIB = new ArrayDIB(width, height, ((ImGearDIB) this.source).ColorSpace, ((ImGearDIB) this.source).ChannelDepths, true);
            ImGearDIB.CopyAttributes((ImGearDIB) destDIB, (ImGearDIB) this.source);
            sbyte[] sourceS8 = null;
            byte[] sourceU8 = null;
            sbyte[] destS8 = null;
            byte[] destU8 = null;
            short[] sourceS16 = null;
            ushort[] sourceU16 = null;
            short[] destS16 = null;
            ushort[] destU16 = null;
            int[] sourceS32 = null;
            uint[] sourceU32 = null;
            int[] destS32 = null;
            uint[] destU32 = null;
            switch (bitsPerChannel)
            {
                case 8:
                    if (signed)
                    {
                        sourceS8 = (sbyte[]) this.source.Pixels;
                        destS8 = (sbyte[]) destDIB.Pixels;
                        break;
                    }
                    sourceU8 = (byte[]) this.source.Pixels;
                    destU8 = (byte[]) destDIB.Pixels;
                    break;

                case 0x10:
                    if (signed)
                    {
                        sourceS16 = (short[]) this.source.Pixels;
                        destS16 = (short[]) destDIB.Pixels;
                        break;
                    }
                    sourceU16 = (ushort[]) this.source.Pixels;
                    destU16 = (ushort[]) destDIB.Pixels;
                    break;

                case 0x20:
                    if (signed)
                    {
                        sourceS32 = (int[]) this.source.Pixels;
                        destS32 = (int[]) destDIB.Pixels;
                        break;
                    }
                    sourceU32 = (uint[]) this.source.Pixels;
                    destU32 = (uint[]) destDIB.Pixels;
                    break;
            }
            int position = 0;
            if (this.fillColor != null)
            {
                Array row = null;
                position = 0;
                // One row of the fill color, width pixels long, built once in the destination's
                // element type.
                row = Array.CreateInstance(destDIB.Pixels.GetType().GetElementType(), width * channels);
                for (int x = 0; x < width; x++)
                {
                    switch (bitsPerChannel)
                    {
                        case 8:
                            if (!signed)
                            {
                                byte[] rowU8 = (byte[]) row;
                                for (int channel = 0; channel < channels; channel++)
                                {
                                    rowU8[position] = (byte) this.fillColor[channel];
                                    position++;
                                }
                            }
                            else
                            {
                                sbyte[] rowS8 = (sbyte[]) row;
                                for (int channel = 0; channel < channels; channel++)
                                {
                                    rowS8[position] = (sbyte) this.fillColor[channel];
                                    position++;
                                }
                            }
                            break;

                        case 0x10:
                            if (!signed)
                            {
                                ushort[] rowU16 = (ushort[]) row;
                                for (int channel = 0; channel < channels; channel++)
                                {
                                    rowU16[position] = (ushort) this.fillColor[channel];
                                    position++;
                                }
                            }
                            else
                            {
                                short[] rowS16 = (short[]) row;
                                for (int channel = 0; channel < channels; channel++)
                                {
                                    rowS16[position] = (short) this.fillColor[channel];
                                    position++;
                                }
                            }
                            break;

                        case 0x20:
                            if (signed)
                            {
                                int[] rowS32 = (int[]) row;
                                for (int channel = 0; channel < channels; channel++)
                                {
                                    rowS32[position] = this.fillColor[channel];
                                    position++;
                                }
                                break;
                            }
                            uint[] rowU32 = (uint[]) row;
                            for (int channel = 0; channel < channels; channel++)
                            {
                                rowU32[position] = (uint) this.fillColor[channel];
                                position++;
                            }
                            break;
                    }
                }
                for (int y = 0; y < height; y++)
                {
                    // Only width × channels samples are written at y × stride in each row.
                    Array.Copy(row, 0, destDIB.Pixels, y * stride, width * channels);
                }
            }
            else
            {
                Array.Copy(this.source.Pixels, 0, destDIB.Pixels, 0, height * stride);
            }
            // Stamp spacing is ((diameter − smoothness) / 2) raised to 0.9, times 2.0 with a fill
            // color or 1.3 without. Point size 5 with smoothness 2 gives 4, and 4^0.9 ≈ 3.48, so
            // cells are 6 pixels with a fill or 4 without.
            int cellSize = (this.fillColor == null) ? ((int) (Math.Pow((double) ((this.diameter - this.smoothness) / 2), 0.9) * 1.3)) : ((int) (Math.Pow((double) ((this.diameter - this.smoothness) / 2), 0.9) * 2.0));
            if (cellSize < 2)
            {
                cellSize = 2;
            }
            // Adding 1.9999999 before truncating gives floor(width / cellSize) + 1, or + 2 when
            // the division is not exact, so the last cells reach the image edge: width 100 with
            // cell 6 gives 18 across, and 17 × 6 = 102.
            int cellsAcross = (int) ((((double) width) / ((double) cellSize)) + 1.9999999);
            int cellsDown = (int) ((((double) height) / ((double) cellSize)) + 1.9999999);
            int cellCount = cellsAcross * cellsDown;
            // Both generators are built from constant arguments: order supplies a cell index for
            // each stamp, and jitter, built with cellSize, supplies the offsets.
            PermutationRandom order = new PermutationRandom(cellCount, 1u);
            LcgRandom jitter = new LcgRandom(cellSize, 3u);
            for (int dab = 0; dab < cellCount; dab++)
            {
                int cell = (int) order.NextIndex();
                // The cell index maps to column cell % cellsAcross and row cell / cellsAcross;
                // with 18 across, cell 40 is column 4, row 2, each scaled by cellSize before
                // jitter is added.
                int x = ((cell % cellsAcross) * cellSize) + ((int) jitter.NextCentered());
                int y = ((cell / cellsAcross) * cellSize) + ((int) jitter.NextCentered());
                // The center is clamped into the image so that the color sample is always a real
                // pixel.
                if (x < 0)
                {
                    x = 0;
                }
                else if (x >= width)
                {
                    x = width - 1;
                }
                if (y < 0)
                {
                    y = 0;
                }
                else if (y >= height)
                {
                    y = height - 1;
                }
                int sourceOffset = (y * stride) + (x * channels);
                // Moves from the center to the kernel's top-left corner; diameter 10 shifts 5 left
                // and 5 up.
                x -= (this.diameter + 1) / 2;
                y -= (this.diameter + 1) / 2;
                int kernelRow = 0;
                int kernelColumnStart = 0;
                int kernelColumnEnd = this.diameter;
                int kernelRowEnd = this.diameter;
                // Clips the kernel to the image: x = −3 starts at kernel column 3 on image column
                // 0, and an overrun shortens the end.
                if (x < 0)
                {
                    kernelColumnStart = -x;
                    x = 0;
                }
                if ((x + this.diameter) > width)
                {
                    kernelColumnEnd = width - x;
                }
                if (y < 0)
                {
                    kernelRow = -y;
                    y = 0;
                }
                if ((y + this.diameter) > height)
                {
                    kernelRowEnd = height - y;
                }
                while (kernelRow < kernelRowEnd)
                {
                    int destOffset = (y * stride) + (x * channels);
                    int column = x;
                    for (int kernelColumn = kernelColumnStart; kernelColumn < kernelColumnEnd; kernelColumn++, destOffset += channels, column++)
                    {
                        int weight = this.kernel[kernelRow, kernelColumn];
                        if (weight != 0)
                        {
                            // Non-Sticker types always blend. Sticker blends only when smoothness
                            // is on and the weight lies within 32 of the pixel's recorded
                            // coverage.
                            if ((this.brushType != ImGearBrushType.Sticker) || ((this.smoothness != 0) && ((weight >= (this.coverage[y, column] - 0x20)) && (weight <= (this.coverage[y, column] + 0x20)))))
                            {
                                if (this.brushType == ImGearBrushType.Sticker)
                                {
                                    // Maps the ±32 band onto 0..4096: a coverage − weight of 32
                                    // gives 0, 0 gives 2048 and −32 gives 4096. This path leaves
                                    // the coverage unchanged.
                                    weight = 0x800 - ((this.coverage[y, column] - weight) * 0x40);
                                }
                                // Each blend is (dest × (4096 − weight) + src × weight) >> 12;
                                // dest 100, src 200 and weight 1024 give (307200 + 204800) >> 12 =
                                // 125.
                                switch (bitsPerChannel)
                                {
                                    case 8:
                                        if (signed)
                                        {
                                            for (int channel = 0; channel < channels; channel++)
                                            {
                                                destS8[destOffset + channel] = (sbyte) (((destS8[destOffset + channel] * (0x1000 - weight)) + (sourceS8[sourceOffset + channel] * weight)) >> 12);
                                            }
                                        }
                                        else
                                        {
                                            for (int channel = 0; channel < channels; channel++)
                                            {
                                                destU8[destOffset + channel] = (byte) (((destU8[destOffset + channel] * (0x1000 - weight)) + (sourceU8[sourceOffset + channel] * weight)) >> 12);
                                            }
                                        }
                                        break;

                                    case 0x10:
                                        if (signed)
                                        {
                                            for (int channel = 0; channel < channels; channel++)
                                            {
                                                destS16[destOffset + channel] = (short) (((destS16[destOffset + channel] * (0x1000 - weight)) + (sourceS16[sourceOffset + channel] * weight)) >> 12);
                                            }
                                        }
                                        else
                                        {
                                            for (int channel = 0; channel < channels; channel++)
                                            {
                                                destU16[destOffset + channel] = (ushort) (((destU16[destOffset + channel] * (0x1000 - weight)) + (sourceU16[sourceOffset + channel] * weight)) >> 12);
                                            }
                                        }
                                        break;

                                    // 32-bit samples are widened to long because a sample times
                                    // 4096 can exceed the int range; 16-bit products fit in int.
                                    case 0x20:
                                        if (signed)
                                        {
                                            for (int channel = 0; channel < channels; channel++)
                                            {
                                                destS32[destOffset + channel] = (int) ((((long) destS32[destOffset + channel] * (0x1000 - weight)) + ((long) sourceS32[sourceOffset + channel] * weight)) >> 12);
                                            }
                                        }
                                        else
                                        {
                                            for (int channel = 0; channel < channels; channel++)
                                            {
                                                destU32[destOffset + channel] = (uint) ((((long) destU32[destOffset + channel] * (0x1000 - weight)) + ((long) sourceU32[sourceOffset + channel] * weight)) >> 12);
                                            }
                                        }
                                        break;
                                }
                            }
                            else if ((this.brushType == ImGearBrushType.Sticker) && (weight > this.coverage[y, column]))
                            {
                                // A stronger weight copies the source samples unblended and raises
                                // the recorded coverage, while a weaker one leaves the pixel
                                // alone. With smoothness 0, this is Sticker's only path.
                                Array.Copy(this.source.Pixels, sourceOffset, destDIB.Pixels, destOffset, channels);
                                this.coverage[y, column] = (ushort) weight;
                            }
                        }
                    }
                    kernelRow++;
                    y++;
                }
            }
            return destDIB;
        }

        /// <summary>
        /// Builds the kernel and renders in one call; pointSize 0 returns dib itself.
        /// </summary>
        public static ImGearDIB Apply(ImGearDIB dib, int pointSize, ImGearBrushType pointType, int smoothness, ImGearPixel color)
        {
            BrushEffect2 effect = new BrushEffect2(dib, pointSize, pointType, smoothness, color);
            return effect.Render();
        }
    }
}

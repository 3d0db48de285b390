/*
 * Convolves images with integer kernels. The kernels are separable, full-matrix and Gaussian, each
 * with integer weights and a normalizer, and they are trimmed when they are larger than the image
 * they are built for. ConvolutionSource keeps a sliding window of Kernel.Height source rows, each
 * padded on both sides by mirroring so the kernel can reach past the image edges. FillRows must be
 * called first, for row Top, and then AdvanceRow for each following row in ascending order. The
 * typed pixel accessors read one window row at a time, add weighted samples into a per-column
 * integer accumulator, and read or write the raster in its own element type.
 */
using System;
using System.Runtime.CompilerServices;
using ImageGear.Core;
using ImageGear.Display;
using App.Metadata;

namespace ColorConversion
{
    /// <summary>
    /// Signed tap offsets of a kernel relative to its center pixel, fixed once from the width and
    /// height.
    /// </summary>
    internal class KernelBounds
    {
        private int xStart;
        private int yStart;
        private int xEnd;
        private int yEnd;

        private int width;
        private int height;

        public KernelBounds(int width, int height)
        {
            // Start is minus half the size, truncated toward zero, and end is start + size - 1.
            // Width 5 gives -2..2 and width 4 gives -2..1, so even sizes reach one tap further
            // left or up than right or down.
            xStart = -(this.width = width) / 2;
            yStart = -(this.height = height) / 2;
            xEnd = xStart + width - 1;
            yEnd = yStart + height - 1;
        }

        public int Width
        {
            get { return width; }
        }

        public int Height
        {
            get { return height; }
        }

        public int XStart
        {
            get { return xStart; }
        }

        public int XEnd
        {
            get { return xEnd; }
        }

        public int YStart
        {
            get { return yStart; }
        }

        public int YEnd
        {
            get { return yEnd; }
        }
    }

    /// <summary>
    /// Kernel size plus a normalizer, with the weights held by subclasses. Width and Height are
    /// public fields that the subclasses' ClipToImage may lower after construction.
    /// </summary>
    internal class ConvolutionKernel
    {
        public int Width;
        /// <summary>
        /// GaussianKernel passes 1000 here, which is the exact sum of its integer weights.
        /// </summary>
        public double Normalizer;
        public int Height;

        public ConvolutionKernel()
        {
        }

        public ConvolutionKernel(int width, int height, double normalizer)
        {
            Width = width;
            Height = height;
            Normalizer = normalizer;
        }
    }


    /// <summary>
    /// Weights split into a horizontal vector WeightsX of Width entries and a vertical vector
    /// WeightsY of Height entries.
    /// </summary>
    internal class SeparableKernel : ConvolutionKernel
    {
        public int[] WeightsX;
        public int[] WeightsY;

        public SeparableKernel(int width, int height, double normalizer)
            : base(width, height, normalizer)
        {
            WeightsX = new int[Width];
            WeightsY = new int[Height];
        }

        /// <summary>
        /// The caller's arrays are stored by reference, not copied, so trimming replaces them with
        /// new arrays rather than editing them.
        /// </summary>
        public SeparableKernel(int[] KernX, int[] KernY, double normalizer, ImGearDIB dib)
            : base(KernX.Length, KernY.Length, normalizer)
        {
            WeightsX = KernX;
            WeightsY = KernY;
            ClipToImage(dib);
        }

        /// <summary>
        /// Shrinks each dimension larger than the image to image size / 2 * 2 + 1 and keeps the
        /// middle taps, so the center tap stays the center. A 9-tap WeightsX on a 5-wide image
        /// gives Width 5 and offset (9 - 5) / 2 = 2, which keeps taps 2..6.
        /// </summary>
        protected void ClipToImage(ImGearDIB image)
        {
            int num3 = 0;
            int num5 = 0;
            if (Width > image.Width)
            {
                Width = image.Width / 2 * 2 + 1;
                num3 = (WeightsX.Length - Width) / 2;
            }
            if (Height > image.Height)
            {
                Height = image.Height / 2 * 2 + 1;
                num5 = (WeightsY.Length - Height) / 2;
            }
            // The arrays are rebuilt only when the offset is nonzero. With 6 weights and an image
            // width of 5, the offset is (6 - 5) / 2 = 0, so Width becomes 5 while WeightsX keeps
            // all 6 entries.
            if (num3 != 0)
            {
                int[] numArray = new int[Width];
                for (int i = 0; i < Width; i++)
                {
                    numArray[i] = WeightsX[i + num3];
                }
                WeightsX = numArray;
            }
            if (num5 != 0)
            {
                int[] numArray2 = new int[Height];
                for (int i = 0; i < Height; i++)
                {
                    numArray2[i] = WeightsY[i + num5];
                }
                WeightsY = numArray2;
            }
        }
    }

    /// <summary>
    /// Full 2-D weights indexed [row, column], with Height rows and Width columns.
    /// </summary>
    internal class MatrixKernel : ConvolutionKernel
    {
        public int[,] Weights;

        public MatrixKernel(int width, int height, double normalizer, ImGearDIB dib)
            : base(width, height, normalizer)
        {
            // This constructor allocates [height, width], matching the other constructor and
            // ClipToImage, which read Weights as [row, column].
            Weights = new int[height, width];
            ClipToImage(dib);
        }

        /// <summary>
        /// Cloning keeps the caller's matrix unchanged by the trim below. The size comes from the
        /// matrix dimensions, and the parameterless base constructor leaves the fields for this
        /// code to fill.
        /// </summary>
        public MatrixKernel(int[,] mat, double normalizer, ImGearDIB dib)
        {
            Weights = (int[,])mat.Clone();
            Height = Weights.GetLength(0);
            Width = Weights.GetLength(1);
            Normalizer = normalizer;
            ClipToImage(dib);
        }

        /// <summary>
        /// Same center-keeping trim as the separable version, but both offsets are found first so
        /// that one copy builds the new [Height, Width] array whenever either dimension shrank.
        /// </summary>
        private void ClipToImage(ImGearDIB image)
        {
            int num3 = 0;
            int num5 = 0;
            if (Width > image.Width)
            {
                Width = image.Width / 2 * 2 + 1;
                num3 = (Weights.GetLength(1) - Width) / 2;
            }
            if (Height > image.Height)
            {
                Height = image.Height / 2 * 2 + 1;
                num5 = (Weights.GetLength(0) - Height) / 2;
            }
            if ((num3 != 0) || (num5 != 0))
            {
                int[,] numArray = new int[Height, Width];
                for (int i = 0; i < Height; i++)
                {
                    for (int j = 0; j < Width; j++)
                    {
                        numArray[i, j] = Weights[i + num5, j + num3];
                    }
                }
                Weights = numArray;
            }
        }

        /// <summary>
        /// Returns the reciprocal of the integer sum of the weights inside Width by Height. A 3x3
        /// kernel of ones sums to 9 and gives 1/9.
        /// </summary>
        protected double ComputeScale()
        {
            int num3;
            double num4 = 0.0;
            int num5 = 0;
            for (int i = 0; i < Height; i++)
            {
                for (num3 = 0; num3 < Width; num3++)
                {
                    num5 += Weights[i, num3];
                }
            }
            // Weights that cancel out, such as -1, 0, 1, sum to zero; 1.0 avoids dividing by zero.
            if (num5 == 0)
            {
                num4 = 1.0;
            }
            else
            {
                num4 = 1.0 / num5;
            }
            return num4;
        }
    }

    /// <summary>
    /// Integer Gaussian whose X and Y weights are identical and always sum to exactly KernelSum
    /// (1000).
    /// </summary>
    internal class GaussianKernel : SeparableKernel
    {
        private const int KernelSum = 0x3e8;

        /// <summary>
        /// Radius r = (int)(3σ + 0.5) and size 2r + 1 in both directions. σ = 1 gives r = 3 and a
        /// 7-tap kernel.
        /// </summary>
        public GaussianKernel(double sigma)
            : base((((int)((sigma * 3.0) + 0.5)) * 2) + 1, (((int)((sigma * 3.0) + 0.5)) * 2) + 1, 1000.0)
        {
            int num = Width / 2;
            // 0.39894228 is 1/sqrt(2π), the peak of the normal density. Scaling by 1000 puts
            // weights in thousandths, and num3 = -1/(2σ²) is the exponent factor.
            double num2 = (0.39894228 / sigma) * 1000.0;
            double num3 = -1.0 / ((2.0 * sigma) * sigma);
            int num4 = 0;
            // Fills both sides outward from the center symmetrically and writes the same rounded
            // value into all four slots. num4 accumulates one side's total.
            for (int i = 1; i <= num; i++)
            {
                WeightsX[num - i] = (WeightsX[num + i] = (WeightsY[num - i] = WeightsY[num + i] = (int)((num2 * Math.Exp(((double)(i * i)) * num3)) + 0.5)));
                num4 += WeightsX[num - i];
            }
            // The center takes whatever remains so the integer weights sum to exactly 1000. For σ
            // = 1 the sides are 242, 54 and 4 (total 300), so the center is 1000 - 600 = 400.
            WeightsX[num] = (WeightsY[num] = (KernelSum - num4) - num4);
        }
    }

    /// <summary>
    /// Supplies mirrored, padded source rows around the row being convolved, reading either a flat
    /// pixel array (ArrayDIB) or run-length bit rows (RunLengthDib).
    /// </summary>
    internal class ConvolutionSource : ChannelStatistics
    {
        public ConvolutionKernel Kernel;
        /// <summary>
        /// Kernel.Height padded rows, oldest first. Each row holds (SourceWidth + 2 * (Kernel.Width
        /// / 2)) * ChannelCount elements, and the real pixels start at (Kernel.Width / 2) *
        /// ChannelCount.
        /// </summary>
        public System.Array[] RowBuffers;
        public int RowLength;
        /// <summary>
        /// Set only for ArrayDIB sources. RowLength is the element stride between rows of this flat
        /// array.
        /// </summary>
        public System.Array SourceData;
        public byte[] ScratchRow;
        /// <summary>
        /// Non-null exactly when the source is not an ArrayDIB; FillRows and AdvanceRow use it to
        /// pick the bit-unpacking path.
        /// </summary>
        public RunLengthDib BitSource;

        public ConvolutionSource(ImGearDIB srcdib, ConvolutionKernel kern, int channel, int count, IImGearRectangle rect)
            : base(srcdib, channel, count, rect)
        {
            if (srcdib is ArrayDIB)
            {
                ArrayDIB arrayDib = (ArrayDIB)srcdib;
                SourceData = arrayDib.Pixels;
                ScratchRow = null;
                RowLength = arrayDib.GetRowStride();
            }
            else
            {
                // Any DIB that is not an ArrayDIB is cast to RunLengthDib, and the cast throws
                // InvalidCastException for any other type.
                BitSource = (RunLengthDib)srcdib;
                SourceData = null;
                ScratchRow = new byte[SourceWidth * ChannelCount];
            }
            Kernel = kern;
        }

        public void FillRows()
        {
            if (BitSource == null)
            {
                FillRowsFromRaw();
            }
            else
            {
                FillRowsFromBits();
            }
        }

        /// <summary>
        /// Builds the initial window for row Top from run-length rows. Each bit becomes a byte 0 or
        /// 1, so these buffers are byte[].
        /// </summary>
        public void FillRowsFromBits()
        {
            int num2;
            int num3;
            int num4;
            int num5;
            RowBuffers = new System.Array[Kernel.Height];
            int num6 = Kernel.Height / 2;
            int num7 = Kernel.Width / 2;
            byte[] numArray = new byte[(SourceWidth + 7) / 8];
            byte[] buffer2 = new byte[SourceWidth];
            int[] buffer3 = PixelStorage.CreateBlankRow(SourceWidth);
            // First source row of the window is Top - Kernel.Height / 2. Negative rows are
            // mirrored: with Top 0 and height 5 the window reads rows 2, 1, 0, 1, 2.
            int num8 = Top - num6;
            int num9 = 0;
            while (num9 < Kernel.Height)
            {
                int num1;
                byte[] buffer = new byte[(SourceWidth + (2 * num7)) * ChannelCount];
                RowBuffers[num9] = buffer;
                if (num8 < 0)
                {
                    num1 = Top + (Top - num8);
                }
                else
                {
                    num1 = num8;
                }
                int[] p_3 = BitSource.RowRuns[num1];
                // An empty run list is swapped for a blank row so UnpackRow always gets a valid
                // row.
                if (PixelStorage.IsEmptyRow(p_3))
                {
                    p_3 = buffer3;
                }
                PixelStorage.UnpackRow(p_3, numArray, 0, -1);
                // Bits are read most significant first: pixel 10 is in byte 10 / 8 = 1, under mask
                // 1 << (7 - 2) = 0x20.
                for (num2 = 0; num2 < SourceWidth; num2++)
                {
                    byte num11 = numArray[num2 / 8];
                    if ((num11 & ((byte)(((int)1) << (7 - (num2 % 8))))) != 0)
                    {
                        buffer2[num2] = 1;
                    }
                    else
                    {
                        buffer2[num2] = 0;
                    }
                }
                System.Array.Copy(buffer2, 0, RowBuffers[num9], num7 * ChannelCount, SourceWidth * ChannelCount);
                // Left padding mirrors without repeating the edge pixel. Pad slot k - 1 gets pixel
                // 1, slot k - 2 gets pixel 2, and so on; with a half-width of 1 and width 5 the
                // row reads p1 p0 p1 p2 p3 p4 p3.
                num3 = 1;
                for (num4 = num7 - 1; num4 >= 0; num4--)
                {
                    num5 = num3 * ChannelCount;
                    for (int i = 0; i < ChannelCount; i++)
                    {
                        RowBuffers[num9].SetValue(buffer2.GetValue(num5), (num4 * ChannelCount) + i);
                        num5++;
                    }
                    num3++;
                }
                // Right padding starts at pixel SourceWidth - 2 and walks left, mirroring the last
                // pixel the same way.
                num3 = SourceWidth - 2;
                for (num4 = 0; num4 < num7; num4++)
                {
                    num5 = num3 * ChannelCount;
                    for (int i = 0; i < ChannelCount; i++)
                    {
                        RowBuffers[num9].SetValue(buffer2.GetValue(num5), ((SourceWidth + num7) + num4) * ChannelCount + i);
                        num5++;
                    }
                    num3--;
                }
                num9++;
                num8++;
            }
        }

        /// <summary>
        /// Raw-array version of FillRowsFromBits. Buffers are created with SourceData's element
        /// type so each accessor can cast them to its own typed array.
        /// </summary>
        public void FillRowsFromRaw()
        {
            int num2;
            int num3;
            int num4;
            int num5;
            RowBuffers = new System.Array[Kernel.Height];
            int num6 = Kernel.Height / 2;
            int num7 = Kernel.Width / 2;
            int num8 = Top - num6;
            int num9 = 0;
            while (num9 < Kernel.Height)
            {
                RowBuffers[num9] = System.Array.CreateInstance(SourceData.GetType().GetElementType(), (SourceWidth + (2 * num7)) * ChannelCount);
                int num1;
                if (num8 < 0)
                {
                    num1 = Top + (Top - num8);
                }
                else
                {
                    num1 = num8;
                }
                // Row index times RowLength is the row's start offset in the flat pixel array; the
                // mirrored left and right pads are then read relative to it.
                num1 *= RowLength;
                System.Array.Copy(SourceData, num1, RowBuffers[num9], num7 * ChannelCount, SourceWidth * ChannelCount);
                num2 = 1;
                for (num3 = num7 - 1; num3 >= 0; num3--)
                {
                    num4 = num1 + (num2 * ChannelCount);
                    for (num5 = 0; num5 < ChannelCount; num5++)
                    {
                        RowBuffers[num9].SetValue(SourceData.GetValue(num4), (num3 * ChannelCount) + num5);
                        num4++;
                    }
                    num2++;
                }
                num2 = SourceWidth - 2;
                for (num3 = 0; num3 < num7; num3++)
                {
                    num4 = num1 + (num2 * ChannelCount);
                    for (num5 = 0; num5 < ChannelCount; num5++)
                    {
                        RowBuffers[num9].SetValue(SourceData.GetValue(num4), ((SourceWidth + num7) + num3) * ChannelCount + num5);
                        num4++;
                    }
                    num2--;
                }
                num9++;
                num8++;
            }
        }

        /// <summary>
        /// Moves the window to row. It must be called with rows in ascending order starting at Top,
        /// after FillRows.
        /// </summary>
        public void AdvanceRow(int row)
        {
            if (BitSource == null)
            {
                AdvanceRowFromRaw(row);
            }
            else
            {
                AdvanceRowFromBits(row);
            }
        }

        /// <summary>
        /// Shifts the window down by one row and refills only the freed buffer.
        /// </summary>
        public void AdvanceRowFromBits(int row)
        {
            int num2;
            int num3;
            int num4;
            int num5;
            byte[] numArray = new byte[(SourceWidth + 7) / 8];
            byte[] buffer2 = new byte[SourceWidth];
            int[] buffer3 = PixelStorage.CreateBlankRow(SourceWidth);
            // At row Top the window from FillRows is already centered, so nothing happens.
            if (row != Top)
            {
                int num6 = Kernel.Height / 2;
                int num7 = Kernel.Width / 2;
                // Rotates rather than reallocates: the oldest buffer moves to the last slot and is
                // overwritten with the new bottom row.
                System.Array array = RowBuffers[0];
                num2 = 1;
                while (num2 < Kernel.Height)
                {
                    RowBuffers[num2 - 1] = RowBuffers[num2];
                    num2++;
                }
                RowBuffers[num2 - 1] = array;
                int num8 = row + num6;
                // Past the bottom, the new row copies an already loaded buffer. With SourceHeight
                // 10, half-height 2 and row 8, the needed row is 10 and num9 = 2 - 10 + 10 = 2,
                // the slot holding row 8, which mirrors row 10 about row 9.
                if (num8 >= SourceHeight)
                {
                    int num9 = (num6 - num8) + SourceHeight;
                    System.Array.Copy(RowBuffers[num9], 0, array, 0, (SourceWidth + (2 * num7)) * ChannelCount);
                }
                else
                {
                    int[] p_3 = BitSource.RowRuns[num8];
                    if (PixelStorage.IsEmptyRow(p_3))
                    {
                        p_3 = buffer3;
                    }
                    PixelStorage.UnpackRow(p_3, numArray, 0, -1);
                    for (num3 = 0; num3 < SourceWidth; num3++)
                    {
                        byte num10 = numArray[num3 / 8];
                        if ((num10 & ((byte)(((int)1) << (7 - (num3 % 8))))) != 0)
                        {
                            buffer2[num3] = 1;
                        }
                        else
                        {
                            buffer2[num3] = 0;
                        }
                    }
                    System.Array.Copy(buffer2, 0, array, num7 * ChannelCount, SourceWidth * ChannelCount);
                    num2 = 1;
                    for (num4 = num7 - 1; num4 >= 0; num4--)
                    {
                        num5 = num2 * ChannelCount;
                        for (int i = 0; i < ChannelCount; i++)
                        {
                            array.SetValue(buffer2.GetValue(num5), (num4 * ChannelCount) + i);
                            num5++;
                        }
                        num2++;
                    }
                    num2 = SourceWidth - 2;
                    for (num4 = 0; num4 < num7; num4++)
                    {
                        num5 = num2 * ChannelCount;
                        for (int i = 0; i < ChannelCount; i++)
                        {
                            array.SetValue(buffer2.GetValue(num5), ((SourceWidth + num7) + num4) * ChannelCount + i);
                            num5++;
                        }
                        num2--;
                    }
                }
            }
        }

        /// <summary>
        /// Raw-array version of AdvanceRowFromBits, with the same rotation and bottom mirroring;
        /// new rows are copied from SourceData at row * RowLength.
        /// </summary>
        public void AdvanceRowFromRaw(int row)
        {
            if (row != Top)
            {
                int num2;
                int num3;
                int num4;
                int num5;
                int num6 = Kernel.Height / 2;
                int num7 = Kernel.Width / 2;
                System.Array array = RowBuffers[0];
                num2 = 1;
                while (num2 < Kernel.Height)
                {
                    RowBuffers[num2 - 1] = RowBuffers[num2];
                    num2++;
                }
                RowBuffers[num2 - 1] = array;
                int num8 = row + num6;
                if (num8 >= SourceHeight)
                {
                    int num9 = (num6 - num8) + SourceHeight;
                    System.Array.Copy(RowBuffers[num9], 0, array, 0, (SourceWidth + (2 * num7)) * ChannelCount);
                }
                else
                {
                    num8 *= RowLength;
                    System.Array.Copy(SourceData, num8, array, num7 * ChannelCount, SourceWidth * ChannelCount);
                    num2 = 1;
                    for (num3 = num7 - 1; num3 >= 0; num3--)
                    {
                        num4 = num8 + (num2 * ChannelCount);
                        for (num5 = 0; num5 < ChannelCount; num5++)
                        {
                            array.SetValue(SourceData.GetValue(num4), (num3 * ChannelCount) + num5);
                            num4++;
                        }
                        num2++;
                    }
                    num2 = SourceWidth - 2;
                    for (num3 = 0; num3 < num7; num3++)
                    {
                        num4 = num8 + (num2 * ChannelCount);
                        for (num5 = 0; num5 < ChannelCount; num5++)
                        {
                            array.SetValue(SourceData.GetValue(num4), ((SourceWidth + num7) + num3) * ChannelCount + num5);
                            num4++;
                        }
                        num2--;
                    }
                }
            }
        }
    }

    /// <summary>
    /// Base accessor whose methods do nothing and read 0; each typed subclass overrides them to
    /// cast the window rows and raster to its element type.
    /// </summary>
    internal class PixelAccessor4
    {
        protected ConvolutionSource Source;

        public PixelAccessor4(ConvolutionSource Opt)
        {
            Source = Opt;
        }

        public virtual void SetBuffer(int ypos)
        {
        }

        /// <summary>
        /// For one window row chosen by SetBuffer, each override adds rowBuffer[srcoffset + n *
        /// ChannelCount] * kernitem into ave[Left + n] for n over Width columns. Stepping by
        /// ChannelCount keeps one channel, and srcoffset selects the channel and the kernel column.
        /// </summary>
        public virtual void Convolve(int offset, int kernitem, int[] ave)
        {
        }

        public virtual int GetRasterValue(int offset)
        {
            return 0;
        }

        public virtual void SetRasterValue(int offset, int Value)
        {
        }
    }

    /// <summary>
    /// Treats each stored byte as a signed 8-bit value, so 0xFF reads as -1.
    /// </summary>
    internal class SignedByteAccessor : PixelAccessor4
    {
        private byte[] rowBuffer;
        private byte[] raster;

        public SignedByteAccessor(ConvolutionSource Opt)
            : base(Opt)
        {
            raster = (byte[])Source.SourceData;
        }

        public override void SetBuffer(int ypos)
        {
            rowBuffer = (byte[])Source.RowBuffers[ypos];
        }

        public override void Convolve(int srcoffset, int kernitem, int[] ave)
        {
            int lastItem = Source.Left + Source.Width - 1;
            int skipnum = Source.ChannelCount;
            // Starting one step before srcoffset lets the pre-increment in the loop read srcoffset
            // first. i also starts at Left - 1 and is pre-incremented, so the loop covers
            // Left..lastItem.
            int srcoffset1 = srcoffset - skipnum;
            for (int i = Source.Left - 1; (i = i + 1) <= lastItem; )
                ave[i] += (sbyte)rowBuffer[(srcoffset1 += skipnum)] * kernitem;
        }

        public override int GetRasterValue(int offset)
        {
            return (sbyte)raster[offset];
        }

        public override void SetRasterValue(int offset, int Value)
        {
            // Stores the low 8 bits as a signed byte; in the default unchecked context 200 stores
            // as 0xC8.
            raster[offset] = (byte)((sbyte)Value);
        }
    }

    internal class ByteAccessor : PixelAccessor4
    {
        private byte[] rowBuffer;
        private byte[] raster;

        public ByteAccessor(ConvolutionSource Opt)
            : base(Opt)
        {
            raster = (byte[])Source.SourceData;
        }

        public override void SetBuffer(int ypos)
        {
            rowBuffer = (byte[])Source.RowBuffers[ypos];
        }

        public override void Convolve(int srcoffset, int kernitem, int[] ave)
        {
            int lastItem = Source.Left + Source.Width - 1;
            int skipnum = Source.ChannelCount;
            int srcoffset1 = srcoffset - skipnum;
            int i;
            // When the region spans the whole accumulator from column 0, a simpler loop over
            // ave.Length gives the same sums as the general loop.
            if ((Source.Left == 0) && (Source.Width == ave.Length))
            {
                for (i = 0; i < ave.Length; i++)
                    ave[i] += (int)(rowBuffer[(srcoffset1 += skipnum)] * kernitem);
            }
            else
            {
                for (i = Source.Left - 1; (i = i + 1) <= lastItem; )
                    ave[i] += rowBuffer[(srcoffset1 += skipnum)] * kernitem;
            }
        }

        public override int GetRasterValue(int offset)
        {
            return raster[offset];
        }

        public override void SetRasterValue(int offset, int Value)
        {
            // The cast keeps only the low 8 bits in the default unchecked context, so 300 stores
            // as 44.
            raster[offset] = (byte)Value;
        }
    }

    internal class PlainByteAccessor : ByteAccessor
    {
        public PlainByteAccessor(ConvolutionSource Opt)
            : base(Opt)
        {
        }
    }

    /// <summary>
    /// Samples live in short[] but are read as unsigned, so a stored 0xFFFF reads as 65535.
    /// </summary>
    internal class UnsignedShortAccessor : PixelAccessor4
    {
        private short[] rowBuffer;
        private short[] raster;

        public UnsignedShortAccessor(ConvolutionSource Opt)
            : base(Opt)
        {
            raster = (short[])Source.SourceData;
        }

        public override void SetBuffer(int ypos)
        {
            rowBuffer = (short[])Source.RowBuffers[ypos];
        }

        public override void Convolve(int srcoffset, int kernitem, int[] ave)
        {
            int lastItem = Source.Left + Source.Width - 1;
            for (int i = Source.Left; i <= lastItem; i++)
            {
                ave[i] += (ushort)rowBuffer[srcoffset] * kernitem;
                srcoffset += Source.ChannelCount;
            }
        }

        public override int GetRasterValue(int offset)
        {
            return (ushort)raster[offset];
        }

        public override void SetRasterValue(int offset, int Value)
        {
            // Going through ushort keeps the 16-bit pattern, so 65535 is stored as the short -1
            // and reads back as 65535.
            ushort num = (ushort)Value;
            raster[offset] = (short)num;
        }
    }

    internal class PlainUnsignedShortAccessor : UnsignedShortAccessor
    {
        public PlainUnsignedShortAccessor(ConvolutionSource Opt)
            : base(Opt)
        {
        }
    }

    /// <summary>
    /// Accumulates 32-bit samples unchanged into the integer sums.
    /// </summary>
    internal class Int32Accessor : PixelAccessor4
    {
        private int[] rowBuffer;
        private int[] raster;

        public Int32Accessor(ConvolutionSource Opt)
            : base(Opt)
        {
            raster = (int[])Source.SourceData;
        }

        public override void SetBuffer(int ypos)
        {
            rowBuffer = (int[])Source.RowBuffers[ypos];
        }

        public override void Convolve(int srcoffset, int kernitem, int[] ave)
        {
            int lastItem = Source.Left + Source.Width - 1;
            for (int i = Source.Left; i <= lastItem; i++)
            {
                ave[i] += rowBuffer[srcoffset] * kernitem;
                srcoffset += Source.ChannelCount;
            }
        }

        public override int GetRasterValue(int offset)
        {
            return raster[offset];
        }

        public override void SetRasterValue(int offset, int Value)
        {
            raster[offset] = Value;
        }
    }

    internal class PlainInt32Accessor : Int32Accessor
    {
        public PlainInt32Accessor(ConvolutionSource Opt)
            : base(Opt)
        {
        }
    }

    /// <summary>
    /// Reads short[] samples as signed values, so 0xFFFF reads as -1, and stores the low 16 bits of
    /// the result.
    /// </summary>
    internal class ShortAccessor : PixelAccessor4
    {
        private short[] rowBuffer;
        private short[] raster;

        public ShortAccessor(ConvolutionSource Opt)
            : base(Opt)
        {
            raster = (short[])Source.SourceData;
        }

        public override void SetBuffer(int ypos)
        {
            rowBuffer = (short[])Source.RowBuffers[ypos];
        }

        public override void Convolve(int srcoffset, int kernitem, int[] ave)
        {
            int lastItem = Source.Left + Source.Width - 1;
            for (int i = Source.Left; i <= lastItem; i++)
            {
                ave[i] += rowBuffer[srcoffset] * kernitem;
                srcoffset += Source.ChannelCount;
            }
        }

        public override int GetRasterValue(int offset)
        {
            return raster[offset];
        }

        public override void SetRasterValue(int offset, int Value)
        {
            raster[offset] = (short)Value;
        }
    }

    /// <summary>
    /// Same reading, summing and storing of 32-bit samples as Int32Accessor.
    /// </summary>
    internal class Int32ValueAccessor : PixelAccessor4
    {
        private int[] rowBuffer;
        private int[] raster;

        public Int32ValueAccessor(ConvolutionSource Opt)
            : base(Opt)
        {
            raster = (int[])Source.SourceData;
        }

        public override void SetBuffer(int ypos)
        {
            rowBuffer = (int[])Source.RowBuffers[ypos];
        }

        public override void Convolve(int srcoffset, int kernitem, int[] ave)
        {
            int lastItem = Source.Left + Source.Width - 1;
            for (int i = Source.Left; i <= lastItem; i++)
            {
                ave[i] += rowBuffer[srcoffset] * kernitem;
                srcoffset += Source.ChannelCount;
            }
        }

        public override int GetRasterValue(int offset)
        {
            return raster[offset];
        }

        public override void SetRasterValue(int offset, int Value)
        {
            raster[offset] = Value;
        }
    }
}

using System;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
    /// <summary>
    /// Shared pixelate logic. The region is cut into cells of CellParams.Width x Height, starting
    /// at its upper left corner (cells at the right and bottom edges are cut to fit). Each cell
    /// takes one colour by CellParams.Method, read by the typed subclasses (GetSum, GetMin,
    /// GetMax, GetPixel), and every row of the cell is then blended by Blend: pixels that the cell
    /// shape leaves out (m_fillutil set) take the fill colour, the others the cell colour.
    /// </summary>
    abstract class PixelateDiffusionXfProcessor : ColorConversion.ChannelStatistics
    {
        protected ArrayDIB m_srcdib;
        protected ImGearPixelateFillParams m_fillParams;
        protected ImGearPixelateCellParams m_cellParams;
        protected int m_channel;
        protected int m_stopChannel;
        protected int m_channelCount;
        // The cell colour, indexed by absolute channel.
        protected int[] m_pixels;
        // The fill colour, indexed by absolute channel.
        protected int[] m_intfill;
        // [row in cell, column in cell]: true where the cell shape leaves the pixel to the fill.
        protected bool[,] m_fillutil;
        private int m_cellWidth;
        private int m_cellHeight;
        private Random m_random;

        public PixelateDiffusionXfProcessor(ArrayDIB srcdib, ImGearPixelateFillParams fillParams,
            ImGearPixelateCellParams cellParams, ImGearPixelateBorderParams borderParams,
            int channel, int count, IImGearRectangle rect)
            : base(srcdib, channel, count, rect)
        {
            m_srcdib = srcdib;
            m_fillParams = fillParams != null ? fillParams : new ImGearPixelateFillParams();
            m_cellParams = cellParams != null ? cellParams : new ImGearPixelateCellParams();
            m_channel = FirstChannel;
            m_stopChannel = LastChannel;
            m_channelCount = ChannelCount;
            m_pixels = new int[ChannelCount];
            m_intfill = new int[ChannelCount];
            if (m_fillParams.Color != null)
            {
                for (int c = 0; c < ChannelCount && c < m_fillParams.Color.ChannelCount; c++)
                    m_intfill[c] = m_fillParams.Color[c];
            }
            m_cellWidth = m_cellParams.Width < 1 ? 1 : m_cellParams.Width;
            m_cellHeight = m_cellParams.Height < 1 ? 1 : m_cellParams.Height;
            m_fillutil = new bool[m_cellHeight, m_cellWidth];
            if (m_cellParams.Type == ImGearPixelateCellType.Circle)
            {
                // A circle cell keeps the ellipse inscribed in the cell; the corners go to the fill.
                double rx = m_cellWidth / 2.0, ry = m_cellHeight / 2.0;
                for (int y = 0; y < m_cellHeight; y++)
                    for (int x = 0; x < m_cellWidth; x++)
                    {
                        double dx = (x + 0.5 - rx) / rx, dy = (y + 0.5 - ry) / ry;
                        m_fillutil[y, x] = dx * dx + dy * dy > 1.0;
                    }
            }
            m_random = new Random();
        }

        protected abstract void GetSum(int startOffset, int endOffset, long[] sum);
        protected abstract void GetMin(int startOffset, int endOffset, int[] min);
        protected abstract void GetMax(int startOffset, int endOffset, int[] max);
        protected abstract void GetPixel(int startOffset);
        protected abstract void Blend(int y, int startOffset, int endOffset);

        private int PixelOffset(int x, int y)
        {
            return m_srcdib.GetRowOffset(y) + x * m_channelCount;
        }

        public void Apply()
        {
            for (int cellTop = Top; cellTop <= Bottom; cellTop += m_cellHeight)
            {
                int cellBottom = Math.Min(cellTop + m_cellHeight - 1, Bottom);
                for (int cellLeft = Left; cellLeft <= Right; cellLeft += m_cellWidth)
                {
                    int cellRight = Math.Min(cellLeft + m_cellWidth - 1, Right);
                    PickCellColor(cellLeft, cellTop, cellRight, cellBottom);
                    for (int y = cellTop; y <= cellBottom; y++)
                        Blend(y - cellTop, PixelOffset(cellLeft, y), PixelOffset(cellRight, y));
                }
            }
        }

        private void PickCellColor(int left, int top, int right, int bottom)
        {
            int c;
            switch (m_cellParams.Method)
            {
                case ImGearPixelateFillMethod.Minimum:
                    int[] min = new int[m_channelCount];
                    for (c = 0; c < min.Length; c++)
                        min[c] = int.MaxValue;
                    for (int y = top; y <= bottom; y++)
                        GetMin(PixelOffset(left, y), PixelOffset(right, y), min);
                    for (c = m_channel; c <= m_stopChannel; c++)
                        m_pixels[c] = min[c];
                    break;
                case ImGearPixelateFillMethod.Maximum:
                    int[] max = new int[m_channelCount];
                    for (c = 0; c < max.Length; c++)
                        max[c] = int.MinValue;
                    for (int y = top; y <= bottom; y++)
                        GetMax(PixelOffset(left, y), PixelOffset(right, y), max);
                    for (c = m_channel; c <= m_stopChannel; c++)
                        m_pixels[c] = max[c];
                    break;
                case ImGearPixelateFillMethod.Center:
                    GetPixel(PixelOffset((left + right) / 2, (top + bottom) / 2));
                    break;
                case ImGearPixelateFillMethod.Random:
                    GetPixel(PixelOffset(m_random.Next(left, right + 1), m_random.Next(top, bottom + 1)));
                    break;
                case ImGearPixelateFillMethod.Color:
                    for (c = m_channel; c <= m_stopChannel; c++)
                        m_pixels[c] = m_intfill[c];
                    break;
                default:
                    // Average: the rounded mean of the cell's pixels.
                    long[] sum = new long[m_channelCount];
                    for (int y = top; y <= bottom; y++)
                        GetSum(PixelOffset(left, y), PixelOffset(right, y), sum);
                    long n = (long)(right - left + 1) * (bottom - top + 1);
                    for (c = m_channel; c <= m_stopChannel; c++)
                        m_pixels[c] = (int)Math.Round((double)sum[c] / n);
                    break;
            }
        }
    }
}

/*
 * Implements the pixelate reads and write-back for pixel arrays holding one 16-bit short per
 * channel. The source's Signed flag decides how those bits are read. Each read walks interleaved
 * pixels from a start offset to an inclusive end offset, handling channels m_channel through
 * m_stopChannel and stepping m_channelCount entries per pixel. Unsigned data is read through
 * ushort, so values run from 0 to 65535, and Blend converts results back through ushort before
 * storing them as short. The array belongs to the source DIB, so Blend changes the image the reads
 * come from.
 */
using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
    class ShortPixelateFilter : PixelateDiffusionXfProcessor
    {
        /// <summary>
        /// This is the same array as the source DIB's pixels. Casting to short[] throws if the
        /// pixels have any other element type.
        /// </summary>
        short[] m_distdib;
        int m_maxOffset;

        public ShortPixelateFilter(ArrayDIB srcdib, ImGearPixelateFillParams fillParams,
            ImGearPixelateCellParams cellParams, ImGearPixelateBorderParams borderParams,
            int channel, int count, IImGearRectangle rect)
            : base(srcdib, fillParams, cellParams, borderParams, channel, count, rect)
        {
            m_distdib = (short[])m_srcdib.Pixels;
            m_maxOffset = m_distdib.Length;
        }

        /// <summary>
        /// With 2 channels, start 4 and end 8, the pixels at 4, 6 and 8 are added. The sums are
        /// longs, so many 16-bit values can accumulate without wrapping.
        /// </summary>
        protected override void GetSum(int startOffset, int endOffset, long[] sum)
        {
            int c;
            if (m_srcdib.Signed)
            {
                while (startOffset <= endOffset)
                {
                    for (c = m_channel; c <= m_stopChannel; ++c)
                        sum[c] += m_distdib[startOffset + c];
                    startOffset += m_channelCount;
                }
            }
            else			// Unsigned
            {
                while (startOffset <= endOffset)
                {
                    // For unsigned data, a stored -1 (all bits set) is added here as 65535.
                    for (c = m_channel; c <= m_stopChannel; ++c)
                        sum[c] += (ushort)m_distdib[startOffset + c];
                    startOffset += m_channelCount;
                }
            }
        }
        /// <summary>
        /// The comparison and the stored value use the same interpretation, so min holds signed
        /// values in one branch and 0 to 65535 in the other. min must be seeded before the call,
        /// because its entries only decrease.
        /// </summary>
        protected override void GetMin(int startOffset, int endOffset, int[] min)
        {
            int c;
            if (m_srcdib.Signed)
            {
                while (startOffset <= endOffset)
                {
                    for (c = m_channel; c <= m_stopChannel; ++c)
                        if (m_distdib[startOffset + c] < min[c])
                            min[c] = m_distdib[startOffset + c];
                    startOffset += m_channelCount;
                }
            }
            else			// Unsigned
            {
                while (startOffset <= endOffset)
                {
                    for (c = m_channel; c <= m_stopChannel; ++c)
                        if (((ushort)m_distdib[startOffset + c]) < min[c])
                            min[c] = (ushort)m_distdib[startOffset + c];
                    startOffset += m_channelCount;
                }
            }
        }
        /// <summary>
        /// Entries only increase, using the same signed or unsigned view as GetMin, so max also
        /// needs starting values.
        /// </summary>
        protected override void GetMax(int startOffset, int endOffset, int[] max)
        {
            int c;
            if (m_srcdib.Signed)
            {
                while (startOffset <= endOffset)
                {
                    for (c = m_channel; c <= m_stopChannel; ++c)
                        if (m_distdib[startOffset + c] > max[c])
                            max[c] = m_distdib[startOffset + c];
                    startOffset += m_channelCount;
                }
            }
            else			// Unsigned
            {
                while (startOffset <= endOffset)
                {
                    for (c = m_channel; c <= m_stopChannel; ++c)
                        if (((ushort)m_distdib[startOffset + c]) > max[c])
                            max[c] = (ushort)m_distdib[startOffset + c];
                    startOffset += m_channelCount;
                }
            }
        }

        /// <summary>
        /// Fills only the selected entries of m_pixels and leaves the rest as they were. These
        /// values are the colour that Blend's cell branch mixes in.
        /// </summary>
        protected override void GetPixel(int startOffset)
        {
            int c;

            if (m_srcdib.Signed)
            {
                for (c = m_channel; c <= m_stopChannel; ++c)
                    m_pixels[c] = m_distdib[startOffset + c];
            }
            else			// Unsigned
            {
                for (c = m_channel; c <= m_stopChannel; ++c)
                    m_pixels[c] = (ushort)m_distdib[startOffset + c];
            }
        }

        /// <summary>
        /// Blends fill or cell colour into the selected channels of each pixel; f steps once per
        /// pixel to index m_fillutil.
        /// </summary>
        protected override void Blend(int y, int startOffset, int endOffset)
        {
            int f, c;
            if (m_srcdib.Signed)
            {
                // Signed values blend directly as short. For example, old -100, fill 100 and
                // opacity 0.5 give -50 + 50 + 0.5 = 0.5, stored as 0.
                f = 0;
                while (startOffset <= endOffset)
                {
                    if (m_fillutil[y, f])
                    {
                        // Every channel is stepped so that startOffset advances a full pixel per
                        // pass, but only channels in the selected range change.
                        for (c = 0; c < m_channelCount; ++c)
                        {
                            if (c >= m_channel && c <= m_stopChannel)
                                m_distdib[startOffset] = (short)(m_distdib[startOffset] * (1f - m_fillParams.Opacity) + m_intfill[c] * m_fillParams.Opacity + 0.5);
                            ++startOffset;
                        }
                    }
                    else
                    {
                        for (c = 0; c < m_channelCount; ++c)
                        {
                            if (c >= m_channel && c <= m_stopChannel)
                                m_distdib[startOffset] = (short)(m_distdib[startOffset] * (1f - m_cellParams.Opacity) + m_pixels[c] * m_cellParams.Opacity + 0.5);
                            ++startOffset;
                        }
                    }
                    ++f;
                }
            }
            else			// Unsigned
            {
                // The stored short is read as ushort, blended, truncated to ushort and then stored
                // as short bits. For example, old 60000, fill 40000 and opacity 0.5 give 50000.5,
                // which is kept as 50000 and stored as the short -15536.
                f = 0;
                while (startOffset <= endOffset)
                {
                    if (m_fillutil[y, f])
                    {
                        for (c = 0; c < m_channelCount; ++c)
                        {
                            if (c >= m_channel && c <= m_stopChannel)
                                m_distdib[startOffset] = (short)(ushort)((ushort)m_distdib[startOffset] * (1f - m_fillParams.Opacity) + m_intfill[c] * m_fillParams.Opacity + 0.5);
                            ++startOffset;
                        }
                    }
                    else
                    {
                        // The cell branch uses m_pixels, which GetPixel filled in the same 0 to
                        // 65535 view, together with the cell opacity.
                        for (c = 0; c < m_channelCount; ++c)
                        {
                            if (c >= m_channel && c <= m_stopChannel)
                                m_distdib[startOffset] = (short)(ushort)((ushort)m_distdib[startOffset] * (1f - m_cellParams.Opacity) + m_pixels[c] * m_cellParams.Opacity + 0.5);
                            ++startOffset;
                        }
                    }
                    // One step per pixel, so m_fillutil[y, f] chooses fill or cell for each pixel
                    // counted from startOffset.
                    ++f;
                }
            }
        }
    }
}

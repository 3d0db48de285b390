/*
 * Implements the pixelate reads and write-back for pixel arrays holding one int per channel. The
 * reads gather sums, minima, maxima and one pixel's values for channels m_channel through
 * m_stopChannel over interleaved pixels. Blend writes a fill or cell colour back into the same
 * array. Ints need no separate signed and unsigned paths, so every value is used exactly as
 * stored.
 */
using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
    class IntPixelateFilter : PixelateDiffusionXfProcessor
    {
        /// <summary>
        /// This is the same array as the source DIB's pixels, not a copy, so Blend changes the
        /// source image.
        /// </summary>
        int[] m_distdib;
        int m_maxOffset;

        public IntPixelateFilter(ArrayDIB srcdib, ImGearPixelateFillParams fillParams,
            ImGearPixelateCellParams cellParams, ImGearPixelateBorderParams borderParams,
            int channel, int count, IImGearRectangle rect)
            : base(srcdib, fillParams, cellParams, borderParams, channel, count, rect)
        {
            m_distdib = (int[])m_srcdib.Pixels;
            m_maxOffset = m_distdib.Length;
        }

        /// <summary>
        /// The sums are longs, so totals beyond the int range still fit: two pixels of
        /// 2,000,000,000 give 4,000,000,000. With 4 channels, start 0 and end 8, the pixels at 0, 4
        /// and 8 are read.
        /// </summary>
        protected override void GetSum(int startOffset, int endOffset, long[] sum)
        {
            while (startOffset <= endOffset)
            {
                for (int c = m_channel; c <= m_stopChannel; ++c)
                    sum[c] += m_distdib[startOffset + c];
                startOffset += m_channelCount;
            }
        }
        /// <summary>
        /// Entries of min and max only move toward more extreme values, so they must hold starting
        /// values before these calls.
        /// </summary>
        protected override void GetMin(int startOffset, int endOffset, int[] min)
        {
            while (startOffset <= endOffset)
            {
                for (int c = m_channel; c <= m_stopChannel; ++c)
                    if (m_distdib[startOffset + c] < min[c])
                        min[c] = m_distdib[startOffset + c];
                startOffset += m_channelCount;
            }
        }
        protected override void GetMax(int startOffset, int endOffset, int[] max)
        {
            while (startOffset <= endOffset)
            {
                for (int c = m_channel; c <= m_stopChannel; ++c)
                    if (m_distdib[startOffset + c] > max[c])
                        max[c] = m_distdib[startOffset + c];
                startOffset += m_channelCount;
            }
        }

        /// <summary>
        /// Only the selected entries of m_pixels are filled. They are the colour that the cell
        /// branch of Blend writes.
        /// </summary>
        protected override void GetPixel(int startOffset)
        {
            for (int c = m_channel; c <= m_stopChannel; ++c)
                m_pixels[c] = m_distdib[startOffset + c];
        }

        protected override void Blend(int y, int startOffset, int endOffset)
        {
            int f, c;
            f = 0;
            while (startOffset <= endOffset)
            {
                if (m_fillutil[y, f])
                {
                    // At or above this threshold the colour is copied unchanged instead of being
                    // blended. This keeps floating-point arithmetic, which cannot represent every
                    // int exactly, out of full-opacity results.
                    if (m_fillParams.Opacity < 0.999999) // almost 1?
                    {
                        // Partial opacity computes old * (1 - opacity) + colour * opacity + 0.5
                        // and truncates it to int. For example, old 1000, fill 3000 and opacity
                        // 0.5 give 2000.5, stored as 2000.
                        for (c = 0; c < m_channelCount; ++c)
                        {
                            if (c >= m_channel && c <= m_stopChannel)
                                m_distdib[startOffset] = (int)(m_distdib[startOffset] * (1f - m_fillParams.Opacity) + m_intfill[c] * m_fillParams.Opacity + 0.5);
                            ++startOffset;
                        }
                    }
                    else
                    {
                        // Every channel is still stepped so that startOffset moves a whole pixel,
                        // but only the selected channels take the colour.
                        for (c = 0; c < m_channelCount; ++c)
                        {
                            if (c >= m_channel && c <= m_stopChannel)
                                m_distdib[startOffset] = m_intfill[c];
                            ++startOffset;
                        }
                    }
                }
                else
                {
                    // Cell pixels follow the same rule, using m_pixels and the cell opacity in
                    // place of the fill colour and fill opacity.
                    if (m_cellParams.Opacity < 0.999999) // almost 1?
                    {
                        for (c = 0; c < m_channelCount; ++c)
                        {
                            if (c >= m_channel && c <= m_stopChannel)
                                m_distdib[startOffset] = (int)(m_distdib[startOffset] * (1f - m_cellParams.Opacity) + m_pixels[c] * m_cellParams.Opacity + 0.5);
                            ++startOffset;
                        }
                    }
                    else
                    {
                        for (c = 0; c < m_channelCount; ++c)
                        {
                            if (c >= m_channel && c <= m_stopChannel)
                                m_distdib[startOffset] = m_pixels[c];
                            ++startOffset;
                        }
                    }
                }
                // f advances once per pixel, so m_fillutil[y, f] picks fill or cell for each pixel
                // of the span.
                ++f;
            }
        }
    }
}

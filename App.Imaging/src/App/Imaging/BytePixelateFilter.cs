/*
 * Implements the per-pixel reads and the write-back of a pixelate effect for pixel arrays that
 * hold one byte per channel. It relies on shared state from the base processor: m_channel,
 * m_stopChannel, m_channelCount, m_pixels, m_fillutil and m_intfill. The sum, minimum, maximum and
 * single-pixel reads gather values for channels m_channel through m_stopChannel over a run of
 * interleaved pixels. Blend then mixes a fill or cell colour back into those channels. Every
 * method checks the source's Signed flag and, when it is set, reads each byte as an sbyte. Blend
 * writes into the same array the reads use, so any read made after blending the same pixels sees
 * blended values.
 */
using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
    class BytePixelateFilter : PixelateDiffusionXfProcessor
    {
        /// <summary>
        /// This is the source DIB's own pixel array. Casting it to byte[] is a reference
        /// conversion, not a copy, so Blend changes the source image in place.
        /// </summary>
        byte[] m_distdib;
        int m_maxOffset;


        public BytePixelateFilter(ArrayDIB srcdib, ImGearPixelateFillParams fillParams,
            ImGearPixelateCellParams cellParams, ImGearPixelateBorderParams borderParams,
            int channel, int count, IImGearRectangle rect)
            : base(srcdib, fillParams, cellParams, borderParams, channel, count, rect)
        {
            // If the pixel array has any element type other than byte, this cast throws.
            m_distdib = (byte[])m_srcdib.Pixels;
            m_maxOffset = m_distdib.Length;
        }

        protected override void GetSum(int startOffset, int endOffset, long[] sum)
        {
            int c;
            if (m_srcdib.Signed)
            {
                // Offsets are array indices of a pixel's first channel. Each pass adds one pixel's
                // selected channels and then steps a whole pixel. The bound is inclusive: with 3
                // channels, start 0 and end 6, the pixels at 0, 3 and 6 are summed. An end below
                // the start sums nothing.
                while (startOffset <= endOffset)
                {
                    // Casting to sbyte reads the byte as two's complement, so a stored 200 counts
                    // as -56.
                    for (c = m_channel; c <= m_stopChannel; ++c)
                        sum[c] += (sbyte)m_distdib[startOffset + c];
                    startOffset += m_channelCount;
                }
            }
            else			// Unsigned
            {
                // Unsigned data adds each byte as a value from 0 to 255.
                while (startOffset <= endOffset)
                {
                    for (c = m_channel; c <= m_stopChannel; ++c)
                        sum[c] += m_distdib[startOffset + c];
                    startOffset += m_channelCount;
                }
            }
        }
        /// <summary>
        /// Entries of min only ever decrease, so min must hold starting values for the selected
        /// channels before the call. Channels outside m_channel..m_stopChannel are never touched.
        /// </summary>
        protected override void GetMin(int startOffset, int endOffset, int[] min)
        {
            int c;
            if (m_srcdib.Signed)
            {
                while (startOffset <= endOffset)
                {
                    for (c = m_channel; c <= m_stopChannel; ++c)
                        if ((int)(sbyte)m_distdib[startOffset + c] < min[c])
                            min[c] = (sbyte)m_distdib[startOffset + c];
                    startOffset += m_channelCount;
                }
            }
            else			// Unsigned
            {
                while (startOffset <= endOffset)
                {
                    for (c = m_channel; c <= m_stopChannel; ++c)
                        if (((int)m_distdib[startOffset + c]) < min[c])
                            min[c] = m_distdib[startOffset + c];
                    startOffset += m_channelCount;
                }
            }
        }
        /// <summary>
        /// This mirrors GetMin: entries only increase, so max needs starting values, and only the
        /// selected channels change.
        /// </summary>
        protected override void GetMax(int startOffset, int endOffset, int[] max)
        {
            int c;
            if (m_srcdib.Signed)
            {
                while (startOffset <= endOffset)
                {
                    for (c = m_channel; c <= m_stopChannel; ++c)
                        if ((int)(sbyte)m_distdib[startOffset + c] > max[c])
                            max[c] = (sbyte)m_distdib[startOffset + c];
                    startOffset += m_channelCount;
                }
            }
            else			// Unsigned
            {
                while (startOffset <= endOffset)
                {
                    for (c = m_channel; c <= m_stopChannel; ++c)
                        if (((int)m_distdib[startOffset + c]) > max[c])
                            max[c] = m_distdib[startOffset + c];
                    startOffset += m_channelCount;
                }
            }
        }

        /// <summary>
        /// Copies the selected channels of the one pixel at startOffset into the shared m_pixels,
        /// sign-extending them when the source is signed. Entries for other channels keep whatever
        /// they held. Blend's cell branch uses these values.
        /// </summary>
        protected override void GetPixel(int startOffset)
        {
            int c;

            if (m_srcdib.Signed)
            {
                for (c = m_channel; c <= m_stopChannel; ++c)
                    m_pixels[c] = (sbyte)m_distdib[startOffset + c];
            }
            else			// Unsigned
            {
                for (c = m_channel; c <= m_stopChannel; ++c)
                    m_pixels[c] = m_distdib[startOffset + c];
            }
        }

        /// <summary>
        /// Each pixel from startOffset to endOffset is mixed as old * (1 - opacity) + colour *
        /// opacity + 0.5 and then truncated. Where m_fillutil[y, f] is set, the colour is m_intfill
        /// with the fill opacity; otherwise it is m_pixels with the cell opacity. Unsigned example:
        /// old 100, colour 200 and opacity 0.25 give 75 + 50 + 0.5 = 125.5, stored as 125.
        /// </summary>
        protected override void Blend(int y, int startOffset, int endOffset)
        {
            int f, c;
            if (m_srcdib.Signed)
            {
                // Like the reads, the blend changes only the selected channels.
                f = 0;
                while (startOffset <= endOffset)
                {
                    if (m_fillutil[y, f])
                    {
                        // The loop visits every channel, so startOffset moves forward one whole
                        // pixel per pass and f stays in step with the pixels, even though only
                        // some channels are written.
                        for (c = 0; c < m_channelCount; ++c)
                        {
                            // The result passes through sbyte before byte, so a negative blend is
                            // stored as its two's-complement byte. The signed reads then interpret
                            // it the same way.
                            if (c >= m_channel && c <= m_stopChannel)
                                m_distdib[startOffset] = (byte)(sbyte)((sbyte)m_distdib[startOffset] * (1f - m_fillParams.Opacity) + m_intfill[c] * m_fillParams.Opacity + 0.5);
                            ++startOffset;
                        }
                    }
                    else
                    {
                        for (c = 0; c < m_channelCount; ++c)
                        {
                            if (c >= m_channel && c <= m_stopChannel)
                                m_distdib[startOffset] = (byte)(sbyte)((sbyte)m_distdib[startOffset] * (1f - m_cellParams.Opacity) + m_pixels[c] * m_cellParams.Opacity + 0.5);
                            ++startOffset;
                        }
                    }
                    // f is 0 for the pixel at startOffset and rises once per pixel, so it is a
                    // column offset from the start of the span.
                    ++f;
                }
            }
            else			// Unsigned
            {
                f = 0;
                while (startOffset <= endOffset)
                {
                    if (m_fillutil[y, f])
                    {
                        for (c = 0; c < m_channelCount; ++c)
                        {
                            // Unsigned data is blended as 0 to 255 and the truncated result is
                            // stored straight back as a byte.
                            if (c >= m_channel && c <= m_stopChannel)
                                m_distdib[startOffset] = (byte)((byte)m_distdib[startOffset] * (1f - m_fillParams.Opacity) + m_intfill[c] * m_fillParams.Opacity + 0.5);
                            ++startOffset;
                        }
                    }
                    else
                    {
                        for (c = 0; c < m_channelCount; ++c)
                        {
                            if (c >= m_channel && c <= m_stopChannel)
                                m_distdib[startOffset] = (byte)((byte)m_distdib[startOffset] * (1f - m_cellParams.Opacity) + m_pixels[c] * m_cellParams.Opacity + 0.5);
                            ++startOffset;
                        }
                    }
                    ++f;
                }
            }
        }
    }
}

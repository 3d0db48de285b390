using System;
using ImageGear.Core;

namespace App.Metadata
{
    /// <summary>
    /// Collection of helpful functions for color manipulations.
    /// </summary>
    sealed internal class PaletteHelper
    {
        #region Checkers

        static readonly int _minColors = 2;

        /// <summary>
        /// Get count of colors per grayscale image of specified depth.
        /// </summary>
        /// <param name="depth">Color depth</param>
        /// <returns>Count of colors for an image with specified depth</returns>
        public static int GetEntryCount(int depth)
        {
            // Depths above 8 have no palette and return 0. For example, a depth of 4 gives 16
            // entries.
            return (depth > 8) ? 0 : 1 << depth;
        }

        /// <summary>
        /// Compares RGB against RGB in grayscale manner
        /// </summary>
        /// <param name="rgbq1">first value</param>
        /// <param name="rgbq2">Second value</param>
        /// <returns>true if first rgb level less or equal than second one and false otherwise</returns>
        public static bool IsLessOrEqual(IImGearRGBQuad rgbq1, IImGearRGBQuad rgbq2)
        {
            // This is a per-channel comparison; two colors can each fail to be less than or equal
            // to the other.
            return (rgbq1.Red <= rgbq2.Red && rgbq1.Green <= rgbq2.Green && rgbq1.Blue <= rgbq2.Blue);
        }

        /// <summary>
        /// Check if the palette has ascending gray scheme. 
        /// </summary>
        /// <param name="quad">Palette to check</param>
        /// <returns>true if palette is a normalized gray one with ascending values and false otherwise</returns>
        public static bool IsGrayscaleAscending(ImGearRGBQuad[] quad)
        {
            // zero length palette should be treated as invalid
            if (quad == null || _minColors > quad.Length)
            {
                return false;
            }

            for (int i = 1; i < quad.Length; i++)
            {
                if (!IsLessOrEqual(quad[i - 1], quad[i]) || !quad[i].IsGray())
                {
                    return false;
                }
            }

            // The loop checks IsGray only from index 1 onward, so entry 0 is checked here.
            return quad[0].IsGray();
        }

        /// <summary>
        /// Check if the palette has descending gray scheme. 
        /// </summary>
        /// <param name="quad">Palette to check</param>
        /// <returns>true if palette is a normalized gray one with descending values and false otherwise</returns>
        public static bool IsGrayscaleDescending(ImGearRGBQuad[] quad)
        {
            // zero length palette should be treated as invalid
            if (quad == null || _minColors > quad.Length)
            {
                return false;
            }

            for (int i = 1; i < quad.Length; i++)
            {
                if (!IsLessOrEqual(quad[i], quad[i - 1]) || !quad[i].IsGray())
                {
                    return false;
                }
            }

            return quad[0].IsGray();
        }

        /// <summary>
        /// Check if the palette has ascending gray scheme with normalized values. 
        /// </summary>
        /// <param name="quad">Palette to check</param>
        /// <returns>true if palette is a normalized gray one with ascending, normalized values and false otherwise</returns>
        public static bool IsLinearGrayRamp(ImGearRGBQuad[] quad)
        {
            // zero length palette should be treated as invalid
            if (quad == null || _minColors > quad.Length)
            {
                return false;
            }

            // DepthPerComponent = 1<<depth
            int depth = 1;
            // This derives the bit depth from the entry count, giving the number of bits needed to
            // index the last entry. For example, 16 entries give n = 7, 3, 1 and depth 4; 256
            // entries give depth 8.
            for (int n = (quad.Length - 1) >> 1; n > 0; n >>= 1)
                depth++;
            // The mask is the top index for that depth, for example 15 at depth 4. Adding half of
            // it before dividing rounds to nearest: entry 1 at depth 4 gives (255 + 7) / 15 = 17.
            int quantization = (int)BitUtils.GetMask(depth);
            int halfQuantization = quantization / 2;
            if (quantization == 0)
            {
                return false;
            }

            for (int i = 0; i < quad.Length; i++)
            {
                if (!quad[i].IsGray())
                {
                    return false;
                }

                // calculate quantum for grayscale palette
                byte quad_conv = (byte)((255 * i + halfQuantization) / quantization);

                if (quad_conv != quad[i].Red)
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Check if the palette has descending gray scheme with normalized values. 
        /// </summary>
        /// <param name="quad">Palette to check</param>
        /// <returns>true if palette is a normalized gray one with descending, normalized values and false otherwise</returns>
        public static bool IsLinearGrayRampReversed(ImGearRGBQuad[] quad)
        {
            // zero length palette should be treated as invalid
            if (quad == null || _minColors > quad.Length)
            {
                return false;
            }

            // DepthPerComponent = 1<<depth
            int depth = 1;
            for (int n = (quad.Length - 1) >> 1; n > 0; n >>= 1)
                depth++;
            int quantization = (int)BitUtils.GetMask(depth);
            int halfQuantization = quantization / 2;
            if (quantization == 0)
                return false;
            for (int i = 0; i < quad.Length; i++)
            {
                if (!quad[i].IsGray())
                    return false;
                // calculate quantum for grayscale palette
                byte quad_conv = (byte)((255 * (quad.Length - 1 - i) + halfQuantization) / quantization);
                if (quad_conv != quad[i].Red)
                    return false;
            }
            return true;
        }
        #endregion

        #region Constructors

        /// <summary>
        /// Create black-and-white palette.
        /// </summary>
        /// <param name="depth">Color depth</param>
        /// <returns>Created palette</returns>
        public static ImGearRGBQuad[] CreateGrayPalette(int depth)
        {
            ImGearRGBQuad[] palette = CreateEmptyPalette(depth);

            // This has the same rounding as IsLinearGrayRamp, so a palette created here passes
            // that check for the same depth.
            int colors = (int)MathHelper.MaxValuesByBitDepth[depth];
            int halfColors = (int)MathHelper.HalfValueByBitDepth[depth];
            int total = palette.Length;

            // The loop fills from the last entry down to 0; with depth above 8 the palette is
            // empty and nothing is filled.
            while (total-- != 0)
            {
                palette[total].Green = palette[total].Blue = palette[total].Red = (byte)((255 * total + halfColors) / colors);
            }
            return palette;
        }

        /// <summary>
        /// Create white-and-black complementary palette.
        /// </summary>
        /// <param name="depth">Color depth</param>
        /// <returns>Created palette</returns>
        public static ImGearRGBQuad[] CreateInvertedGrayPalette(int depth)
        {
            ImGearRGBQuad[] palette = CreateEmptyPalette(depth);

            int colors = (int)MathHelper.MaxValuesByBitDepth[depth];
            int halfColors = (int)MathHelper.HalfValueByBitDepth[depth];
            int total = palette.Length;

            while (total-- != 0)
            {
                // The result is the exact mirror of CreateGrayPalette. For example, at depth 1 the
                // entries are 255 and 0.
                palette[total].Green = palette[total].Blue = palette[total].Red = (byte)(255 - (255 * total + halfColors) / colors);
            }
            return palette;
        }

        /// <summary>
        /// Create inverted palette out of source one
        /// </summary>
        /// <param name="quads">Original palette</param>
        public static void InvertPalette(ImGearRGBQuad[] quads)
        {
            for (int i = 0; i < quads.Length; i++)
            {
                // The Reserved byte is left unchanged.
                quads[i].Red = (byte)(255 - quads[i].Red);
                quads[i].Blue = (byte)(255 - quads[i].Blue);
                quads[i].Green = (byte)(255 - quads[i].Green);
            }
        }

        /// <summary>
        /// Create a new palette from source palette with altered depth
        /// </summary>
        /// <param name="src_palette">Source palette that will be remade</param>
        /// <param name="depth">New depth</param>
        /// <returns>Palette with altered depth</returns>
        public static ImGearRGBQuad[] ResamplePalette(ImGearRGBQuad[] src_palette, int depth)
        {
            ImGearRGBQuad[] palette = CreateEmptyPalette(depth);

            int colors = (int)MathHelper.MaxValuesByBitDepth[depth];
            int halfColors = (int)MathHelper.HalfValueByBitDepth[depth];
            int src_max = src_palette.Length - 1;
            int total = palette.Length;
            while (total-- != 0)
            {
                // This maps each destination index proportionally onto the source range with
                // rounding. For example, going from 16 entries to depth 1 picks source indices 0
                // and 15.
                int dest_index = (halfColors + total * src_max) / colors;

                palette[total] = src_palette[dest_index];
            }
            return palette;
        }

        /// <summary>
        /// Create new palette out of original one
        /// </summary>
        /// <param name="palette">Palette to copy from</param>
        /// <param name="depth">Color depth</param>
        /// <returns>Created palette</returns>
        public static ImGearRGBQuad[] CopyPalette(ImGearRGBQuad[] palette, int depth)
        {
            ImGearRGBQuad[] pal = CreateEmptyPalette(depth);

            // A longer source is truncated, and a shorter one leaves the remaining entries
            // default.
            System.Array.Copy(palette, 0, pal, 0, System.Math.Min(palette.Length, pal.Length));
            return pal;
        }

        /// <summary>
        /// Create new empty palette for the specified depth
        /// </summary>
        /// <param name="depth">Color depth</param>
        /// <returns>Created palette</returns>
        public static ImGearRGBQuad[] CreateEmptyPalette(int depth)
        {
            return new ImGearRGBQuad[GetEntryCount(depth)];
        }

        #endregion

        public static void ReadQuad(ref ImGearRGBQuad rgbq, byte[] pointer, int offset)
        {
            // The byte order in the buffer is B, G, R, reserved, four bytes per entry.
            rgbq.Blue = pointer[offset];
            rgbq.Green = pointer[offset + 1];
            rgbq.Red = pointer[offset + 2];
            rgbq.Reserved = pointer[offset + 3];
        }

        public static void ReadPalette(ImGearRGBQuad[] pal, byte[] pointer, int offset)
        {
            for (int i = 0; i < pal.Length; i++)
            {
                ReadQuad(ref pal[i], pointer, offset);
                offset += QuadSize;
            }
        }

        private PaletteHelper()
        {
        }

        public static readonly int QuadSize = 4;
    }
}

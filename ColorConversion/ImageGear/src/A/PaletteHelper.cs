/*
 * Static helpers for palettes of byte-channel colour entries: sizing a palette from a bit depth,
 * building gray and inverted gray ramps, testing whether a palette is a monotonic or evenly spaced
 * gray ramp, inverting, resampling or resizing one, and filling entries from a byte buffer. Every
 * builder and resizer sizes its output through CreatePalette and GetPaletteLength, so depths above
 * 8 give empty arrays. The gray-ramp tests share the MinPaletteLength guard, and the monotonic
 * ones share the channel-wise comparison IsLessOrEqual.
 */
namespace A
{
    using ImageGear.Core;
    using System;

    internal sealed class PaletteHelper
    {
        /// <summary>
        /// The private constructor stops the class being instantiated; every member is static.
        /// </summary>
        private PaletteHelper()
        {
        }

        /// <summary>
        /// Depths up to 8 give 2^bitDepth entries (4 gives 16, 8 gives 256); any greater depth
        /// gives 0.
        /// </summary>
        public static int GetPaletteLength(int bitDepth)
        {
            if (bitDepth > 8)
            {
                return 0;
            }
            return (1 << bitDepth);
        }

        /// <summary>
        /// Channel-wise test that is true only when Red, Green and Blue are each no greater in
        /// first; Reserved is ignored. It is not a total order: (10,20,0) and (20,10,0) each fail
        /// against the other.
        /// </summary>
        public static bool IsLessOrEqual(IImGearRGBQuad first, IImGearRGBQuad second)
        {
            return ((first.Red <= second.Red) && ((first.Green <= second.Green) && (first.Blue <= second.Blue)));
        }

        public static bool IsAscendingGrayPalette(ImGearRGBQuad[] palette)
        {
            // A null palette, or one with fewer than MinPaletteLength entries, is reported as not
            // being a gray ramp.
            if ((palette == null) || (MinPaletteLength > palette.Length))
            {
                return false;
            }
            // From index 1 on, each entry must be gray and at least as large on every channel as
            // the one before it. Equal neighbours pass, so a palette of identical grays is both
            // ascending and descending.
            for (int i = 1; i < palette.Length; i++)
            {
                if (!IsLessOrEqual(palette[i - 1], palette[i]) || !palette[i].IsGray())
                {
                    return false;
                }
            }
            // The loop checks gray-ness only from index 1, so the first entry is tested here.
            return palette[0].IsGray();
        }

        public static bool IsDescendingGrayPalette(ImGearRGBQuad[] palette)
        {
            if ((palette == null) || (MinPaletteLength > palette.Length))
            {
                return false;
            }
            for (int i = 1; i < palette.Length; i++)
            {
                // This is the same walk as IsAscendingGrayPalette with the comparison reversed:
                // each entry must be no greater on any channel than its predecessor.
                if (!IsLessOrEqual(palette[i], palette[i - 1]) || !palette[i].IsGray())
                {
                    return false;
                }
            }
            return palette[0].IsGray();
        }

        public static bool IsLinearGrayPalette(ImGearRGBQuad[] palette)
        {
            if ((palette == null) || (MinPaletteLength > palette.Length))
            {
                return false;
            }
            // num ends as the bit count of Length - 1. For 256 entries, 255 shifts to 127, 63, 31,
            // 15, 7, 3 and 1, giving 8. For 16 entries it gives 4, and for 2 entries the loop
            // never runs, so num stays 1.
            int num = 1;
            for (int i = (palette.Length - 1) >> 1; i > 0; i = i >> 1)
            {
                num++;
            }
            int index = (int)WS.H(num);
            // Half the divisor is added before dividing, so the integer quotient rounds to the
            // nearest value instead of truncating.
            int num2 = index / 2;
            // A zero divisor returns false instead of dividing by zero.
            if (index == 0)
            {
                return false;
            }
            for (int j = 0; j < palette.Length; j++)
            {
                if (!palette[j].IsGray())
                {
                    return false;
                }
                // The expected level for entry j is 255*j/index rounded to nearest. Only Red is
                // compared; Green and Blue are covered only by the IsGray check above.
                byte num4 = (byte) (((0xff * j) + num2) / index);
                if (num4 != palette[j].Red)
                {
                    return false;
                }
            }
            return true;
        }

        public static bool IsInvertedLinearGrayPalette(ImGearRGBQuad[] palette)
        {
            if ((palette == null) || (MinPaletteLength > palette.Length))
            {
                return false;
            }
            int num = 1;
            for (int i = (palette.Length - 1) >> 1; i > 0; i = i >> 1)
            {
                num++;
            }
            int index = (int)WS.H(num);
            int num2 = index / 2;
            if (index == 0)
            {
                return false;
            }
            for (int j = 0; j < palette.Length; j++)
            {
                if (!palette[j].IsGray())
                {
                    return false;
                }
                // This mirrors IsLinearGrayPalette, but the expected level for entry j is computed
                // from position Length - 1 - j, so the largest value must come first.
                byte num4 = (byte) (((0xff * ((palette.Length - 1) - j)) + num2) / index);
                if (num4 != palette[j].Red)
                {
                    return false;
                }
            }
            return true;
        }

        public static ImGearRGBQuad[] CreatePalette(int bitDepth)
        {
            return new ImGearRGBQuad[GetPaletteLength(bitDepth)];
        }

        public static ImGearRGBQuad[] CreateGrayPalette(int bitDepth)
        {
            ImGearRGBQuad[] quadArray = CreatePalette(bitDepth);
            // bitDepth indexes ZE.C and ZE.D directly, so it must lie within those tables. The
            // first is the divisor and the second the rounding term, in the same formula
            // IsLinearGrayPalette checks.
            int index = (int)ZE.C[bitDepth];
            int num2 = (int)ZE.D[bitDepth];
            int i = quadArray.Length;
            // Entries are filled from the last one down to index 0. Each gets the same byte in all
            // three colour channels, and Reserved keeps its default.
            while (i-- != 0)
            {
                byte num4 = (byte) (((0xff * i) + num2) / index);
                quadArray[i].Green = quadArray[i].Blue = quadArray[i].Red = num4;
            }
            return quadArray;
        }

        public static ImGearRGBQuad[] CreateInvertedGrayPalette(int bitDepth)
        {
            ImGearRGBQuad[] quadArray = CreatePalette(bitDepth);
            int index = (int)ZE.C[bitDepth];
            int num2 = (int)ZE.D[bitDepth];
            int i = quadArray.Length;
            while (i-- != 0)
            {
                // Each entry is 255 minus the value CreateGrayPalette would put at the same index
                // for the same depth.
                byte num4 = (byte) (0xff - (((0xff * i) + num2) / index));
                quadArray[i].Green = quadArray[i].Blue = quadArray[i].Red = num4;
            }
            return quadArray;
        }

        public static void InvertPalette(ImGearRGBQuad[] palette)
        {
            // Each colour channel is inverted in place, so 200 becomes 55. Reserved is untouched,
            // and applying the method twice restores the palette.
            for (int i = 0; i < palette.Length; i++)
            {
                palette[i].Red = (byte) (0xff - palette[i].Red);
                palette[i].Blue = (byte) (0xff - palette[i].Blue);
                palette[i].Green = (byte) (0xff - palette[i].Green);
            }
        }

        public static ImGearRGBQuad[] ResamplePalette(ImGearRGBQuad[] source, int bitDepth)
        {
            ImGearRGBQuad[] quadArray = CreatePalette(bitDepth);
            int num = (int)ZE.C[bitDepth];
            int num2 = (int)ZE.D[bitDepth];
            int num3 = source.Length - 1;
            int i = quadArray.Length;
            while (i-- != 0)
            {
                // Target entry i takes source entry (ZE.D + i*(source.Length-1)) / ZE.C, copying
                // one existing colour per slot with no blending. The source must be non-empty and
                // the quotient must stay below source.Length.
                int index = (num2 + (i * num3)) / num;
                quadArray[i] = source[index];
            }
            return quadArray;
        }

        public static ImGearRGBQuad[] ResizePalette(ImGearRGBQuad[] source, int bitDepth)
        {
            ImGearRGBQuad[] quadArray = CreatePalette(bitDepth);
            // Only the leading entries that fit are copied. A larger target keeps default entries
            // past the source length and a smaller one drops the tail: 4 entries resized to depth
            // 1 keep the first 2.
            Array.Copy(source, 0, quadArray, 0, Math.Min(source.Length, quadArray.Length));
            return quadArray;
        }

        public static void Read(ref ImGearRGBQuad quad, byte[] buffer, int offset)
        {
            // The buffer stores each entry as four bytes in Blue, Green, Red, Reserved order.
            quad.Blue = buffer[offset];
            quad.Green = buffer[offset + 1];
            quad.Red = buffer[offset + 2];
            quad.Reserved = buffer[offset + 3];
        }

        public static void Read(ImGearRGBQuad[] palette, byte[] buffer, int offset)
        {
            int index = 0;
            // Reads palette.Length consecutive entries, advancing QuadSize bytes each time, so the
            // buffer must hold offset + 4 * palette.Length bytes. offset is a local copy, so the
            // caller's value is unchanged.
            while (index < palette.Length)
            {
                Read(ref palette[index], buffer, offset);
                index++;
                offset += QuadSize;
            }
        }

        /// <summary>
        /// This is the shortest palette the gray-ramp tests accept.
        /// </summary>
        private static readonly int MinPaletteLength = 2;
        /// <summary>
        /// This is the number of bytes per entry in the buffers Read consumes.
        /// </summary>
        public static readonly int QuadSize = 4;
    }
}

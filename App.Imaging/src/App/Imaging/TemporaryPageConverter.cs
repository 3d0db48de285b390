/*
 * Temporarily converts a raster page into a format that a named effect accepts, and converts it
 * back afterwards. The constructor compares the page's color space and bit depth with the rows for
 * that name in the effect table, and converts whatever has no matching row. It records what it
 * changed in fields that Restore reads. Call Restore after the effect has run.
 */
using System;
using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
    internal class TemporaryPageConverter
    {
        /// <summary>
        /// Each row says that the named effect accepts pages of that total bit depth and color
        /// space. A name may appear in several rows, and a name that is not in the table matches no
        /// row.
        /// </summary>
        public static TemporaryPageConverter.Effect[] GetEffectTable()
        {
            return new TemporaryPageConverter.Effect[]
            {
                new TemporaryPageConverter.Effect("MonochromeFilm", 24, ImGearColorSpaceIDs.RGB),
                new TemporaryPageConverter.Effect("MonochromeFilm", 48, ImGearColorSpaceIDs.RGB),
                new TemporaryPageConverter.Effect("RGB16", 24, ImGearColorSpaceIDs.RGB),
                new TemporaryPageConverter.Effect("RGB16", 48, ImGearColorSpaceIDs.RGB),
                new TemporaryPageConverter.Effect("RGB8", 24, ImGearColorSpaceIDs.RGB),
                new TemporaryPageConverter.Effect("Vignette", 24, ImGearColorSpaceIDs.RGB),
                new TemporaryPageConverter.Effect("Vignette", 48, ImGearColorSpaceIDs.RGB),
                new TemporaryPageConverter.Effect("Vignette", 32, ImGearColorSpaceIDs.RGBA),
                new TemporaryPageConverter.Effect("Vignette", 64, ImGearColorSpaceIDs.RGBA)
            };
        }

        /// <summary>
        /// This reverts only what the constructor converted. It applies the color space first and
        /// then the saved channel depths.
        /// </summary>
        public void Restore()
        {
            if (this.originalColorSpace != ImGearColorSpaceIDs.RGB)
            {
                ImGearRasterProcessing.ConvertColorSpace(this.page, new ImGearColorSpace(this.originalColorSpace));
            }
            if (this.originalBitDepth != -1)
            {
                ImGearRasterProcessing.ChangeChannelDepths(this.page, this.originalChannelDepths);
            }
        }

        public TemporaryPageConverter(ImGearRasterPage page, string name)
        {
            this.page = page;
            // The value -1 for the bit depth and RGB for the color space mean that nothing was
            // converted, so Restore skips that step.
            this.originalBitDepth = -1;
            this.originalColorSpace = ImGearColorSpaceIDs.RGB;
            TemporaryPageConverter.Effect[] array = TemporaryPageConverter.GetEffectTable();
            bool flag = true;
            bool flag2 = true;
            int bitDepth = page.DIB.BitDepth;
            // The channel depths are read before any conversion, so Restore can put back the
            // page's own depths.
            this.originalChannelDepths = page.DIB.ChannelDepths;
            ImGearColorSpaceIDs value = page.DIB.ColorSpace.Value;
            bool flag3 = false;
            // A criterion counts as supported when any row with this name matches it. The bit
            // depth and the color space are checked independently, so they may match on different
            // rows.
            for (int i = 0; i < array.Length; i++)
            {
                if (array[i].bit == 48 && array[i].name.Equals(name))
                {
                    flag3 = true;
                }
                if (array[i].bit == bitDepth && array[i].name.Equals(name))
                {
                    flag2 = false;
                }
                if (array[i].colorspace == value && array[i].name.Equals(name))
                {
                    flag = false;
                }
            }
            if (flag)
            {
                this.originalColorSpace = value;
                ImGearRasterProcessing.ConvertColorSpace(page, new ImGearColorSpace(ImGearColorSpaceIDs.RGB));
            }
            if (flag2)
            {
                this.originalBitDepth = bitDepth;
                // For example, with "RGB16" a 32-bit page has no 32-bit row, and "RGB16" has a
                // 48-bit row, so the page becomes 16,16,16. With "RGB8" there is no 48-bit row, so
                // it becomes 8,8,8.
                if (flag3)
                {
                    ImGearRasterProcessing.ChangeChannelDepths(page, new int[]
                    {
                        16,
                        16,
                        16
                    });
                    return;
                }
                ImGearRasterProcessing.ChangeChannelDepths(page, new int[]
                {
                    8,
                    8,
                    8
                });
            }
        }

        private ImGearColorSpaceIDs originalColorSpace;

        private int originalBitDepth;

        private int[] originalChannelDepths;

        private ImGearRasterPage page;

        public struct Effect
        {
            public Effect(string name, int bit, ImGearColorSpaceIDs colorspace)
            {
                this.name = name;
                this.bit = bit;
                this.colorspace = colorspace;
            }

            public string name;

            public int bit;

            public ImGearColorSpaceIDs colorspace;
        }
    }
}

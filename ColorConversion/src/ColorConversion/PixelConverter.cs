/*
 * Base for per-pixel converters that write three output bytes per pixel, in blue, green, red order
 * as the subclasses produce them. The constructor captures layout from the image and keeps the
 * caller's LUT and contrast LUT only when they fit; otherwise those fields stay null and
 * subclasses skip or replace those steps. It also builds an extra-channel blender when the colour
 * space needs one. Create chooses the subclass from the channel depths, the colour space and
 * alpha. Callers then call GetPixel per pixel and ResetRow on row changes, which only some
 * subclasses act on.
 */
namespace ColorConversion
{
    using System;

    internal abstract class PixelConverter
    {
        protected int RowStride;
        protected int ChannelCount;
        protected int ColorChannelCount;
        protected global::ImageGear.Core.ImGearLUT Lut;
        protected global::ImageGear.Core.ImGearRGBLUT ContrastLut;
        protected bool HasExtraChannels;
        protected global::ImageGear.Core.ImGearExtraChannelInfo[] ExtraChannelInfos;
        /// <summary>
        /// Set only when the colour space has extra channels and their info is present; subclasses
        /// skip extra-channel blending when it is null.
        /// </summary>
        protected ExtraChannelBlender extraChannelProcessor;

        public PixelConverter(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.ImGearDisplayChannels dispChannels, ImageExport.ExporterState exporterState)
        {
            this.RowStride = dib.GetRowStride();
            this.ChannelCount = dib.ChannelCount;
            this.ColorChannelCount = dib.ColorSpace.ColorChannelCount;
            this.HasExtraChannels = dib.ColorSpace.ContainsExtra;
            this.ExtraChannelInfos = dib.ExtraChannelInfo;
            if (this.HasExtraChannels && (this.ExtraChannelInfos != null))
            {
                this.extraChannelProcessor = new ExtraChannelBlender(dib.ColorSpace.ExtraStartIndex, this.ExtraChannelInfos, dispChannels, exporterState);
            }
            this.Lut = null;
            // Only a full or linear LUT mapping exactly the image's bit depth to 8 bits is kept;
            // any other LUT leaves Lut null.
            if (((LUT != null) && ((LUT is global::ImageGear.Core.ImGearFullLUT) || (LUT is global::ImageGear.Core.ImGearLinearLUT))) && ((LUT.InputDepth == dib.BitDepth) && (LUT.OutputDepth == 8)))
            {
                this.Lut = LUT;
            }
            this.ContrastLut = null;
            if ((ContrastLUT != null) && (ContrastLUT is global::ImageGear.Core.ImGearRGBLUT))
            {
                global::ImageGear.Core.ImGearRGBLUT vlut = (global::ImageGear.Core.ImGearRGBLUT) ContrastLUT;
                // All three component LUTs must exist and map 8 bits to 8 bits, because subclasses
                // index them with output bytes.
                if ((((vlut.BlueLUT != null) && (vlut.BlueLUT.InputDepth == 8)) && ((vlut.BlueLUT.OutputDepth == 8) && (vlut.GreenLUT != null))) && ((((vlut.GreenLUT.InputDepth == 8) && (vlut.GreenLUT.OutputDepth == 8)) && (vlut.RedLUT != null)) && ((vlut.RedLUT.InputDepth == 8) && (vlut.RedLUT.OutputDepth == 8))))
                {
                    this.ContrastLut = vlut;
                }
            }
        }

        public static PixelConverter Create(global::App.Metadata.ArrayDIB dib, global::ImageGear.Core.ImGearColorProfile ColorProfile, global::ImageGear.Core.ImGearLUT LUT, global::ImageGear.Core.ImGearMultichannelLUT ContrastLUT, global::ImageGear.Core.IImGearRGBQuad Background, global::ImageGear.Core.ImGearDisplayChannels dispChannels, ImageExport.ExporterState exporterState)
        {
            global::ImageGear.Core.ImGearColorSpace colorSpace = dib.ColorSpace;
            // Every channel depth is compared to BmpWriter.BitsPerByte, and the byte-based
            // converters apply only when all of them match.
            if (global::App.Metadata.BitUtils.AllEqualTo(dib.ChannelDepths, BmpWriter.BitsPerByte))
            {
                // The DIC flag is masked off, so a colour space that differs from RGB, RGBA or
                // RGBPA only in that flag takes the same case.
                switch ((colorSpace.Value & ~global::ImageGear.Core.ImGearColorSpaceIDs.DIC))
                {
                    case global::ImageGear.Core.ImGearColorSpaceIDs.RGB:
                        return new RgbPixelConverter(dib, ColorProfile, LUT, ContrastLUT, dispChannels, exporterState);

                    case global::ImageGear.Core.ImGearColorSpaceIDs.RGBA:
                        return new RgbaPixelConverter(dib, ColorProfile, LUT, ContrastLUT, Background, dispChannels, exporterState);

                    case global::ImageGear.Core.ImGearColorSpaceIDs.RGBPA:
                        return new PremultipliedRgbaPixelConverter(dib, ColorProfile, LUT, ContrastLUT, Background, dispChannels, exporterState);
                }
                // Other uniform-depth spaces with alpha use the gray-plus-alpha layout; those
                // without alpha go to SignedPixelConverter.
                if (colorSpace.ContainsAlpha)
                {
                    return new Gray8PixelConverter(dib, LUT, ContrastLUT, Background, dispChannels);
                }
                return new SignedPixelConverter(dib, ColorProfile, LUT, ContrastLUT, dispChannels, exporterState);
            }
            // Mixed or other depths: spaces with alpha are composited by depth, and the rest are
            // handled by PixelRetriever.
            if (colorSpace.ContainsAlpha)
            {
                return CompositePixelConverter.Create(dib, LUT, ContrastLUT, Background, dispChannels);
            }
            return PixelRetriever.CreateRetriever(dib, ColorProfile, LUT, ContrastLUT, dispChannels, exporterState);
        }

        /// <summary>
        /// Returns min(value, 255); for example 510 becomes 255 and 17 stays 17.
        /// </summary>
        protected byte ClampToByte(uint value)
        {
            return (byte) Math.Max(0u, Math.Min(0xffu, value));
        }

        protected byte ClampToByte(ulong value)
        {
            return (byte) Math.Max((ulong) 0L, Math.Min((ulong) 0xffL, value));
        }

        public abstract void GetPixel(byte[] content, int offset, int row, int column);
        /// <summary>
        /// Does nothing by default; RgbPixelConverter and SignedPixelConverter forward it to their
        /// transform.
        /// </summary>
        public virtual void ResetRow(int nRowNumber)
        {
        }
    }
}

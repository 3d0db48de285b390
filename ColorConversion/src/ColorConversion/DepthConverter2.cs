using System;
using App.Metadata;
using ImageGear.Core;

namespace ColorConversion {
    /// <summary>
    /// This internal class implements reordering or basic reduction/expansion of channels in image data.
    /// Input and output pixels must have the same number of channels.
    /// </summary>
    internal sealed class DepthConverter2 : RasterTransform {
        /// <summary>
        /// Encapsulates reordering parameters for raster image pages.
        /// </summary>
        public struct Options {
            /// <summary>
            /// If true then forces the raw data (in source channels) to be transferred to destination. Otherwise transformation
            /// to output channels is performed.
            /// </summary>
            public bool Raw;
        }
        /// <summary>
        /// Channel depths and the pixel accessor built for one side of the transform.
        /// </summary>
        private struct RasterAttribs {
            public int[] Channels;
            public PixelAccessor3 Codec;
        }
        static private readonly Options g_OptionsDefault;
        private RasterAttribs m_SourceRaster;
        private RasterAttribs m_DestinationRaster;
        private Options m_Options;
        /// <summary>
        /// Raw starts false, so the two-argument constructor converts values to destination
        /// channels rather than copying raw source values.
        /// </summary>
        static DepthConverter2() {
            g_OptionsDefault.Raw = false;
        }
        public DepthConverter2(int[] sourceChannels, int[] destinationChannels)
            : this(sourceChannels, destinationChannels, g_OptionsDefault) {
        }
        /// <param name="sourceChannels">Channels taken to transform of each source pixel.</param>
        /// <param name="destinationChannels">Channels written to each destination pixel.</param>
        /// <param name="options">Options for transformation.</param>
		public DepthConverter2(int[] sourceChannels, int[] destinationChannels, Options options) {
            // Validation runs first, so channel arrays that are null or differ in length are never
            // stored.
            ValidatePixelSize(sourceChannels, destinationChannels);
            SetChannels(sourceChannels, destinationChannels, options);
            // The codecs are built from the stored channels, so this call must follow SetChannels.
            CreateCodecs(options);
        }
        private static void ValidatePixelSize(int[] sourceChannels, int[] destinationChannels) {
            Guard.AssertNotNull(sourceChannels);
            Guard.AssertNotNull(destinationChannels);
			Guard.Assert(sourceChannels.Length == destinationChannels.Length,
				"Pixel size could not be changed during depth conversion.");
        }
        private void SetChannels(int[] sourceChannels, int[] destinationChannels, Options options) {
            this.m_SourceRaster.Channels = sourceChannels;
            this.m_DestinationRaster.Channels = destinationChannels;
            this.m_Options = options;
        }
        private void CreateCodecs(Options options) {
            // Both sides use one storage type, chosen from the largest channel depth in either
            // array. This lets Transform copy elements between arrays of the same element type.
            PixelStorage.StorageType storageType = PixelStorage.TypeForDepth(Math.Max(BitUtils.GetMaxOf(this.m_SourceRaster.Channels), BitUtils.GetMaxOf(this.m_DestinationRaster.Channels)));
            // Unless Raw is set, the source accessor reads in source depths and presents values in
            // destination depths. With Raw set, the source depths pass through unchanged.
            this.m_SourceRaster.Codec = PixelAccessor3.CreateAccessorForDepths(this.m_SourceRaster.Channels, storageType, options.Raw ? this.m_SourceRaster.Channels : this.m_DestinationRaster.Channels);
            this.m_DestinationRaster.Codec = PixelAccessor3.CreateAccessorForDepths(this.m_DestinationRaster.Channels, storageType, this.m_DestinationRaster.Channels);
        }
        private void TransferPalette(ImGearDIB destinationDIB, ImGearDIB sourceDIB) {
            // Only indexed destinations get a palette. Other colour spaces are left without one.
            if (ImGearColorSpaceIDs.Indexed == destinationDIB.ColorSpace.Color) {
                int destinationDepth = destinationDIB.ChannelDepths[0];
                ImGearRGBQuad[] paletteColors = sourceDIB.Palette;
                // With Raw set, palette entries are copied as they are. Otherwise they are
                // resampled to the depth of the first destination channel.
                destinationDIB.Palette = this.m_Options.Raw ? PaletteHelper.CopyPalette(paletteColors, destinationDepth) : PaletteHelper.ResamplePalette(paletteColors, destinationDepth);
            }
        }
        /// <param name="sourceRaster">Raw data of each pixel will be taken from this array.</param>
        /// <param name="destinationRaster">Raw data of each pixel will transferred to this array.</param>
        /// <param name="pixelCount">Number of pixels to process during transformation</param>
        public override void Transform(ImGearArrayRef sourceRaster, ImGearArrayRef destinationRaster, int pixelCount) {
            this.m_SourceRaster.Codec.Init(sourceRaster, pixelCount);
            this.m_DestinationRaster.Codec.Init(destinationRaster, pixelCount);
            // Cache must run before the copy so that the source pixels are present in Pixels.
            // Flush afterwards writes the destination buffer back to its raster.
            this.m_SourceRaster.Codec.Cache();
            // The element count is pixels times channels, so 100 pixels of 3 channels copy 300
            // values. Both sides have the same channel count, so this count also fits the
            // destination.
            Array.Copy(this.m_SourceRaster.Codec.Pixels.Content, this.m_SourceRaster.Codec.Pixels.Offset,
                this.m_DestinationRaster.Codec.Pixels.Content, this.m_DestinationRaster.Codec.Pixels.Offset, pixelCount * this.m_SourceRaster.Channels.Length);
            this.m_DestinationRaster.Codec.Flush();
        }
        /// <summary>
        /// Creates a new transformed image with the specified width, height and Destination channels.
        /// </summary>
        protected override ImGearDIB CreateTransformedDIB(ImGearDIB sourceDIB) {
            // This fails before any allocation when the destination depths do not suit the source
            // colour space.
            Guard.Assert(ImGearColorSpace.IsValidForChannels(sourceDIB.ColorSpace, this.m_DestinationRaster.Channels), "Specified channels depths are not compatible with image colorspace.");
            ImGearDIB destinationDIB = ImGearDIB.Create(sourceDIB.Width, sourceDIB.Height, sourceDIB.ColorSpace, this.m_DestinationRaster.Channels, true);
            ImGearDIB.CopyAttributes(destinationDIB, sourceDIB);
            this.TransferPalette(destinationDIB, sourceDIB);
            return destinationDIB;
        }
        protected override void ConformTransformedPage(ImGearRasterPage transformedPage) {
        }
    }
}

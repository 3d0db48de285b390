/*
 * Copies channel values between two layouts without color conversion, for strategies selected by
 * the Raw option. The constructor validates through the raw strategy, which requires equal channel
 * counts, picks storage for the deepest channel on either side, builds proxies that both work in
 * destination depths, and prepares a destination palette. Transform loads the source pixels,
 * copies the values across in one block and flushes the destination. All converter setters fail,
 * because this transform has no converters to replace.
 */
using App.Metadata;
using ImageGear.Core;
using System;
using System.Runtime.CompilerServices;

namespace ColorConversion
{
    internal sealed class RawColorTransform : ColorTransform
    {
		//* RasterAttribs
		private struct RasterAttribs
		{
			//* Fields

			public ImGearColorSpace Space;
			public object SpaceAttribs;
			public int[] Channels;

			public PixelAccessor3 Proxy;
		}


        private RawColorTransform.RasterAttribs source;

        private RawColorTransform.RasterAttribs destination;

        private ColorTransform.OperatingRasterAttributes operatingRaster;

        public RawColorTransform(ImGearColorSpace sourceSpace, object sourceSpaceAttribs, int[] sourceChannels, ImGearColorSpace destinationSpace, int[] destinationChannels, ColorTransform.Options options)
        {
            // Validation goes through the raw strategy, so the source and destination channel
            // arrays must have the same length.
            ColorConversionFactory.ValidateConversion(RawConversionStrategy.Instance, sourceSpace, sourceSpaceAttribs, sourceChannels, destinationSpace, destinationChannels);
            this.SetRasters(sourceSpace, sourceSpaceAttribs, sourceChannels, destinationSpace, destinationChannels);
            this.ComputeOperatingRaster();
            this.CreateProxies();
            this.CreateDestinationPalette();
        }

        private void SetRasters(ImGearColorSpace sourceSpace, object sourceSpaceAttribs, int[] sourceChannels, ImGearColorSpace destinationSpace, int[] destinationChannels)
        {
            this.source.Space = sourceSpace;
            this.source.SpaceAttribs = sourceSpaceAttribs;
            this.source.Channels = sourceChannels;
            this.destination.Space = destinationSpace;
            this.destination.Channels = destinationChannels;
        }

        private void ComputeOperatingRaster()
        {
            // Storage covers the deepest channel on either side. For example, a maximum of 8 bits
            // in the source and 16 in the destination selects storage for 16.
            this.operatingRaster.ValueStore = PixelStorage.a(Math.Max(BitUtils.GetMaxOf(this.source.Channels), BitUtils.GetMaxOf(this.destination.Channels)));
            // -1 sets no operating color depth, and OperatingRaster reports it unchanged.
            this.operatingRaster.ColorDepth = -1;
        }

        private void CreateProxies()
        {
            // Both proxies use the destination depths as operating depths, so source values are
            // already in destination depth when the copy runs.
            this.source.Proxy = PixelAccessor3.CreateAccessorForDepths(this.source.Channels, this.operatingRaster.ValueStore, this.destination.Channels);
            this.destination.Proxy = PixelAccessor3.CreateAccessorForDepths(this.destination.Channels, this.operatingRaster.ValueStore, this.destination.Channels);
        }

        private void CreateDestinationPalette()
        {
            if (ImGearColorSpaceIDs.Indexed == this.destination.Space.Color)
            {
                int k = this.destination.Channels[0];
                if (ImGearColorSpaceIDs.Indexed != this.source.Space.Color)
                {
                    this.destination.SpaceAttribs = PaletteHelper.CreateGrayPalette(k);
                    return;
                }
                // An indexed source's palette goes through CopyPalette rather than the resampling
                // used by the managed transform.
                this.destination.SpaceAttribs = PaletteHelper.CopyPalette((ImGearRGBQuad[])this.source.SpaceAttribs, k);
            }
        }

        public override ColorTransform.OperatingRasterAttributes OperatingRaster
        {
            get
            {
                return this.operatingRaster;
            }
        }

        public override object DestinationSpaceAttribs
        {
            get
            {
                return this.destination.SpaceAttribs;
            }
        }

        public override AlphaCompositor AlphaConverter
        {
            set
            {
                // AssertNotNull(null) always fails, so every assignment is rejected with this
                // message.
                Guard.AssertNotNull(null, "Raw conversion doesn't support custom converters.");
            }
        }

        public override ColorConverter ColorConverter
        {
            set
            {
                Guard.AssertNotNull(null, "Raw conversion doesn't support custom converters.");
            }
        }

        public override ColorConverterBase ExtrasConverter
        {
            set
            {
                Guard.AssertNotNull(null, "Raw conversion doesn't support custom converters.");
            }
        }

        public override void Transform(ImGearArrayRef sourceRaster, ImGearArrayRef resultRaster, int pixelCount)
        {
            this.source.Proxy.Init(sourceRaster, pixelCount);
            this.destination.Proxy.Init(resultRaster, pixelCount);
            this.source.Proxy.Cache();
            // Copies pixelCount times the destination channel count elements. The source holds the
            // same number, because validation required equal channel counts.
            Array.Copy(this.source.Proxy.Pixels.Content, this.source.Proxy.Pixels.Offset, this.destination.Proxy.Pixels.Content, this.destination.Proxy.Pixels.Offset, pixelCount * this.destination.Channels.Length);
            this.destination.Proxy.Flush();
        }

        protected override ImGearDIB CreateTransformedDIB(ImGearDIB sourceDIB)
        {
            ImGearDIB imGearDIB = ImGearDIB.Create(sourceDIB.Width, sourceDIB.Height, this.destination.Space, this.destination.Channels, true);
            ImGearDIB.CopyAttributes(imGearDIB, sourceDIB);
            // The cloned palette keeps the new DIB from sharing the transform's palette array.
            ColorConversionFactory.SetPalette(imGearDIB, ColorConversionFactory.CloneAttribs(this.destination.SpaceAttribs));
            return imGearDIB;
        }

        protected override void ConformTransformedPage(ImGearRasterPage transformedPage)
        {
            ColorConversionFactory.ConformPalette(transformedPage);
        }

        /// <summary>
        /// There are no converters or other resources to release.
        /// </summary>
        protected override void DisposeResources()
        {
        }
    }
}

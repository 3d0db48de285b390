/*
 * Converts pixels between two color spaces through an intermediate operating raster. The
 * constructor runs a fixed sequence: validate, store rasters, choose the operating depth and
 * storage, rescale channel depths to that depth, build pixel proxies, build the alpha, color and
 * extras converters, and create the destination palette. Each step reads fields set by the steps
 * before it. Transform decodes source pixels through a proxy, composites alpha, converts color,
 * then moves alpha and extras into the destination proxy and flushes it. The setters replace
 * converters and dispose the ones they replace.
 */
using App.Metadata;
using ImageGear.Core;
using System;
using System.Runtime.CompilerServices;

namespace ColorConversion
{
    internal sealed class ManagedColorTransform : ColorTransform
    {
		//* RasterAttribs
        private struct RasterAttribs
        {
			//* Fields

			public ImGearColorSpace Space;
			/// <summary>
			/// Palette array for an indexed space. Otherwise it is null: the factory passes no
			/// palette for other spaces, and CreateDestinationPalette fills only an indexed
			/// destination.
			/// </summary>
			public object SpaceAttribs;
			/// <summary>
			/// Stored per-channel bit depths, indexed by channel.
			/// </summary>
			public int[] Channels;
			/// <summary>
			/// Copy of Channels with depths replaced by the operating depth where
			/// ComputeOperatingChannels applies it.
			/// </summary>
			public int[] OperatingChannels;

			/// <summary>
			/// Translates between the stored layout and the operating layout during Transform.
			/// </summary>
			public PixelAccessor3 Proxy;
        }

        private ManagedColorTransform.RasterAttribs source;

        private ManagedColorTransform.RasterAttribs destination;

        private ColorTransform.OperatingRasterAttributes operatingRaster;

        private AlphaCompositor alphaConverter;

        private ColorConverter colorConverter;

        private ColorConverterBase extrasConverter;

        public ManagedColorTransform(ImGearColorSpace sourceSpace, object sourceSpaceAttribs, int[] sourceChannels, ImGearColorSpace destinationSpace, int[] destinationChannels, ColorTransform.Options options)
        {
            // Validation runs first, so invalid parameters fail before any field is set.
            ColorConversionFactory.ValidateConversion(ManagedConversionStrategy.Instance, sourceSpace, sourceSpaceAttribs, sourceChannels, destinationSpace, destinationChannels);
            this.SetRasters(sourceSpace, sourceSpaceAttribs, sourceChannels, destinationSpace, destinationChannels);
            // ComputeOperatingChannels depends on operatingRaster.ColorDepth from this call, and
            // CreateProxies depends on both ValueStore and OperatingChannels.
            this.ComputeOperatingRaster(options);
            this.ComputeOperatingChannels(options);
            this.CreateProxies();
            this.CreateAlphaConverter(options);
            this.CreateColorConverter(options);
            this.CreateExtrasConverter(options);
            this.CreateDestinationPalette();
        }

        private void SetRasters(ImGearColorSpace sourceSpace, object sourceSpaceAttribs, int[] sourceChannels, ImGearColorSpace destinationSpace, int[] destinationChannels)
        {
            this.source.Space = sourceSpace;
            this.source.SpaceAttribs = sourceSpaceAttribs;
            this.source.Channels = sourceChannels;
            this.destination.Space = destinationSpace;
            // destination.SpaceAttribs stays null until CreateDestinationPalette.
            this.destination.Channels = destinationChannels;
        }

        private void ComputeOperatingRaster(ColorTransform.Options options)
        {
            // num and num3 hold the running maximum depth over the known color channels of the
            // source and the destination. num2 and num4 hold the maximum depth over each side's
            // extra channels.
            int num = BitUtils.GetRunningMax(this.source.Channels, this.source.Space.KnownChannelCount);
            int num2 = BitUtils.MaxInRange(this.source.Channels, this.source.Space.ExtraStartIndex, this.source.Space.GetExtraChannelCount(this.source.Channels.Length));
            int num3 = BitUtils.GetRunningMax(this.destination.Channels, this.destination.Space.KnownChannelCount);
            int num4 = BitUtils.MaxInRange(this.destination.Channels, this.destination.Space.ExtraStartIndex, this.destination.Space.GetExtraChannelCount(this.destination.Channels.Length));
            if (ImGearColorSpaceIDs.Indexed == this.source.Space.Color)
            {
                // Indexed to indexed keeps the source depth; an indexed source going to another
                // family works at 8 bits.
                this.operatingRaster.ColorDepth = ((this.source.Space.Color == this.destination.Space.Color) ? num : 8);
            }
            else
            {
                if (ImGearColorSpaceIDs.Indexed == this.destination.Space.Color)
                {
                    // Converting into indexed works at the destination's own color depth.
                    this.operatingRaster.ColorDepth = num3;
                }
                else
                {
                    if (this.UsesProfileConversion(options))
                    {
                        // Profile conversion dictates the depth and overrides any forced
                        // OperatingColorDepth.
                        this.operatingRaster.ColorDepth = ColorSpaceHelper.BitsPerChannel;
                    }
                    else
                    {
                        if (0 < options.OperatingColorDepth)
                        {
                            this.operatingRaster.ColorDepth = options.OperatingColorDepth;
                        }
                        else
                        {
                            // Example: an 8-bit source into a 16-bit destination with no forced
                            // depth gives max(8, 16) = 16.
                            this.operatingRaster.ColorDepth = Math.Max(num, num3);
                        }
                    }
                }
            }
            // Storage must hold the deeper of the color and extras depths. For example, 8-bit
            // color with a 16-bit alpha extra selects storage for 16 bits from PixelStorage.a.
            int num5 = options.ApplyOperatingDepthToExtras ? this.operatingRaster.ColorDepth : Math.Max(num2, num4);
            this.operatingRaster.ValueStore = PixelStorage.a(Math.Max(this.operatingRaster.ColorDepth, num5));
        }

        private void ComputeOperatingChannels(ColorTransform.Options options)
        {
            // Clones the arrays so the caller's depth arrays are never modified.
            this.source.OperatingChannels = (int[])this.source.Channels.Clone();
            if (ImGearColorSpaceIDs.Indexed != this.source.Space.Color)
            {
                // Indexed source channels keep their stored depth. Only non-indexed source color
                // channels pass through ArrayResizer.a with the operating depth.
                ArrayResizer.a(this.source.OperatingChannels, 0, this.source.Space.KnownChannelCount, this.operatingRaster.ColorDepth);
            }
            this.destination.OperatingChannels = (int[])this.destination.Channels.Clone();
            ArrayResizer.a(this.destination.OperatingChannels, 0, this.destination.Space.KnownChannelCount, this.operatingRaster.ColorDepth);
            // Extras keep their stored depths unless the options ask for operating depth, as the
            // quick alpha path in the factory does.
            if (options.ApplyOperatingDepthToExtras)
            {
                if (this.source.Space.ContainsExtra)
                {
                    ArrayResizer.a(this.source.OperatingChannels, this.source.Space.ExtraStartIndex, this.source.Space.GetExtraChannelCount(this.source.Channels.Length), this.operatingRaster.ColorDepth);
                }
                if (this.destination.Space.ContainsExtra)
                {
                    ArrayResizer.a(this.destination.OperatingChannels, this.destination.Space.ExtraStartIndex, this.destination.Space.GetExtraChannelCount(this.destination.Channels.Length), this.operatingRaster.ColorDepth);
                }
            }
        }

        private void CreateProxies()
        {
            // Each proxy pairs the stored depths with the operating depths in the shared value
            // storage.
            this.source.Proxy = PixelAccessor3.CreateAccessorForDepths(this.source.Channels, this.operatingRaster.ValueStore, this.source.OperatingChannels);
            this.destination.Proxy = PixelAccessor3.CreateAccessorForDepths(this.destination.Channels, this.operatingRaster.ValueStore, this.destination.OperatingChannels);
        }

        private bool UsesProfileConversion(ColorTransform.Options options)
        {
            // Requires a color converter that is not disabled, different color families, and the
            // helper's confirmation that both spaces support profile conversion.
            return !options.NullColorConverter && this.source.Space.Color != this.destination.Space.Color && ColorSpaceHelper.CanConvertBetweenProfiles(this.source.Space, this.destination.Space);
        }

        private void CreateAlphaConverter(ColorTransform.Options options)
        {
            if (options.NullAlphaConverter)
            {
                // A placeholder, not null, so Transform can call the alpha methods
                // unconditionally.
                this.alphaConverter = new NoAlphaCompositor();
                return;
            }
            this.alphaConverter = AlphaCompositor.CreateCompositor(this.operatingRaster, this.source.Space, this.source.Channels.Length, this.destination.Space, this.destination.Channels.Length, options.Background);
        }

        private void CreateColorConverter(ColorTransform.Options options)
        {
            if (options.NullColorConverter)
            {
                // A placeholder as well; the factory's quick color path replaces it through the
                // ColorConverter setter.
                this.colorConverter = NullConverter.Create4();
                return;
            }
            // Profile-based conversion is preferred over the plain converter whenever the spaces
            // are in different color families and support it.
            if (this.UsesProfileConversion(options))
            {
                this.colorConverter = ColorSpaceHelper.CreateColorSpaceConverter(this.operatingRaster, this.source.Space, this.destination.Space);
                return;
            }
            this.colorConverter = ColorConverter.CreateConverter(this.operatingRaster, this.source.Space, this.source.SpaceAttribs, this.destination.Space);
        }

        private void CreateExtrasConverter(ColorTransform.Options options)
        {
            if (options.NullExtrasConverter)
            {
                ImGearColorSpace imGearColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.NONE);
                // Builds the copier for a NONE space with zero channels on both sides, in place of
                // the real extra channels.
                this.extrasConverter = DirectCopyConverter.Create(this.operatingRaster, imGearColorSpace, 0, imGearColorSpace, 0);
                return;
            }
            this.extrasConverter = DirectCopyConverter.Create(this.operatingRaster, this.source.Space, this.source.Channels.Length, this.destination.Space, this.destination.Channels.Length);
        }

        private void CreateDestinationPalette()
        {
            if (ImGearColorSpaceIDs.Indexed == this.destination.Space.Color)
            {
                // The first destination channel's depth sizes the palette. A non-indexed source
                // gets a gray palette; an indexed source has its own palette resampled. The cast
                // throws if the source attribs are not a palette array.
                int k = this.destination.Channels[0];
                if (ImGearColorSpaceIDs.Indexed != this.source.Space.Color)
                {
                    this.destination.SpaceAttribs = PaletteHelper.CreateGrayPalette(k);
                    return;
                }
                this.destination.SpaceAttribs = PaletteHelper.ResamplePalette((ImGearRGBQuad[])this.source.SpaceAttribs, k);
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
                // Rejects null and disposes the converter it replaces. The same rule applies to
                // the two setters below.
                Guard.AssertNotNull(value);
                this.DisposeTrait(this.alphaConverter);
                this.alphaConverter = value;
            }
        }

        public override ColorConverter ColorConverter
        {
            set
            {
                Guard.AssertNotNull(value);
                this.DisposeTrait(this.colorConverter);
                this.colorConverter = value;
            }
        }

        public override ColorConverterBase ExtrasConverter
        {
            set
            {
                Guard.AssertNotNull(value);
                this.DisposeTrait(this.extrasConverter);
                this.extrasConverter = value;
            }
        }

        public override void Transform(ImGearArrayRef sourceRaster, ImGearArrayRef destinationRaster, int pixelCount)
        {
            // Both proxies must be initialized before Cache, which loads the source pixels into
            // the operating form.
            this.source.Proxy.Init(sourceRaster, pixelCount);
            this.destination.Proxy.Init(destinationRaster, pixelCount);
            this.source.Proxy.Cache();
            // The compositor works on the cached source pixels, and its Composition output is what
            // the color converter reads.
            this.alphaConverter.Attach(this.source.Proxy.Pixels, pixelCount);
            this.colorConverter.Transform(this.alphaConverter.Composition, this.source.Channels.Length, this.destination.Proxy.Pixels, this.destination.Channels.Length, pixelCount);
            // Alpha is moved to the destination after the color converter has written the
            // destination pixels.
            this.alphaConverter.TransferAlphaTo(this.destination.Proxy.Pixels, pixelCount);
            // Extras are copied from the cached source pixels, not from the composited ones.
            this.extrasConverter.Transform(this.source.Proxy.Pixels, this.destination.Proxy.Pixels, pixelCount);
            // Writes the operating-form destination pixels back into the destination raster.
            this.destination.Proxy.Flush();
        }

        protected override ImGearDIB CreateTransformedDIB(ImGearDIB sourceDIB)
        {
            // The new DIB uses the destination layout, and a clone of the palette so it does not
            // share the transform's array.
            ImGearDIB imGearDIB = ImGearDIB.Create(sourceDIB.Width, sourceDIB.Height, this.destination.Space, this.destination.Channels, true);
            ImGearDIB.CopyAttributes(imGearDIB, sourceDIB);
            ColorConversionFactory.SetPalette(imGearDIB, ColorConversionFactory.CloneAttribs(this.destination.SpaceAttribs));
            return imGearDIB;
        }

        protected override void ConformTransformedPage(ImGearRasterPage transformedPage)
        {
            // Drops the palette for non-indexed pages and clears any mismatched profile.
            ColorConversionFactory.ConformPalette(transformedPage);
        }

        protected override void DisposeResources()
        {
            this.DisposeTrait(this.alphaConverter);
            // Fields are nulled after disposal, so a repeated call does nothing because
            // DisposeTrait skips null.
            this.alphaConverter = null;
            this.DisposeTrait(this.colorConverter);
            this.colorConverter = null;
            this.DisposeTrait(this.extrasConverter);
            this.extrasConverter = null;
        }

        private void DisposeTrait(object trait)
        {
            // Only traits that implement IDisposable are disposed; other traits are ignored.
            if (null != trait && trait is IDisposable)
            {
                (trait as IDisposable).Dispose();
            }
        }
    }
}

/*
 * Picks a conversion strategy from an ordered list by the Raw option, then routes existence
 * checks, channel-layout building and transform creation to it. The static constructor registers
 * the raw strategy before the managed one, and GetStrategy returns the first one whose
 * IsApplicable accepts the options. Raw set to true selects the raw strategy; false selects the
 * managed one. The page-wise overloads take the source layout from the page's DIB, and
 * CreatePageTransform may swap in profile-based or blending converters after the transform is
 * built. The palette helpers read, clone, set and clear palettes so that only indexed DIBs keep
 * one.
 */
using System.Collections;

using App.Metadata;
using ImageGear.Core;


namespace ColorConversion
{
	internal sealed class ColorConversionFactory
	{
		//* Options

		public struct Options
		{
			//* Fields
			public bool Raw;

			//* Value
			public static readonly ColorConversionFactory.Options Default = new ColorConversionFactory.Options();
		};


		//* Conversion abstract factory base. It's used to account for the raw conversion that 
		//  is unavailable through operating rasters approach.

		public interface IConversionStrategy
		{
			//* Methods

			bool IsApplicable(ColorConversionFactory.Options options);

			/// <summary>
			/// The two-space overload compares color spaces only; the overload with channel arrays
			/// also checks that each depth array is valid for its space.
			/// </summary>
			bool Exists(ImGearColorSpace sourceSpace, ImGearColorSpace destinationSpace);
			bool Exists(ImGearColorSpace sourceSpace, int[] sourceChannels,
				ImGearColorSpace destinationSpace, int[] destinationChannels);

			/// <summary>
			/// Both registered strategies return null here when the layout they propose fails their
			/// own channel-aware Exists check.
			/// </summary>
			int[] BuildSuitableChannels(ImGearColorSpace sourceSpace, int[] sourceChannels, 
				ImGearColorSpace destinationSpace);

			ColorTransform Create(ImGearColorSpace sourceSpace, object sourceSpaceAttribs, int[] sourceChannels,
				ImGearColorSpace destinationSpace, int[] destinationChannels, ColorTransform.Options options);
		};


		//*
		//* Static
		//*

		//* Constructors

		static ColorConversionFactory()
		{
			// Insertion order is the lookup order, because GetStrategy returns the first strategy
			// that accepts the options.
			ChannelModeAgents = new ArrayList();

			ChannelModeAgents.Add(RawConversionStrategy.Instance);
			ChannelModeAgents.Add(ManagedConversionStrategy.Instance);
		}


		//* Methods

		//
		// Family-wise
		//

		public static bool Exists5(ImGearColorSpace sourceSpace, ImGearColorSpace destinationSpace)
		{
			// Default options leave Raw false, so this resolves to the managed strategy.
			return Exists4(sourceSpace, destinationSpace, ColorConversionFactory.Options.Default);
		}

		public static bool Exists4(ImGearColorSpace sourceSpace, ImGearColorSpace destinationSpace,
			ColorConversionFactory.Options options)
		{
			ColorConversionFactory.IConversionStrategy factory = GetStrategy(options);
			// Reports false rather than failing when no strategy accepts the options. With the two
			// registered strategies one always matches, because their IsApplicable tests are exact
			// opposites.
			if (null == factory) return false;

			return factory.Exists(sourceSpace, destinationSpace);
		}

		public static bool Exists3(ImGearColorSpace sourceSpace, int[] sourceChannels,
			ImGearColorSpace destinationSpace, int[] destinationChannels)
		{
			return Exists2(sourceSpace, sourceChannels, destinationSpace, destinationChannels, ColorConversionFactory.Options.Default);
		}

		public static bool Exists2(ImGearColorSpace sourceSpace, int[] sourceChannels,
			ImGearColorSpace destinationSpace, int[] destinationChannels, ColorConversionFactory.Options options)
		{
			// Same lookup as Exists4, then the check that also validates the channel depth arrays.
			ColorConversionFactory.IConversionStrategy factory = GetStrategy(options);
			if (null == factory) return false;

			return factory.Exists(sourceSpace, sourceChannels, destinationSpace, destinationChannels);
		}

		public static int[] BuildSuitableChannels3(ImGearColorSpace sourceSpace, int[] sourceChannels,
			ImGearColorSpace destinationSpace)
		{
			return BuildSuitableChannels2(sourceSpace, sourceChannels, destinationSpace, ColorConversionFactory.Options.Default);
		}

		public static int[] BuildSuitableChannels2(ImGearColorSpace sourceSpace, int[] sourceChannels,
			ImGearColorSpace destinationSpace, ColorConversionFactory.Options options)
		{
			ColorConversionFactory.IConversionStrategy factory = GetStrategy(options);
			// Unlike the Exists methods, a missing strategy fails a Guard assertion here. A
			// strategy can still return null when no layout fits.
			ColorConversionFactory.CheckFound(factory);

			return factory.BuildSuitableChannels(sourceSpace, sourceChannels, destinationSpace);
		}

		public static int[] BuildPageChannels(ImGearRasterPage sourcePage, ImGearColorSpace destinationSpace)
		{
			// The source layout is the DIB's own per-channel depth array.
			return BuildSuitableChannels3(sourcePage.DIB.ColorSpace, sourcePage.DIB.ChannelDepths, destinationSpace);
		}

		public static int[] BuildPageChannels(ImGearRasterPage sourcePage, ImGearColorSpace destinationSpace,
			ColorConversionFactory.Options options)
		{
			// Same as the overload above, but the caller's channel-mode options choose the
			// strategy.
			return BuildSuitableChannels2(sourcePage.DIB.ColorSpace, sourcePage.DIB.ChannelDepths, destinationSpace, options);
		}

		public static ColorTransform Create3(ImGearColorSpace sourceSpace, object sourceSpaceAttribs, int[] sourceChannels,
			ImGearColorSpace destinationSpace, int[] destinationChannels, ColorConversionFactory.Options channelModeOptions)
		{
			// Fills in default transform options, so alpha, color and extras converters are all
			// built normally.
			return Create2(sourceSpace, sourceSpaceAttribs, sourceChannels, destinationSpace, destinationChannels,
				channelModeOptions, ColorTransform.Options.Default);
		}

		public static ColorTransform Create2(ImGearColorSpace sourceSpace, object sourceSpaceAttribs, int[] sourceChannels,
			ImGearColorSpace destinationSpace, int[] destinationChannels, ColorConversionFactory.Options channelModeOptions,
			ColorTransform.Options options)
		{
			ColorConversionFactory.IConversionStrategy factory = GetStrategy(channelModeOptions);
			ColorConversionFactory.CheckFound(factory);

			return factory.Create(sourceSpace, sourceSpaceAttribs, sourceChannels,
				destinationSpace, destinationChannels, options);
		}

		//
		// Page-wise
		//

		public static ColorTransform CreatePageTransform(ImGearRasterPage page, ImGearColorSpace destinationSpace)
		{
			// Uses default channel-mode options, which selects the managed strategy.
			return CreatePageTransformWithOptions(page, destinationSpace, ColorConversionFactory.Options.Default);
		}

		public static ColorTransform CreatePageTransformWithOptions(ImGearRasterPage page, ImGearColorSpace destinationSpace, ColorConversionFactory.Options options)
		{
			int[] destinationChannels = BuildSuitableChannels2(page.DIB.ColorSpace, page.DIB.ChannelDepths,
				destinationSpace, options);
			// Turns a null layout, meaning nothing fits, into a guard failure before any transform
			// is built.
			ColorConversionFactory.CheckFound(destinationChannels);

			return CreatePageTransform(page, destinationSpace, destinationChannels, options);
		}

		public static ColorTransform CreatePageTransform(ImGearRasterPage page, ImGearColorSpace destinationSpace, ColorTransform.Options options)
		{
			int[] destinationChannels = BuildSuitableChannels3(page.DIB.ColorSpace, page.DIB.ChannelDepths, destinationSpace);
			ColorConversionFactory.CheckFound(destinationChannels);

			// This overload pairs default channel-mode options with the caller's transform
			// options.
			return CreatePageTransform(page, destinationSpace, destinationChannels, ColorConversionFactory.Options.Default, options);
		}

		public static ColorTransform CreatePageTransform(ImGearRasterPage page, ImGearColorSpace destinationSpace, int[] destinationChannels)
		{
			return CreatePageTransform(page, destinationSpace, destinationChannels, ColorConversionFactory.Options.Default);
		}

		public static ColorTransform CreatePageTransform(ImGearRasterPage page, ImGearColorSpace destinationSpace, int[] destinationChannels,
			ColorConversionFactory.Options channelModeOptions)
		{
			return CreatePageTransform(page, destinationSpace, destinationChannels, channelModeOptions, ColorTransform.Options.Default);
		}

		public static ColorTransform CreatePageTransform(ImGearRasterPage page, ImGearColorSpace destinationSpace,
			int[] destinationChannels, ColorConversionFactory.Options channelModeOptions, ColorTransform.Options options)
		{
			// The quick color path is used only when raw mode is off, the caller has not disabled
			// the color converter, and the helper reports that the page needs profile conversion.
			bool bUseQuickColorConverter = !channelModeOptions.Raw && !options.NullColorConverter &&
				ColorSpaceHelper.NeedsProfileConversion(page, destinationSpace);				

			// The quick alpha path has the same raw and caller-option conditions, plus a page with
			// spot channels for this destination.
			bool bUseQuickAlphaConverter = !channelModeOptions.Raw && !options.NullAlphaConverter &&
				RasterBlendingFactory.HasSpotChannels(page, destinationSpace);

			// options is a local struct copy, so these changes stay inside this call.
			// NullColorConverter makes the transform install a placeholder converter, and the
			// operating depth is fixed to the profile converter's bits per channel so the
			// converter attached below works on matching data.
			if (bUseQuickColorConverter) {
				options.OperatingColorDepth = ColorSpaceHelper.BitsPerChannel;
				options.NullColorConverter = true;
			}

			if (bUseQuickAlphaConverter) {
				// Both quick paths write OperatingColorDepth. The assertion requires the blending
				// depth to equal the profile depth when both paths are active, so the later write
				// cannot contradict the earlier one.
				Guard.Assert(!bUseQuickColorConverter || ColorSpaceHelper.BitsPerChannel == RasterBlendingFactory.OperatingLimits.ColorDepth);

				options.NullAlphaConverter = true;

				options.OperatingColorDepth = RasterBlendingFactory.OperatingLimits.ColorDepth;
				// With this flag set, extra channels are also rescaled to the operating depth
				// rather than keeping their own maximum depth.
				options.ApplyOperatingDepthToExtras = true;
			}

			// GetPalette returns the palette only for indexed pages and null otherwise.
			ColorTransform converter = Create2(page.DIB.ColorSpace, GetPalette(page), page.DIB.ChannelDepths,
				destinationSpace, destinationChannels, channelModeOptions, options);

			if (bUseQuickColorConverter) {
				try {
					// The profile converter is built for the transform's actual operating raster,
					// which reflects the depth forced above.
					converter.ColorConverter = ColorSpaceHelper.CreateProfileSpaceConverter(converter.OperatingRaster, page.ColorProfile,
						destinationSpace);
				}
				catch (ImGearException e) {
					// Only an unreadable-profile error is recovered from; any other
					// ImGearException propagates.
					if (ImGearErrorCodes.CANT_READ_PROFILE != e.ErrorCode) throw;

					// Color profile does not suit the profile converter.

					options.NullColorConverter = false;
					// Rebuilds with NullColorConverter cleared so the strategy creates its own
					// color converter. OperatingColorDepth and the alpha settings from above are
					// kept.
					converter = Create2(page.DIB.ColorSpace, GetPalette(page), page.DIB.ChannelDepths,
						destinationSpace, destinationChannels, channelModeOptions, options);
				}
			}

			if (bUseQuickAlphaConverter) {
				// Runs after the possible rebuild, so the blender is attached to the transform
				// that is actually returned and matches its operating raster.
				converter.AlphaConverter = RasterBlendingFactory.CreateRasterBlender(converter.OperatingRaster, page);
			}

			return converter;
		}

		private static ColorConversionFactory.IConversionStrategy GetStrategy(ColorConversionFactory.Options channelModeOptions)
		{
			// Scans in registration order and returns null when no strategy accepts the options.
			foreach (ColorConversionFactory.IConversionStrategy factory in ChannelModeAgents) {
				if (factory.IsApplicable(channelModeOptions)) return factory;
			}

			return null;
		}

		//
		// Directly in simplest scenarios
		//

		public static void ValidateConversionFor(ImGearColorSpace sourceSpace, object sourceSpaceAttribs,
			int[] sourceChannels, ImGearColorSpace destinationSpace, int[] destinationChannels,
			ColorConversionFactory.Options options)
		{
			ColorConversionFactory.IConversionStrategy factory = GetStrategy(options);

			// The strategy may be null here; ValidateConversion asserts that it is not.
			ValidateConversion(factory, sourceSpace, sourceSpaceAttribs, sourceChannels, destinationSpace, destinationChannels);
		}

		public static void ValidateConversion(ColorConversionFactory.IConversionStrategy factory, ImGearColorSpace sourceSpace, object sourceSpaceAttribs,
			int[] sourceChannels, ImGearColorSpace destinationSpace, int[] destinationChannels)
		{
			Guard.AssertNotNull(factory);
			Guard.AssertNotNull(sourceChannels);
			Guard.AssertNotNull(destinationChannels);

			// Fails a Guard assertion with this message when the strategy rejects the space and
			// depth combination.
			Guard.Assert(factory.Exists(sourceSpace, sourceChannels, destinationSpace, destinationChannels),
				"No conversion is available for specified parameters.");

			// An indexed source cannot be converted without its palette passed as the attribs.
			if (ImGearColorSpaceIDs.Indexed == sourceSpace.Color) {
				Guard.AssertNotNull(sourceSpaceAttribs, "Palette required for Indexed colorspace.");
			}
		}

		//
		// Attributes' wrappers
		//

		public static object GetPalette(ImGearDIB sourceDIB)
		{
			// A non-indexed DIB yields null even if it carries a palette, so space attribs are
			// null outside indexed spaces.
			if (ImGearColorSpaceIDs.Indexed != sourceDIB.ColorSpace.Color) return null;
			return sourceDIB.Palette;
		}

		public static object GetPalette(ImGearRasterPage sourcePage)
		{
			return GetPalette(sourcePage.DIB);
		}

		public static object CloneAttribs(object originalAttribs)
		{
			// Only ImGearRGBQuad[] is cloned since ImGearColorProfile is immutable by design

			if (null != originalAttribs && originalAttribs is ImGearRGBQuad[])
				return (originalAttribs as ImGearRGBQuad[]).Clone();

			// Any other value, including null, yields null.
			return null;
		}

		//
		// Attributes' setters
		//

		public static void SetPalette(ImGearDIB destinationDIB, object newAttribs)
		{
			// Non-indexed DIBs ignore newAttribs. For indexed ones, a non-null value of another
			// type makes the cast throw InvalidCastException.
			if (ImGearColorSpaceIDs.Indexed == destinationDIB.ColorSpace.Color) {
				destinationDIB.Palette = (ImGearRGBQuad[]) newAttribs;
			}
		}

		public static void SetPalette(ImGearRasterPage destinationPage, object newAttribs)
		{
			SetPalette(destinationPage.DIB, newAttribs);
		}

		//
		// Clean up for raw channel access
		//

		public static void ConformPalette(ImGearRasterPage destinationPage)
		{
			// Anything other than IG_COLORSPACE_I frees the palette.

			if (ImGearColorSpaceIDs.Indexed != destinationPage.DIB.ColorSpace.Color) {
				destinationPage.DIB.Palette = null;
			}

			// Runs for every page, indexed or not, after any palette has been dropped.
			ColorSpaceHelper.ClearMismatchedProfile(destinationPage);
		}


		//
		// Consistency
		//

		private static void CheckFound(object factory)
		{
			// All CheckFound callers share this single failure message.
			Guard.AssertNotNull(factory, "No suitable colorspace conversion available for given parameters.");
		}


		//* Fields

		private static readonly ArrayList ChannelModeAgents;
	};
};

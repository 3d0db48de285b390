using System;
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;
using ColorConversion;

namespace Codecs
{
	/// <summary>
	/// What saving a page to a format needs: the destination colour space and depths, whether rows
	/// pass unconverted, the converter, the row fetchers and their buffers.
	/// </summary>
	internal class ConversionResult : IDisposable
	{
		/// <summary>
		/// The caller's choices for building a ConversionResult; the save options give the forced
		/// colour space and the conversion mode.
		/// </summary>
		internal struct CreationOptions
		{
			public ArrayList SupportedPixelFormats;
			public ImGearRasterConversionModes ConversionMode;
			public ImGearColorSpaceIDs ForceColorspace;
			public bool CompleteConstruction;
			public bool StandardizeColorSpace;
			public bool DisableAlphaBlending;
			public int TileWidth;

			public CreationOptions(ImGearSaveOptions saveOptions)
			{
				SupportedPixelFormats = null;
				ConversionMode = 0;
				ForceColorspace = 0;
				CompleteConstruction = false;
				StandardizeColorSpace = false;
				DisableAlphaBlending = false;
				TileWidth = 0;
				if (saveOptions != null)
				{
					ConversionMode = saveOptions.ConversionMode;
					ForceColorspace = saveOptions.ForceColorspace;
				}
			}
		}

		/// <summary>
		/// The palette and profile written with the converted pixels.
		/// </summary>
		internal struct ColorSpaceAttributes
		{
			public ImGearRGBQuad[] Palette;
			public ImGearColorProfile Profile;
		}

		/// <summary>
		/// A value of NONE means the source colour space is kept.
		/// </summary>
		public ImGearColorSpace ColorSpace;
		public int[] ChannelDepths;
		public object FormatData;
		public IGPixelFormatFeatures Features;
		public IGPixelFormatFeatureData FeatureData;
		public IGPixelFormatFeatureBuffers FeatureBuffers;
		public bool PassThrough;
		public bool Signed;
		public ColorTransform Converter;
		public ImGearArrayRef ConvertedBuffer;
		public ImGearArrayRef TileBuffer;
		public RasterFetcher RowFetcher;
		public RasterRangeFetcher RangeFetcher;
		public ColorSpaceAttributes ColorSpaceAttribs;

		public bool any
		{
			get { return PassThrough; }
		}

		public IGPixelFormatFeatures pixelFormat
		{
			get { return Features; }
		}

		/// <summary>
		/// Drops the converter and the row buffers.
		/// </summary>
		public void Dispose()
		{
			Converter = null;
			ConvertedBuffer = new ImGearArrayRef((Array)null);
			TileBuffer = new ImGearArrayRef((Array)null);
			FeatureBuffers = new IGPixelFormatFeatureBuffers();
		}
	}
}

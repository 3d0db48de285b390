/*
 * Defines the abstract raster transform that conversion strategies return. It exposes the
 * operating raster's storage type and depth, the destination palette attributes, and write-only
 * setters for replaceable alpha, color and extras converters. Dispose and the finalizer both call
 * DisposeResources, and Dispose suppresses finalization so the finalizer does not repeat it.
 */
using System;

using App.Metadata;
using ImageGear.Core;


namespace ColorConversion
{
	using StorageType = PixelStorage.StorageType;

	
	internal abstract class ColorTransform : RasterTransform, IDisposable
	{
		//* Options

		public struct Options
		{
			//* Fields

			public ImGearPixel Background;

			/// <summary>
			/// Zero or less means no forced depth; ManagedColorTransform applies the value only
			/// when it is positive.
			/// </summary>
			public int OperatingColorDepth;
			public bool ApplyOperatingDepthToExtras;

			public bool NullAlphaConverter;
			public bool NullColorConverter;
			public bool NullExtrasConverter;

			//* Value

			public static readonly ColorTransform.Options Default = new ColorTransform.Options();
		};


		//* Operating raster attributes descriptor

		public struct OperatingRasterAttributes
		{
			/// <summary>
			/// Element type of the buffers pixels are decoded into while converting.
			/// </summary>
			public PixelStorage.StorageType ValueStore;

			public int ColorDepth;
		};


		//* Destructor

		~ColorTransform()
		{
			DisposeResources();
		}


		//* Methods

		public void Dispose()
		{
			DisposeResources();
			GC.SuppressFinalize(this);
		}


		//* Properties

		public abstract ColorTransform.OperatingRasterAttributes OperatingRaster { get; }

		public abstract object DestinationSpaceAttribs { get; }

		public abstract AlphaCompositor AlphaConverter { set; }
		public abstract ColorConverter ColorConverter { set; }
		public abstract ColorConverterBase ExtrasConverter { set; }


		//* Methods

		protected abstract void DisposeResources();
	};
};

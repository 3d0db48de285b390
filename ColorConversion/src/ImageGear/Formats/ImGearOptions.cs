/*
 * Carries the settings a load or save call reads: load options for tile stitching, forced format,
 * thumbnail loading, XMP parsing and filters, and save options with a nested thumbnail block,
 * conversion mode, forced color space, profile embedding and filters. The classes hold values
 * only, with defaults set by their field initializers.
 */
using System;
using ImageGear.Core;

namespace ImageGear.Formats
{
	public sealed class ImGearLoadOptions
	{
		/// <summary>
		/// Both corners start at (0,0).
		/// </summary>
		private ImGearRectangle tilesToStitch = new ImGearRectangle(new ImGearPoint(0, 0), new ImGearPoint(0, 0));

		private ImGearFormats format;

		private bool thumbnailLoading;

		/// <summary>
		/// XMP parsing is on unless a caller turns it off.
		/// </summary>
		private bool parseXmp = true;

		private ImGearFileFilters filters;

		public ImGearRectangle TilesToStitch
		{
			get
			{
				return tilesToStitch;
			}
			set
			{
				tilesToStitch = value;
			}
		}

		public ImGearFormats Format
		{
			get
			{
				return format;
			}
			set
			{
				format = value;
			}
		}

		public bool ThumbnailLoading
		{
			get
			{
				return thumbnailLoading;
			}
			set
			{
				thumbnailLoading = value;
			}
		}

		public bool ParseXMP
		{
			get
			{
				return this.parseXmp;
			}
			set
			{
				this.parseXmp = value;
			}
		}

		public ImGearFileFilters Filters
		{
			get
			{
				return filters;
			}
			set
			{
				filters = value;
			}
		}

		/// <summary>
		/// Compares four of the five settings; Filters is left out, so options that differ only in
		/// Filters count as the same. A null other gives false.
		/// </summary>
		internal bool IsSameAs(ImGearLoadOptions other)
		{
			return other != null && TilesToStitch.Equals(other.TilesToStitch) && Format == other.Format && ThumbnailLoading == other.ThumbnailLoading && ParseXMP == other.ParseXMP;
		}
	}


	public sealed class ImGearSaveOptions
	{
		/// <summary>
		/// Created with the options and exposed read-only, so callers change thumbnail settings
		/// through this object rather than replacing it.
		/// </summary>
		private ImGearSaveThumbnailOptions thumbnail = new ImGearSaveThumbnailOptions();

		private ImGearRasterConversionModes conversionMode;

		private ImGearColorSpaceIDs forceColorspace;

		/// <summary>
		/// Embedding the color profile is on by default.
		/// </summary>
		private bool embedColorProfile = true;

		private ImGearFileFilters filters;

		/// <summary>
		/// One shared instance built with every default; the class is mutable, so a change made
		/// through Default is seen by every user of it.
		/// </summary>
		internal static readonly ImGearSaveOptions Default = new ImGearSaveOptions();

		public ImGearSaveThumbnailOptions Thumbnail
		{
			get
			{
				return thumbnail;
			}
		}

		public ImGearRasterConversionModes ConversionMode
		{
			get
			{
				return conversionMode;
			}
			set
			{
				conversionMode = value;
			}
		}

		public bool EmbedColorProfile
		{
			get
			{
				return this.embedColorProfile;
			}
			set
			{
				this.embedColorProfile = value;
			}
		}

		public ImGearColorSpaceIDs ForceColorspace
		{
			get
			{
				return forceColorspace;
			}
			set
			{
				forceColorspace = value;
			}
		}

		public ImGearFileFilters Filters
		{
			get
			{
				return filters;
			}
			set
			{
				filters = value;
			}
		}
	}

	public sealed class ImGearSaveThumbnailOptions
	{
		/// <summary>
		/// Thumbnails default to 64 by 64, disabled and uncompressed.
		/// </summary>
		private int width = 64;

		private int height = 64;

		private bool enabled;

		private bool compressed;

		/// <summary>
		/// Internal, so outside this assembly a thumbnail block is reachable only through
		/// ImGearSaveOptions.Thumbnail.
		/// </summary>
		internal ImGearSaveThumbnailOptions()
		{
		}

		public bool Enabled
		{
			get
			{
				return this.enabled;
			}
			set
			{
				this.enabled = value;
			}
		}

		public int Width
		{
			get
			{
				return width;
			}
			set
			{
				width = value;
			}
		}

		public int Height
		{
			get
			{
				return this.height;
			}
			set
			{
				this.height = value;
			}
		}

		public bool Compressed
		{
			get
			{
				return compressed;
			}
			set
			{
				compressed = value;
			}
		}
	}
}

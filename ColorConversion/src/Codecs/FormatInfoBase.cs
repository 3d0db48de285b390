/*
 * Base holders for per-format data: a metadata tree, a common metadata tree and an RGB palette,
 * each exposed by a plain get/set property that stores the reference it is given. Subclasses
 * supply the common compression.
 */
namespace Codecs
{
    using ImageGear.Core;
    using ImageGear.Formats;

    internal abstract class FormatInfoBase
	{
		/// <summary>
		/// Stays null until a palette is assigned through Palette.
		/// </summary>
		protected ImGearRGBQuad[] paletteEntries = null;
		protected ImGearMetadataTree metadataTree;
		protected ImGearMetadataTree commonMetadataTree;
		public abstract ImGearCompressions CommonCompression { get; }

		public ImGearMetadataTree Metadata
		{
			get
			{
				return this.metadataTree;
			}
			set
			{
                this.metadataTree = value;
			}
		}

        public ImGearMetadataTree CommonMetadata
		{
			get
			{
				return this.commonMetadataTree;
			}
			set
			{
                this.commonMetadataTree = value;
			}
		}

        public ImGearRGBQuad[] Palette
		{
			get
			{
				return this.paletteEntries;
			}
			set
			{
                this.paletteEntries = value;
			}
		}
    }

    internal abstract class BasicFormatInfo : FormatInfoBase
	{

    }
}

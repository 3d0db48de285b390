/*
 * Pairs a metadata format with a tag of any enum type and an optional name, which the two-argument
 * constructor leaves null.
 */
using System;

using ImageGear.Formats;

namespace ImageGear.Core
{
	internal struct IGMetadataTreeDesc
	{
		public ImGearMetadataFormats Format;
		public Enum Tag;
		public string Name;

		public IGMetadataTreeDesc(ImGearMetadataFormats format, Enum tag)
		{
			this.Format = format;
			this.Tag = tag;
			this.Name = null;
		}

		public IGMetadataTreeDesc(ImGearMetadataFormats format, Enum tag, string name)
		{
			this.Format = format;
			this.Tag = tag;
			this.Name = name;
		}
	}
}

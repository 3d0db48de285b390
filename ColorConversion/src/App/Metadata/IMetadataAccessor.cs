/*
 * Gets and sets the format-specific metadata accessor attached to a metadata head, for the
 * metadata format named by Format.
 */
using ImageGear.Core;
using ImageGear.Formats;

namespace App.Metadata;

internal interface IMetadataAccessor
{
	ImGearMetadataFormats Format { get; }

	ImGearFormatMetadata GetAccessor(ImGearMetadataHead head);

	void SetAccessor(ImGearMetadataHead head, ImGearFormatMetadata accessor);
}

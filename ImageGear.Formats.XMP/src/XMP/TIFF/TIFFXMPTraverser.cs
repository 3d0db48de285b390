/*
 * Wraps the XMP tree under a metadata head in a TIFF metadata accessor, caching the wrapper in the
 * tree's ExtraData so repeated calls return the same object; SetAccessor writes an accessor's tree
 * back, or null when the accessor is null.
 */
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.XMP;
using ImageGear.Formats.TIF;

namespace ImageGear.Formats.XMP.TIFF
{
	internal class TIFFXMPTraverser : App.Metadata.IMetadataAccessor
	{
		public ImGearFormatMetadata GetAccessor(ImGearMetadataHead head)
		{
			if (head.Child == null)
				return null;

			ImGearMetadataTree xmpRoot = App.Core.XmpCodec.FindXmpTree(head);
			if (xmpRoot != null) {
				// Rebuilds the cached wrapper when it is missing or of another type, so the cast
				// below never yields null.
				if ((xmpRoot.ExtraData == null) || !(xmpRoot.ExtraData is ImGearTIFFMetadata))
					xmpRoot.ExtraData = new ImGearTIFFMetadata(xmpRoot);
				return xmpRoot.ExtraData as ImGearTIFFMetadata;
			}
			return null;
		}

		public void SetAccessor(ImGearMetadataHead head, ImGearFormatMetadata accessor)
		{
			ImGearMetadataTree newRoot = accessor != null ? accessor.MetadataTree : null;
			App.Core.XmpCodec.SetXmpTree(head, newRoot);
		}

		public ImGearMetadataFormats Format { get { return ImGearMetadataFormats.XMP_TIFF; } }	
	}
}

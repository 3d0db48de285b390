using System.Collections.Generic;

using ImageGear.Core;

namespace ImageGear.Formats.XMP.EXIFAux
{
	/// <summary>
	/// A structure to contain EXIF Auxilliary information in XMP format. 
	/// See Adobe XMP Namespace for EXIF at http://www.adobe.com/devnet/xmp/library/pdfs/XMP_Namespace_for_EXIF.pdf
	/// </summary>
	public class ImGearEXIFAuxXMPMetadata : ImGearXMPFormatMetadata
	{
		private static string exifAuxNamespace = "http://ns.adobe.com/exif/1.0/aux/";
		private static string exifAuxPrefix = "aux";
		internal override string NamespaceURI { get { return exifAuxNamespace; } }
		internal override string DefaultNamespacePrefix { get { return exifAuxPrefix; } }

		internal ImGearEXIFAuxXMPMetadata(ImGearMetadataTree root)
			: base(root)
		{
			;
		}

		/// <summary>
		/// Returns null when the root has no child named by the aux namespace; otherwise the same
		/// cached accessor on every call.
		/// </summary>
		internal static ImGearEXIFAuxXMPMetadata GetFromRoot(ImGearMetadataTree root)
		{
			ImGearMetadataTree exifAuxTree = root.Children.GetTree(ImGearEXIFAuxXMPMetadata.exifAuxNamespace);
			if (exifAuxTree != null) {
				if ((exifAuxTree.ExtraData == null) || !(exifAuxTree.ExtraData is ImGearEXIFAuxXMPMetadata))
					exifAuxTree.ExtraData = new ImGearEXIFAuxXMPMetadata(exifAuxTree);
				return exifAuxTree.ExtraData as ImGearEXIFAuxXMPMetadata;
			}
			else
				return null;
		}

		/// <summary>
		/// The child tree is keyed by namespace URI, so an accessor whose tree carries another name
		/// is rejected before anything changes.
		/// </summary>
		internal static void SetInRoot(ImGearMetadataTree root, ImGearEXIFAuxXMPMetadata sm)
		{
			if (sm != null && sm.MetadataTree.Name != ImGearEXIFAuxXMPMetadata.exifAuxNamespace)
				ImGearException.ThrowError(ImGearErrorCodes.WRONG_METADATA_FORMAT, "Name of the metadata tree does not match the simplified accessor.");

			// Any existing aux child is removed first, so there is never more than one; passing
			// null just clears it.
			root.Children.Remove(ImGearEXIFAuxXMPMetadata.exifAuxNamespace);
			if (sm != null)
				root.Children.Add(sm.MetadataTree);
		}

		/// <summary>
		/// Constructs empty XMP EXIF Auxilliary metadata.
		/// </summary>
		public ImGearEXIFAuxXMPMetadata()
		{ 
			;
		}

		//Simple properties named as in specification (and only properties that are not listed in EXIF standard)
		
		public ImGearXMPString Lens { 
			// Values are stored under the bare property names, with the namespace supplied by
			// NamespaceURI.
			get { return GetString("Lens"); } 
			set { base.SetValue("Lens", value); }
		}

		public ImGearXMPString SerialNumber { 
			get { return GetString("SerialNumber"); } 
			set { base.SetValue("SerialNumber", value); }
		}
	}
}

using ImageGear.Core;

// The schema accessors that ImGearXMPMetadataRoot names and no file declares. Each holds one schema's subtree of
// the XMP tree, in the way of the Photoshop and EXIF auxiliary accessors; namespace URIs and prefixes are those of
// the XMP specification. Only the members that the root calls (Parse, Set) are here.

namespace ImageGear.Formats.XMP.AdobePDF
{
	/// <summary>
	/// The Adobe PDF schema of an XMP packet.
	/// </summary>
	public class ImGearAdobePDFXMPMetadata : ImGearXMPFormatMetadata
	{
		private static string schemaNamespace = "http://ns.adobe.com/pdf/1.3/";
		private static string schemaPrefix = "pdf";
		internal override string NamespaceURI { get { return schemaNamespace; } }
		internal override string DefaultNamespacePrefix { get { return schemaPrefix; } }

		internal ImGearAdobePDFXMPMetadata(ImGearMetadataTree root)
			: base(root)
		{
		}

		/// <summary>
		/// Returns null when the root holds no subtree of this schema; otherwise reuses or replaces the
		/// accessor cached on that subtree.
		/// </summary>
		internal static ImGearAdobePDFXMPMetadata Parse(ImGearMetadataTree root)
		{
			ImGearMetadataTree schemaTree = root.Children.GetTree(schemaNamespace);
			if (schemaTree == null)
				return null;
			if (!(schemaTree.ExtraData is ImGearAdobePDFXMPMetadata))
				schemaTree.ExtraData = new ImGearAdobePDFXMPMetadata(schemaTree);
			return (ImGearAdobePDFXMPMetadata)schemaTree.ExtraData;
		}

		/// <summary>
		/// Replaces the root's subtree of this schema; a null accessor just removes it.
		/// </summary>
		internal static void Set(ImGearMetadataTree root, ImGearAdobePDFXMPMetadata accessor)
		{
			if (accessor != null && accessor.MetadataTree.Name != schemaNamespace)
				ImGearException.ThrowError(ImGearErrorCodes.WRONG_METADATA_FORMAT, "Name of the metadata tree does not match the simplified accessor.");

			root.Children.Remove(schemaNamespace);
			if (accessor != null)
				root.Children.Add(accessor.MetadataTree);
		}
	}
}

namespace ImageGear.Formats.XMP.CameraRaw
{
	/// <summary>
	/// The Camera Raw schema of an XMP packet.
	/// </summary>
	public class ImGearCameraRawXMPMetadata : ImGearXMPFormatMetadata
	{
		private static string schemaNamespace = "http://ns.adobe.com/camera-raw-settings/1.0/";
		private static string schemaPrefix = "crs";
		internal override string NamespaceURI { get { return schemaNamespace; } }
		internal override string DefaultNamespacePrefix { get { return schemaPrefix; } }

		internal ImGearCameraRawXMPMetadata(ImGearMetadataTree root)
			: base(root)
		{
		}

		/// <summary>
		/// Returns null when the root holds no subtree of this schema; otherwise reuses or replaces the
		/// accessor cached on that subtree.
		/// </summary>
		internal static ImGearCameraRawXMPMetadata Parse(ImGearMetadataTree root)
		{
			ImGearMetadataTree schemaTree = root.Children.GetTree(schemaNamespace);
			if (schemaTree == null)
				return null;
			if (!(schemaTree.ExtraData is ImGearCameraRawXMPMetadata))
				schemaTree.ExtraData = new ImGearCameraRawXMPMetadata(schemaTree);
			return (ImGearCameraRawXMPMetadata)schemaTree.ExtraData;
		}

		/// <summary>
		/// Replaces the root's subtree of this schema; a null accessor just removes it.
		/// </summary>
		internal static void Set(ImGearMetadataTree root, ImGearCameraRawXMPMetadata accessor)
		{
			if (accessor != null && accessor.MetadataTree.Name != schemaNamespace)
				ImGearException.ThrowError(ImGearErrorCodes.WRONG_METADATA_FORMAT, "Name of the metadata tree does not match the simplified accessor.");

			root.Children.Remove(schemaNamespace);
			if (accessor != null)
				root.Children.Add(accessor.MetadataTree);
		}
	}
}

namespace ImageGear.Formats.XMP.MediaManagement
{
	/// <summary>
	/// The XMP Media Management schema of an XMP packet.
	/// </summary>
	public class ImGearMediaManagementXMPMetadata : ImGearXMPFormatMetadata
	{
		private static string schemaNamespace = "http://ns.adobe.com/xap/1.0/mm/";
		private static string schemaPrefix = "xmpMM";
		internal override string NamespaceURI { get { return schemaNamespace; } }
		internal override string DefaultNamespacePrefix { get { return schemaPrefix; } }

		internal ImGearMediaManagementXMPMetadata(ImGearMetadataTree root)
			: base(root)
		{
		}

		/// <summary>
		/// Returns null when the root holds no subtree of this schema; otherwise reuses or replaces the
		/// accessor cached on that subtree.
		/// </summary>
		internal static ImGearMediaManagementXMPMetadata Parse(ImGearMetadataTree root)
		{
			ImGearMetadataTree schemaTree = root.Children.GetTree(schemaNamespace);
			if (schemaTree == null)
				return null;
			if (!(schemaTree.ExtraData is ImGearMediaManagementXMPMetadata))
				schemaTree.ExtraData = new ImGearMediaManagementXMPMetadata(schemaTree);
			return (ImGearMediaManagementXMPMetadata)schemaTree.ExtraData;
		}

		/// <summary>
		/// Replaces the root's subtree of this schema; a null accessor just removes it.
		/// </summary>
		internal static void Set(ImGearMetadataTree root, ImGearMediaManagementXMPMetadata accessor)
		{
			if (accessor != null && accessor.MetadataTree.Name != schemaNamespace)
				ImGearException.ThrowError(ImGearErrorCodes.WRONG_METADATA_FORMAT, "Name of the metadata tree does not match the simplified accessor.");

			root.Children.Remove(schemaNamespace);
			if (accessor != null)
				root.Children.Add(accessor.MetadataTree);
		}
	}
}

namespace ImageGear.Formats.XMP.TIFF
{
	/// <summary>
	/// The TIFF schema of an XMP packet.
	/// </summary>
	public class ImGearTIFFXMPMetadata : ImGearXMPFormatMetadata
	{
		private static string schemaNamespace = "http://ns.adobe.com/tiff/1.0/";
		private static string schemaPrefix = "tiff";
		internal override string NamespaceURI { get { return schemaNamespace; } }
		internal override string DefaultNamespacePrefix { get { return schemaPrefix; } }

		internal ImGearTIFFXMPMetadata(ImGearMetadataTree root)
			: base(root)
		{
		}

		/// <summary>
		/// Returns null when the root holds no subtree of this schema; otherwise reuses or replaces the
		/// accessor cached on that subtree.
		/// </summary>
		internal static ImGearTIFFXMPMetadata Parse(ImGearMetadataTree root)
		{
			ImGearMetadataTree schemaTree = root.Children.GetTree(schemaNamespace);
			if (schemaTree == null)
				return null;
			if (!(schemaTree.ExtraData is ImGearTIFFXMPMetadata))
				schemaTree.ExtraData = new ImGearTIFFXMPMetadata(schemaTree);
			return (ImGearTIFFXMPMetadata)schemaTree.ExtraData;
		}

		/// <summary>
		/// Replaces the root's subtree of this schema; a null accessor just removes it.
		/// </summary>
		internal static void Set(ImGearMetadataTree root, ImGearTIFFXMPMetadata accessor)
		{
			if (accessor != null && accessor.MetadataTree.Name != schemaNamespace)
				ImGearException.ThrowError(ImGearErrorCodes.WRONG_METADATA_FORMAT, "Name of the metadata tree does not match the simplified accessor.");

			root.Children.Remove(schemaNamespace);
			if (accessor != null)
				root.Children.Add(accessor.MetadataTree);
		}
	}
}

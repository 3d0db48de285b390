using System;
using System.Collections.Generic;

using ImageGear.Core;

namespace ImageGear.Formats.XMP.Photoshop
{
	/// <summary>
	/// A class to contain Photoshop information in XMP format.
	/// </summary>
	public class ImGearPhotoshopXMPMetadata : ImGearXMPFormatMetadata
	{
		private static string photoshopNamespace = "http://ns.adobe.com/photoshop/1.0/";
		private static string photoshopPrefix = "photoshop";
		internal override string NamespaceURI { get { return photoshopNamespace; } }
		internal override string DefaultNamespacePrefix { get { return photoshopPrefix; } }

		internal ImGearPhotoshopXMPMetadata(ImGearMetadataTree root)
			: base(root)
		{
			;
		}

		/// <summary>
		/// Returns null when no Photoshop namespace child exists; otherwise reuses or replaces the
		/// cached accessor on that tree.
		/// </summary>
		internal static ImGearPhotoshopXMPMetadata GetFromRoot(ImGearMetadataTree root)
		{
			ImGearMetadataTree psTree = root.Children.GetTree(ImGearPhotoshopXMPMetadata.photoshopNamespace);
			if (psTree != null) {
				if ((psTree.ExtraData == null) || !(psTree.ExtraData is ImGearPhotoshopXMPMetadata))
					psTree.ExtraData = new ImGearPhotoshopXMPMetadata(psTree);
				return psTree.ExtraData as ImGearPhotoshopXMPMetadata;
			}
			else
				return null;
		}

		/// <summary>
		/// Removing before adding keeps a single Photoshop child per root; a null accessor just
		/// removes it.
		/// </summary>
		internal static void SetInRoot(ImGearMetadataTree root, ImGearPhotoshopXMPMetadata sm)
		{
			if (sm != null && sm.MetadataTree.Name != ImGearPhotoshopXMPMetadata.photoshopNamespace)
				ImGearException.ThrowError(ImGearErrorCodes.WRONG_METADATA_FORMAT, "Name of the metadata tree does not match the simplified accessor.");

			root.Children.Remove(ImGearPhotoshopXMPMetadata.photoshopNamespace);
			if (sm != null)
				root.Children.Add(sm.MetadataTree);
		}

		/// <summary>
		/// Constructs empty XMP Photoshop metadata.
		/// </summary>
		public ImGearPhotoshopXMPMetadata()
		{ 
			;
		}

		//Simple properties named as in specification (and only properties that are not listed in XMP standard)

		/// <summary>
		/// Descriptive position of author and is a text string.
		/// </summary>
		[Obsolete("AuthorPosition property will be removed from the public API in a future release, because of misspelled name. Use AuthorsPosition property instead.")] 
		public ImGearXMPString AuthorPosition {
			// Reads and writes the same AuthorsPosition property as AuthorsPosition, so both names
			// always see one value.
			get { return GetString("AuthorsPosition"); }
			set { base.SetValue("AuthorsPosition", value); }
		}

		/// <summary>
		/// Descriptive position of authors and is a text string.
		/// </summary>
		public ImGearXMPString AuthorsPosition {
			get { return GetString("AuthorsPosition"); }
			set { base.SetValue("AuthorsPosition", value); }
		}

		/// <summary>
		/// Writer of the caption/description and is a text string.
		/// </summary>
		public ImGearXMPString CaptionWriter {
			get { return GetString("CaptionWriter"); }
			set { base.SetValue("CaptionWriter", value); }
		}

		/// <summary>
		/// One or three character ASCII string representing subject category code of the intellectual content of the document.
		/// </summary>
		public ImGearXMPString Category { 
			// Stored as a plain string; the one or three character length is not enforced here.
			get { return GetString("Category"); }
			set { base.SetValue("Category", value); }
		}

		/// <summary>
		/// The city of the intellectual content of the document as text string.
		/// </summary>
		public ImGearXMPString City {
			get { return GetString("City"); } 
			set { base.SetValue("City", value); } 
		}

		/// <summary>
		/// The value is the country of the intellectual content of the document as text string.
		/// </summary>
		public ImGearXMPString Country {
			get { return GetString("Country"); } 
			set { base.SetValue("Country", value); }
		}

		/// <summary>
		/// The providers of the intellectual content of the document as text string or ordered array of text strings.
		/// </summary>
		public ImGearXMPString Credit {
			get { return GetString("Credit"); }
			set { base.SetValue("Credit", value); }
		}

		/// <summary>
		/// Date the intellectual content of the document was created as Date.
		/// </summary>
		public ImGearXMPDate DateCreated {
			// Uses the date getter, so the value is typed as an XMP date rather than text.
			get { return GetDate("DateCreated"); }
			set { base.SetValue("DateCreated", value); }
		}

		/// <summary>
		/// Short synopsis of the document as text string.
		/// </summary>
		public ImGearXMPString Headline { 
			get { return GetString("Headline"); }
			set { base.SetValue("Headline", value); }
		}

		/// <summary>
		/// Additional editorial instructions as text string.
		/// </summary>
		public ImGearXMPString Instructions { 
			get { return GetString("Instructions"); }
			set { base.SetValue("Instructions", value); }
		}

		/// <summary>
		/// The original owner of the intellectual content of the document as text string.
		/// </summary>
		public ImGearXMPString Source {
			get { return GetString("Source"); } 
			set { base.SetValue("Source", value); } 
		}

		/// <summary>
		/// The state or province of the intellectual content of the document as text string.
		/// </summary>
		public ImGearXMPString State { 
			get { return GetString("State"); }
			set { base.SetValue("State", value); }
		}
		
		/// <summary>
		/// 1-3 documents, ImGearXMPBag containing one or more of the following 
		/// three character ASCII strings representing Supplemental Category 
		/// codes of the intellectual content of the documents
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> SupplementalCategories { 
			// The bag getter is used; the 1–3 item limit and three character codes are not checked
			// here.
			get { return GetStringBag("SupplementalCategories"); }
			set { base.SetValue("SupplementalCategories", value); }
		}

		/// <summary>
		/// An original transmission reference identifying the document as text string.
		/// </summary>
		public ImGearXMPString TransmissionReference { 
			get { return GetString("TransmissionReference"); }
			set { base.SetValue("TransmissionReference", value); }
		}

		/// <summary>
		/// The urgency of the intellectual content of the document as integer from 1 (high) to 8 (low).
		/// </summary>
		public ImGearXMPInteger Urgency { 
			// Read as an XMP integer; the range 1 to 8 is not enforced by this accessor.
			get { return GetInteger("Urgency"); }
			set { base.SetValue("Urgency", value); }
		}
	}
}

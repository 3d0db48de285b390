using System;
using System.Collections.Generic;

namespace ImageGear.Formats.XMP.DublinCore
{
	/// <summary>
	/// The simplified metadata for the Dublin Core XMP schema
	/// </summary>
	public class ImGearDublinCoreXMPMetadata : ImGearXMPFormatMetadata
	{
		#region Constants

		/// <summary>
		/// The namespace URI is also the child-node name that Create looks up and Set replaces, so
		/// changing it detaches this accessor from existing trees.
		/// </summary>
		private static string _Namespace = "http://purl.org/dc/elements/1.1/";
		private static string _Prefix = "dc";

		#endregion

		#region Private Methods

		internal override string NamespaceURI
		{
			get { return _Namespace; }
		}

		internal override string DefaultNamespacePrefix
		{
			get { return _Prefix; }
		}

		#endregion

		#region Construction
		/// <summary>
		/// Factory function for creating a metadata instance. This is used internally,
		/// users should use the constructor to create a metadata instance.
		/// </summary>
		/// <param name="tree">The tree node that is the parent of this metadata instance.</param>
		internal ImGearDublinCoreXMPMetadata(ImageGear.Core.ImGearMetadataTree tree)
			: base(tree)
		{

		}

		/// <summary>
		/// Get the simplified accessor for this particular schema, based on the given tree.
		/// </summary>
		/// <param name="parent">The tree to get the simplified accessor from.</param>
		internal static ImGearDublinCoreXMPMetadata Create(ImageGear.Core.ImGearMetadataTree parent)
		{
			// We need to get the child node in the metadata tree that corresponds to this schema,
			// e.g. the child with the name of the namespace uri.
			ImageGear.Core.ImGearMetadataTree tree = parent.Children.GetTree(_Namespace);

			// A null result means the parent has no Dublin Core child yet; no node is created
			// here, so callers must handle null.
			if (tree != null)
			{
				// A child may already carry an accessor of another type; only an
				// ImGearDublinCoreXMPMetadata is reused, any other is replaced so the cast below
				// cannot yield null.
				if (tree.ExtraData == null || !(tree.ExtraData is ImGearDublinCoreXMPMetadata))
				{
					tree.ExtraData = new ImGearDublinCoreXMPMetadata(tree);

				}
				return tree.ExtraData as ImGearDublinCoreXMPMetadata;
			}
			return null;
		}

		/// <summary>
		/// Sets the tree that the simplified accessor is based on, overwriting its
		/// previous tree.
		/// </summary>
		/// <param name="parent">The tree to set the accessor on</param>
		/// <param name="accessor">The accessor to use in the given tree.</param>
		internal static void Set(ImageGear.Core.ImGearMetadataTree parent, ImGearDublinCoreXMPMetadata accessor)
		{
			// An accessor built over a differently named tree would be stored under the wrong name
			// and never be found again by Create, so it is rejected before anything is removed.
			if (accessor != null && accessor.MetadataTree.Name != _Namespace)
				ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.INDEX_OUT_OF_RANGE, "Name of the metadata tree does not match the simplified accessor.");

			// We need to overwrite the child node in the metadata tree that corresponds to this schema,
			// e.g. the child with the name of the namespace uri.
			parent.Children.Remove(_Namespace);

			// A null accessor leaves the schema removed, which is how a caller clears all Dublin
			// Core data from the parent.
			if (accessor != null)
				parent.Children.Add(accessor.MetadataTree);
		}
		/// <summary>
		/// Instantiate an empty DublinCore metadata accessor.
		/// </summary>
		public ImGearDublinCoreXMPMetadata()
		{

		}
		#endregion

		#region Private accessors
		/// <summary>
		/// Returns null when the sequence is absent, not an empty sequence, so callers can tell a
		/// missing property from an empty one.
		/// </summary>
		internal ImGearXMPSeq<ImGearXMPDate> Seq_Date(string tagName)
		{
			string[] values = TagValuesBy(this.NamespaceURI, ImGearXMPTagIDs.Seq, tagName);
			if (values != null)
				return new ImGearXMPSeq<ImGearXMPDate>(values);
			return null;
		}

		/// <summary>
		/// A null value is passed through as a null array so the setter can clear the property
		/// rather than write an empty sequence.
		/// </summary>
		internal void Seq_Date(string tagName, ImGearXMPSeq<ImGearXMPDate> value)
		{
			string[] values = value == null ? null : value.Serialize();
			TagValuesBy(this.NamespaceURI, tagName, ImGearXMPTagIDs.Seq, values);
		}
		#endregion

		#region Metadata Accessors
		/// <summary>
		/// Get or set the schema 'contributor'
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> Contributor { get { return GetStringBag("contributor"); } set { SetValue("contributor", value); } }

		/// <summary>
		/// Get or set the schema 'coverage'
		/// </summary>
		public ImGearXMPString Coverage { get { return GetString("coverage"); } set { SetValue("coverage", value); } }

		/// <summary>
		/// Get or set the schema 'creator'
		/// </summary>
		public ImGearXMPSeq<ImGearXMPString> Creator { get { return GetStringSeq("creator"); } set { SetValue("creator", value); } }

		/// <summary>
		/// Get or set the schema 'date' The value of this schema attribute is a
		/// Date. New value should be in the format "YYYY-MM-DDThh:mm:ss<TZD>",
		/// where <TZD> is "+"|"-" .
		/// </summary>
		/// <example>
		/// <code>
		///		this.Date = new ImGearXMPSeq&lt;ImGearXMPDate&gt;(new ImGearXMPDate("1993-02-09T09:32:21-06:30"));
		/// </code>
		///</example>
		public ImGearXMPSeq<ImGearXMPDate> Date { get { return Seq_Date("date"); } set { Seq_Date("date", value); } }

		/// <summary>
		/// Get or set the schema 'description' There are some differences between XMP metadata lang-alt
		/// and DublinCore spec regarding lang-alt. DublinCore specs uses an attribute
		/// “xml:lang” on each of item alternatives whereras XMP metadata uses ":qualifier"
		/// syntax to indicate langage attribute in lang-alt.
		/// </summary>
		public ImGearXMPLangAlt Description
		{
			// Description, Rights and Title are language alternatives, read through GetLangAlt
			// rather than the plain string accessors.
			get { return GetLangAlt("description"); }
			set { SetValue("description", value); }
		}

		/// <summary>
		/// Get or set the schema 'format'
		/// </summary>
		public ImGearXMPString Format { get { return GetString("format"); } set { SetValue("format", value); } }

		/// <summary>
		/// Get or set the schema 'identifier'
		/// </summary>
		public ImGearXMPString Identifier { get { return GetString("identifier"); } set { SetValue("identifier", value); } }

		/// <summary>
		/// Get or set the schema 'language'
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> Language { get { return GetStringBag("language"); } set { SetValue("language", value); } }

		/// <summary>
		/// Get or set the schema 'publisher'
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> Publisher { get { return GetStringBag("publisher"); } set { SetValue("publisher", value); } }

		/// <summary>
		/// Get or set the schema 'relation'
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> Relation { get { return GetStringBag("relation"); } set { SetValue("relation", value); } }


		/// <summary>
		/// Get or set the schema 'rights' There are some differences between XMP metadata lang-alt
		/// and DublinCore spec regarding lang-alt. DublinCore specs uses an attribute
		/// “xml:lang” on each of item alternatives whereras XMP metadata uses ":qualifier"
		/// syntax to indicate langage attribute in lang-alt.
		/// </summary>
		public ImGearXMPLangAlt Rights
		{
			get { return GetLangAlt("rights"); }
			set { SetValue("rights", value); }
		}

		/// <summary>
		/// Get or set the schema 'source'
		/// </summary>
		public ImGearXMPString Source { get { return GetString("source"); } set { SetValue("source", value); } }


		/// <summary>
		/// Get or set the schema 'subject'
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> Subject { get { return GetStringBag("subject"); } set { SetValue("subject", value); } }

		/// <summary>
		/// Get or set the schema 'title' There are some differences between XMP metadata lang-alt
		/// and DublinCore spec regarding lang-alt. DublinCore specs uses an attribute
		/// “xml:lang” on each of item alternatives whereras XMP metadata uses ":qualifier"
		/// syntax to indicate langage attribute in lang-alt.
		/// </summary>
		public ImGearXMPLangAlt Title
		{
			get { return GetLangAlt("title"); }
			set { SetValue("title", value); }
		}

		/// <summary>
		/// Get or set the schema 'type'
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> Type { get { return GetStringBag("type"); } set { SetValue("type", value); } }

		#endregion
	}
}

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
			ImageGear.Core.ImGearMetadataTree tree = parent.Children.Get(_Namespace);

			// A null result means the parent has no Dublin Core child yet; no node is created
			// here, so callers must handle null.
			if (tree != null)
			{
				// A child may already carry an accessor of another type; only an
				// ImGearDublinCoreXMPMetadata is reused, any other is replaced so the cast below
				// cannot yield null.
				if (tree.Accessor == null || !(tree.Accessor is ImGearDublinCoreXMPMetadata))
				{
					tree.Accessor = new ImGearDublinCoreXMPMetadata(tree);

				}
				return tree.Accessor as ImGearDublinCoreXMPMetadata;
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
			if (accessor != null && accessor.Tree.Name != _Namespace)
				ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.InvalidRange, "Name of the metadata tree does not match the simplified accessor.");

			// We need to overwrite the child node in the metadata tree that corresponds to this schema,
			// e.g. the child with the name of the namespace uri.
			parent.Children.Remove(_Namespace);

			// A null accessor leaves the schema removed, which is how a caller clears all Dublin
			// Core data from the parent.
			if (accessor != null)
				parent.Children.Add(accessor.Tree);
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
			string[] values = GetArrayPropertyValues(this.NamespaceURI, ImGearXMPTagIDs.XMP_SEQ, tagName);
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
			string[] values = value == null ? null : value.ToStringArray();
			SetArrayPropertyValues(this.NamespaceURI, tagName, ImGearXMPTagIDs.XMP_SEQ, values);
		}
		#endregion

		#region Metadata Accessors
		/// <summary>
		/// Get or set the schema 'contributor'
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> Contributor { get { return Bag_String("contributor"); } set { Set("contributor", value); } }

		/// <summary>
		/// Get or set the schema 'coverage'
		/// </summary>
		public ImGearXMPString Coverage { get { return SimpleTag_String("coverage"); } set { Set("coverage", value); } }

		/// <summary>
		/// Get or set the schema 'creator'
		/// </summary>
		public ImGearXMPSeq<ImGearXMPString> Creator { get { return Seq_String("creator"); } set { Set("creator", value); } }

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
		public ImGearXMPSeq<ImGearXMPDate> Date { get { return Seq_Date("Date"); } set { Seq_Date("Date", value); } }

		/// <summary>
		/// Get or set the schema 'description' There are some differences between XMP metadata lang-alt
		/// and DublinCore spec regarding lang-alt. DublinCore specs uses an attribute
		/// “xml:lang” on each of item alternatives whereras XMP metadata uses ":qualifier"
		/// syntax to indicate langage attribute in lang-alt.
		/// </summary>
		public ImGearXMPLangAlt Description
		{
			// Description, Rights and Title are language alternatives, read through Alt_String
			// rather than the plain string accessors.
			get { return Alt_String("description"); }
			set { Set("description", value); }
		}

		/// <summary>
		/// Get or set the schema 'format'
		/// </summary>
		public ImGearXMPString Format { get { return SimpleTag_String("format"); } set { Set("format", value); } }

		/// <summary>
		/// Get or set the schema 'identifier'
		/// </summary>
		public ImGearXMPString Identifier { get { return SimpleTag_String("identifier"); } set { Set("identifier", value); } }

		/// <summary>
		/// Get or set the schema 'language'
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> Language { get { return Bag_String("language"); } set { Set("language", value); } }

		/// <summary>
		/// Get or set the schema 'publisher'
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> Publisher { get { return Bag_String("publisher"); } set { Set("publisher", value); } }

		/// <summary>
		/// Get or set the schema 'relation'
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> Relation { get { return Bag_String("relation"); } set { Set("relation", value); } }


		/// <summary>
		/// Get or set the schema 'rights' There are some differences between XMP metadata lang-alt
		/// and DublinCore spec regarding lang-alt. DublinCore specs uses an attribute
		/// “xml:lang” on each of item alternatives whereras XMP metadata uses ":qualifier"
		/// syntax to indicate langage attribute in lang-alt.
		/// </summary>
		public ImGearXMPLangAlt Rights
		{
			get { return Alt_String("rights"); }
			set { Set("rights", value); }
		}

		/// <summary>
		/// Get or set the schema 'source'
		/// </summary>
		public ImGearXMPString Source { get { return SimpleTag_String("source"); } set { Set("source", value); } }


		/// <summary>
		/// Get or set the schema 'subject'
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> Subject { get { return Bag_String("subject"); } set { Set("subject", value); } }

		/// <summary>
		/// Get or set the schema 'title' There are some differences between XMP metadata lang-alt
		/// and DublinCore spec regarding lang-alt. DublinCore specs uses an attribute
		/// “xml:lang” on each of item alternatives whereras XMP metadata uses ":qualifier"
		/// syntax to indicate langage attribute in lang-alt.
		/// </summary>
		public ImGearXMPLangAlt Title
		{
			get { return Alt_String("title"); }
			set { Set("title", value); }
		}

		/// <summary>
		/// Get or set the schema 'type'
		/// </summary>
		public ImGearXMPBag<ImGearXMPString> Type { get { return Bag_String("type"); } set { Set("type", value); } }

		#endregion
	}
}

using System;
using System.Collections.Generic;
using ImageGear.Core;

namespace ImageGear.Formats.XMP.IPTC
{
	/// <summary>
	/// Defines the ImGearIPTC4XMPCoreMetadata class which represents the ImageGear IPTC Core XMP SDK object.
	/// </summary>
	public class ImGearIPTC4XMPCoreMetadata : ImGearXMPFormatMetadata
	{
        /// <summary>
        /// Assigned in the static constructor, which runs before any static member is used, so From
        /// and Assign always see the namespace.
        /// </summary>
        private static string s_NS;
        private static string s_DefPrefix;

		/// <summary>
		/// Gets the namespace associated with this object.
		/// </summary>
		/// <value>The namespace associated with this object.</value>
		internal override string NamespaceURI
		{
			get
			{
                return s_NS;
			}
		}


		/// <summary>
		/// Gets the prefix associated with this namespace.
		/// </summary>
		/// <value>The prefix associated with this namespace.</value>
		internal override string DefaultNamespacePrefix
		{
			get
			{
                return s_DefPrefix;
			}
		}

        /// <summary>
        /// Sets the URI and prefix that From, Assign and the property helpers read. The URI must
        /// equal ImGearXMPContactInfo.NamespaceURI for contact info to round-trip in one namespace.
        /// </summary>
        static ImGearIPTC4XMPCoreMetadata()
        { 
           s_DefPrefix = "Iptc4xmpCore";
           s_NS = "http://iptc.org/std/Iptc4xmpCore/1.0/xmlns/";

        }
		/// <summary>
		/// Initializes a new instance of the ImGearIPTC4XMPCoreMetadata class from the specified value.
		/// </summary>
		/// <param name="value">The ImGearMetadataTree that defines the XMP data.</param>
		internal ImGearIPTC4XMPCoreMetadata(ImGearMetadataTree value)
			: base(value)
		{
		}
        /// <summary>
        /// Returns the registered accessor for the given metadata object, or null if not found or not supported.
        /// </summary>
        /// <param name="metadata">The object which contains the metadata (must be elevated to ImGearMetadataTreeRoot).</param>
        internal static ImGearIPTC4XMPCoreMetadata From(ImGearMetadataTree metadata)
        {
            ImGearMetadataTree tree;
           // Only the first child named with the IPTC Core URI is used. Returns null when none
           // exists.
           if ((tree = metadata.Children.GetTree(s_NS)) != null)
            {
               // Caches the accessor on the node. A container of another type is replaced, so
               // later calls return the same instance.
               if (tree.ExtraData == null || !(tree.ExtraData is ImGearIPTC4XMPCoreMetadata))
                   tree.ExtraData = new ImGearIPTC4XMPCoreMetadata(tree);
               return tree.ExtraData as ImGearIPTC4XMPCoreMetadata;
            }
            else
                return null;
        }

        /// <summary>
        /// Assigns the registered accessor for the given metadata object, or null if not found or not supported.
        /// <param name="metadata">The object which contains the metadata (must be elevated to ImGearMetadataTree).</param>
        /// </summary>
        internal static void Assign(ImGearMetadataTree metadata, ImGearIPTC4XMPCoreMetadata accessor)
        {
           // The accessor's node must carry the IPTC Core URI as its name, or From could not find
           // it after assignment.
           if (accessor != null && accessor.MetadataTree.Name != s_NS)
               ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Name of the metadata tree does not match the simplified accessor.");
           // The old node is removed first, so the parent keeps at most one from this call. A null
           // accessor only removes it.
           metadata.Children.Remove(s_NS);
            if (accessor != null)
                metadata.Children.Add(accessor.MetadataTree);

        }

        /// <summary>
        /// Default constructor for ImGearIPTC4XMPCoreMetadata class
        /// </summary>
        public ImGearIPTC4XMPCoreMetadata()
        {
        }

        // Method which returns an ImGearXMPContactInfo from a metadata tree with a given root name.
        internal ImGearXMPContactInfo GetContactInfo(string s)
        {
            string rootName = GetNamespacePrefix(s_NS);
            string nsURI = "http://iptc.org/std/Iptc4xmpCore/1.0/xmlns/";
            string nsPrefix = GetNamespacePrefix(nsURI);
            // With no prefix registered for the IPTC Core URI, field names fall back to
            // "Iptc4xmpCore".
            if (nsPrefix == null)
                nsPrefix = "Iptc4xmpCore";
            NameAndValue[] arr = ReadNameAndValuesBy(rootName, s, nsPrefix);
            // Null when the structure is absent or empty, never an ImGearXMPContactInfo with all
            // fields null.
            if (arr != null)
                return new ImGearXMPContactInfo(arr);
            else
                return null;
        }

        // Method accepts an ImGearXMPContactInfo value and assigns it, with a root name, to a given metadata tree.
        internal void SetContactInfo(string s, ImGearXMPContactInfo value)
        {
            // An ImGearXMPContactInfo with no fields set yields a null array here, exactly as a
            // null value does.
            NameAndValue[] arr = value == null ? null : value.GetValues();
            string rootName = GetNamespacePrefix(s_NS);
            string nsURI = "http://iptc.org/std/Iptc4xmpCore/1.0/xmlns/";
            string nsPrefix = GetNamespacePrefix(nsURI);
            if (nsPrefix == null)
                nsPrefix = "Iptc4xmpCore";
            SaveNameAndValuesBy(rootName, s, nsPrefix, "http://iptc.org/std/Iptc4xmpCore/1.0/xmlns/", arr);
        }

		#region Methods

        /// <summary>
        /// Gets or sets the  city shown in image.
        /// </summary>
        /// <value>The city shown in image.</value>
        public ImGearXMPString City
        {
            get { return GetString("City"); }
            set { SetValue("City", value); }
        }

		/// <summary>
		/// Gets or sets the copyright notice.
		/// </summary>
		/// <value>The copyright notice.</value>
		public ImGearXMPLangAlt CopyrightNotice
		{
            // A language alternative, so one value may exist per language. Description,
            // RightsUsageTerms and Title are handled the same way.
            get { return GetLangAlt("CopyrightNotice"); }
            set { SetValue("CopyrightNotice", value); }
		}

		/// <summary>
		/// Gets or sets the country shown in image.
		/// </summary>
		/// <value>The country shown in image.</value>
		public ImGearXMPString Country
		{
			get { return GetString("Country"); }
			set { SetValue("Country", value); }
		}

		/// <summary>
		/// Gets or sets the country code.
		/// </summary>
		/// <value>The country code.</value>
		public ImGearXMPString CountryCode
		{
			get { return GetString("CountryCode"); }
			set { SetValue("CountryCode", value); }
		}

		/// <summary>
		/// Gets or sets the Creator.
		/// </summary>
		/// <value>The Creator property.</value>
		public ImGearXMPSeq<ImGearXMPString> Creator
		{
			// An ordered sequence, so the order of creators is kept on write and read.
			get { return GetStringSeq("Creator"); }
			set { SetValue("Creator", value); }
		}

		/// <summary>
		/// Gets or sets the contact information.
		/// </summary>
		/// <value>Contact information.</value>
		public ImGearXMPContactInfo CreatorContactInfo
		{
            // Read and written as a structure through GetContactInfo and SetContactInfo.
            get { return GetContactInfo("CreatorContactInfo"); }
            set { SetContactInfo("CreatorContactInfo", value); }
		}

		/// <summary>
		/// Gets or sets the job title.
		/// </summary>
		/// <value>The job title.</value>
		public ImGearXMPString JobTitle
		{
			get { return GetString("JobTitle"); }
			set { SetValue("JobTitle", value); }
		}

		/// <summary>
		/// Gets or sets the created date.
		/// </summary>
		/// <value>The created date.</value>
		public ImGearXMPDate DateCreated
		{
			get { return GetDate("DateCreated"); }
			set { SetValue("DateCreated", value); }
		}

		/// <summary>
		/// Gets or sets the description.
		/// </summary>
		/// <value>The description.</value>
		public ImGearXMPLangAlt Description
		{
			get { return GetLangAlt("Description"); }
			set { SetValue("Description", value); }
		}

		/// <summary>
		/// Gets or sets the description writer.
		/// </summary>
		/// <value>The description writer.</value>
		public ImGearXMPString DescriptionWriter
		{
			get { return GetString("DescriptionWriter"); }
			set { SetValue("DescriptionWriter", value); }
		}

		/// <summary>
		/// Gets or sets the head line.
		/// </summary>
		/// <value>The head line.</value>
		public ImGearXMPString HeadLine
		{
			get { return GetString("HeadLine"); }
			set { SetValue("HeadLine", value); }
		}

		/// <summary>
		/// Gets or sets the instractions.
		/// </summary>
		/// <value>The instractions.</value>
		public ImGearXMPString Instructions
		{
			get { return GetString("Instructions"); }
			set { SetValue("Instructions", value); }
		}

		/// <summary>
		/// Gets or sets the intellectuak genre.
		/// </summary>
		/// <value>The intellectuak genre.</value>
        [Obsolete("IntellectuakGenre property will be removed from the public API in a future release, because of misspelled name. Use IntellectualGenre property instead.")]
        public ImGearXMPString IntellectuakGenre
		{
			// Same property name as IntellectualGenre, so the two properties always read and write
			// the same value.
			get { return GetString("IntellectualGenre"); }
			set { SetValue("IntellectualGenre", value); }
		}

        /// <summary>
        /// Gets or sets the intellectual genre.
        /// </summary>
        /// <value>The intellectual genre.</value>
        public ImGearXMPString IntellectualGenre
        {
            get { return GetString("IntellectualGenre"); }
            set { SetValue("IntellectualGenre", value); }
        }

		/// <summary>
		/// Gets or sets the job ID.
		/// </summary>
		/// <value>The job ID.</value>
		public ImGearXMPString JobID
		{
			get { return GetString("JobID"); }
			set { SetValue("JobID", value); }
		}

		/// <summary>
		/// Gets or sets the keywords.
		/// </summary>
		/// <value>The keywords.</value>
		public ImGearXMPBag<ImGearXMPString> Keywords
		{
			// An unordered bag. Scene2 and SubjectCode are handled the same way.
			get { return GetStringBag("Keywords"); }
			set { SetValue("Keywords", value); }
		}

		/// <summary>
		/// Gets or sets the location.
		/// </summary>
		/// <value>The location.</value>
		public ImGearXMPString Location
		{
			get { return GetString("Location"); }
			set { SetValue("Location", value); }
		}

		/// <summary>
		/// Gets or sets the provider.
		/// </summary>
		/// <value>The provider.</value>
		public ImGearXMPString Provider
		{
			get { return GetString("Provider"); }
			set { SetValue("Provider", value); }
		}

		/// <summary>
		/// Gets or sets the Province or State.
		/// </summary>
		/// <value>The Province or State.</value>
		public ImGearXMPString ProvinceState
		{
			// The property name contains a hyphen, unlike the C# name.
			get { return GetString("Province-State"); }
			set { SetValue("Province-State", value); }
		}

		/// <summary>
		/// Gets or sets the rights usage terms.
		/// </summary>
		/// <value>The rights usage terms.</value>
		public ImGearXMPLangAlt RightsUsageTerms
		{
			get { return GetLangAlt("RightsUsageTerms"); }
			set { SetValue("RightsUsageTerms", value); }
		}

		/// <summary>
		/// Gets or sets the scene.
		/// </summary>
		/// <value>The scene.</value>
        [Obsolete("Scene property will be removed from the public API in a future release, because of incorrect return type. Use Scene2 property instead.")]
        public ImGearXMPString Scene
		{
			// Same property name as Scene2, but read and written as a single string rather than a
			// bag.
			get { return GetString("Scene"); }
			set { SetValue("Scene", value); }
		}

        /// <summary>
        /// Gets or sets the scene.
        /// </summary>
        /// <value>The scene.</value>
        public ImGearXMPBag<ImGearXMPString> Scene2
        {
            // Shares the "Scene" property with the obsolete Scene. Writing either one affects what
            // the other reads.
            get { return GetStringBag("Scene"); }
            set { SetValue("Scene", value); }
        }

        /// <summary>
        /// Gets or sets the source.
        /// </summary>
        /// <value>The source.</value>
        public ImGearXMPString Source
        {
            get { return GetString("Source"); }
            set { SetValue("Source", value); }
        }

        /// <summary>
        /// Gets or sets the subject code.
        /// </summary>
        /// <value>The subject code.</value>
        public ImGearXMPBag<ImGearXMPString> SubjectCode
        {
            get { return GetStringBag("SubjectCode"); }
            set { SetValue("SubjectCode", value); }
        }

		/// <summary>
		/// Gets or sets the title.
		/// </summary>
		/// <value>The title (language dependent).</value>
		public ImGearXMPLangAlt Title
		{
			get { return GetLangAlt("Title"); }
			set { SetValue("Title", value); }
		}

		#endregion
	}
}

using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Data.Internal;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// Query used to request a directory download
	/// </summary>
	[Serializable()]
	[DataGraphRoot()]
	public sealed class DirectoryDownloadQuery : Query, IValidation
	{
		#region MetaDataProvider
		[NonSerialized()]
		private SureScriptsMetaDataProvider _MetaDataProvider;
		[NonSerialized()]
		private InstanceIdentifier _InternalClassIdentifier;
		private string _InternalClassIdentifierRoot;
		private string _InternalClassIdentifierExtension;
		/// <summary>
		/// The identifier values are reassigned on every read because the two strings are
		/// serialized while the provider and identifier are not; after deserialization the provider
		/// and identifier are rebuilt from scratch.
		/// </summary>
		public IMetaDataProvider MetaDataProvider
		{
			get
			{
				if(null == _MetaDataProvider)
				{
					_MetaDataProvider = new SureScriptsMetaDataProvider();
				}
				_InternalClassIdentifierRoot = @"ssc";
				_InternalClassIdentifierExtension = @"DirectoryDownloadQuery";
				// An existing identifier is reused and overwritten rather than replaced, so
				// callers holding the earlier reference see the same root and extension.
				if(null == _InternalClassIdentifier)
				{
					_InternalClassIdentifier = new InstanceIdentifier(_InternalClassIdentifierRoot, _InternalClassIdentifierExtension);
				}
				else
				{
					_InternalClassIdentifier.Root = _InternalClassIdentifierRoot;
					_InternalClassIdentifier.Extension = _InternalClassIdentifierExtension;
				}
				_MetaDataProvider.Identifier = _InternalClassIdentifier;
				return _MetaDataProvider;
			}
		}
		#endregion
		
		/// <summary>
		/// Default constructor
		/// </summary>
		public DirectoryDownloadQuery()
		{
            // Both coded fields begin non-null and already bound to their vocabularies, which is
            // unlike DirectoryDate, which starts null.
            if (null == _Taxonomy)
            {
                _Taxonomy = new CodedValue();
            }
            _Taxonomy.Identifier = _VocIdTaxonomy;
            if (null == _Version)
            {
                _Version = new CodedValue();
            }
            _Version.Identifier = _VocIdVersion;
		}
		
		private CodedValue _Taxonomy;

        /// <summary>
        /// Taxonomy code specifying what classes of professional and vendor entries are being requested.
        /// </summary>
		public CodedValue Taxonomy
		{
			get
			{
                // Ensure codesystemid is correct in case it was tampered with
                if (null != _Taxonomy)
                {
                    // Set the CodeSystemId
                    _Taxonomy.Identifier = _VocIdTaxonomy;
                }
				return _Taxonomy;
			}
			set
			{
				_Taxonomy = value;
                if (null != value)
                {
                    // Set the CodeSystemId
                    _Taxonomy.Identifier = _VocIdTaxonomy;
                }
			}
		}
		
		private CodedValue _Version;

        /// <summary>
        /// Specifies the format of the directory that should be downloaded.
        /// </summary>
		public CodedValue Version
		{
			get
			{
                // Ensure codesystemid is correct in case it was tampered with
                if (null != _Version)
                {
                    // Set the CodeSystemId
                    _Version.Identifier = _VocIdVersion;
                }
				return _Version;
			}
			set
			{
				_Version = value;
                if (null != value)
                {
                    // Set the CodeSystemId
                    _Version.Identifier = _VocIdVersion;
                }
			}
		}
		
		private PartialDate _DirectoryDate;


        /// <summary>
        /// The query can request the specific directory listing for a given past day.
        /// For example, if current day is Monday, the query could request the listing for Sunday.
        /// Directory will return the records in the state valid for the requested day.
        /// Defaults to current date at time of receipt.
        /// </summary>
		public PartialDate DirectoryDate
		{
			get
			{
				return _DirectoryDate;
			}
			set
			{
				_DirectoryDate = value;
			}
		}
		
		// Code identifiers for vocabularies found on this type
        private static readonly SureScriptsCodeIdentifier _VocIdTaxonomy = new SureScriptsCodeIdentifier(@"ssc", @"SSC-DIRECTORYQUERY-TAXONOMYCODE");
        /// <summary>
        /// Taxonomy and Version use separate vocabularies, so a code that is valid for one will not
        /// be read against the other.
        /// </summary>
        private static readonly SureScriptsCodeIdentifier _VocIdVersion = new SureScriptsCodeIdentifier(@"ssc", @"SSC-DIRECTORYDOWNLOADQUERY-VERSIONCODE");
	}
}

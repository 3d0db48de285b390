namespace Dorrezo.Sdk.SureScripts.Data
{
    using System;
    using System.CodeDom.Compiler;
    using System.Xml.Serialization;
    using System.Collections.ObjectModel;
    using Dorrezo.Sdk.Common;
    using Dorrezo.Sdk.Runtime.Spi;
    
    
    /// <summary>
    /// <para>Contains criteria for searching the SureScripts Directory</para>
    /// </summary>
    [System.SerializableAttribute()]
    [DataGraphRootAttribute()]
    public sealed class DirectoryQuery : Query, IValidation
    {
        /// <summary>
        /// Not serialized; rebuilt lazily by the getter below.
        /// </summary>
        [System.NonSerializedAttribute()]
        private SureScriptsMetaDataProvider _MetaDataProvider;
        
        /// <summary>
        /// Not serialized; the getter recreates it if missing.
        /// </summary>
        [System.NonSerializedAttribute()]
        private InstanceIdentifier _InternalClassIdentifier;
        
        /// <summary>
        /// Binds Taxonomy values to the directory query taxonomy code list.
        /// </summary>
        private static SureScriptsCodeIdentifier _VocIdTaxonomy = new SureScriptsCodeIdentifier("ssc", "SSC-DIRECTORYQUERY-TAXONOMYCODE");
        
        /// <summary>
        /// Serialized, but overwritten on every getter call.
        /// </summary>
        private string _InternalClassIdentifierRoot;
        
        private string _InternalClassIdentifierExtension;
        
        /// <summary>
        /// <para>Criteria that further defines the query</para>
        /// </summary>
        private SearchDirectorySettings _DirectoryInformation;
        
        /// <summary>
        /// <para>The full taxonomy code for the requested provider type. Used as a search term.</para>
        /// </summary>
        private CodedValue _Taxonomy;
        
        /// <summary>
        /// <para>Address for narrowing down search.  Mailing address of provider</para>
        /// </summary>
        private Address _Address;
        
        /// <summary>
        /// Looks up metadata under "ssc" and "DirectoryQuery". The provider is created once and its
        /// identifier is reset on every read.
        /// </summary>
        public IMetaDataProvider MetaDataProvider
        {
            get
            {
                // Created once per instance and reused.
                if ((_MetaDataProvider == null))
                {
                    _MetaDataProvider = new SureScriptsMetaDataProvider();
                }
                _InternalClassIdentifierRoot = "ssc";
                _InternalClassIdentifierExtension = "DirectoryQuery";
                // Updated in place when it already exists, so references held elsewhere stay
                // consistent.
                if ((_InternalClassIdentifier == null))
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
        
        /// <summary>
        /// <para>A collection of text search terms to look for in addition to those in the <tt>Taxonomy</tt>.</para>
        /// </summary>
        private Collection<ProviderIdentifier> _Identifiers = new Collection<ProviderIdentifier>();
        
        /// <summary>
        /// Initializes a new instance of the DirectoryQuery class.
        /// </summary>
        public DirectoryQuery()
        {
            // Always true here; a new query starts with a Taxonomy bound to its code list.
            if ((this._Taxonomy == null))
            {
                this._Taxonomy = new CodedValue();
            }
            this._Taxonomy.Identifier = _VocIdTaxonomy;
        }
        
        /// <summary>
        /// <para>Criteria that further defines the query</para>
        /// </summary>
        public SearchDirectorySettings DirectoryInformation
        {
            get
            {
                return this._DirectoryInformation;
            }
            set
            {
                this._DirectoryInformation = value;
            }
        }
        
        /// <summary>
        /// <para>The full taxonomy code for the requested provider type. Used as a search term.</para>
        /// </summary>
        public CodedValue Taxonomy
        {
            get
            {
                // Stamped again on each read so the taxonomy stays on its list.
                if ((this._Taxonomy != null))
                {
                    this._Taxonomy.Identifier = _VocIdTaxonomy;
                }
                return this._Taxonomy;
            }
            set
            {
                // Null may be assigned; only a non-null value is bound to the list.
                this._Taxonomy = value;
                if ((value != null))
                {
                    this._Taxonomy.Identifier = _VocIdTaxonomy;
                }
            }
        }
        
        /// <summary>
        /// <para>A collection of text search terms to look for in addition to those in the <tt>Taxonomy</tt>.</para>
        /// </summary>
        public Collection<ProviderIdentifier> Identifiers
        {
            // Read-only and never null; search terms are added in place.
            get
            {
                return this._Identifiers;
            }
        }
        
        /// <summary>
        /// <para>Address for narrowing down search.  Mailing address of provider</para>
        /// </summary>
        public Address Address
        {
            get
            {
                return this._Address;
            }
            set
            {
                this._Address = value;
            }
        }
    }
}

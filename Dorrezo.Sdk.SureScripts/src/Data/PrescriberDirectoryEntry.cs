/*
 * Holds one prescriber's directory entry: the Prescriber details and the name of the supervisor
 * authorizing DEA access, added to what DirectoryEntry carries. MetaDataProvider creates a
 * SureScriptsMetaDataProvider on first read and, on every read, points it at an InstanceIdentifier
 * with root "ssc" and extension "PrescriberDirectoryEntry". The provider and identifier fields are
 * NonSerialized, so after binary deserialization they are null and the getter rebuilds them on the
 * next read.
 */
namespace Dorrezo.Sdk.SureScripts.Data
{
    using System;
    using System.Xml.Serialization;
    using Dorrezo.Sdk.Common;
    using Dorrezo.Sdk.Runtime.Spi;
    
    
    /// <summary>
    /// <para>The directory entry for a prescriber</para>
    /// </summary>
    [System.SerializableAttribute()]
    [DataGraphRootAttribute()]
    public sealed class PrescriberDirectoryEntry : DirectoryEntry, IValidation
    {
        /// <summary>
        /// Cached for this instance; created lazily by MetaDataProvider.
        /// </summary>
        [System.NonSerializedAttribute()]
        private SureScriptsMetaDataProvider _MetaDataProvider;
        
        [System.NonSerializedAttribute()]
        private InstanceIdentifier _InternalClassIdentifier;
        
        /// <summary>
        /// Overwritten on every MetaDataProvider read, so values set any other way last only until
        /// the next read.
        /// </summary>
        private string _InternalClassIdentifierRoot;
        
        private string _InternalClassIdentifierExtension;
        
        /// <summary>
        /// <para>Information about the prescriber</para>
        /// </summary>
        private Prescriber _Prescriber;
        
        /// <summary>
        /// <para>The name of the supervisor authorizing DEA access</para>
        /// </summary>
        private string _DeaAuthorizingName;
        
        public IMetaDataProvider MetaDataProvider
        {
            get
            {
                if ((_MetaDataProvider == null))
                {
                    _MetaDataProvider = new SureScriptsMetaDataProvider();
                }
                _InternalClassIdentifierRoot = "ssc";
                _InternalClassIdentifierExtension = "PrescriberDirectoryEntry";
                // Reuses the existing identifier object when present and only rewrites its root
                // and extension, so the provider keeps the same instance.
                if ((_InternalClassIdentifier == null))
                {
                    _InternalClassIdentifier = new InstanceIdentifier(_InternalClassIdentifierRoot, _InternalClassIdentifierExtension);
                }
                else
                {
                    _InternalClassIdentifier.Root = _InternalClassIdentifierRoot;
                    _InternalClassIdentifier.Extension = _InternalClassIdentifierExtension;
                }
                // Reassigned on each read, so the identifier is restored even if a caller changed
                // it through the returned provider.
                _MetaDataProvider.Identifier = _InternalClassIdentifier;
                return _MetaDataProvider;
            }
        }
        
        /// <summary>
        /// Initializes a new instance of the PrescriberDirectoryEntry class.
        /// </summary>
        public PrescriberDirectoryEntry()
        {
        }
        
        /// <summary>
        /// <para>Information about the prescriber</para>
        /// </summary>
        public Prescriber Prescriber
        {
            get
            {
                return this._Prescriber;
            }
            set
            {
                // Stored as given, with no null check.
                this._Prescriber = value;
            }
        }
        
        /// <summary>
        /// <para>The name of the supervisor authorizing DEA access</para>
        /// </summary>
        public string DeaAuthorizingName
        {
            get
            {
                return this._DeaAuthorizingName;
            }
            set
            {
                this._DeaAuthorizingName = value;
            }
        }
    }
}

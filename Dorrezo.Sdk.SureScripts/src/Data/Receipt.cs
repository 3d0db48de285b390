namespace Dorrezo.Sdk.SureScripts.Data
{
    using System;
    using System.Xml.Serialization;
    using Dorrezo.Sdk.Common;
    using Dorrezo.Sdk.Runtime.Spi;
    
    
    /// <summary>
    /// <para>An acknowldgement sent from the receiving system back up to the sending system indicating that a message has been received,
    /// if a reply is required.</para>
    /// </summary>
    [System.SerializableAttribute()]
    [DataGraphRootAttribute()]
    public class Receipt : IValidation
    {
        /// <summary>
        /// Not serialized; a deserialized Receipt rebuilds its provider lazily in the getter.
        /// </summary>
        [System.NonSerializedAttribute()]
        private SureScriptsMetaDataProvider _MetaDataProvider;
        
        /// <summary>
        /// Rebuilt by the getter when missing, so it is never needed in the serialized form.
        /// </summary>
        [System.NonSerializedAttribute()]
        private InstanceIdentifier _InternalClassIdentifier;
        
        /// <summary>
        /// Serialized, but overwritten with fixed strings on every getter call, so any stored value
        /// is ignored.
        /// </summary>
        private string _InternalClassIdentifierRoot;
        
        private string _InternalClassIdentifierExtension;
        
        /// <summary>
        /// <para>Transports details</para>
        /// </summary>
        private TransportDetail _TransportDetail;
        
        /// <summary>
        /// <para>A required enumerated value which specifies the processing result status returned by a receiving system</para>
        /// </summary>
        private MessageStatus _Status;
        
        /// <summary>
        /// <para>Error detail</para>
        /// </summary>
        private Error _ErrorDetail;
        
        /// <summary>
        /// <para>A description of the message receipt successful or not</para>
        /// </summary>
        private string _Description;
        
        /// <summary>
        /// Provides metadata information about this type.
        /// </summary>
        public IMetaDataProvider MetaDataProvider
        {
            get
            {
                // Created at most once per instance and reused afterwards.
                if ((_MetaDataProvider == null))
                {
                    _MetaDataProvider = new SureScriptsMetaDataProvider();
                }
                // "ssc" and "Receipt" form the metadata lookup key for this type; it must match
                // the entry in the metadata resource.
                _InternalClassIdentifierRoot = "ssc";
                _InternalClassIdentifierExtension = "Receipt";
                // The identifier is updated in place when it already exists, so references to it
                // stay valid.
                if ((_InternalClassIdentifier == null))
                {
                    _InternalClassIdentifier = new InstanceIdentifier(_InternalClassIdentifierRoot, _InternalClassIdentifierExtension);
                }
                else
                {
                    _InternalClassIdentifier.Root = _InternalClassIdentifierRoot;
                    _InternalClassIdentifier.Extension = _InternalClassIdentifierExtension;
                }
                // Reassigned on each read so the shared provider always describes Receipt.
                _MetaDataProvider.Identifier = _InternalClassIdentifier;
                return _MetaDataProvider;
            }
        }
        
        /// <summary>
        /// <para>Initializes a new instance of the Receipt class.</para>
        /// </summary>
        public Receipt()
        {
        }
        
        /// <summary>
        /// <para>Transports details</para>
        /// </summary>
        public TransportDetail TransportDetail
        {
            get
            {
                return this._TransportDetail;
            }
            set
            {
                this._TransportDetail = value;
            }
        }
        
        /// <summary>
        /// <para>A required enumerated value which specifies the processing result status returned by a receiving system</para>
        /// </summary>
        public MessageStatus Status
        {
            get
            {
                return this._Status;
            }
            set
            {
                this._Status = value;
            }
        }
        
        /// <summary>
        /// <para>Error detail</para>
        /// </summary>
        public Error ErrorDetail
        {
            get
            {
                return this._ErrorDetail;
            }
            set
            {
                this._ErrorDetail = value;
            }
        }
        
        /// <summary>
        /// <para>A description of the message receipt successful or not</para>
        /// </summary>
        public string Description
        {
            get
            {
                return this._Description;
            }
            set
            {
                this._Description = value;
            }
        }
    }
}

namespace Dorrezo.Sdk.SureScripts.Data
{
    using System;
    using System.Xml.Serialization;
    using Dorrezo.Sdk.Common;
    using Dorrezo.Sdk.Runtime.Spi;
    
    
    /// <summary>
    /// <para>A refill response message is sent to the pharmacy in response to the refill request.</para>
    /// </summary>
    [System.SerializableAttribute()]
    [DataGraphRootAttribute()]
    public sealed class RefillResponse : Message, IValidation
    {
        /// <summary>
        /// Not serialized; recreated lazily by the getter.
        /// </summary>
        [System.NonSerializedAttribute()]
        private SureScriptsMetaDataProvider _MetaDataProvider;
        
        /// <summary>
        /// Not serialized; the getter rebuilds it if missing.
        /// </summary>
        [System.NonSerializedAttribute()]
        private InstanceIdentifier _InternalClassIdentifier;
        
        /// <summary>
        /// Binds DenialReasonCode to the refill response denial reason code list.
        /// </summary>
        private static SureScriptsCodeIdentifier _VocIdDenialReasonCode = new SureScriptsCodeIdentifier("ssc", "SSC-REFILLRESPONSE-DENIAL-REASON-CODE");
        
        /// <summary>
        /// Serialized, but overwritten by the getter on each call.
        /// </summary>
        private string _InternalClassIdentifierRoot;
        
        private string _InternalClassIdentifierExtension;
        
        /// <summary>
        /// <para>The Primary refill request</para>
        /// </summary>
        private RefillRequest _Subject;
        
        /// <summary>
        /// <para>Agree, denial and electronic response required</para>
        /// </summary>
        private RefillResponseType _ResponseType;
        
        /// <summary>
        /// <para>Note if the response type is E (Electronic response required)</para>
        /// </summary>
        private string _Note;
        
        /// <summary>
        /// <para>Pharmacist denial reason</para>
        /// </summary>
        private string _DenialReason;
        
        /// <summary>
        /// <para>Pharmacist denial reason code</para>
        /// </summary>
        private CodedValue _DenialReasonCode;
        
        /// <summary>
        /// Looks up metadata under "ssc" and "RefillResponse". The provider is created lazily and
        /// its identifier is reset on every read.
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
                _InternalClassIdentifierExtension = "RefillResponse";
                // Updated in place when present, so the same identifier object is reused.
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
        /// Initializes a new instance of the RefillResponse class.
        /// </summary>
        public RefillResponse()
        {
            // Always true here; a new response always has a non-null DenialReasonCode, even when
            // nothing was denied.
            if ((this._DenialReasonCode == null))
            {
                this._DenialReasonCode = new CodedValue();
            }
            this._DenialReasonCode.Identifier = _VocIdDenialReasonCode;
        }
        
        /// <summary>
        /// <para>The Primary refill request</para>
        /// </summary>
        public RefillRequest Subject
        {
            get
            {
                return this._Subject;
            }
            set
            {
                this._Subject = value;
            }
        }
        
        /// <summary>
        /// <para>Agree, denial and electronic response required</para>
        /// </summary>
        public RefillResponseType ResponseType
        {
            get
            {
                return this._ResponseType;
            }
            set
            {
                this._ResponseType = value;
            }
        }
        
        /// <summary>
        /// <para>Note if the response type is E (Electronic response required)</para>
        /// </summary>
        public string Note
        {
            get
            {
                return this._Note;
            }
            set
            {
                this._Note = value;
            }
        }
        
        /// <summary>
        /// <para>Pharmacist denial reason</para>
        /// </summary>
        public string DenialReason
        {
            get
            {
                return this._DenialReason;
            }
            set
            {
                this._DenialReason = value;
            }
        }
        
        /// <summary>
        /// <para>Pharmacist denial reason code</para>
        /// </summary>
        public CodedValue DenialReasonCode
        {
            get
            {
                // Stamped again on each read so the code stays on the denial list.
                if ((this._DenialReasonCode != null))
                {
                    this._DenialReasonCode.Identifier = _VocIdDenialReasonCode;
                }
                return this._DenialReasonCode;
            }
            set
            {
                // Null is kept as is; only a non-null value is bound to the list.
                this._DenialReasonCode = value;
                if ((value != null))
                {
                    this._DenialReasonCode.Identifier = _VocIdDenialReasonCode;
                }
            }
        }
    }
}

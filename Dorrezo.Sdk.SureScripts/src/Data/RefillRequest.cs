namespace Dorrezo.Sdk.SureScripts.Data
{
    using System;
    using System.Xml.Serialization;
    using Dorrezo.Sdk.Common;
    using Dorrezo.Sdk.Runtime.Spi;
    
    
    /// <summary>
    /// <para>A refill request message is sent to the prescriber agent when a doctor&apos;s order &apos;written&apos; for the patient can be refilled or is beginning to emerge near the end of its
    /// duration.</para>
    /// </summary>
    [System.SerializableAttribute()]
    [DataGraphRootAttribute()]
    public sealed class RefillRequest : Message, IValidation
    {
        /// <summary>
        /// Marked non-serialized so the provider is never written out with the message; after
        /// deserialization it is null and the getter below creates it again.
        /// </summary>
        [System.NonSerializedAttribute()]
        private SureScriptsMetaDataProvider _MetaDataProvider;
        
        /// <summary>
        /// Not serialized either; the getter rebuilds it on first access, so a deserialized
        /// instance never depends on it.
        /// </summary>
        [System.NonSerializedAttribute()]
        private InstanceIdentifier _InternalClassIdentifier;
        
        /// <summary>
        /// Root and extension are plain fields that are serialized, but the getter overwrites both
        /// on every call, so any stored values never take effect.
        /// </summary>
        private string _InternalClassIdentifierRoot;
        
        private string _InternalClassIdentifierExtension;
        
        /// <summary>
        /// <para>The PrescriptionReferenceNumber is the reference number of the prescription that is being refilled</para>
        /// </summary>
        private string _PrescriptionReferenceNumber;
        
        /// <summary>
        /// <para>The Prescriber Order Number is a number or code provided by the prescriber that identifies the specific order</para>
        /// </summary>
        private string _PrescriberOrderNumber;
        
        /// <summary>
        /// <para>Pharmacy information</para>
        /// </summary>
        private Pharmacy _Pharmacy;
        
        /// <summary>
        /// <para>Prescriber information</para>
        /// </summary>
        private Prescriber _Prescriber;
        
        /// <summary>
        /// <para>Supervisor information</para>
        /// </summary>
        private Supervisor _Supervisor;
        
        /// <summary>
        /// <para>MedicationPrescribed refers to a medication that was prescribed to the patient</para>
        /// </summary>
        private Medication _MedicationPrescribed;
        
        /// <summary>
        /// <para>Patient information</para>
        /// </summary>
        private Patient _Patient;
        
        /// <summary>
        /// Provides metadata information about this type.
        /// </summary>
        public IMetaDataProvider MetaDataProvider
        {
            get
            {
                // Lazily created once per instance and then reused, so every caller of this
                // property gets the same provider object.
                if ((_MetaDataProvider == null))
                {
                    _MetaDataProvider = new SureScriptsMetaDataProvider();
                }
                // The pair "ssc" and "RefillRequest" is the key this type's metadata is looked up
                // by; changing either string points the provider at a different metadata item.
                _InternalClassIdentifierRoot = "ssc";
                _InternalClassIdentifierExtension = "RefillRequest";
                // An existing identifier is updated in place rather than replaced, so a caller
                // that already holds it sees the corrected root and extension.
                if ((_InternalClassIdentifier == null))
                {
                    _InternalClassIdentifier = new InstanceIdentifier(_InternalClassIdentifierRoot, _InternalClassIdentifierExtension);
                }
                else
                {
                    _InternalClassIdentifier.Root = _InternalClassIdentifierRoot;
                    _InternalClassIdentifier.Extension = _InternalClassIdentifierExtension;
                }
                // The provider's identifier is set again on every read, so the provider always
                // points at this type even if someone changed it in between.
                _MetaDataProvider.Identifier = _InternalClassIdentifier;
                return _MetaDataProvider;
            }
        }
        
        /// <summary>
        /// <para>Initializes a new instance of the RefillRequest class.</para>
        /// </summary>
        public RefillRequest()
        {
        }
        
        /// <summary>
        /// <para>The PrescriptionReferenceNumber is the reference number of the prescription that is being refilled</para>
        /// </summary>
        public string PrescriptionReferenceNumber
        {
            get
            {
                return _PrescriptionReferenceNumber;
            }
            set
            {
                _PrescriptionReferenceNumber = value;
            }
        }
        
        /// <summary>
        /// <para>The Prescriber Order Number is a number or code provided by the prescriber that identifies the specific order</para>
        /// </summary>
        public string PrescriberOrderNumber
        {
            get
            {
                return _PrescriberOrderNumber;
            }
            set
            {
                _PrescriberOrderNumber = value;
            }
        }
        
        /// <summary>
        /// <para>Pharmacy information</para>
        /// </summary>
        public Pharmacy Pharmacy
        {
            get
            {
                return _Pharmacy;
            }
            set
            {
                _Pharmacy = value;
            }
        }
        
        /// <summary>
        /// <para>Prescriber information</para>
        /// </summary>
        public Prescriber Prescriber
        {
            get
            {
                return _Prescriber;
            }
            set
            {
                _Prescriber = value;
            }
        }
        
        /// <summary>
        /// <para>Supervisor information</para>
        /// </summary>
        public Supervisor Supervisor
        {
            get
            {
                return _Supervisor;
            }
            set
            {
                _Supervisor = value;
            }
        }
        
        /// <summary>
        /// <para>MedicationPrescribed refers to a medication that was prescribed to the patient</para>
        /// </summary>
        public Medication MedicationPrescribed
        {
            get
            {
                return _MedicationPrescribed;
            }
            set
            {
                _MedicationPrescribed = value;
            }
        }
        
        /// <summary>
        /// <para>Patient information</para>
        /// </summary>
        public Patient Patient
        {
            get
            {
                return _Patient;
            }
            set
            {
                _Patient = value;
            }
        }
    }
}

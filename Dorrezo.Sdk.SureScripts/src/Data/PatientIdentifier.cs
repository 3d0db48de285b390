namespace Dorrezo.Sdk.SureScripts.Data
{
    using System.Xml.Serialization;
    using Dorrezo.Sdk.Common;
    
    
    /// <summary>
    /// <para>Contains information about the patient&apos;s identification</para>
    /// </summary>
    [System.SerializableAttribute()]
    public sealed class PatientIdentifier
    {
        /// <summary>
        /// Shared by all instances; every IdentifierType value is bound to the patient identifier
        /// code list through it.
        /// </summary>
        private static SureScriptsCodeIdentifier _VocIdIdentifierType = new SureScriptsCodeIdentifier("ssc", "SSC-PATIENT-ID");
        
        /// <summary>
        /// <para>Identifier Type for the value</para>
        /// </summary>
        private CodedValue _IdentifierType;
        
        /// <summary>
        /// <para>Patient identifier value</para>
        /// </summary>
        private string _Value;
        
        /// <summary>
        /// Initializes a new instance of the PatientIdentifier class.
        /// </summary>
        public PatientIdentifier()
        {
            // Always true in the constructor, so a new instance always starts with an
            // IdentifierType bound to its code list.
            if ((this._IdentifierType == null))
            {
                this._IdentifierType = new CodedValue();
            }
            this._IdentifierType.Identifier = _VocIdIdentifierType;
        }
        
        /// <summary>
        /// <para>Identifier Type for the value</para>
        /// </summary>
        public CodedValue IdentifierType
        {
            get
            {
                // Stamped again on each read so the value stays tied to the patient list even
                // after outside changes.
                if ((this._IdentifierType != null))
                {
                    this._IdentifierType.Identifier = _VocIdIdentifierType;
                }
                return this._IdentifierType;
            }
            set
            {
                // Null is stored as is; the code list is attached only to a non-null value.
                this._IdentifierType = value;
                if ((value != null))
                {
                    this._IdentifierType.Identifier = _VocIdIdentifierType;
                }
            }
        }
        
        /// <summary>
        /// <para>Patient identifier value</para>
        /// </summary>
        public string Value
        {
            get
            {
                return this._Value;
            }
            set
            {
                this._Value = value;
            }
        }
    }
}

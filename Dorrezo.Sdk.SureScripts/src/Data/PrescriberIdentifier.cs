namespace Dorrezo.Sdk.SureScripts.Data
{
    using System.Xml.Serialization;
    using Dorrezo.Sdk.Common;
    
    
    /// <summary>
    /// <para>Contains information about the prescriber&apos;s identification</para>
    /// </summary>
    [System.SerializableAttribute()]
    public sealed class PrescriberIdentifier
    {
        /// <summary>
        /// Shared by all instances; every IdentifierType value is bound to the prescriber
        /// identifier code list through it.
        /// </summary>
        private static SureScriptsCodeIdentifier _VocIdIdentifierType = new SureScriptsCodeIdentifier("ssc", "SSC-PRESCRIBER-ID");
        
        /// <summary>
        /// <para>The identifier type will usually be DEA, SLN or NPI
        /// Note that while the ResultCd listed in the Enumeration will always be upper case, it should be case
        /// insensitive on the receiving side</para>
        /// </summary>
        private CodedValue _IdentifierType;
        
        /// <summary>
        /// <para>Prescriber identifier value</para>
        /// </summary>
        private string _Value;
        
        /// <summary>
        /// Initializes a new instance of the PrescriberIdentifier class.
        /// </summary>
        public PrescriberIdentifier()
        {
            // The field is always null at this point, so the check always passes; the constructor
            // guarantees a non-null IdentifierType bound to its code list.
            if ((this._IdentifierType == null))
            {
                this._IdentifierType = new CodedValue();
            }
            this._IdentifierType.Identifier = _VocIdIdentifierType;
        }
        
        /// <summary>
        /// <para>The identifier type will usually be DEA, SLN or NPI
        /// Note that while the ResultCd listed in the Enumeration will always be upper case, it should be case
        /// insensitive on the receiving side</para>
        /// </summary>
        public CodedValue IdentifierType
        {
            get
            {
                // The code list is stamped again on every read, so a CodedValue whose Identifier
                // was changed after assignment is pulled back to the prescriber list.
                if ((this._IdentifierType != null))
                {
                    this._IdentifierType.Identifier = _VocIdIdentifierType;
                }
                return this._IdentifierType;
            }
            set
            {
                // Null may be assigned and is kept; only a non-null value gets the code list
                // attached.
                this._IdentifierType = value;
                if ((value != null))
                {
                    this._IdentifierType.Identifier = _VocIdIdentifierType;
                }
            }
        }
        
        /// <summary>
        /// <para>Prescriber identifier value</para>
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

namespace Dorrezo.Sdk.SureScripts.Data
{
    using System.Xml.Serialization;
    using Dorrezo.Sdk.Common;
    
    
    /// <summary>
    /// <para>Class that represents a quantity in a supply order request, and is used to indicate the total quantity ordered</para>
    /// </summary>
    [System.SerializableAttribute()]
    public sealed class Quantity
    {
        /// <summary>
        /// Shared by all instances; every Qualifier is bound to the quantity qualifier code list.
        /// </summary>
        private static SureScriptsCodeIdentifier _VocIdQualifier = new SureScriptsCodeIdentifier("ssc", "SSC-QUANTITY-QUALIFIER");
        
        /// <summary>
        /// <para>Quantity Qualifier of the quantity value</para>
        /// </summary>
        private CodedValue _Qualifier;
        
        /// <summary>
        /// <para>The quantity value</para>
        /// </summary>
        private string _Value;
        
        /// <summary>
        /// Initializes a new instance of the Quantity class.
        /// </summary>
        public Quantity()
        {
            // Always true here, so every new Quantity has a non-null Qualifier bound to its list.
            if ((this._Qualifier == null))
            {
                this._Qualifier = new CodedValue();
            }
            this._Qualifier.Identifier = _VocIdQualifier;
        }
        
        /// <summary>
        /// <para>Quantity Qualifier of the quantity value</para>
        /// </summary>
        public CodedValue Qualifier
        {
            get
            {
                if ((this._Qualifier != null))
                {
                    // Stamped again on each read so the qualifier cannot drift off its code list.
                    this._Qualifier.Identifier = _VocIdQualifier;
                }
                return this._Qualifier;
            }
            set
            {
                // Null is kept as is; only a non-null value gets the code list attached.
                this._Qualifier = value;
                if ((value != null))
                {
                    this._Qualifier.Identifier = _VocIdQualifier;
                }
            }
        }
        
        /// <summary>
        /// <para>The quantity value</para>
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

namespace Dorrezo.Sdk.SureScripts.Data
{
    using System.CodeDom.Compiler;
    using System.Xml.Serialization;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using Dorrezo.Sdk.Common;
    using Dorrezo.Sdk.Runtime.Spi;
    
    
    /// <summary>
    /// <para>Contains information that describes the prescribing pharmacy object and how to identify and contact it</para>
    /// </summary>
    [System.SerializableAttribute()]
    public sealed class Pharmacy
    {
        /// <summary>
        /// <para>Name of the store</para>
        /// </summary>
        private string _StoreName;
        
        /// <summary>
        /// <para>Pharmacy Address</para>
        /// </summary>
        private Address _Address;
        
        /// <summary>
        /// <para>Name of pharmacist</para>
        /// </summary>
        private PersonName _PharmacistName;
        
        /// <summary>
        /// <para>Name of pharmacist agent</para>
        /// </summary>
        private PersonName _PharmacistAgentName;
        
        /// <summary>
        /// <para>Email address for the pharmacy</para>
        /// </summary>
        private string _Email;
        
        /// <summary>
        /// <para>Internal identifier for the store</para>
        /// </summary>
        private string _StoreNumber;
        
        /// <summary>
        /// <para>List of identifier qualifiers</para>
        /// </summary>
        private Collection<PharmacyIdentifier> _Identifications = new Collection<PharmacyIdentifier>();

        /// <summary>
        /// <para>Pharmacy phone numbers</para>
        /// </summary>
        private Collection<PhoneNumber> _PhoneNumbers = new System.Collections.ObjectModel.Collection<PhoneNumber>();
        
        /// <summary>
        /// Initializes a new instance of the Pharmacy class.
        /// </summary>
        public Pharmacy()
        {
        }
        
        /// <summary>
        /// <para>List of identifier qualifiers</para>
        /// </summary>
        public Collection<PharmacyIdentifier> Identifications
        {
            // No setter; the list is created with the pharmacy and only modified in place, so it
            // is never null.
            get
            {
                return this._Identifications;
            }
        }
        
        /// <summary>
        /// <para>Name of the store</para>
        /// </summary>
        public string StoreName
        {
            get
            {
                return this._StoreName;
            }
            set
            {
                this._StoreName = value;
            }
        }
        
        /// <summary>
        /// <para>Pharmacy Address</para>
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
        
        /// <summary>
        /// <para>Name of pharmacist</para>
        /// </summary>
        public PersonName PharmacistName
        {
            get
            {
                return this._PharmacistName;
            }
            set
            {
                this._PharmacistName = value;
            }
        }
        
        /// <summary>
        /// <para>Name of pharmacist agent</para>
        /// </summary>
        public PersonName PharmacistAgentName
        {
            get
            {
                return this._PharmacistAgentName;
            }
            set
            {
                this._PharmacistAgentName = value;
            }
        }
        
        /// <summary>
        /// <para>Email address for the pharmacy</para>
        /// </summary>
        public string Email
        {
            get
            {
                return this._Email;
            }
            set
            {
                this._Email = value;
            }
        }
        
        /// <summary>
        /// <para>Fax and telephone numbers associated with the pharmacy</para>
        /// </summary>
        public Collection<PhoneNumber> PhoneNumbers
        {
            // Read-only; numbers are added to this existing collection and never swapped for
            // another one.
            get
            {
                return this._PhoneNumbers;
            }
        }
        
        /// <summary>
        /// <para>Internal identifier for the store</para>
        /// </summary>
        public string StoreNumber
        {
            get
            {
                return this._StoreNumber;
            }
            set
            {
                this._StoreNumber = value;
            }
        }
    }
}

namespace Dorrezo.Sdk.SureScripts.Data
{
    using System.Xml.Serialization;
    using System.Collections.ObjectModel;
    using Dorrezo.Sdk.Common;

    /// <summary>
    /// <para>Contains information that identifies a prescriber and how to contact him</para>
    /// </summary>
    [System.SerializableAttribute()]
    public class Prescriber
    {
        /// <summary>
        /// Shared by all instances, including Supervisor, so a supervisor's specialty uses the same
        /// code list.
        /// </summary>
        private static SureScriptsCodeIdentifier _VocIdSpecialty = new SureScriptsCodeIdentifier("ssc", "SSC-SPECIALTY");

        /// <summary>
        /// <para>Clinic name</para>
        /// </summary>
        private string _ClinicName;

        /// <summary>
        /// <para>Prescriber Name</para>
        /// </summary>
        private PersonName _PrescriberName;

        /// <summary>
        /// <para>Prescriber Agent Name</para>
        /// </summary>
        private PersonName _PrescriberAgentName;

        /// <summary>
        /// <para>Prescriber Address</para>
        /// </summary>
        private Address _Address;

        /// <summary>
        /// <para>Prescriber email address</para>
        /// </summary>
        private string _Email;

        /// <summary>
        /// <para>List of identity qualifiers</para>
        /// </summary>
        private Collection<PrescriberIdentifier> _Identifications = new Collection<PrescriberIdentifier>();

        /// <summary>
        /// <para>Prescriber phone numbers</para>
        /// </summary>
        private Collection<PhoneNumber> _PhoneNumbers = new System.Collections.ObjectModel.Collection<PhoneNumber>();

        /// <summary>
        /// <para>Enumerated definition of the Prescribers specialty</para>
        /// </summary>
        private CodedValue _Specialty;

        /// <summary>
        /// Initializes a new instance of the Prescriber class.
        /// </summary>
        public Prescriber()
        {
            // Always true in the constructor; a new Prescriber always has a non-null Specialty
            // bound to its code list.
            if ((this._Specialty == null))
            {
                this._Specialty = new CodedValue();
            }
            this._Specialty.Identifier = _VocIdSpecialty;
        }

        /// <summary>
        /// <para>List of identity qualifiers</para>
        /// </summary>
        public Collection<PrescriberIdentifier> Identifications
        {
            // There is no setter; the collection is created with the object and changed only in
            // place, so it is never null.
            get
            {
                return this._Identifications;
            }
        }

        /// <summary>
        /// <para>Clinic name</para>
        /// </summary>
        public string ClinicName
        {
            get
            {
                return this._ClinicName;
            }
            set
            {
                this._ClinicName = value;
            }
        }

        /// <summary>
        /// <para>Prescriber Name</para>
        /// </summary>
        public PersonName PrescriberName
        {
            get
            {
                return this._PrescriberName;
            }
            set
            {
                this._PrescriberName = value;
            }
        }

        /// <summary>
        /// <para>Prescriber Agent Name</para>
        /// </summary>
        public PersonName PrescriberAgentName
        {
            get
            {
                return this._PrescriberAgentName;
            }
            set
            {
                this._PrescriberAgentName = value;
            }
        }

        /// <summary>
        /// <para>Prescriber Address</para>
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
        /// <para>Prescriber email address</para>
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
        /// <para>Prescriber phone numbers</para>
        /// </summary>
        public System.Collections.ObjectModel.Collection<PhoneNumber> PhoneNumbers
        {
            // Read-only like Identifications; callers add or remove numbers but cannot replace the
            // list.
            get
            {
                return this._PhoneNumbers;
            }
        }

        /// <summary>
        /// <para>Enumerated definition of the Prescribers specialty</para>
        /// </summary>
        public CodedValue Specialty
        {
            get
            {
                // Stamped again on each read so a changed Identifier is pulled back to the
                // specialty list.
                if ((this._Specialty != null))
                {
                    this._Specialty.Identifier = _VocIdSpecialty;
                }
                return this._Specialty;
            }
            set
            {
                // Null is kept as is; only a non-null value gets the code list attached.
                this._Specialty = value;
                if ((value != null))
                {
                    this._Specialty.Identifier = _VocIdSpecialty;
                }
            }
        }
    }
}

/*
 * Carries one patient's demographic record between callers and the patient services, as a
 * serializable, COM-visible class. Each private field is exposed through a plain get/set property
 * with no validation, so any value, including null, is stored as given. LoopbackService fills only
 * the name, sex, SSN, birthday and external ID; the other fields stay at their defaults unless set
 * elsewhere.
 */
using System;
using System.Runtime.InteropServices;

namespace QRFLibrary
{
    /// <summary>
    /// Lets instances be serialized by their fields; QRFService returns Patient objects
    /// deserialized from SOAP responses.
    /// </summary>
    [Serializable]
    [ComVisible(true)]
    [Guid("3752D159-AD58-4a11-9053-7050F6154464")]
    [ClassInterface(ClassInterfaceType.None)]
    public class Patient : IPatient
    {
        /// <summary>
        /// Issued by LoopbackService as a decimal counter string and matched case-insensitively by
        /// its FindPatient.
        /// </summary>
        private string externalId;
        private string lastName;
        private string firstName;
        private string middleName;
        private string namePrefix;
        private string nameSuffix;
        /// <summary>
        /// Seeded as "F" or "M"; LoopbackService compares it upper-cased against the filter.
        /// </summary>
        private string sex;
        /// <summary>
        /// A value type, so an unset birthday is DateTime.MinValue rather than null.
        /// </summary>
        private DateTime birthday;
        /// <summary>
        /// Compared as an exact string by LoopbackService.FindPatient, so formatting must agree
        /// with the filter.
        /// </summary>
        private string ssn;
        private string mothersMaidenName;
        private string alias;
        private string homePhoneNumber;
        private string workPhoneNumber;
        private string maritalStatus;
        private string religion;
        /// <summary>
        /// Also a value type; DateTime.MinValue when never assigned.
        /// </summary>
        private DateTime dateOfDeath;
        private string deceasedFlag;
        private string address1;
        private string address2;
        private string city;
        private string state;
        private string zipCode;

        /// <summary>
        /// Leaves every string null and both dates at DateTime.MinValue;
        /// LoopbackService.FindPatient calls ToUpper on stored name, sex and ID strings, so seeded
        /// entries need those set.
        /// </summary>
        public Patient()
        { }


        public string ExternalId
        {
            get { return externalId; }
            set { externalId = value; }
        }

        public string LastName
        {
            get { return lastName; }
            set { lastName = value; }
        }

        public string FirstName
        {
            get { return firstName; }
            set { firstName = value; }
        }

        public string MiddleName
        {
            get { return middleName; }
            set { middleName = value; }
        }

        public string NamePrefix
        {
            get { return namePrefix; }
            set { namePrefix = value; }
        }

        public string NameSuffix
        {
            get { return nameSuffix; }
            set { nameSuffix = value; }
        }

        public string Sex
        {
            get { return sex; }
            set { sex = value; }
        }

        public DateTime Birthday
        {
            get { return birthday; }
            set { birthday = value; }
        }

        public string SSN
        {
            get { return ssn; }
            set { ssn = value; }
        }

        public string MothersMaidenName
        {
            get { return mothersMaidenName; }
            set { mothersMaidenName = value; }
        }

        public string Alias
        {
            get { return alias; }
            set { alias = value; }
        }

        public string HomePhoneNumber
        {
            get { return homePhoneNumber; }
            set { homePhoneNumber = value; }
        }

        public string WorkPhoneNumber
        {
            get { return workPhoneNumber; }
            set { workPhoneNumber = value; }
        }

        public string MaritalStatus
        {
            get { return maritalStatus; }
            set { maritalStatus = value; }
        }

        public string Religion
        {
            get { return religion; }
            set { religion = value; }
        }

        public DateTime DateOfDeath
        {
            get { return dateOfDeath; }
            set { dateOfDeath = value; }
        }

        public string DeceasedFlag
        {
            get { return deceasedFlag; }
            set { deceasedFlag = value; }
        }

        public string Address1
        {
            get { return address1; }
            set { address1 = value; }
        }

        public string Address2
        {
            get { return address2; }
            set { address2 = value; }
        }

        public string City
        {
            get { return city; }
            set { city = value; }
        }

        public string State
        {
            get { return state; }
            set { state = value; }
        }

        public string ZipCode
        {
            get { return zipCode; }
            set { zipCode = value; }
        }
    }


}

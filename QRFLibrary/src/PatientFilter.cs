/*
 * Holds the search or creation criteria passed to every IMPIProxy operation, as a serializable,
 * COM-visible class. Each property stores exactly what it is given. LoopbackService treats null or
 * empty strings and a default Birthday as "criterion not supplied".
 */
using System;
using System.Runtime.InteropServices;

namespace QRFLibrary
{
    [Serializable]
    [Guid("8B40D59D-B826-4968-8A82-89AE296C8E9C")]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class PatientFilter : IPatientFilter
    {
        private string lastName;
        private string firstName;
        private string sex;
        private DateTime birthday;
        private string ssn;
        private string externalPatientId;
        private string internalPatientId;

        public PatientFilter()
        {
            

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

        public string Sex
        {
            get { return sex; }
            set { sex = value; }
        }

        /// <summary>
        /// Leave at default(DateTime) to search without a date; any other value is matched by
        /// calendar day.
        /// </summary>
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

        /// <summary>
        /// Matched against Patient.ExternalId, ignoring case.
        /// </summary>
        public string ExternalPatientId
        {
            get { return externalPatientId; }
            set { externalPatientId = value; }
        }

        public string InternalPatientId
        {
            get { return internalPatientId; }
            set { internalPatientId = value; }
        }
    }

}

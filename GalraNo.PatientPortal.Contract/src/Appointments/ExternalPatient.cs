/*
 * Carries a patient's identifying details (birth date, name, insurance, SSN and phone) as a data
 * contract in the portal namespace, with every value held as a plain string.
 */
using System.Runtime.Serialization;
namespace GalraNo.PatientPortal.Contract.Appointments
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class ExternalPatient
    {
        #region Private Variables
        /// <summary>
        /// Fields start as null and the accessors pass values through unchanged, so no format check
        /// or conversion happens here; DOB in particular stays whatever text the sender supplied.
        /// </summary>
        private string _DOB;
        private string _Firstname;
        private string _Lastname;
        private string _InsuranceInfo;
        private string _SSN;
        private string _Phone;
        #endregion
       #region Public Properties
        [DataMember]
        public string DOB
        {
            get { return _DOB; }
            set { _DOB = value; }
        }
        [DataMember]
        public string Firstname
        {
            get { return _Firstname; }
            set { _Firstname = value; }
        }
        [DataMember]
        public string Lastname
        {
            get { return _Lastname; }
            set { _Lastname = value; }
        }
        [DataMember]
        public string InsuranceInfo
        {
            get { return _InsuranceInfo; }
            set { _InsuranceInfo = value; }
        }
        [DataMember]
        public string SSN
        {
            get { return _SSN; }
            set { _SSN = value; }
        }
        [DataMember]
        public string Phone
        {
            get { return _Phone; }
            set { _Phone = value; }
        }
        #endregion
    }
}

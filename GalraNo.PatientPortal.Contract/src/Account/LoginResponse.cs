/*
 * Carries a login result over the wire: an AccountStatus plus an optional security question
 * string. Implementing IExtensibleDataObject keeps unknown members received from a sender, so they
 * survive a round trip. A Status left unset holds 0, which no AccountStatus member uses, so
 * callers set it before sending the object.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class LoginResponse : IExtensibleDataObject
    {
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData
        {
            get { return this.extensionDataField; }
            set { this.extensionDataField = value; }
        }

        private AccountStatus StatusField;

        private string SecurityQuestionField;

        [System.Runtime.Serialization.DataMemberAttribute()]
        public AccountStatus Status
        {
            get { return this.StatusField; }
            set { this.StatusField = value; }
        }

        [System.Runtime.Serialization.DataMemberAttribute()]
        public string SecurityQuestion
        {
            get { return this.SecurityQuestionField; }
            set { this.SecurityQuestionField = value; }
        }
    }
}

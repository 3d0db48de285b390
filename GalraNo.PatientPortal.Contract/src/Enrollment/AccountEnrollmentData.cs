/*
 * Holds the fields sent together for an account enrollment as a WCF data contract. These are the
 * person, practice, account and grant identifiers, a username and password, and two
 * question-and-answer pairs. Unknown elements are preserved through ExtensionData.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Enrollment
{
    [DataContract(Namespace = "http://www.portal-vendor.example/PatientPortal")]
    public class AccountEnrollmentData : IExtensibleDataObject
    {
        private ExtensionDataObject _extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get { return _extensionDataObject; }
            set { _extensionDataObject = value; }
        }

        [DataMember]
        public Guid PersonId { get; set; }
        
        [DataMember]
        public Guid PracticeId { get; set; }

        [DataMember]
        public Guid Enrollment { get; set; }

        [DataMember]
        public string Username { get; set; }

        [DataMember]
        public string Password { get; set; }

        /// <summary>
        /// This is an int, so a message without this member leaves it at 0 rather than null; the
        /// Guid members likewise keep their default value.
        /// </summary>
        [DataMember]
        public int SecurityQuestionId { get; set; }

        [DataMember]
        public string SecurityQuestionAnswer { get; set; }

        [DataMember]
        public string ForgotPasswordQuestion { get; set; }

        [DataMember]
        public string ForgotPasswordAnswer { get; set; }

        [DataMember]
        public Guid AccountId { get; set; }

        [DataMember]
        public Guid GrantId { get; set; }
    }
}

/*
 * Describes an email notification about a person: enrolled practice ids, old and new user names,
 * old and new email addresses, and an EmailType value.
 */
using System;
using System.Net.Mail;


using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.MasterData
{
    /// <summary>
    /// Lacks IExtensibleDataObject, so members it doesn't define are dropped on deserialization.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class Notification
    {
        [DataMember]
        public Guid[] EnrolledPracticeIds { get; set; }

        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public string UserName { get; set; }

        [DataMember]
        public string NewUserName { get; set; }

        [DataMember]
        public EmailType EmailType { get; set; }

        [DataMember]
        public string EmailAddressOld { get; set; }

        [DataMember]
        public string EmailAddressNew { get; set; }
    }
}

using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Account
{
    /// <summary>
    /// Email record for a person; the namespace must stay identical across contracts or clients
    /// sending older payloads fail to bind. ExtensionData keeps unknown members from newer senders
    /// so round-tripping does not drop them. ReceiveNotification is a single char, so a default
    /// instance carries the null character rather than a yes or no value.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class EmailAddress : IExtensibleDataObject
    {
        #region IExtensibleDataObject Members
        /// <summary>
        /// extended data property
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }
        #endregion

        /// <summary>
        /// Gets/Sets the Guid which represents the EmailID
        /// </summary>
        [DataMember, Column("email_address_id")]
        public Guid EmailAddressId { get; set; }

        /// <summary>
        /// Gets/Sets the person id
        /// </summary>
        [DataMember, Column("person_id")]
        public Guid PersonId { get; set; }

        /// <summary>
        /// Gets/Sets the Email
        /// </summary>
        [DataMember, Column("email_address")]
        public string Email { get; set; }

        /// <summary>
        /// Gets/Sets the Format
        /// </summary>
        [DataMember, Column("email_format")]
        public int Format { get; set; }

        /// <summary>
        /// Gets/Sets the Receive Notification Ind
        /// </summary>
        [DataMember, Column("use_when_contacting_ind")]
        public char ReceiveNotification { get; set; }
    }

    /// <summary>
    /// Account summary returned to the portal. Status has no Column mapping, so it is never filled
    /// from the account row and must be set by the caller; the same holds for Practices, which
    /// stays null when nothing assigns it. EnrollmentRequestStatus is a short and LockedIndicator a
    /// string, so both keep the raw stored values rather than typed ones. PersonName maps to a
    /// column name in a different case style from its siblings, so renaming either side breaks the
    /// mapping.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class AccountDetails : IExtensibleDataObject
    {
        #region IExtensibleDataObject Members
        /// <summary>
        /// extended data property
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }
        #endregion

        /// <summary>
        /// Gets/Sets the Status
        /// </summary>
        [DataMember]
        public AccountStatus Status { get; set; }

        /// <summary>
        /// Gets/Sets the Guid which represents the AccountID
        /// </summary>
        [DataMember, Column("account_id")]
        public Guid AccountId { get; set; }

        /// <summary>
        /// Gets/Sets the person id
        /// </summary>
        [DataMember, Column("person_id")]
        public Guid PersonId { get; set; }

        /// <summary>
        /// Gets/Sets the PersonName
        /// </summary>
        [DataMember, Column("PersonName")]
        public string PersonName { get; set; }

        /// <summary>
        /// Gets/Sets the LockedIndicator
        /// </summary>
        [DataMember, Column("locked_ind")]
        public string LockedIndicator { get; set; }

        /// <summary>
        /// Gets/Sets the EnrollmentRequestStatus
        /// </summary>
        [DataMember, Column("enrollment_status")]
        public short EnrollmentRequestStatus { get; set; }

        /// <summary>
        /// Gets/Sets whether the person already exists
        /// </summary>
        [DataMember, Column("existing_person")]
        public bool PersonExists { get; set; }

        /// <summary>
        /// Gets/Sets the practices
        /// </summary>
        [DataMember]
        public MasterData.Practice[] Practices { get; set; }
    }
}
namespace GalraNo.PatientPortal.Contract.Account
{
    /// <summary>
    /// Entity to hold the SSO Account Details
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class SSOAccountDetails : IExtensibleDataObject
    {
        #region IExtensibleDataObject Members
        /// <summary>
        /// extended data property
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }
        #endregion

        /// <summary>
        /// Gets/Sets the QuestionId
        /// </summary>
        [DataMember, Column("question_id")]
        public int QuestionId { get; set; }


        /// <summary>
        /// Gets/Sets the Question
        /// </summary>
        [DataMember, Column("question")]
        public string Question { get; set; }

        /// <summary>
        /// Gets/Sets the UserName
        /// </summary>
        [DataMember, Column("username")]
        public string UserName { get; set; }

        /// <summary>
        /// Gets/Sets the Guid which represents the AccountID
        /// </summary>
        [DataMember, Column("account_id")]
        public Guid AccountId { get; set; }


        /// <summary>
        /// Gets/Sets the SecurityQuestionAnswer
        /// </summary>
        [DataMember, Column("security_question_answer")]
        public string SecurityQuestionAnswer { get; set; }
    }
}

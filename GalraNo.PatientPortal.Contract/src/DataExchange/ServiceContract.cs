/*
 * Defines the WCF data contracts for a patient portal: a portal message record, the results of a
 * statement payment, an advance directive record, a phone entry and an address type. Each class
 * opts its properties into serialization with DataMember, and each implements
 * IExtensibleDataObject so that members it does not know are kept on a read-modify-write round
 * trip. Every contract uses the same XML namespace even though the classes sit in different CLR
 * namespaces, so their default contract names, which are the class names, must not collide. Some
 * classes also pair each property with a column name through ColumnAttribute.
 */
using System;
using System.Runtime.Serialization;
using System.ServiceModel;
using GalraNo.PatientPortal.Contract.PHR;
using GalraNo.PatientPortal.Contract.DataExchangeMaster;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Data.Entity;
using GalraNo.PatientPortal.Contract.DataExchange;
using GalraNo.PatientPortal.Contract;
using GalraNo.PatientPortal.Contract.ClaimEncounter;
namespace GalraNo.PatientPortal.Contract.DataExchange
{
}

namespace GalraNo.PatientPortal.Contract.PHR
{
    /// <summary>
    /// Several timestamps come in pairs, such as SentWhen and SentWhenTz. Each is a separate
    /// DateTime member and nothing here links the two, so each one has to be set on its own.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class CommunicationPhr : IExtensibleDataObject
    {
        #region Fields

        /// <summary>
        /// ExtensionData is not a DataMember. It holds elements that the serializer did not match
        /// to a property, and they are written out again when the object is serialized.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember()]
        public Guid SenderId { get; set; }

        [DataMember()]
        public String SenderName { get; set; }

        [DataMember()]
        public Guid NxPracticeId { get; set; }

        /// <summary>
        /// The nullable int and Char members let an absent value stay null, apart from a real zero
        /// or character. Non-nullable Guid and DateTime members that are missing from the message
        /// keep Guid.Empty or DateTime.MinValue.
        /// </summary>
        [DataMember()]
        public int? SenderType { get; set; }

        [DataMember()]
        public DateTime SentWhen { get; set; }

        [DataMember()]
        public DateTime SentWhenTz { get; set; }

        [DataMember()]
        public String RecipientName { get; set; }

        [DataMember()]
        public Guid ProxyId { get; set; }

        [DataMember()]
        public int? ModifiedBy { get; set; }

        [DataMember()]
        public Guid NxModifiedBy { get; set; }

        [DataMember()]
        public DateTime ModifyTimeStamp { get; set; }

        [DataMember()]
        public DateTime ModifyTimeStampTz { get; set; }

        [DataMember()]
        public Guid ParentId { get; set; }

        [DataMember()]
        public Guid PracticeId { get; set; }

        [DataMember()]
        public DateTime RecievedWhen { get; set; }

        [DataMember()]
        public DateTime RepliedWhen { get; set; }

        [DataMember()]
        public Char? PriorityFlag { get; set; }

        [DataMember()]
        public String Source { get; set; }

        [DataMember()]
        public String Subject { get; set; }

        [DataMember()]
        public String Body { get; set; }

        [DataMember()]
        public Char? ReadReciept { get; set; }

        [DataMember()]
        public Guid EncounterId { get; set; }

        [DataMember()]
        public int? CompletedStatus { get; set; }

        [DataMember()]
        public DateTime ReceivedWhenTz { get; set; }

        [DataMember()]
        public DateTime RepliedWhenTz { get; set; }

        [DataMember()]
        public Char? UnReadNotifyFlag { get; set; }

        [DataMember()]
        public Char? UnReadSentNotifyFlag { get; set; }

        [DataMember()]
        public int? UnReadNotifyInterval { get; set; }

        /// <summary>
        /// SenderDeleteInd is a plain Char, unlike the nullable flags around it. If it is missing
        /// from the message it reads as '\0', not null.
        /// </summary>
        [DataMember()]
        public Char SenderDeleteInd { get; set; }

        [DataMember()]
        public DateTime DeliveryDate { get; set; }

        [DataMember()]
        public Char? NoReplyInd { get; set; }

        [DataMember()]
        public Guid OnlineProfileId { get; set; }

        [DataMember()]
        public String OnlineProfileName { get; set; }

        [DataMember()]
        public int? CreatedBy { get; set; }

        [DataMember()]
        public Guid NxCreatedBy { get; set; }

        [DataMember()]
        public DateTime CreateTimeStamp { get; set; }

        [DataMember()]
        public DateTime CreateTimeStampTz { get; set; }
        #endregion 
    }
}

namespace GalraNo.PatientPortal.Contract.Payment
{
    /// <summary>
    /// Two booleans report two separate outcomes, so one can be true while the other is false.
    /// StatementPaymentId and PaymentResponseMessage are plain strings with no rule tying them to
    /// either flag.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class StatementPaymentResponse : IExtensibleDataObject
    {
        #region Fields

        /// <summary>
        /// ExtensionData is implemented explicitly here, so it is hidden from the public members
        /// and can only be reached by casting to IExtensibleDataObject. The serializer still uses
        /// it.
        /// </summary>
        ExtensionDataObject IExtensibleDataObject.ExtensionData { get; set; }

        [DataMember()]
        public bool IsPaymentSuccess { get; set; }

        [DataMember()]
        public bool SavePaymentSuccess { get; set; }

        [DataMember()]
        public String StatementPaymentId { get; set; }

        [DataMember()]
        public String PaymentResponseMessage { get; set; }
        #endregion 
    }

    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PayStatementResponse : IExtensibleDataObject
    {
        #region Fields

        ExtensionDataObject IExtensibleDataObject.ExtensionData { get; set; }

        [DataMember()]
        public bool IsTransactionValid { get; set; }

        [DataMember()]
        public String TransactionId { get; set; }

        [DataMember()]
        public String ConfirmationCode { get; set; }

        [DataMember()]
        public DateTime PaymentTimestamp { get; set; }

        [DataMember()]
        public String Response { get; set; }

        [DataMember()]
        public String ResponseMessage { get; set; }

        [DataMember()]
        public String ResponseCode { get; set; }

        [DataMember()]
        public String PaymentStatus { get; set; }

        /// <summary>
        /// This property is a nested data contract, so PayStatementException and the type of its
        /// ExceptionType must themselves be serializable by the data contract serializer.
        /// </summary>
        [DataMember()]
        public PayStatementException PayStatementExceptionInfo { get; set; }
        #endregion 
    }

    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PayStatementException : IExtensibleDataObject
    {
        #region Fields

        ExtensionDataObject IExtensibleDataObject.ExtensionData { get; set; }

        [DataMember()]
        public PaymentException ExceptionType { get; set; }

        [DataMember()]
        public String ExceptionCode { get; set; }

        [DataMember()]
        public String ExceptionMessage { get; set; }
        #endregion 
    }
}

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrAdvanceDirective : IExtensibleDataObject
    {
        #region Fields

        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// ColumnAttribute and DataMember name two different things. DataMember has no Name here,
        /// so the wire name is the property name. Renaming the property changes the wire contract
        /// but leaves the column mapping as it is.
        /// </summary>
        [ColumnAttribute("request_id")]
        [DataMember()]
        public Guid RequestId { get; set; }

        [ColumnAttribute("person_id")]
        [DataMember()]
        public Guid PersonId { get; set; }

        [ColumnAttribute("practice_id")]
        [DataMember()]
        public Guid PracticeId { get; set; }

        [ColumnAttribute("visit_ref_id")]
        [DataMember()]
        public Guid VisitRefId { get; set; }

        [ColumnAttribute("advancedirective_id")]
        [DataMember()]
        public Guid AdvanceDirectiveId { get; set; }

        [ColumnAttribute("directivename")]
        [DataMember()]
        public String DirectiveName { get; set; }

        /// <summary>
        /// Status maps to the column "isapplicable". The property name and the column name differ,
        /// so keep this attribute when renaming.
        /// </summary>
        [ColumnAttribute("isapplicable")]
        [DataMember()]
        public String Status { get; set; }

        /// <summary>
        /// DateLow and DateHigh are non-nullable, so a missing bound reads as DateTime.MinValue. No
        /// check here requires DateLow to come before DateHigh.
        /// </summary>
        [ColumnAttribute("datelow")]
        [DataMember()]
        public DateTime DateLow { get; set; }

        [ColumnAttribute("datehigh")]
        [DataMember()]
        public DateTime DateHigh { get; set; }
        #endregion 
    }
}

namespace GalraNo.PatientPortal.Contract.Account
{   
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class Phone : IExtensibleDataObject
    {
        #region Fields

        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember()]
        [ColumnAttribute("phone_number_id")]
        public Guid PhoneId { get; set; }

        [DataMember()]
        [ColumnAttribute("person_id")]
        public Guid PersonId { get; set; }

        [ColumnAttribute("phone_number")]
        [DataMember()]
        public String PhoneNumber { get; set; }

        /// <summary>
        /// Extension is an int, so leading zeros in an extension are lost (for example "012"
        /// becomes 12), and a missing extension reads as 0.
        /// </summary>
        [DataMember()]
        [ColumnAttribute("phone_extension")]
        public int Extension { get; set; }

        [ColumnAttribute("phone_type")]
        [DataMember()]
        public int PhoneType { get; set; }

        /// <summary>
        /// PhoneNotification is a single Char mapped from use_when_contacting_ind. It is not
        /// nullable, so an unset value is '\0'.
        /// </summary>
        [ColumnAttribute("use_when_contacting_ind")]
        [DataMember()]
        public Char PhoneNotification { get; set; }

        /// <summary>
        /// The email address is stored on the phone record and mapped to the email_address column,
        /// not to a separate contact type.
        /// </summary>
        [ColumnAttribute("email_address")]
        [DataMember()]
        public String NotificationEmail { get; set; }
        #endregion 
    }
}

namespace GalraNo.PatientPortal.Contract.MasterData
{
    /// <summary>
    /// AddressType is an id and name pair with no column mapping, unlike Phone and
    /// PhrAdvanceDirective.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class AddressType : IExtensibleDataObject
    {
        #region Fields

        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember()]
        public int AddressTypeId { get; set; }

        [DataMember()]
        public String AddressTypeName { get; set; }
        #endregion 
    }
}

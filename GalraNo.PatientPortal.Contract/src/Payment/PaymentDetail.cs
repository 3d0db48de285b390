using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Payment
{
    /// <summary>
    /// Represents a class to map patient online payment response
    /// </summary>
    [DataContract(Namespace="http://www.galrano.com/PatientPortal")]
    public class PaymentDetail : IExtensibleDataObject
    {
        #region Properties

        /// <summary>
        /// Gets or sets data object 
        /// </summary>
        ExtensionDataObject IExtensibleDataObject.ExtensionData { get; set; }

        /// <summary>
        /// StatementPaymentId
        /// </summary>
        [DataMember]
        public string StatementPaymentId { get; set; }

        /// <summary>
        /// BusinessUnitId
        /// </summary>
        [DataMember]
        public string BusinessUnitId { get; set; }

        /// <summary>
        /// PersonId
        /// </summary>
        [DataMember]
        public string PersonId { get; set; }

        /// <summary>
        /// FirstName
        /// </summary>
        [DataMember]
        public string FirstName { get; set; }

        /// <summary>
        /// MiddleName
        /// </summary>
        [DataMember]
        public string MiddleName { get; set; }

        /// <summary>
        /// LastName
        /// </summary>
        [DataMember]
        public string LastName { get; set; }

        /// <summary>
        /// StatementId
        /// </summary>
        [DataMember]
        public string StatementId { get; set; }

        /// <summary>
        /// AmountPaid
        /// </summary>
        [DataMember]
        public string AmountPaid { get; set; }

        /// <summary>
        /// TransactionId
        /// </summary>
        [DataMember]
        public string TransactionId { get; set; }

        /// <summary>
        /// ConfirmationCode
        /// </summary>
        [DataMember]
        public string ConfirmationCode { get; set; }

        /// <summary>
        /// PaymentTimestamp
        /// </summary>
        [DataMember]
        public DateTime PaymentTimestamp { get; set; }

        /// <summary>
        /// CardNumber
        /// </summary>
        [DataMember]
        public string CardNumber { get; set; }

        /// <summary>
        /// CardLastfourDigit
        /// </summary>
        [DataMember]
        public string CardLastfourDigit { get; set; }

        /// <summary>
        /// ProxyId
        /// </summary>
        [DataMember]
        public string ProxyId { get; set; }

        /// <summary>
        /// EcheckRoutNumber
        /// </summary>
        [DataMember]
        public string EcheckRoutNumber { get; set; }

        /// <summary>
        /// EcheckAccountNumber
        /// </summary>
        [DataMember]
        public string EcheckAccountNumber { get; set; }

        /// <summary>
        /// EcheckInstitution
        /// </summary>
        [DataMember]
        public string EcheckInstitution { get; set; }

        /// <summary>
        /// EcheckAccountType
        /// </summary>
        [DataMember]
        public int EcheckAccountType { get; set; }

        /// <summary>
        /// PaymentMethod
        /// </summary>
        [DataMember]
        public int PaymentMethod { get; set; }

        /// <summary>
        /// DeleteInd
        /// </summary>
        [DataMember]
        public bool DeleteInd { get; set; }

        /// <summary>
        /// AccountId
        /// </summary>
        [DataMember]
        public string AccountId { get; set; }

        /// <summary>
        /// ResponseMessage
        /// </summary>
        [DataMember]
        public string ResponseMessage { get; set; }

        /// <summary>
        /// PaymentStatus
        /// </summary>
        [DataMember]
        public string PaymentStatus { get; set; }

        /// <summary>
        /// GuarantorName
        /// </summary>
        [DataMember]
        public string GuarantorName { get; set; }

        /// <summary>
        /// GuarantorAddr1
        /// </summary>
        [DataMember]
        public string GuarantorAddr1 { get; set; }

        /// <summary>
        /// GuarantorCityZip
        /// </summary>
        [DataMember]
        public string GuarantorCityZip { get; set; }

        /// <summary>
        /// RemitName
        /// </summary>
        [DataMember]
        public string RemitName { get; set; }

        /// <summary>
        /// RemitAddr1
        /// </summary>
        [DataMember]
        public string RemitAddr1 { get; set; }

        /// <summary>
        /// RemitCityZip
        /// </summary>
        [DataMember]
        public string RemitCityZip { get; set; }

        /// <summary>
        /// PaymentTagLine
        /// </summary>
        [DataMember]
        public string PaymentTagLine { get; set; }
        #endregion Properties
    }
}

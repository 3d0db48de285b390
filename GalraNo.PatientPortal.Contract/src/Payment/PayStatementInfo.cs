namespace GalraNo.PatientPortal.Contract.Payment
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Pay statement value class.
    /// Designed to pass parameters to provider's Pay Statement service.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PayStatementInfo : IExtensibleDataObject
    {
        /// <summary>
        /// Gets or sets ExtensionData.
        /// </summary>
        ExtensionDataObject IExtensibleDataObject.ExtensionData { get; set; }

        /// <summary>
        /// Gets or sets StatementId.
        /// </summary>
        [DataMember]
        public string StatementId { get; set; }

        /// <summary>
        /// Gets or sets BusinessUnitId.
        /// </summary>
        [DataMember]
        public string BusinessUnitId { get; set; }

        /// <summary>
        /// Gets or sets PersonId.
        /// </summary>
        [DataMember]
        public string PersonId { get; set; }

        /// <summary>
        /// Gets or sets ProxyId.
        /// </summary>
        [DataMember]
        public string ProxyId { get; set; }

        /// <summary>
        /// Gets or sets PersonFirstName.
        /// </summary>
        [DataMember]
        public string PersonFirstName { get; set; }

        /// <summary>
        /// Gets or sets PersonMiddleName.
        /// </summary>
        [DataMember]
        public string PersonMiddleName { get; set; }

        /// <summary>
        /// Gets or sets PersonLastName.
        /// </summary>
        [DataMember]
        public string PersonLastName { get; set; }

        /// <summary>
        /// Gets or sets PersonEmailAddress.
        /// </summary>
        [DataMember]
        public string PersonEmailAddress { get; set; }

        /// <summary>
        /// Gets or sets PayerFirstName.
        /// </summary>
        [DataMember]
        public string PayerFirstName { get; set; }

        /// <summary>
        /// Gets or sets PayerLastName.
        /// </summary>
        [DataMember]
        public string PayerLastName { get; set; }

        /// <summary>
        /// Gets or sets address line 1.
        /// </summary>
        [DataMember]
        public string AddressLine1 { get; set; }

        /// <summary>
        /// Gets or sets address line 2.
        /// </summary>
        [DataMember]
        public string AddressLine2 { get; set; }

        /// <summary>
        /// Gets or sets city.
        /// </summary>
        [DataMember]
        public string City { get; set; }

        /// <summary>
        /// Gets or sets state.
        /// </summary>
        [DataMember]
        public string State { get; set; }

        /// <summary>
        /// Gets or sets country.
        /// </summary>
        [DataMember]
        public string Country { get; set; }

        /// <summary>
        /// Gets or sets zip.
        /// </summary>
        [DataMember]
        public string Zip { get; set; }

        /// <summary>
        /// Gets or sets PayAmount.
        /// </summary>
        [DataMember]
        public string PayAmount { get; set; }

        /// <summary>
        /// Gets or sets PayMethod.
        /// </summary>
        [DataMember]
        public PaymentMethod PayMethod { get; set; }

        /// <summary>
        /// Gets or sets CC.
        /// </summary>
        [DataMember]
        public CreditCard CC { get; set; }

        /// <summary>
        /// Gets or sets CCNumber.
        /// </summary>
        [DataMember]
        public string CCNumber { get; set; }

        /// <summary>
        /// Gets or sets CardLastfourDigit.
        /// </summary>
        [DataMember]
        public string CardLastfourDigit { get; set; }

        /// <summary>
        /// Gets or sets CVV2.
        /// </summary>
        [DataMember]
        public string CVV2 { get; set; }

        /// <summary>
        /// Gets or sets ExpiryMonth.
        /// </summary>
        [DataMember]
        public string ExpiryMonth { get; set; }

        /// <summary>
        /// Gets or sets ExpiryYear.
        /// </summary>
        [DataMember]
        public string ExpiryYear { get; set; }

        /// <summary>
        /// Gets or sets EcheckRoutNumber.
        /// </summary>
        [DataMember]
        public string EcheckRoutNumber { get; set; }

        /// <summary>
        /// Gets or sets EcheckAccountNumber.
        /// </summary>
        [DataMember]
        public string EcheckAccountNumber { get; set; }

        /// <summary>
        /// Gets or sets EcheckInstitution.
        /// </summary>
        [DataMember]
        public string EcheckInstitution { get; set; }

        /// <summary>
        /// Gets or sets EcheckAccountType.
        /// </summary>
        [DataMember]
        public AccountType EcheckAccountType { get; set; }

        /// <summary>
        /// Gets or sets ECheckNumber.
        /// </summary>
        [DataMember]
        public string ECheckNumber { get; set; }

        /// <summary>
        /// Gets or sets DLNumber.
        /// </summary>
        [DataMember]
        public string DLNumber { get; set; }

        /// <summary>
        /// Gets or sets DLState.
        /// </summary>
        [DataMember]
        public string DLState { get; set; }

        /// <summary>
        /// Gets or sets AccountId.
        /// </summary>
        [DataMember]
        public string AccountId { get; set; }

        /// <summary>
        /// Gets or sets PayStatementResponseInfo.
        /// </summary>
        [DataMember]
        public PayStatementResponse PayStatementResponseInfo { get; set; }

        /// <summary>
        /// Gets or sets PaymentGatewayProvider.
        /// </summary>
        [DataMember]
        public PaymentGateway PaymentGatewayProvider { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether this payment is done from a mobile app.
        /// </summary>
        [DataMember]
        public bool PaidViaMobile { get; set; }
    }
}

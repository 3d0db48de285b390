namespace GalraNo.PatientPortal.Contract.Payment
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Every member is a plain string except the int flags and the certificate object, so an unset
    /// member serializes as null or zero rather than being omitted.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal", IsReference = false)]
    public class PaymentProvider : IExtensibleDataObject
    {
        #region IExtensibleDataObject Members

        /// <summary>
        /// Implemented explicitly, so the extension data is reachable only through an
        /// IExtensibleDataObject cast; fields sent by a newer client survive a round trip only if
        /// this object is sent back.
        /// </summary>
        ExtensionDataObject IExtensibleDataObject.ExtensionData { get; set; }

        #endregion

        [DataMember]
        public string ProviderId { get; set; }

        [DataMember]
        public string ProviderName { get; set; }

        /// <summary>
        /// AssemblyName and ClassName are serialized as bare strings; nothing in this contract
        /// checks that they name a loadable type.
        /// </summary>
        [DataMember]
        public string AssemblyName { get; set; }

        [DataMember]
        public string ClassName { get; set; }

        [DataMember]
        public string ProviderAttribute1 { get; set; }

        [DataMember]
        public string ProviderAttribute2 { get; set; }

        [DataMember]
        public string ProviderAttribute3 { get; set; }

        [DataMember]
        public string ProviderAttribute4 { get; set; }

        [DataMember]
        public string ProviderAttribute5 { get; set; }

        [DataMember]
        public string ProviderWebServiceURI { get; set; }

        [DataMember]
        public string ProviderWebServiceUsername { get; set; }

        /// <summary>
        /// Sent as plain contract data, so it is exposed on any binding that does not secure the
        /// message or the transport.
        /// </summary>
        [DataMember]
        public string ProviderWebServicePassword { get; set; }

        [DataMember]
        public string ProviderWebServiceURICheck { get; set; }

        [DataMember]
        public string ProviderWebServiceUsernameCheck { get; set; }

        /// <summary>
        /// The Check members repeat the URI and credential trio as a separate set; each set is
        /// serialized on its own and the contract does not relate the two.
        /// </summary>
        [DataMember]
        public string ProviderWebServicePasswordCheck { get; set; }

        /// <summary>
        /// Gets or sets ProviderTagLine
        /// </summary>
        [DataMember]
        public string ProviderTagLine { get; set; }

        /// <summary>
        /// Gets or sets ProviderCertificateRequired
        /// </summary>
        [DataMember]
        public string ProviderCertificateRequired { get; set; }

        /// <summary>
        /// Gets or sets ProviderConfigId
        /// </summary>
        [DataMember]
        public string ProviderConfigId { get; set; }

        /// <summary>
        /// Gets or sets ProviderConfigBUId
        /// </summary>
        [DataMember]
        public string ProviderConfigBUId { get; set; }

        /// <summary>
        /// Gets or sets ProviderPaymentProviderId
        /// </summary>
        [DataMember]
        public string ProviderPaymentProviderId { get; set; }

        /// <summary>
        /// Gets or sets ProviderMerchantAccountNumber
        /// </summary>
        [DataMember]
        public string ProviderMerchantAccountNumber { get; set; }

        /// <summary>
        /// Gets or sets ProviderPaymentFlags
        /// </summary>
        [DataMember]
        public int ProviderPaymentFlags { get; set; }

        /// <summary>
        /// Gets or sets ProviderConfigAttribute1
        /// </summary>
        [DataMember]
        public string ProviderConfigAttribute1 { get; set; }

        /// <summary>
        /// Gets or sets ProviderConfigAttribute2
        /// </summary>
        [DataMember]
        public string ProviderConfigAttribute2 { get; set; }

        /// <summary>
        /// Gets or sets ProviderConfigAttribute3
        /// </summary>
        [DataMember]
        public string ProviderConfigAttribute3 { get; set; }

        /// <summary>
        /// Gets or sets ProviderConfigAttribute4
        /// </summary>
        [DataMember]
        public string ProviderConfigAttribute4 { get; set; }

        /// <summary>
        /// Gets or sets ProviderConfigAttribute5
        /// </summary>
        [DataMember]
        public string ProviderConfigAttribute5 { get; set; }

        /// <summary>
        /// Gets or sets ProviderConfigCertificateId
        /// </summary>
        [DataMember]
        public string ProviderConfigCertificateId { get; set; }

        /// <summary>
        /// Gets or sets ProvideCertificateInformation
        /// </summary>
        [DataMember]
        public PaymentProvideCertificate ProvideCertificateInformation { get; set; }
    }
}

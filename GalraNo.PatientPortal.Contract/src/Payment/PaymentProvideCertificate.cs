namespace GalraNo.PatientPortal.Contract.Payment
{
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// A class to store/retrieve provider certification info.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PaymentProvideCertificate : IExtensibleDataObject
    {
        /// <summary>
        /// Extensible Data Object Interface Implementation.
        /// </summary>
        ExtensionDataObject IExtensibleDataObject.ExtensionData { get; set; }

        /// <summary>
        /// Gets or sets PaymentProvidersCertificateId.
        /// </summary>
        [DataMember]
        public string PaymentProvidersCertificateId { get; set; }

        /// <summary>
        /// Gets or sets CertificatePurpose.
        /// </summary>
        [DataMember]
        public string CertificatePurpose { get; set; }

        /// <summary>
        /// Gets or sets BusinessUnitId.
        /// </summary>
        [DataMember]
        public string BusinessUnitId { get; set; }

        /// <summary>
        /// Gets or sets CertificateFileName.
        /// </summary>
        [DataMember]
        public string CertificateFileName { get; set; }

        /// <summary>
        /// Gets or sets Certificate Raw Data.
        /// </summary>
        [DataMember]
        public string CertificateRawData { get; set; }

        /// <summary>
        /// Gets or sets CertificateInstallationPwd.
        /// </summary>
        [DataMember]
        public string CertificateInstallationPwd { get; set; }

        /// <summary>
        /// Gets or sets CertificatePrivateKey.
        /// </summary>
        [DataMember]
        public string CertificatePrivateKey { get; set; }

        /// <summary>
        /// Gets or sets CertificatePrivateKeyPwd.
        /// </summary>
        [DataMember]
        public string CertificatePrivateKeyPwd { get; set; }

        /// <summary>
        /// Gets or sets CertificatePemFileName.
        /// </summary>
        [DataMember]
        public string CertificatePemFileName { get; set; }

        /// <summary>
        /// Gets or sets Certificate PEM Raw Data.
        /// </summary>
        [DataMember]
        public string CertificatePemRawData { get; set; }

        /// <summary>
        /// Gets or sets Certificate Start Date.
        /// </summary>
        [DataMember]
        public DateTime CertificateStartDate { get; set; }

        /// <summary>
        /// Gets or sets Certificate Expiration Date.
        /// </summary>
        [DataMember]
        public DateTime CertificateExpirationDate { get; set; }

        /// <summary>
        /// Gets or sets CertificateName.
        /// </summary>
        [DataMember]
        public string CertificateName { get; set; }

        /// <summary>
        /// Gets or sets Username.
        /// </summary>
        [DataMember]
        public string Username { get; set; }

        /// <summary>
        /// Gets or sets Password.
        /// </summary>
        [DataMember]
        public string Password { get; set; }
    }
}

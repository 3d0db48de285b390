namespace GalraNo.PatientPortal.Contract.Payment
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Enum - Payment exception
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum PaymentException
    {
        /// <summary>
        /// No exception
        /// </summary>
        [EnumMember]
        NoException = 0,

        /// <summary>
        /// i4Go_CreditCardCCV
        /// </summary>
        [EnumMember]
        SecurityCodeException = 1,

        /// <summary>
        /// i4Go_CreditCardAddress
        /// </summary>
        [EnumMember]
        AddressException = 2
    }
}

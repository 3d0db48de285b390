namespace GalraNo.PatientPortal.Contract.Payment
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Payment methods
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum PaymentMethod
    {
        /// <summary>
        /// EFT
        /// </summary>
        [EnumMember]
        ECheck = 16,

        /// <summary>
        /// Credit Card
        /// </summary>
        [EnumMember]
        CreditCard = 17
    }
}

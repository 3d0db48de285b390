namespace GalraNo.PatientPortal.Contract.Payment
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Payment Gateway Name
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum PaymentGateway
    {
        /// <summary>
        /// Instamed
        /// </summary>
        [EnumMember]
        Instamed = 0,

        /// <summary>
        /// FirstData
        /// </summary>
        [EnumMember]
        FirstData = 1,

        /// <summary>
        /// TransFirst
        /// </summary>
        [EnumMember]
        TransFirst = 2
    }
}

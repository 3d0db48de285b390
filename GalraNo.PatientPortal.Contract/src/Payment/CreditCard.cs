namespace GalraNo.PatientPortal.Contract.Payment
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Type of credit card
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum CreditCard
    {
        /// <summary>
        /// None
        /// </summary>
        [EnumMember]
        None = 0, 

        /// <summary>
        /// Visa
        /// </summary>
        [EnumMember]
        Visa = 1, 

        /// <summary>
        /// MasterCard
        /// </summary>
        [EnumMember]
        Master = 2, 

        /// <summary>
        /// American Express
        /// </summary>
        [EnumMember]
        Amex = 4, 

        /// <summary>
        /// Discover
        /// </summary>
        [EnumMember]
        Discover = 8,

        /// <summary>
        /// Bank Check
        /// </summary>
        [EnumMember]
        Check = 16
    }
}

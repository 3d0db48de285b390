namespace GalraNo.PatientPortal.Contract.Payment
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Account type for payment
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum AccountType
    {
        /// <summary>
        /// None
        /// </summary>
        [EnumMember]
        None = 0, 

        /// <summary>
        /// Checking
        /// </summary>
        [EnumMember]
        Checking = 1, 

        /// <summary>
        /// Saving
        /// </summary>
        [EnumMember]
        Savings = 2
    }
}

namespace GalraNo.PatientPortal.Contract.Templates
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Control validation types
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum ControlValidationType
    {
        /// <summary>
        /// Date Calendar validation
        /// </summary>
        [EnumMember]
        Date = 0,

        /// <summary>
        /// Zip validation
        /// </summary>
        [EnumMember]
        Zip = 1,

        /// <summary>
        /// SSN validation
        /// </summary>
        [EnumMember]
        Ssn = 2,

        /// <summary>
        /// Phone validation
        /// </summary>
        [EnumMember]
        Phone = 3,

        /// <summary>
        /// No validation
        /// </summary>
        [EnumMember]
        None = 4,

        /// <summary>
        /// Numeric validation
        /// </summary>
        [EnumMember]
        Numeric = 5,

        /// <summary>
        /// Decimal validation
        /// </summary>
        [EnumMember]
        Decimal = 6
    }
}

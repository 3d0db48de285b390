namespace GalraNo.PatientPortal.Contract.Statement
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Type of statement
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum StatementTypeEnum
    {
        /// <summary>
        /// Invalid statement
        /// </summary>
        [EnumMember]
        Invalid = 0, 

        /// <summary>
        /// Non detailed
        /// </summary>
        [EnumMember]
        NonDetailed = 1,

        /// <summary>
        /// Detailed statement
        /// </summary>
        [EnumMember]
        Detailed = 2
    }
}

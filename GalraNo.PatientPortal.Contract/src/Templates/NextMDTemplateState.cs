namespace GalraNo.PatientPortal.Contract.Templates
{
    using System.Runtime.Serialization;

    /// <summary>
    /// NextMD Template States
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum NextMDTemplateState
    {
        /// <summary>
        /// Unknown
        /// </summary>
        [EnumMember]
        Unknown = -1,

        /// <summary>
        /// Active
        /// </summary>
        [EnumMember]
        Active = 0,

        /// <summary>
        /// Completed
        /// </summary>
        [EnumMember]
        Completed = 1,

        /// <summary>
        /// Imported
        /// </summary>
        [EnumMember]
        Imported = 2,

        /// <summary>
        /// Revoked
        /// </summary>
        [EnumMember]
        Revoked = 3,

        /// <summary>
        /// Rejected
        /// </summary>
        [EnumMember]
        Rejected = 4,

        /// <summary>
        /// In progress
        /// </summary>
        [EnumMember]
        Inprogress = 5
    }
}

using System;
using System.Runtime.Serialization;
using GalraNo.PatientPortal.Contract.MasterData;

namespace GalraNo.PatientPortal.Contract.Enrollment
{
    /// <summary>
    /// This class is used to store the result Enrollment (Online, PatientInitiate)
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class EnrollmentResult : IExtensibleDataObject
    {
        /// <summary>
        /// Carries members from newer contract versions through unchanged.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// AccountId
        /// </summary>
        [DataMember]
        public Guid AccountId { get; set; }

        /// <summary>
        /// Person ID
        /// </summary>
        [DataMember]
        public Guid PersonId { get; set; }

        /// <summary>
        /// This is to store the Enrollment Status
        /// </summary>
        [DataMember]
        public EnrollmentResultStatus EnrollmentStatus { get; set; }
    }
}

namespace GalraNo.PatientPortal.Contract.PHR
{
    using System.Runtime.Serialization;

    /// <summary>
    /// LabResult  class to store the PHR Lab Results.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrLabResults : IExtensibleDataObject
    {
        /// <summary>
        /// Serialization extension data object
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Gets or sets LabResults
        /// </summary>
        [DataMember]
        public LabResultsAll[] LabResults { get; set; }

        /// <summary>
        /// Gets or sets FailedLabResults
        /// </summary>
        [DataMember]
        public PhrFailedLabResults[] FailedLabResults { get; set; }
    }
}

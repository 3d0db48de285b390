namespace GalraNo.PatientPortal.Contract.PHR
{
    using GalraNo.iFX.Data.Entity;

    using System.Runtime.Serialization;

    /// <summary>
    /// LabTestDetails class for storing the PHR Lab Results test details
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrLabTestDetail
    {
        /// <summary>
        ///  Serialization extension data object
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Gets or sets TestType
        /// </summary>
        [DataMember]
        [Column("test_type")]
        public string TestType { get; set; }

        /// <summary>
        /// Gets or sets Measure
        /// </summary>
        [DataMember]
        [Column("measure")]
        public string Measure { get; set; }

        /// <summary>
        /// Gets or sets Measure Units
        /// </summary>
        [DataMember]
        [Column("units")]
        public string Units { get; set; }

        /// <summary>
        /// Gets or sets Measure Reference Range
        /// </summary>
        [DataMember]
        [Column("reference_range")]
        public string ReferenceRange { get; set; }

        /// <summary>
        /// Gets or sets Measure Flag
        /// </summary>
        [DataMember]
        [Column("flag")]
        public string Flag { get; set; }

        /// <summary>
        /// Gets or sets Comments
        /// </summary>
        [DataMember]
        [Column("comments")]
        public string Comments { get; set; }
    }
}

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    using System;
    using System.Runtime.Serialization;

    using GalraNo.iFX.Data.Entity;

    /// <summary>
    ///  PhrChartDate class to store the patients document create/updatedate
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class ChartDate : IExtensibleDataObject
    {
        /// <summary>
        ///  Serialization extension data object
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Gets or sets Document ID
        /// </summary>
        [DataMember]
        [Column("document_id")]
        public string DocumentId { get; set; }

        /// <summary>
        /// Gets or sets Request ID
        /// </summary>
        [DataMember]
        [Column("request_id")]
        public string RequestId { get; set; }

        /// <summary>
        /// Gets or sets last modification Date/Time
        /// </summary>
        [DataMember]
        [Column("modify_timestamp")]
        public DateTime PhrChartDate { get; set; }
    }
}

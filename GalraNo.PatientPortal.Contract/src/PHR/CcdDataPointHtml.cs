namespace GalraNo.PatientPortal.Contract.PHR
{
    using System.Runtime.Serialization;
    using System.ServiceModel;

    /// <summary>
    /// CCdDataPointHtml
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal", IsReference = false)]
    public sealed class CcdDataPointHtml: IExtensibleDataObject
    {
        /// <summary>
        /// Gets or sets ExtensionData
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Gets or sets DataPoint
        /// </summary>
        [DataMember]
        public string DataPoint { get; set; }

        /// <summary>
        /// Gets or sets DataPointHtml
        /// </summary>
        [DataMember]
        public string DataPointHtml { get; set; }
    }
}

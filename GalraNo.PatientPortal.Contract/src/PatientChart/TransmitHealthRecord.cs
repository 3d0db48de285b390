namespace GalraNo.PatientPortal.Contract.PatientChart
{
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// class to define the transmitted health chart data contract
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public sealed class TransmitHealthRecord : IExtensibleDataObject
    {
        /// <summary>
        /// Gets or sets ExtensionData.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Gets or sets HaveEmail.
        /// </summary>
        [DataMember]
        public bool HaveEmail { get; set; }

        /// <summary>
        /// Gets or sets EmailId.
        /// </summary>
        [DataMember]
        public string EmailId { get; set; }

        /// <summary>
        /// Gets or sets FirstName.
        /// </summary>
        [DataMember]
        public string FirstName { get; set; }

        /// <summary>
        /// Gets or sets LastName.
        /// </summary>
        [DataMember]
        public string LastName { get; set; }

        /// <summary>
        /// Gets or sets ClinicName.
        /// </summary>
        [DataMember]
        public string ClinicName { get; set; }

        /// <summary>
        /// Gets or sets Address1.
        /// </summary>
        [DataMember]
        public string Address1 { get; set; }

        /// <summary>
        /// Gets or sets Address2.
        /// </summary>
        [DataMember]
        public string Address2 { get; set; }

        /// <summary>
        /// Gets or sets City.
        /// </summary>
        [DataMember]
        public string City { get; set; }

        /// <summary>
        /// Gets or sets State.
        /// </summary>
        [DataMember]
        public string State { get; set; }

        /// <summary>
        /// Gets or sets Zip.
        /// </summary>
        [DataMember]
        public string Zip { get; set; }

        /// <summary>
        /// Gets or sets Phone.
        /// </summary>
        [DataMember]
        public string Phone { get; set; }

        /// <summary>
        /// Gets or sets PhrRequestId.
        /// </summary>
        [DataMember]
        public Guid PhrRequestId { get; set; }
    }
}

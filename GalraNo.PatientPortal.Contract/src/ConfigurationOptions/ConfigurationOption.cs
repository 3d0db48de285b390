namespace GalraNo.PatientPortal.Contract.ConfigurationOptions
{
    using System.Runtime.Serialization;

    using GalraNo.iFX.Data.Entity;

    /// <summary>
    /// The configuration option.
    /// </summary>
    [DataContract(Namespace = Contracts.NameSpace)]
    public sealed class ConfigurationOption : IExtensibleDataObject
    {
        /// <summary>
        /// gets and sets the ExtensionDataObject
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Gets or sets Application.
        /// </summary>
        [DataMember]
        [Column("application")]
        public string Application { get; set; }

        /// <summary>
        /// Gets or sets the InstanceId property.
        /// </summary>
        [Column("instance_id")]
        [DataMember]
        public string InstanceId { get; set; }

        /// <summary>
        /// Gets or sets the Key name.
        /// </summary>
        [DataMember]
        [Column("configparameter")]
        public string KeyName { get; set; }

        /// <summary>
        /// Gets or sets the Value.
        /// </summary>
        [Column("configcharvalue")]
        [DataMember]
        public string Value { get; set; }
    }
}

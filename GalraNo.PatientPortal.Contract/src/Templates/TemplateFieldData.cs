namespace GalraNo.PatientPortal.Contract.Templates
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Template Field Data
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class TemplateFieldData : IExtensibleDataObject
    {
        /// <summary>
        /// Gets or sets extension data.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Gets or sets field name.
        /// </summary>
        [DataMember]
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets table Name, e.g. Patient, Person, etc.
        /// </summary>
        [DataMember]
        public string TableName { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the field data is loaded from library or manually entered.
        /// </summary>
        [DataMember]
        public bool ImportValue { get; set; }

        /// <summary>
        /// Gets or sets value of a field.
        /// </summary>
        [DataMember]
        public string Value { get; set; }
    }
}

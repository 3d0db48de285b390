namespace GalraNo.PatientPortal.Contract.Templates
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Pick List
    /// </summary>
    [DataContract(Namespace = Contracts.NameSpace)]
    public class PickList : IExtensibleDataObject
    {
        /// <summary>
        /// gets and sets the ExtensionDataObject
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// gets and sets Pick list type
        /// </summary>
        [DataMember]
        public string Type { get; set; }

        /// <summary>
        /// The pick list items.
        /// </summary>
        [DataMember]
        public PickListItem[] Items { get; set; }
    }
}

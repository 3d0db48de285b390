namespace GalraNo.PatientPortal.Contract.Templates
{
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// The template set data.
    /// </summary>
    [DataContract(Namespace = Contracts.NameSpace)]
    public class TemplateSetData : IExtensibleDataObject
    {
        /// <summary>
        /// gets and sets the ExtensionDataObject
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// gets and sets the Templates
        /// </summary>
        [DataMember]
        public TemplateData[] Templates { get; set; }

        /// <summary>
        /// gets and sets the TemplateSetId
        /// </summary>
        [DataMember]
        public Guid TemplateSetId { get; set; }

        /// <summary>
        /// gets and sets the TemplateSetAssignmentId
        /// </summary>
        [DataMember]
        public Guid TemplateSetAssignmentId { get; set; }

        /// <summary>
        /// Gets or sets the current state.
        /// </summary>
        [DataMember]
        public NextMDTemplateState CurrentState { get; set; }

        /// <summary>
        /// gets and sets the ProxyId
        /// </summary>
        [DataMember]
        public Guid ProxyId { get; set; }
    }
}

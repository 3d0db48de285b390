/*
 * Describes one template for the service contract: its ids, display name, style, trigger text and
 * field list, plus a flag for demographic templates. No member has a Column attribute, and
 * TemplateFields is null unless set.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;


namespace GalraNo.PatientPortal.Contract.Templates
{
    [DataContract(Namespace="http://contracts.example/PatientPortal")]
    public class Template : IExtensibleDataObject 
    {
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember()]
        public int TemplateId { get; set; }

        [DataMember()]
        public Guid TemplateSetMemberId { get; set; }

        [DataMember()]
        public String TemplateDisplayName { get; set; }

        [DataMember()]
        public String Style { get; set; }

        [DataMember()]
        public TemplateField[] TemplateFields { get; set; }

        [DataMember()]
        public String Triggers { get; set; }

        [DataMember()]
        public Boolean IsDemographicTemplate { get; set; }

    }
}

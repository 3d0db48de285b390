using System;
using System.Data;
using GalraNo.GaldaRel.Templates;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>
    /// A template of a template set (138 declares the same class in PortalHandlerObjects.cs: partial here):
    /// the EHR template, its place in the set and the template itself, compressed.
    /// </summary>
    public partial class GaldaRelTemplateSetMember : GalraNo.GaldaRel.Core.NGWebRowObject
    {
        /// <summary>A new member for an EHR template of the catalogue.</summary>
        public GaldaRelTemplateSetMember(EMRTemplateName template)
        {
            EMRTemplateId = template.Id;
            EMRTemplateName = template.Name;
        }

        public string TemplateSetId { get; set; }
        public string EMRTemplateName { get; set; }
        public int Order { get; set; }
        /// <summary>The template's XML, compressed (UtilityFunctions.DecompressToString reads it).</summary>
        public byte[] CompressedTemplateData { get; set; }
    }
}

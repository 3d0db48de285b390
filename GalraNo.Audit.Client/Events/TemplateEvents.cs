using System;

namespace GalraNo.Audit.Client
{
    /// <summary>Template and template set events.</summary>
    public class TemplateEvents : AuditEvents
    {
        internal TemplateEvents(AuditContext context)
            : base(context, "Template")
        {
        }

        public void TemplateAddedToTemplateSet(int templateId, Guid templateSetId, string templateName, string templateSetName)
        {
            Write("TemplateAddedToTemplateSet", null, null, null, "Template Id", templateId, "Template Set Id", templateSetId, "Template Name", templateName, "Template Set Name", templateSetName);
        }

        public void TemplateImportCompleted(int templateId, string templateName, string appName)
        {
            Write("TemplateImportCompleted", null, null, null, "Template Id", templateId, "Template Name", templateName, "App Name", appName);
        }

        public void TemplateRemovedFromTemplateSet(int templateId, Guid templateSetId, string templateName, string templateSetName)
        {
            Write("TemplateRemovedFromTemplateSet", null, null, null, "Template Id", templateId, "Template Set Id", templateSetId, "Template Name", templateName, "Template Set Name", templateSetName);
        }

        public void TemplateSetAssigned(int templateId, Guid templateSetId, string templateSetName)
        {
            Write("TemplateSetAssigned", null, null, null, "Template Id", templateId, "Template Set Id", templateSetId, "Template Set Name", templateSetName);
        }

        public void TemplateSetPublished(int templateId, Guid templateSetId, string templateSetName)
        {
            Write("TemplateSetPublished", null, null, null, "Template Id", templateId, "Template Set Id", templateSetId, "Template Set Name", templateSetName);
        }
    }
}

/*
 * Declares the data-access contract for custom rules: reading rules for a practice and user,
 * adding and deleting rules, and looking up document security levels, document, image and report
 * names, and template data.
 */
namespace GalraNo.DataAccess.EHR.ProviderApprovalQueue
{
    using System.Collections.Generic;
    using GalraNo.Data;
    using GalraNo.Contract.EHR.ProviderApprovalQueue;

    public interface ICustomRulesDataAccess
    {
        IEnumerable<CustomRule> GetRules(string practiceId, int userId);

        void Add(CustomRule rule);

        void Delete();


        int GetDocumentSecurityLevel(string documentName);

        IEnumerable<string> GetDocumentNames();

        IEnumerable<string> GetImageNames();

        IEnumerable<string> GetReportNames();

        TemplateData GetTemplate(string templateName);

        IEnumerable<TemplateData> GetTemplates(bool isTemplateSetUsed);

        bool IsTemplateSetUsed();
    }
}

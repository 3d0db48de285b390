/*
 * Queries that feed the prescriber status display. They cover the current provider, its
 * relationship to a user, category groups, site id, enrollment, activity, service levels and
 * whether eRx is enabled.
 */
using GalraNo.EMR.Data;

namespace GalraNo.EMR.Dialogs.ERx.Service
{
    public interface IPrescriberStatusService
    {
        ProviderData GetProvider();
        Data.Relationship GetProviderUserRelationship(ProviderData provider, string userId);
        Data.CategoryGroup GetCategoryGroups(ProviderData provider);
        string GetSiteId();
        bool IsProviderEnrolled(ProviderData provider);
        bool IsProviderActive(ProviderData provider);
        /// <summary>
        /// Returns the retail and mail-order levels together through out parameters, both as
        /// strings.
        /// </summary>
        void GetProviderServiceLevels(ProviderData provider, out string retailServiceLevel, out string mailOrderServiceLevel);
        bool IsProviderErxEnabled();
        bool HasSelfRelationship(ProviderData provider);
    }
}

/*
 * Forwards each prescriber status query to one of two managers: provider data, groups,
 * relationships, enrollment, activity, service levels and eRx access go to ProviderManager, and
 * the site id goes to SureScriptsConfigManager. It adds no logic of its own, so results, including
 * nulls, reach the presenter unchanged.
 */
using GalraNo.EMR.Data;
using GalraNo.EMR.Dialogs.ERx.BLL;
using GalraNo.EMR.Dialogs.ERx.Data;

namespace GalraNo.EMR.Dialogs.ERx.Service
{
    using GalraNo.EMR.Data;
    using GalraNo.EMR.Dialogs.ERx.BLL;
    using GalraNo.EMR.Dialogs.ERx.Data;

    public class PrescriberStatusService : IPrescriberStatusService
    {
        /// <summary>
        /// Both managers are created once per service instance and reused for every call.
        /// </summary>
        private ProviderManager _providerManager;
        private SureScriptsConfigManager _surescriptsConfigManager;

        public PrescriberStatusService()
        {
            _providerManager = new ProviderManager();
            _surescriptsConfigManager = new SureScriptsConfigManager();
        }

        public ProviderData GetProvider()
        {
            return _providerManager.GetProvider();
        }

        public CategoryGroup GetCategoryGroups(ProviderData provider)
        {
            return _providerManager.GetCategoryGroup(provider);
        }

        public Relationship GetProviderUserRelationship(ProviderData provider, string userId)
        {
            return _providerManager.GetRelationship(provider, userId);
        }

        public bool HasSelfRelationship(ProviderData provider)
        {
            return _providerManager.HasSelfRelationship(provider);
        }

        public string GetSiteId()
        {
            return _surescriptsConfigManager.GetSiteId();
        }

        public bool IsProviderEnrolled(ProviderData provider)
        {
            return _providerManager.IsProviderEnrolled(provider);
        }

        public bool IsProviderActive(ProviderData provider)
        {
            return _providerManager.IsProviderActive(provider);
        }

        /// <summary>
        /// The manager assigns both out values, which are passed through as is. The presenter keeps
        /// them as strings and parses them only when it fills the service level flags.
        /// </summary>
        public void GetProviderServiceLevels(ProviderData provider, out string retailServiceLevel, out string mailOrderServiceLevel)
        {
            _providerManager.GetProviderServiceLevels(provider, out retailServiceLevel, out mailOrderServiceLevel);
        }

        public bool IsProviderErxEnabled()
        {
            return _providerManager.IsProviderErxEnabled();
        }
    }
}

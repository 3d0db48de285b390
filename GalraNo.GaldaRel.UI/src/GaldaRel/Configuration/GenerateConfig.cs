using GalraNo.GaldaRel.ClientObjects;

namespace GalraNo.GaldaRel.Configuration
{
    /// <summary>Applies the wizard's settings to the practice databases picked.</summary>
    public class GenerateConfig
    {
        private readonly ClientDBEnvironments m_DBEnvironments;

        public GenerateConfig(ref ClientDBEnvironments dbEnvironments)
        {
            m_DBEnvironments = dbEnvironments;
        }

        /// <summary>Saves each database's contact details (to the database and the portal server); nothing without databases.</summary>
        public void UpdateContactDetails()
        {
            if (m_DBEnvironments == null)
                return;
            foreach (ClientDBEnvironment env in m_DBEnvironments)
            {
                if (!env.DSNSource.IsPortalServerDB)
                    env.SaveContactInfo(Globals.Config.InstanceName, Globals.Config.SiteName);
            }
        }
    }
}

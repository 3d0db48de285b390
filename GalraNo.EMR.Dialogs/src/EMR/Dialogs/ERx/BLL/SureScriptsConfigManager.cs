using GalraNo.EMR.Data.Medication.ERx;

namespace GalraNo.EMR.Dialogs.ERx.BLL
{
    /// <summary>
    /// Manager for retrieving the appropriate Surescripts configuration setting.
    /// </summary>
    public class SureScriptsConfigManager
    {
        /// <summary>
        /// Retrieves the medispan site_id value.
        /// </summary>
        /// <returns>Medispan site_id value.</returns>
        public string GetSiteId()
        {
            // The value comes from the Surescripts configuration store, not the Medispan one the
            // summary names; null or empty handling is left to the data layer.
            using (SurescriptsConfigDataAccess dataAccess = new SurescriptsConfigDataAccess())
            {
                return dataAccess.GetConfigValue("SITE_ID");
            }
        }

    }
}

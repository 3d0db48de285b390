/*
 * Holds two small managers. LocationManager turns a location id string into a Guid and asks the
 * location data access for its name. PracticePreferenceManager reads preferences for one practice,
 * chosen when it is constructed.
 */
using System;
using GalraNo.EMR.Data.Common;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.DataAccess;

namespace GalraNo.EMR.BusinessLogic.Common
{
    public class LocationManager : BaseManager
    {
        public string GetLocationName(string locationId)
        {
            ILocationDataAccess locationDataAccess = DataAccessFactory.GetLocationDataAccess();
            // new Guid throws FormatException for a string that is not a GUID and
            // ArgumentNullException for null.
            return locationDataAccess.GetLocationName(new Guid(locationId));
        }
    }

    public class PracticePreferenceManager : BaseManager
    {
        private PracticePreferencesDataAccess m_ppda;
        private string m_practiceId = string.Empty;

        public PracticePreferenceManager()
        {
            // Copies the current practice from CurrentEnv once, so later changes to CurrentEnv do
            // not affect this instance.
            m_practiceId = GalraNo.EMR.Cache.CurrentEnv.practice_id;
            m_ppda = new PracticePreferencesDataAccess();
        }

        public PracticePreferenceManager(string practiceId)
        {
            m_practiceId = practiceId;
            m_ppda = new PracticePreferencesDataAccess();
        }


        /// <summary>
        /// Gets the practice's risk adjusted diagnoses indicator
        /// </summary>
        public bool GetRiskAdjustedDiagnosesInd()
        {
            return m_ppda.GetPracticePreference<bool>("risk_adjusted_diags_ind", m_practiceId);
        }
    }
}

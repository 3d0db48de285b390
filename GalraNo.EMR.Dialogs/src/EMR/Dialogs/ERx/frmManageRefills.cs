using System;
using GalraNo.EMR.Dialogs.Popups;

namespace GalraNo.EMR.Dialogs.ERx
{
    /// <summary>
    /// The patient's pending refill requests to answer: the medication renewal form loaded for the patient, provider
    /// and location. The message id the caller names is the request that brought it up; the form lists all of the
    /// patient's requests.
    /// </summary>
    public class frmManageRefills : MedicationRenewalForm
    {
        private readonly int m_refillCount;

        public frmManageRefills(string enterpriseId, string practiceId, string locationId, string userId, string providerId, string personId, string messageId)
        {
            m_refillCount = LoadData(enterpriseId, practiceId, locationId, Convert.ToInt32(userId), providerId, personId);
        }

        /// <summary>At least one refill request was loaded.</summary>
        public bool HasRefillsToShow
        {
            get { return m_refillCount > 0; }
        }
    }
}

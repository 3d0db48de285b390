using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using GalraNo.EMR.Cache;

namespace GalraNo.EMR.PatientInfoControl
{
    /// <summary>
    /// Loads a patient's EHR alerts (and, when asked, the practice-management alerts) into the alerts view and
    /// writes the view's additions, changes, removals and acknowledgements through PatientInfoDataAccess.
    /// </summary>
    public class EHRAlertPresenter
    {
        private readonly EHRAlertsView mView;
        private readonly string mPersonId;
        private readonly string mUserId;
        private readonly string mEncounterId;
        private readonly bool mShowEPMAlerts;
        private BindingList<EHRAlertModel> mAlerts = new BindingList<EHRAlertModel>();

        public EHRAlertPresenter(EHRAlertsView view, string personId, string userId, string encounterid, bool showEPMAlerts)
        {
            mView = view;
            mPersonId = personId;
            mUserId = userId;
            mEncounterId = encounterid;
            mShowEPMAlerts = showEPMAlerts;
        }

        /// <summary>A presenter with no view, for reading the patient's alerts.</summary>
        public EHRAlertPresenter(string personId) : this(null, personId, CurrentEnv.user_id, null, false)
        {
        }

        /// <summary>Reads the alerts and hands them to the view.</summary>
        public void Initialize()
        {
            mAlerts = new BindingList<EHRAlertModel>(PatientInfoDataAccess.GetPatientAlerts(mPersonId).Select(a => new EHRAlertModel(a)).ToList());
            if (mView == null)
                return;
            mView.AlertList = mAlerts;
            if (mShowEPMAlerts)
            {
                mView.EPMAlertList = new BindingList<EHRAlertModel>(PatientInfoDataAccess.GetEPMAlerts(mPersonId).Select(a => new EHRAlertModel(a)).ToList());
            }
        }

        /// <summary>
        /// Writes the edited alerts by their state: new ones are added (one the patient already has, same type and
        /// message, is not added and its message goes to errors), changed ones updated, removed ones deleted.
        /// </summary>
        public void SaveAlert(List<EHRAlertModel> alerts, ref List<string> errors)
        {
            foreach (var alert in alerts)
            {
                switch (alert.ObjectStatus)
                {
                    case EHRAlertModel.EHRAlertStatusFlag.New:
                        if (mAlerts.Any(a => a.SourceTypeID == alert.SourceTypeID && a.MessageTypeID == alert.MessageTypeID))
                        {
                            errors.Add(alert.MessageDescription);
                            continue;
                        }
                        alert.AlertId = Guid.NewGuid().ToString();
                        PatientInfoDataAccess.AddAlert(alert.ToEHRAlert(), mUserId, mPersonId, mEncounterId);
                        break;
                    case EHRAlertModel.EHRAlertStatusFlag.Modified:
                        PatientInfoDataAccess.UpdateAlert(alert.ToEHRAlert(), mPersonId);
                        break;
                    case EHRAlertModel.EHRAlertStatusFlag.Deleted:
                        PatientInfoDataAccess.DeleteAlert(alert.ToEHRAlert(), mPersonId);
                        break;
                }
            }
            Initialize();
        }

        /// <summary>Removes the patient's alerts of those ids.</summary>
        public void DeleteAlert(List<string> alertIds)
        {
            foreach (var alert in FindAlerts(alertIds))
            {
                PatientInfoDataAccess.DeleteAlert(alert.ToEHRAlert(), mPersonId);
            }
            Initialize();
        }

        /// <summary>
        /// Acknowledges the alerts of those ids; an alert for a provider's acknowledgement ("P") is left when the
        /// user has no provider of their own, and its message goes to errors.
        /// </summary>
        public void AcknowledgeAlert(List<string> alertIds, ref List<string> errors)
        {
            bool userIsProvider = !string.IsNullOrEmpty(CurrentEnv.assigned_provider_id);
            foreach (var alert in FindAlerts(alertIds))
            {
                if (string.Equals(alert.Acknowledge_By, "P", StringComparison.OrdinalIgnoreCase) && !userIsProvider)
                {
                    errors.Add(alert.MessageDescription);
                    continue;
                }
                PatientInfoDataAccess.AcknowledgeAlert(alert.AlertId);
            }
            Initialize();
        }

        /// <summary>The patient's alerts of a medication alert type (the type's name names medication).</summary>
        public List<EHRAlertModel> Get_MedicationAlerts()
        {
            Initialize();
            return mAlerts.Where(a => a.SourceDescription != null
                && a.SourceDescription.IndexOf("medication", StringComparison.OrdinalIgnoreCase) >= 0).ToList();
        }

        private IEnumerable<EHRAlertModel> FindAlerts(List<string> alertIds)
        {
            return mAlerts.Where(a => a.AlertId != null && alertIds.Any(id => string.Equals(id, a.AlertId, StringComparison.OrdinalIgnoreCase))).ToList();
        }
    }
}

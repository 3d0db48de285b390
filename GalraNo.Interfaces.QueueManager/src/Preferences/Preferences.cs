using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Preferences;

namespace GalraNo.Interfaces.QueueManager.Preferences
{
    /// <summary>
    /// The holding tank's preferences, each read from the repository once and then kept. (Its own source
    /// was not in the repo; the preference ids and defaults are those its tests give, 064
    /// TestPreferences.)
    /// </summary>
    public class Preferences : IPreferences
    {
        public const string UpdatePatientXRefId = "1504";
        public const string UserNotificationId = "1508";
        public const string NotifyOrderCreatorId = "1507";
        public const string NotifyLabOrderProviderId = "1501";
        public const string UseSimpleLabNotificationId = "1503";
        public const string MaxRowsViewableId = "1518";
        public const string OverrideAgentWorkflowId = "1519";
        public const string OverrideInterfaceUserIdId = "1520";
        public const string UseTransactionsOnCommitId = "1755";

        private readonly Dictionary<string, bool> booleans = new Dictionary<string, bool>();
        private int? maxRowsViewable;

        public Preferences(IPreferenceRepository repository)
        {
            if (repository == null)
            {
                throw new ArgumentNullException("repository");
            }

            PreferenceRepository = repository;
        }

        public IPreferenceRepository PreferenceRepository { get; set; }

        public bool UpdatePatientXRef { get { return Boolean(UpdatePatientXRefId, false); } }
        public bool UserNotification { get { return Boolean(UserNotificationId, false); } }
        public bool NotifyOrderCreator { get { return Boolean(NotifyOrderCreatorId, false); } }
        public bool NotifyLabOrderProvider { get { return Boolean(NotifyLabOrderProviderId, false); } }
        public bool UseSimpleLabNotification { get { return Boolean(UseSimpleLabNotificationId, false); } }
        public bool OverrideAgentWorkflow { get { return Boolean(OverrideAgentWorkflowId, false); } }
        public bool OverrideInterfaceUserId { get { return Boolean(OverrideInterfaceUserIdId, false); } }

        /// <summary>On unless the preference turns it off (the one read with a default of true).</summary>
        public bool UseTransactionsOnCommit { get { return Boolean(UseTransactionsOnCommitId, true); } }

        public int MaxRowsViewable
        {
            get
            {
                if (!maxRowsViewable.HasValue)
                {
                    maxRowsViewable = PreferenceRepository.GetIntPreferenceWithID(MaxRowsViewableId);
                }

                return maxRowsViewable.Value;
            }
        }

        private bool Boolean(string id, bool defaultValue)
        {
            bool value;
            if (!booleans.TryGetValue(id, out value))
            {
                value = PreferenceRepository.GetBooleanPreferenceWithIDAndDefaultValue(id, defaultValue);
                booleans[id] = value;
            }

            return value;
        }
    }
}

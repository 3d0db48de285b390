using GalraNo.Interfaces.QueueManager.Contracts.Database;

namespace GalraNo.Interfaces.QueueManager.Contracts.Preferences
{
    /// <summary>
    /// Preferences class that exposes Euro-style notation for changing user preferences.
    /// Implementing classes should provide access to prefence controls that are more system-specific.
    /// </summary>
    public interface IPreferences
    {
        /// <summary>
        /// Store from which the preference values below are read.
        /// </summary>
        IPreferenceRepository PreferenceRepository { get; set; }

        bool UpdatePatientXRef { get; }
        bool UserNotification { get; }
        bool NotifyOrderCreator { get; }
        bool NotifyLabOrderProvider { get; }
        bool UseSimpleLabNotification { get; }
        /// <summary>
        /// Upper limit on the number of rows the grid shows.
        /// </summary>
        int MaxRowsViewable { get; }
        bool OverrideAgentWorkflow { get; }
        bool OverrideInterfaceUserId { get; }
        /// <summary>
        /// When set, a commit runs inside a database transaction.
        /// </summary>
        bool UseTransactionsOnCommit { get; }
    }
}

using GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI
{
    /// <summary>
    /// This interface is to be used by classes making use of GUI elements and business level operations to resolve demographics conflicts.
    /// This interface is strictly for resolving demographics associated to lab orders, it does not resolve conflicts between encounter IDs
    /// and order numbers (for ex="EncounterIDUtilities.EncounterIdExistsInAnotherOrder")
    /// </summary>
    public interface ILabDemographicsConflictInput
    {
        /// <summary>
        /// Asks the user how to resolve a demographics conflict with an associated lab order.
        /// </summary>
        LabDemographicsConflictAction GetActionToTake();
    }
}

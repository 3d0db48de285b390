namespace GalraNo.Interfaces.QueueManager.Core
{
    using GalraNo.Interfaces.Common;

    /// <summary>
    /// Translates the status text stored with a queue entry into its QueueEntryState value.
    /// </summary>
    public class MessageStateHelper
    {
        public static QueueEntryState.State GetStateFromString(string state)
        {
            // Matching ignores case, so the enum name a row's state is written as ("HoldingTank") reads back
            // as the stored text ("HOLDINGTANK") does; " NEW" falls to the default branch, and a null string
            // also reaches the default and throws.
            switch (state != null ? state.ToUpperInvariant() : state)
            {
                case "NEW":
                    return QueueEntryState.State.New;
                case "SUCCESS":
                    return QueueEntryState.State.Success;
                case "REJECT":
                    return QueueEntryState.State.Reject;
                case "FAILED":
                    return QueueEntryState.State.Failed;
                case "ERROR":
                    return QueueEntryState.State.Error;
                case "IGNORED":
                    return QueueEntryState.State.Ignored;
                case "HOLDINGTANK":
                    return QueueEntryState.State.HoldingTank;
                case "HOLDINGTANKMOD":
                    return QueueEntryState.State.HoldingTankMod;
                case "HOLDINGTANKDEL":
                    return QueueEntryState.State.HoldingTankDel;
                case "DELETED":
                    return QueueEntryState.State.Deleted;
                case "LOCKENCPENDING":
                    return QueueEntryState.State.LockEncPending;
                // Any unknown status throws rather than guessing a state, so a new status text
                // needs its own case here.
                default:
                    throw new System.Exception("Unable to determine Message State from StateString");
            }
        }
    }
}

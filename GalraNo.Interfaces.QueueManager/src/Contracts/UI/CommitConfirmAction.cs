/*
 * The user's answer to ICommitConfirmInput: go on with the commit or cancel.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI
{
    public enum CommitConfirmAction { Proceed, Cancel }
}

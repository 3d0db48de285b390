namespace GalraNo.Interfaces.Installation.Contracts.Configuration
{
    /// <summary>How an install, update or uninstall ended, and whether its changes were undone.</summary>
    public enum DeploymentProcessStateStatus
    {
        Success,
        SuccessWithoutUpdatingHieGateway,
        Cancelled,
        CancelledAndChangesSuccessfullyUndone,
        CancelledAndErrorUndoingChanges,
        ErrorExecuting,
        ErrorExecutingAndChangesSuccessfullyUndone,
        ErrorExecutingAndUndoingChanges
    }
}

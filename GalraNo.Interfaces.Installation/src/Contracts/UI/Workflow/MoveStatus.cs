namespace GalraNo.Interfaces.Installation.Contracts.UI.Workflow
{
    /// <summary>The outcome of moving a wizard to another step.</summary>
    public enum MoveStatus
    {
        Success,
        Failed,
        Finished
    }
}

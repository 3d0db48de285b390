namespace GalraNo.Interfaces.Installation.Contracts.UI.Workflow
{
    /// <summary>The wizard the installer shows.</summary>
    public enum WorkflowType
    {
        Install,
        Update
    }
}

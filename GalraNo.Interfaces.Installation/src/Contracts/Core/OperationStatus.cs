namespace GalraNo.Interfaces.Installation.Contracts.Core
{
    /// <summary>How an installer step ended.</summary>
    public enum OperationStatus
    {
        Failure,
        Success,
        SuccessWithoutHieUpdate
    }
}

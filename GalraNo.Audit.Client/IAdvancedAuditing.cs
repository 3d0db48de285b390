namespace GalraNo.Audit.Client
{
    /// <summary>
    /// Marks an application's auditing facade: a class whose methods forward the application's events
    /// to AuditLog (or one of its named contexts).
    /// </summary>
    public interface IAdvancedAuditing
    {
    }
}

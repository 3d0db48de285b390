/*
 * Read-only permission flags that both GUI permissions engines take when building menu states.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Permissions
{
    public interface IUserPermissions
    {
        bool Add { get; }
        bool Delete { get; }
        bool View { get; }
        bool Update { get; }
        bool ViewOrphaned { get; }
        bool BatchExport { get; }
        bool AllowOrphan { get; }
    }
}

/*
 * Declares the single operation a holding-tank migrator performs, keyed by row id.
 */
namespace GalraNo.Interfaces.HoldingTankMigrator
{
    public interface IHTMigrator
    {
        void MigratorRow(System.Guid id);
    }
}

/*
 * Contract for a readable and writable string Id, which InfoCollection casts to for lookups.
 */
namespace GalraNo.RT.MaintenanceObject
{
    public interface iInfoItem
    {
        string Id { get; set; }
    }
}

/*
 * Kinds of clinical item that a menu entry can act on.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Menu
{
    public enum ClinicalMenuItemType
    {
        Allergy,
        LabOrder,
        LabProvider,
        LabTest,
        Medication
    }
}

/*
 * Two-value enum separating prescribed from dispensed medication for refills.
 */
namespace GalraNo.EMR.Dialogs.ERx
{
    public enum MedicationRefillType { MedicationPrescribed, MedicationDispensed };
}

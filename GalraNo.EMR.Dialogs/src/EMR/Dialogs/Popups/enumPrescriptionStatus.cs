/*
 * Outcome of a prescription: approved, denied or none.
 */
namespace GalraNo.EMR.Dialogs.Popups
{
    public enum enumPrescriptionStatus { Approved, Denied, None };
}

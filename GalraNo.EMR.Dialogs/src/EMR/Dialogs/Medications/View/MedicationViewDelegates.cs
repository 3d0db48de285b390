/*
 * Callback signatures for reporting DAW, quantity and refill count changes.
 */
namespace GalraNo.EMR.Dialogs.Medications.View
{
    public delegate void DAWChange(bool bDAW);

    public delegate void QtyChange(string sQty);

    public delegate void RefillChange(int iRefills);
}

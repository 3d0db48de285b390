/*
 * Input result for a medication match; it adds the chosen Medication to the inherited fields that
 * callers read, such as Type and Error.
 */
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
    public class MedicationInputResult : BaseMatchInputResult
    {
        public MedicationInputResult()
        {
        }

        public Medication Input { get; set; }

    }
}

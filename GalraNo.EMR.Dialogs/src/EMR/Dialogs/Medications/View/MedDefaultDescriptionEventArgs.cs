// Which level of the medication hierarchy (medication, concept, class) was clicked in a description view.
using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    public class MedDefaultDescriptionEventArgs : System.EventArgs
    {
        public MedicationDefaultTypeEnum TypeThatWasClicked { get; set; }
    }
}

using GalraNo.EMR.Dialogs.Medications.Service;

namespace GalraNo.EMR.Dialogs.Medications.Service
{
    /// <summary>
    /// General class for MedicationListOwners.
    /// </summary>
    public class MedicationListOwner : IMedicationListOwner
    {
        /// <summary>
        /// Id is a string so that one owner type can carry payer GUIDs, practice IDs and ICD-9 code
        /// IDs alike.
        /// </summary>
        public string Id
        {
            get;
            set;
        }

        public string Name
        {
            get;
            set;
        }

        public string Description
        {
            get;
            set;
        }

        /// <summary>
        ///Overriding ToString to remove need for wrapper class to be used in binding
        /// </summary>
        public override string ToString()
        {
            // A null Name makes this return null, so the owner shows as blank wherever it is
            // bound.
            return Name;
        }
    }
}

namespace GalraNo.GaldaRel.Medications
{
    // How the renewal screens show a patient's medication: its name, its dose (the sig) and the refills given.
    public partial class PatientMedication
    {
        /// <summary>The refills the prescription gives (not stored in the portal's table).</summary>
        public int RxRefills { get; set; }

        public string BuildFullNameString()
        {
            return Name;
        }

        public string BuildDoseString()
        {
            return Sig;
        }
    }
}

using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class PracticePreferencesData
    {
        public string PracticeId { get; set; }
        public Guid ServiceItemLibraryId { get; set; }
        public bool ChargeDerivePOSEncounterFacIndicator { get; set; }
        public bool AutoCloseIndicator { get; set; }
        public string CurrentClosingDate { get; set; }
        public Guid SimExceptionId { get; set; }
        public bool PatientProcActLckEncounterIndicator { get; set; }
    }
}

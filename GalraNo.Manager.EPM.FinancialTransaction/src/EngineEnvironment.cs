/*
 * Bundles the financial-transaction engine interfaces into one mutable holder with no logic of its
 * own; it neither creates nor checks any engine.
 */
using GalraNo.Engine.FinancialTransaction;

namespace GalraNo.Manager.EPM.FinancialTransaction 
{
    public class EngineEnvironment
    {
        /// <summary>
        /// Every property is an auto-property that stays null until it is set, so whoever builds
        /// this object must assign each engine its readers use.
        /// </summary>
        public IServiceItemEngine ServiceItemEngine { get; set; }
        public IChargeEngine ChargeEngine { get; set; }
        public IEncounterEngine EncounterEngine { get; set; }
        public IPracticePreferencesEngine PracticePreferencesEngine { get; set; }
        public ITransDetailEngine TransDetailEngine { get; set; }
        public IPatientProcedureEngine PatientProcedureEngine { get; set; }
        public IInvoiceEngine InvoiceEngine { get; set; }
        public IDataOverridesEngine DataOverridesForEncounterEngine { get; set; }
        public IServiceItemLibraryIdEngine ServiceItemLibraryIdEncounterLegacyMode { get; set; }

    }
}

/*
 * Groups a DatabaseClient with one settable data-access instance per data area, so a caller can
 * hand a single object to an engine instead of many constructor arguments. Every member is a plain
 * auto-property that starts as null and is not filled in here; whoever builds the object decides
 * which ones to set. DataOverridesForEncounterEngine reads only DatabaseClient and the patient
 * encounter, encounter payer and practice preferences accessors, and creates its own accessor for
 * any of those that is left null.
 */
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    public class DataAccessEnvironment
    {
        /// <summary>
        /// Shared client that the encounter overrides engine passes to the accessors it builds
        /// itself when the matching property was not set; when this is null too, those accessors
        /// are built with their parameterless constructors.
        /// </summary>
        public DatabaseClient DatabaseClient { get; set; }
        public IChargeDataAccess ChargeDataAccess { get; set; }
        public ICodeTableDataAccess CodeTableDataAccess { get; set; }
        public IEmployerMasterDataAccess EmployerMasterDataAccess { get; set; }
        public IEncounterPayerDataAccess EncounterPayerDataAccess { get; set; }
        public IEnterprisePreferencesDataAccess EnterprisePreferencesDataAccess { get; set; }
        public IFinancialTransactionResultDataAccess FinancialTransactionResultDataAccess { get; set; }
        public IInvoicesDataAccess InvoicesDataAccess { get; set; }
        public ILocationMasterDataAccess LocationMasterDataAccess { get; set; }
        /// <summary>
        /// The encounter overrides engine uses this accessor's Get to load the encounter by its
        /// source id before resolving any other value.
        /// </summary>
        public IPatientEncounterDataAccess PatientEncounterDataAccess { get; set; }
        public IPatientProcedureDataAccess PatientProcedureDataAccess { get; set; }
        public IPayerMasterDataAccess PayerMasterDataAccess { get; set; }
        public IPendingChargeDataAccess PendingChargeDataAccess { get; set; }
        public IPracticeMiscDataAccess PracticeMiscDataAccess { get; set; }
        public IPracticePreferencesDataAccess PracticePreferencesDataAccess { get; set; }
        public IPracticeTaxesDataAccess PracticeTaxesDataAccess { get; set; }
        public IPricingRegionMasterDataAccess PricingRegionMasterDataAccess { get; set; }
        public IProviderPracticePayerDataAccess ProviderPracticePayerDataAccess { get; set; }
        public IServiceItemDataAccess ServiceItemDataAccess { get; set; }
        public ISimExceptionDataAccess SimExceptionDataAccess { get; set; }
        public ISimGroupDataAccess SimGroupDataAccess { get; set; }
        public ISimGroupLocationPayerDataAccess SimGroupLocationPayerDataAccess { get; set; }
        public ISimGroupMemberDataAccess SimGroupMemberDataAccess { get; set; }
        public ISysInfoDataAccess SysInfoDataAccess { get; set; }
        public ITaxExemptionLocationDetailDataAccess TaxExemptionLocationDetailDataAccess { get; set; }
        public ITaxExemptionStateFinancialClassDataAccess TaxExemptionStateFinancialClassDataAccess { get; set; }
        public ITaxExemptionStateSimStatusDataAccess TaxExemptionStateSimStatusDataAccess { get; set; }
        public ITaxLocationXRefDataAccess TaxLocationXRefDataAccess { get; set; }
        public ITaxRateLogDataAccess TaxRateLogDataAccess { get; set; }
        public ITaxRateMasterDataAccess TaxRateMasterDataAccess { get; set; }
        public ITransactionDataAccess TransactionDataAccess { get; set; }
        public ITransDetailDataAccess TransDetailDataAccess { get; set; }
    }
}

/*
 * Decides how sales-tax charges apply to encounter and invoice charges, builds and stores those
 * tax charges, and keeps each charge's amount split across three COB buckets and a patient bucket.
 * Every database read and write goes through lazily created data-access objects, and these share
 * one DatabaseClient when one is supplied. Tax work runs in a set order. A caller checks
 * AreTaxesDisabled and then picks the charges with one of the GetCollectionOfCharges methods.
 * GetTaxData computes the tax lines through the library, exemption, rate and rollup rules and then
 * CreateCharges, and CreateTaxCharges saves them and flags the source as taxed. ProrateCharge and
 * the bucket initializers keep each charge's split in step with amount changes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.Text;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;
using GalraNo.Engine.FinancialTransaction;

using ChargeData = GalraNo.Contract.FinancialTransaction.ChargeData;
using EncounterPayerData = GalraNo.Contract.FinancialTransaction.EncounterPayerData;
using EmployerMasterData = GalraNo.Contract.FinancialTransaction.EmployerMasterData;
using InvoicesData = GalraNo.Contract.FinancialTransaction.InvoicesData;
using LocationMasterData = GalraNo.Contract.FinancialTransaction.LocationMasterData;
using PatientEncounterData = GalraNo.Contract.FinancialTransaction.PatientEncounterData;
using PatientProcedureData = GalraNo.Contract.FinancialTransaction.PatientProcedureData;
using PayerMasterData = GalraNo.Contract.FinancialTransaction.PayerMasterData;
using PracticePreferencesData = GalraNo.Contract.FinancialTransaction.PracticePreferencesData;
using PracticeTaxesData = GalraNo.Contract.FinancialTransaction.PracticeTaxesData;
using ServiceItemData = GalraNo.Contract.FinancialTransaction.ServiceItemData;
using PendingChargeData = GalraNo.Contract.FinancialTransaction.PendingChargeData;
using TaxRateLogData = GalraNo.Contract.FinancialTransaction.TaxRateLogData;
using TaxRateMasterData = GalraNo.Contract.FinancialTransaction.TaxRateMasterData;
using TaxExemptionLocationDetailData = GalraNo.Contract.FinancialTransaction.TaxExemptionLocationDetailData;
using TaxData = GalraNo.Contract.FinancialTransaction.TaxData;
using TaxExemptionStateFinancialClassData = GalraNo.Contract.FinancialTransaction.TaxExemptionStateFinancialClassData;
using TaxExemptionStateSimStatusData = GalraNo.Contract.FinancialTransaction.TaxExemptionStateSimStatusData;
using TaxLocationXRefData = GalraNo.Contract.FinancialTransaction.TaxLocationXRefData;

namespace GalraNo.Engine.FinancialTransaction
{
    public class ChargeEngine : IChargeEngine
    {
        #region Variables

        /// <summary>
        /// When set, every lazily created data access is bound to this client, and the multi-step
        /// writes reuse it instead of opening their own transaction.
        /// </summary>
        private DatabaseClient _databaseClient;
        private IChargeDataAccess _chargeDataAccess;
        private IEmployerMasterDataAccess _employerMasterDataAccess;
        private IEncounterPayerDataAccess _encounterPayerDataAccess;
        private IInvoicesDataAccess _invoicesDataAccess;
        private ILocationMasterDataAccess _locationMasterDataAccess;
        private IPatientEncounterDataAccess _patientEncounterDataAccess;
        private IPatientProcedureDataAccess _patientProcedureDataAccess;
        private IPayerMasterDataAccess _payerMasterDataAccess;
        private IPendingChargeDataAccess _pendingChargeDataAccess;
        private IPracticePreferencesDataAccess _practicePreferencesDataAccess;
        private IPracticeTaxesDataAccess _practiceTaxesDataAccess;
        private IServiceItemDataAccess _serviceItemDataAccess;
        private ITaxExemptionLocationDetailDataAccess _taxExemptionLocationDetailDataAccess;
        private ITaxExemptionStateFinancialClassDataAccess _taxExemptionStateFinancialClassDataAccess;
        private ITaxExemptionStateSimStatusDataAccess _taxExemptionStateSimStatusDataAccess;
        private ITaxLocationXRefDataAccess _taxLocationXRefDataAccess;
        private ITaxRateLogDataAccess _taxRateLogDataAccess;
        private ITaxRateMasterDataAccess _taxRateMasterDataAccess;
        private IFinancialTransactionResultDataAccess _financialTransactionResultDataAccess;

        #endregion


        /// <summary>
        /// Each data-access property below follows one pattern. It returns the instance injected
        /// through Init if there is one. Otherwise it creates one on first use, bound to
        /// _databaseClient when that is set and built with the parameterless constructor when it is
        /// not, and caches it in the backing field for later calls.
        /// </summary>
        private IChargeDataAccess ChargeDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_chargeDataAccess ?? (_chargeDataAccess = new ChargeDataAccess(_databaseClient)))
                        : (_chargeDataAccess ?? (_chargeDataAccess = new ChargeDataAccess()));
            }
        }

        private IFinancialTransactionResultDataAccess FinancialTransactionResultDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_financialTransactionResultDataAccess ?? (_financialTransactionResultDataAccess = new FinancialTransactionResultDataAccess(_databaseClient)))
                        : (_financialTransactionResultDataAccess ?? (_financialTransactionResultDataAccess = new FinancialTransactionResultDataAccess()));
            }
        }

        private IEmployerMasterDataAccess EmployerMasterDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_employerMasterDataAccess ?? (_employerMasterDataAccess = new EmployerMasterDataAccess(_databaseClient)))
                        : (_employerMasterDataAccess ?? (_employerMasterDataAccess = new EmployerMasterDataAccess()));
            }
        }

        private IEncounterPayerDataAccess EncounterPayerDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_encounterPayerDataAccess ?? (_encounterPayerDataAccess = new EncounterPayerDataAccess(_databaseClient)))
                        : (_encounterPayerDataAccess ?? (_encounterPayerDataAccess = new EncounterPayerDataAccess()));
            }
        }

        private IInvoicesDataAccess InvoicesDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_invoicesDataAccess ?? (_invoicesDataAccess = new InvoicesDataAccess(_databaseClient)))
                        : (_invoicesDataAccess ?? (_invoicesDataAccess = new InvoicesDataAccess()));
            }
        }

        private ILocationMasterDataAccess LocationMasterDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_locationMasterDataAccess ?? (_locationMasterDataAccess = new LocationMasterDataAccess(_databaseClient)))
                        : (_locationMasterDataAccess ?? (_locationMasterDataAccess = new LocationMasterDataAccess()));
            }
        }

        private IPatientEncounterDataAccess PatientEncounterDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_patientEncounterDataAccess ?? (_patientEncounterDataAccess = new PatientEncounterDataAccess(_databaseClient)))
                        : (_patientEncounterDataAccess ?? (_patientEncounterDataAccess = new PatientEncounterDataAccess()));
            }
        }

        private IPatientProcedureDataAccess PatientProcedureDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_patientProcedureDataAccess ?? (_patientProcedureDataAccess = new PatientProcedureDataAccess(_databaseClient)))
                        : (_patientProcedureDataAccess ?? (_patientProcedureDataAccess = new PatientProcedureDataAccess()));
            }
        }

        private IPayerMasterDataAccess PayerMasterDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_payerMasterDataAccess ?? (_payerMasterDataAccess = new PayerMasterDataAccess(_databaseClient)))
                        : (_payerMasterDataAccess ?? (_payerMasterDataAccess = new PayerMasterDataAccess()));
            }
        }

        private IPendingChargeDataAccess PendingChargeDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_pendingChargeDataAccess ?? (_pendingChargeDataAccess = new PendingChargeDataAccess(_databaseClient)))
                        : (_pendingChargeDataAccess ?? (_pendingChargeDataAccess = new PendingChargeDataAccess()));
            }
        }

        private IPracticePreferencesDataAccess PracticePreferencesDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_practicePreferencesDataAccess ?? (_practicePreferencesDataAccess = new PracticePreferencesDataAccess(_databaseClient)))
                        : (_practicePreferencesDataAccess ?? (_practicePreferencesDataAccess = new PracticePreferencesDataAccess()));
            }
        }

        private IPracticeTaxesDataAccess PracticeTaxesDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_practiceTaxesDataAccess ?? (_practiceTaxesDataAccess = new PracticeTaxesDataAccess(_databaseClient)))
                        : (_practiceTaxesDataAccess ?? (_practiceTaxesDataAccess = new PracticeTaxesDataAccess()));
            }
        }

        private IServiceItemDataAccess ServiceItemDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_serviceItemDataAccess ?? (_serviceItemDataAccess = new ServiceItemDataAccess(_databaseClient)))
                        : (_serviceItemDataAccess ?? (_serviceItemDataAccess = new ServiceItemDataAccess()));
            }
        }

        private ITaxExemptionLocationDetailDataAccess TaxExemptionLocationDetailDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_taxExemptionLocationDetailDataAccess ?? (_taxExemptionLocationDetailDataAccess = new TaxExemptionLocationDetailDataAccess(_databaseClient)))
                        : (_taxExemptionLocationDetailDataAccess ?? (_taxExemptionLocationDetailDataAccess = new TaxExemptionLocationDetailDataAccess()));
            }
        }

        private ITaxExemptionStateFinancialClassDataAccess TaxExemptionStateFinancialClassDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_taxExemptionStateFinancialClassDataAccess ?? (_taxExemptionStateFinancialClassDataAccess = new TaxExemptionStateFinancialClassDataAccess(_databaseClient)))
                        : (_taxExemptionStateFinancialClassDataAccess ?? (_taxExemptionStateFinancialClassDataAccess = new TaxExemptionStateFinancialClassDataAccess()));
            }
        }

        private ITaxExemptionStateSimStatusDataAccess TaxExemptionStateSimStatusDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_taxExemptionStateSimStatusDataAccess ?? (_taxExemptionStateSimStatusDataAccess = new TaxExemptionStateSimStatusDataAccess(_databaseClient)))
                        : (_taxExemptionStateSimStatusDataAccess ?? (_taxExemptionStateSimStatusDataAccess = new TaxExemptionStateSimStatusDataAccess()));
            }
        }

        private ITaxLocationXRefDataAccess TaxLocationXRefDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_taxLocationXRefDataAccess ?? (_taxLocationXRefDataAccess = new TaxLocationXRefDataAccess(_databaseClient)))
                        : (_taxLocationXRefDataAccess ?? (_taxLocationXRefDataAccess = new TaxLocationXRefDataAccess()));
            }
        }

        private ITaxRateLogDataAccess TaxRateLogDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_taxRateLogDataAccess ?? (_taxRateLogDataAccess = new TaxRateLogDataAccess(_databaseClient)))
                        : (_taxRateLogDataAccess ?? (_taxRateLogDataAccess = new TaxRateLogDataAccess()));
            }
        }

        private ITaxRateMasterDataAccess TaxRateMasterDataAccess
        {
            get
            {
                return _databaseClient != null
                        ? (_taxRateMasterDataAccess ?? (_taxRateMasterDataAccess = new TaxRateMasterDataAccess(_databaseClient)))
                        : (_taxRateMasterDataAccess ?? (_taxRateMasterDataAccess = new TaxRateMasterDataAccess()));
            }
        }



        #region CONSTRUCTOR

        public ChargeEngine()
        {
            Init();
        }

        public ChargeEngine(DataAccessEnvironment parms)
        {
            Init(parms);
        }

        #endregion

        #region INIT
        /// <summary>
        /// Copies the shared client and any injected data-access objects. A member left null in
        /// parms stays null, so its property creates a default instance on first use. With no parms
        /// every field is null and all data access is created lazily without a shared client.
        /// </summary>
        private void Init(DataAccessEnvironment parms = null)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _practiceTaxesDataAccess = parms.PracticeTaxesDataAccess;
                _employerMasterDataAccess = parms.EmployerMasterDataAccess;
                _locationMasterDataAccess = parms.LocationMasterDataAccess;
                _taxExemptionLocationDetailDataAccess = parms.TaxExemptionLocationDetailDataAccess;
                _taxRateMasterDataAccess = parms.TaxRateMasterDataAccess;
                _taxLocationXRefDataAccess = parms.TaxLocationXRefDataAccess;
                _taxExemptionStateSimStatusDataAccess = parms.TaxExemptionStateSimStatusDataAccess;
                _taxExemptionStateFinancialClassDataAccess = parms.TaxExemptionStateFinancialClassDataAccess;
                _payerMasterDataAccess = parms.PayerMasterDataAccess;
                _patientEncounterDataAccess = parms.PatientEncounterDataAccess;
                _invoicesDataAccess = parms.InvoicesDataAccess;
                _serviceItemDataAccess = parms.ServiceItemDataAccess;
                _practicePreferencesDataAccess = parms.PracticePreferencesDataAccess;
                _pendingChargeDataAccess = parms.PendingChargeDataAccess;
                _chargeDataAccess = parms.ChargeDataAccess;
                _taxRateLogDataAccess = parms.TaxRateLogDataAccess;
                _patientProcedureDataAccess = parms.PatientProcedureDataAccess;
                _encounterPayerDataAccess = parms.EncounterPayerDataAccess;
                _financialTransactionResultDataAccess = parms.FinancialTransactionResultDataAccess;
            }
        }
        #endregion


        #region CONTRACT METHODS
        /// <summary>
        /// Delegates straight to the charge data access; no filtering or checks happen here.
        /// </summary>
        public IEnumerable<ChargeProcClaimCobIndicators> GetChargeProcClaimCobIndicators(Guid sourceId, string practiceId, string sourceType)
        {
            return ChargeDataAccess.GetChargeProcClaimCobIndicators(sourceId, practiceId, sourceType);
        }

        /// <summary>
        /// Resolves the tax mode by successive overrides, each later step replacing the result so
        /// far. A missing practice row or disabled taxes return NotSet at once. Otherwise the
        /// practice line-item flag sets the first value. The top tax-rate master of the library in
        /// force on dateOfService replaces it: Rollup for SelfPayEncounterMode "E", LineItem
        /// otherwise. For source type "V" a found payer's line-item flag replaces that, and
        /// PatientEncounterDataAccess.TaxMode gets the last word. Example: practice line-item,
        /// master "E" and payer line-item on a "V" source go LineItem, Rollup, LineItem before that
        /// last call.
        /// </summary>
        public virtual ChargeData.TaxMode TaxMode(string practiceId, Guid locationId, Guid payerId, string sourcetype, Guid sourceId, DateTime dateOfService)
        {
            ChargeData.TaxMode taxRateMode = ChargeData.TaxMode.LineItem;
            var practiceTaxes = PracticeTaxesDataAccess.Get(practiceId);
            if (practiceTaxes != null && practiceTaxes.EnableTaxChargesIndicator)
            {
                taxRateMode = practiceTaxes.ApplyTaxChargesAtLineItemIndicator
                    ? ChargeData.TaxMode.LineItem
                    : ChargeData.TaxMode.Rollup;
            }
            else
            {
                return ChargeData.TaxMode.NotSet;
            }

            var preferences = PracticePreferencesDataAccess.Get(practiceId);
            // The practice's tax rate library is the default. A location found by locationId
            // with its own tax rate library overrides it.
            Guid servieItemLibraryId = practiceTaxes.TaxRateLibraryId;

            var locationData = LocationMasterDataAccess.Get(locationId).FirstOrDefault();
            if (locationData != null && !locationData.TaxRateLibraryId.Equals(Guid.Empty))
            {
                servieItemLibraryId = locationData.TaxRateLibraryId;
            }

            var taxRateData = TaxRateMasterDataAccess.GetTop(servieItemLibraryId, dateOfService);

            if (taxRateData != null)
            {
                taxRateMode = taxRateData.SelfPayEncounterMode.Equals("E", StringComparison.CurrentCultureIgnoreCase)
                    ? ChargeData.TaxMode.Rollup
                    : ChargeData.TaxMode.LineItem;
            }

            if (sourcetype == "V")
            {
                var payerData = PayerMasterDataAccess.Get(payerId);
                if (payerData != null)
                {
                    taxRateMode = payerData.TaxRateLineItemIndicator
                                      ? ChargeData.TaxMode.LineItem
                                      : ChargeData.TaxMode.Rollup;
                }
            }
            // Receives the mode worked out so far and returns the one used, so the encounter data
            // access can keep it or replace it. The flag tells it whether the source is an
            // encounter.
            taxRateMode = PatientEncounterDataAccess.TaxMode(sourceId, sourcetype == "V", taxRateMode);
            return taxRateMode;
        }

        /// <summary>
        /// Returns every charge of the encounter for rollup taxing, or an empty list. The first
        /// charge alone decides. Its primary payer is filled from the encounter's COB 1 payer and
        /// IsRollupMode is asked about it. The charges are returned only in rollup mode and only
        /// while the encounter's EncounterTaxRateIndicator is still false, so an encounter already
        /// taxed is not taxed again. An empty encounterId throws before any lookup.
        /// </summary>
        public virtual IEnumerable<ChargeData> GetCollectionOfChargesWithEncounterId(Guid encounterId,
                                                                                     PracticeTaxesData practiceTaxes)
        {
            ValidateEncounter(encounterId);
            IEnumerable<ChargeData> collectionOfCharges = new List<ChargeData>();
            var charges = ChargeDataAccess.GetChargesBySource("V", encounterId);
            if (charges != null)
            {
                var firstCharge = charges.FirstOrDefault();
                if (firstCharge != null)
                {
                    // PrimaryPayer is set on the first charge only, the one IsRollupMode then
                    // inspects.
                    if (!firstCharge.ChargeId.Equals(Guid.Empty) &&
                        !Utilities.IsNullOrEmpty(firstCharge.SourceId))
                        firstCharge.PrimaryPayer = GetPrimaryPayerWith(firstCharge.SourceId);

                    var bRollupMode = IsRollupMode(firstCharge, practiceTaxes);
                    if (bRollupMode)
                    {
                        if (!TaxAlreadyExistsForEncounter(encounterId))
                        {
                            collectionOfCharges = charges;
                        }
                    }
                }
            }
            return collectionOfCharges;
        }

        /// <summary>
        /// Line-item counterpart of the method above. It returns just the given charge when that
        /// charge resolves to line-item mode and TaxModeChangeForEncounter reports no change;
        /// otherwise it returns an empty list. ValidateChargeForEncounter throws first when the ids
        /// are empty or the charge does not belong to the encounter.
        /// </summary>
        public virtual IEnumerable<ChargeData> GetCollectionOfChargesWithEncounterIdAndChargeId(Guid encounterId,
                                                                                                Guid chargeId,
                                                                                                PracticeTaxesData
                                                                                                    practiceTaxes)
        {
            IEnumerable<ChargeData> collectionOfCharges = new List<ChargeData>();
            ValidateChargeForEncounter(chargeId, encounterId);
            var charge = ChargeDataAccess.GetChargeById(chargeId);
            if (charge != null)
            {
                if (!charge.ChargeId.Equals(Guid.Empty) &&
                    !Utilities.IsNullOrEmpty(charge.SourceId))
                    charge.PrimaryPayer = GetPrimaryPayerWith(charge.SourceId);

                var bRollupMode = IsRollupMode(charge, practiceTaxes);
                if (!bRollupMode)
                {
                    if (!TaxModeChangeForEncounter(encounterId, false))
                    {
                        collectionOfCharges = new List<ChargeData> { charge };
                    }
                }
            }
            return collectionOfCharges;
        }

        /// <summary>
        /// Invoice counterpart of GetCollectionOfChargesWithEncounterId, using source type "I". No
        /// primary payer is looked up here, so the first charge's PrimaryPayer is whatever was
        /// loaded. Both rollup mode and a false InvoiceTaxRateIndicator are needed for the charges
        /// to be returned.
        /// </summary>
        public virtual IEnumerable<ChargeData> GetCollectionOfChargesWithInvoiceId(Guid invoiceId, PracticeTaxesData practiceTaxes)
        {
            ValidateInvoice(invoiceId);
            IEnumerable<ChargeData> collectionOfCharges = new List<ChargeData>();
            var charges = ChargeDataAccess.GetChargesBySource("I", invoiceId);
            if (charges != null)
            {
                var firstCharge = charges.FirstOrDefault();
                if (firstCharge != null)
                {
                    var bRollupMode = IsRollupMode(firstCharge, practiceTaxes);

                    if (bRollupMode)
                    {
                        if (!TaxAlreadyExistsForInvoice(invoiceId))
                        {
                            collectionOfCharges = charges;
                        }
                    }
                }
            }
            return collectionOfCharges;
        }

        /// <summary>
        /// Returns the single invoice charge for line-item taxing when TaxModeChangeForInvoice
        /// reports no change. In rollup mode the list is empty.
        /// </summary>
        public virtual IEnumerable<ChargeData> GetCollectionOfChargesWithInvoiceIdAndChargeId(Guid invoiceId, Guid chargeId, PracticeTaxesData practiceTaxes)
        {

            IEnumerable<ChargeData> collectionOfCharges = new List<ChargeData>();
            ValidateChargeForInvoice(chargeId, invoiceId);
            var charge = ChargeDataAccess.GetChargeById(chargeId);
            var bRollupMode = IsRollupMode(charge, practiceTaxes);
            if (!bRollupMode)
            {
                if (!TaxModeChangeForInvoice(invoiceId, false))
                {
                    collectionOfCharges = new List<ChargeData> { charge };
                }
            }
            return collectionOfCharges;
        }

        /// <summary>
        /// Decides rollup (true) or line item (false) for a group of charges from one
        /// representative charge. A practice set to line-item wins outright. Next, the payer
        /// decides when the charge has a primary payer that exists, a positive COB1 amount and its
        /// claim indicator set; the result is rollup unless the payer is flagged for line-item tax.
        /// Otherwise the top tax-rate master of the charge's library for its begin date decides,
        /// rollup only for SelfPayEncounterMode "E". Example: practice rollup, payer line-item,
        /// COB1 25 with the indicator set gives false.
        /// </summary>
        public bool IsRollupMode(ChargeData firstCharge, PracticeTaxesData practiceTaxes)
        {
            var rollupMode = false;

            if (practiceTaxes.ApplyTaxChargesAtLineItemIndicator)
            {
                return false;
            }


            // A null PrimaryPayer also passes this test, which is why the HasValue check follows
            // before .Value is read.
            if (!firstCharge.PrimaryPayer.Equals(Guid.Empty))
            {
                if (firstCharge.PrimaryPayer != null)
                {
                    var firstPayer = PayerMasterDataAccess.Get(firstCharge.PrimaryPayer.Value);
                    if (firstPayer != null)
                    {
                        // The payer only takes over when it carries part of the charge on a claim;
                        // a payer with zero COB1 falls through to the library rule.
                        if ((firstCharge.Cob1Amt ?? 0) > 0 && firstCharge.Cob1Amt != null &&
                            firstCharge.ProcClaimCob1Indicator)
                        {
                            return (!firstPayer.TaxRateLineItemIndicator);
                        }
                    }
                }
            }

            TaxRateMasterData taxMasterData = null;
            LocationMasterData locationData = null;
            // GetLibrary returns Guid.Empty for a tax-exempt guarantor employer, and then no
            // master is read and rollupMode stays false. BeginDateOfService must have a value for
            // the lookup.
            var libraryId = GetLibrary(firstCharge, practiceTaxes, out locationData);
            if (!libraryId.Equals(Guid.Empty))
            {
                taxMasterData = TaxRateMasterDataAccess.GetTop(libraryId, firstCharge.BeginDateOfService.Value);
            }
            if (taxMasterData != null)
            {
                rollupMode = (taxMasterData.SelfPayEncounterMode.Equals("E", StringComparison.CurrentCultureIgnoreCase));
            }
            return rollupMode;
        }

        /// <summary>
        /// Returns true when the practice has no tax settings row or has tax charges switched off.
        /// The out value is always the loaded row, so it can be null when true is returned; callers
        /// should rely on it only after a false result.
        /// </summary>
        public bool AreTaxesDisabled(string practiceId, out PracticeTaxesData practiceTaxes)
        {
            practiceTaxes = PracticeTaxesDataAccess.Get(practiceId);
            if ((practiceTaxes == null) || (!practiceTaxes.EnableTaxChargesIndicator))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Projects the computed TaxData to just the new tax ChargeData; nothing is saved.
        /// </summary>
        public virtual IEnumerable<ChargeData> GetTaxCharges(IEnumerable<ChargeData> originalCharges)
        {
            return GetTaxData(originalCharges).Select(t => t.TaxCharge);
        }

        /// <summary>
        /// Computes the tax lines for a group of charges from one source, without saving them. The
        /// first charge stands for the group: its payer, practice, location and begin date pick the
        /// exemption, library and rate masters for all of them. A tax-exempt primary payer or a
        /// library of Guid.Empty yields nothing. Rate masters are tried in the order the data
        /// access returns them. A master applies if the charge has a payer or the master includes
        /// self-pay encounters, and the first master that yields any tax ends the search. In rollup
        /// mode lines merge per SIM code, and CreateCharges then builds the tax charges.
        /// </summary>
        public virtual IEnumerable<TaxData> GetTaxData(IEnumerable<ChargeData> originalCharges)
        {

            if (!originalCharges.Any())
            {
                return new List<TaxData>();
            }
            var firstCharge = originalCharges.FirstOrDefault();


            if (!Utilities.IsNullOrEmpty(firstCharge.PrimaryPayer))
            {
                var payerData = PayerMasterDataAccess.Get(firstCharge.PrimaryPayer.Value);
                if (payerData != null)
                {
                    if (payerData.TaxExemptIndicator)
                    {
                        return new List<TaxData>();
                    }
                }

            }

            var practiceTaxes = PracticeTaxesDataAccess.Get(firstCharge.PracticeId);

            var taxCharges = new List<TaxData>();
            LocationMasterData locationData = null;
            var libraryId = GetLibrary(firstCharge, practiceTaxes, out locationData);

            if (!libraryId.Equals(Guid.Empty))
            {
                IEnumerable<TaxRateMasterData> taxRateMasters =
                    TaxRateMasterDataAccess.Get(libraryId, firstCharge.BeginDateOfService.Value);
                // If no master is in force on the begin date there are no taxes, even though a
                // library was found.
                if (taxRateMasters.Count() == 0)
                {
                    return new List<TaxData>();
                }

                foreach (var taxRateMaster in taxRateMasters)
                {
                    if (!Utilities.IsNullOrEmpty(firstCharge.PrimaryPayer) ||
                        taxRateMaster.IncludeSelfPayEncounterIndicator)
                    {
                        // IsLegacy picks the filter chain. Payer and SIM include/exclude lists
                        // apply when tax exemption is off; state and location exemptions apply
                        // when it is on.
                        if (IsLegacy(practiceTaxes))
                        {
                            foreach (var originalCharge in originalCharges)
                            {
                                taxCharges.AddRange(GetLegacyTaxCharges(originalCharge, practiceTaxes, taxRateMaster,
                                                                        locationData));
                            }
                        }
                        else
                        {
                            foreach (var originalCharge in originalCharges)
                            {

                                taxCharges.AddRange(GetAdvTaxCharges(originalCharge, practiceTaxes,
                                                                     taxRateMaster, locationData, libraryId));

                            }

                        }
                        // Once one master has produced a line, no later master adds charges, so
                        // the order of the masters decides which rates win.
                        if (taxCharges.Count() != 0)
                        {
                            break;
                        }

                    }
                }
                // Rollup is decided again here from the first charge, so the merged amounts follow
                // the same rule the collection methods used to pick the charges.
                var mode = IsRollupMode(firstCharge, practiceTaxes);
                if (mode)
                {
                    taxCharges = RollupTaxes(taxCharges).ToList();
                }
            }
            return CreateCharges(taxCharges);
        }

        /// <summary>
        /// Saves each tax charge with its tax-rate log row, then marks the source as taxed through
        /// UpdateTaxRateIndicators with the rollup flag. Source type, source id and rollup are
        /// taken from the last item, so all items should share one source and one mode. Null or
        /// empty input returns an empty list without any database call.
        /// </summary>
        public virtual IEnumerable<TaxData> CreateTaxCharges(IEnumerable<TaxData> taxCharges)
        {
            if (taxCharges == null || !taxCharges.Any())
            {
                return new List<TaxData>();
            }

            string sourceType = string.Empty;
            Guid sourceId = Guid.Empty;
            bool rollup = false;

            // With no shared client the method opens its own DatabaseClient and smart transaction,
            // so the charges, the logs and the indicator update are committed together; on an
            // exception the commit is never reached. With a shared client the writes go through
            // the cached data access, and transaction control is left to whoever owns that client.
            if (_databaseClient == null)
            {
                using (var dc = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    dc.BeginSmartTransaction();

                    var chargeDataAccess = new ChargeDataAccess(dc);
                    var taxRateLogDataAccess = new TaxRateLogDataAccess(dc);

                    foreach (var tax in taxCharges)
                    {
                        chargeDataAccess.Add(tax.TaxCharge);
                        taxRateLogDataAccess.Add(new TaxRateLogData(tax));
                        sourceType = tax.OriginalCharge.SourceType;
                        sourceId = tax.OriginalCharge.SourceId;
                        rollup = tax.Rollup;
                    }

                    // Any source type other than "V" is treated as an invoice.
                    if (sourceType == "V")
                    {
                        var patientEncounterDataAccess = new PatientEncounterDataAccess(dc);
                        patientEncounterDataAccess.UpdateTaxRateIndicators(sourceId, true, rollup);
                    }
                    else
                    {
                        var invoicesDataAccess = new InvoicesDataAccess(dc);
                        invoicesDataAccess.UpdateTaxRateIndicators(sourceId, true, rollup);
                    }

                    dc.CommitSmartTransaction();
                }
            }
            else
            {
                foreach (var tax in taxCharges)
                {
                    ChargeDataAccess.Add(tax.TaxCharge);
                    TaxRateLogDataAccess.Add(new TaxRateLogData(tax));
                    sourceType = tax.OriginalCharge.SourceType;
                    sourceId = tax.OriginalCharge.SourceId;
                    rollup = tax.Rollup;
                }

                if (sourceType == "V")
                {
                    PatientEncounterDataAccess.UpdateTaxRateIndicators(sourceId, true, rollup);
                }
                else
                {
                    InvoicesDataAccess.UpdateTaxRateIndicators(sourceId, true, rollup);
                }
            }
            return taxCharges;
        }

        /// <summary>
        /// Wraps every encounter charge in a TaxData with slot 0, an empty SIM code and a zero
        /// rate. It then passes them to CreateTaxCharges, which saves them and flags the encounter
        /// as taxed.
        /// </summary>
        public virtual IEnumerable<TaxData> CreateEncounterTaxCharges(Guid encounterID)
        {
            var charges = ChargeDataAccess.GetChargesBySource("V", encounterID);
            return CreateTaxCharges(charges.Select(c => new TaxData(c, 0, "", 0)));
        }

        /// <summary>
        /// For each charge, removes its tax charges and then its tax-rate log rows, one charge at a
        /// time; no transaction is opened here.
        /// </summary>
        public virtual void DeleteChargeTaxes(IEnumerable<ChargeData> charges)
        {
            foreach (var charge in charges)
            {
                ChargeDataAccess.DeleteChargeTaxes(charge);
                TaxRateLogDataAccess.Delete(charge);
            }
        }

        /// <summary>
        /// Collapses the tax lines to one per SIM code. The first line for each code is kept and
        /// changed in place: its Amount becomes the sum of all lines with that code, and Rollup is
        /// set. Example: lines A 1.20, B 0.50 and A 0.80 give A 2.00 and B 0.50, in first-seen
        /// order. The kept objects are the input objects themselves, so the input no longer holds
        /// the original amounts afterwards.
        /// </summary>
        private IEnumerable<TaxData> RollupTaxes(IEnumerable<TaxData> taxes)
        {
            var rolledUpTaxes = new List<TaxData>();

            foreach (var sim in taxes.Select(t => t.SimCode).Distinct())
            {
                var firstTaxForSim = taxes.FirstOrDefault(t => t.SimCode == sim);
                if (firstTaxForSim != null)
                    firstTaxForSim.Amount = taxes.Where(t => t.SimCode == sim).Sum(t => t.Amount);
                firstTaxForSim.Rollup = true;
                rolledUpTaxes.Add(firstTaxForSim);
            }
            return rolledUpTaxes;
        }

        /// <summary>
        /// Decides who owes a new tax charge. With no payer, or a payer not set to include tax
        /// charges, the patient owes it. Otherwise the payer owes it unless the tax SIM's service
        /// item is marked patient-responsible, or that SIM in its library is marked
        /// patient-responsible for this payer. A null service item skips both checks, so the payer
        /// keeps it. The second check reads ServiceItemLibraryId.Value, so it must be set.
        /// </summary>
        private bool IsPayerResponsibleForTaxCharge(ChargeData taxCharge, Guid? payerId, ServiceItemData serviceItem)
        {
            bool isPayerResponsible = false;
            if (!Utilities.IsNullOrEmpty(payerId))
            {
                if (PayerMasterDataAccess.GetIncludeTaxChargesIndByPayerId(payerId.Value))
                {
                    isPayerResponsible = true;
                    if (serviceItem != null)
                    {
                        if (serviceItem.PatientResponsibilityInd)
                        {
                            isPayerResponsible = false;
                        }
                        else if (ServiceItemDataAccess.IsPatientResponsibleForSimForPayer(taxCharge.ServiceItemId,taxCharge.ServiceItemLibraryId.Value,payerId.Value))
                        {
                            isPayerResponsible = false;
                        }
                    }
                }
            }
            return isPayerResponsible;
        }

        /// <summary>
        /// Puts the whole tax amount into COB1 or into the patient bucket, as
        /// IsPayerResponsibleForTaxCharge decides. The charge is changed in place and returned.
        /// </summary>
        private ChargeData InitializeCOBBucketsForANewTaxCharge(ChargeData taxCharge, Guid? payerId, ServiceItemData serviceItem)
        {
            if (IsPayerResponsibleForTaxCharge(taxCharge, payerId, serviceItem))
            {
                taxCharge = InitializeCOBBucketsForPayerResponsibility(taxCharge, taxCharge.Amt);
            }
            else
            {
                taxCharge = InitializeCOBBucketsForPatientResponsibility(taxCharge, taxCharge.Amt);
            }
            return taxCharge;
        }

        /// <summary>
        /// Patient-only split: the full amount goes to PatientAmt, all COB amounts are zero and
        /// every claim indicator is cleared.
        /// </summary>
        private ChargeData InitializeCOBBucketsForPatientResponsibility(ChargeData charge, decimal initializationAmount)
        {
            charge.PatientAmt = initializationAmount;
            charge.Cob1Amt = 0;
            charge.Cob2Amt = 0;
            charge.Cob3Amt = 0;
            charge.ProcClaimCob1Indicator = false;
            charge.ProcClaimCob2Indicator = false;
            charge.ProcClaimCob3Indicator = false;

            return charge;
        }

        /// <summary>
        /// Primary-payer split: the full amount goes to COB1 with its claim indicator set. The
        /// patient bucket and the other COB buckets are zero, and their indicators are cleared.
        /// </summary>
        private ChargeData InitializeCOBBucketsForPayerResponsibility(ChargeData charge, decimal initializationAmount)
        {
            charge.Cob1Amt = initializationAmount;
            charge.PatientAmt = 0;
            charge.ProcClaimCob1Indicator = true;
            charge.Cob2Amt = 0;
            charge.Cob3Amt = 0;
            charge.ProcClaimCob2Indicator = false;
            charge.ProcClaimCob3Indicator = false;

            return charge;
        }

        /// <summary>
        /// Initial split for an ordinary charge. Any non-empty payer id sends the full Amt to COB1;
        /// otherwise it goes to the patient. The charge is changed in place, and unlike tax charges
        /// no payer settings are checked.
        /// </summary>
        public void CalculateBucketsForANewCharge(ChargeData chargeData, Guid? payerId)
        {
            if (!Utilities.IsNullOrEmpty(payerId))
            {
                chargeData = InitializeCOBBucketsForPayerResponsibility(chargeData, chargeData.Amt);
            }
            else
            {
                chargeData = InitializeCOBBucketsForPatientResponsibility(chargeData, chargeData.Amt);
            }
        }

        /// <summary>
        /// Moves the difference between the new total and LineItemBalance into the COB buckets. The
        /// new total is newAmount plus SumOfTransactionDetail. An increase goes to the first COB bucket
        /// that is positive, else to the patient bucket. A decrease is taken from COB1, then COB2, then COB3, and any remainder
        /// comes off the patient bucket, which may go negative.
        /// </summary>
        public virtual void ProrateCharge(ChargeData charge, decimal newAmount, bool setCobIndicatorsWhenPriceUnchanged)
        {
            decimal bucket1 = charge.Cob1Amt == null ? 0 : Convert.ToDecimal(charge.Cob1Amt);
            decimal bucket2 = charge.Cob2Amt == null ? 0 : Convert.ToDecimal(charge.Cob2Amt);
            decimal bucket3 = charge.Cob3Amt == null ? 0 : Convert.ToDecimal(charge.Cob3Amt);
            decimal bucket4 = charge.PatientAmt;

            // Transaction detail is added before the comparison, so the buckets are matched
            // against newAmount plus transactions rather than the bare price. Example: a price of
            // 90 with -20 of detail against a balance of 100 gives a total of 70 and a difference
            // of 30 to remove.
            decimal currentTrans = charge.SumOfTransactionDetail;
            newAmount += currentTrans;
            // dif always holds the absolute difference; the direction is tested again below.
            decimal dif = newAmount > charge.LineItemBalance ? newAmount - charge.LineItemBalance : charge.LineItemBalance - newAmount;
            
            var priceChanged = dif != 0;

            if (priceChanged)
            {
                if (newAmount > charge.LineItemBalance)
                {
                    // When every bucket and the balance are zero there is no existing split to
                    // follow. The increase then goes to COB1 if a primary payer is set and to the
                    // patient if not. Otherwise the increase goes to the first positive bucket;
                    // for example, COB1 0 and COB2 60 with a rise of 20 give COB2 80.
                    if (bucket1 == 0 && bucket2 == 0 && bucket3 == 0 && bucket4 == 0 && charge.LineItemBalance == 0)
                        if (!Utilities.IsNullOrEmpty(charge.PrimaryPayer))
                            bucket1 += dif;
                        else
                            bucket4 += dif;
                    else if (bucket1 > 0)
                        bucket1 += dif;
                    else if (bucket2 > 0)
                        bucket2 += dif;
                    else if (bucket3 > 0)
                        bucket3 += dif;
                    else
                        bucket4 += dif;
                }

                else
                    if (newAmount < charge.LineItemBalance)
                    {
                        // Decrease walk, continuing the example above with buckets 10, 50, 0 and
                        // patient 40. COB1 gives up its 10 and dif drops to 20. COB2 covers the
                        // rest and ends at 30, so the result is 0, 30, 0, 40, totalling 70. Once
                        // dif reaches 0, later buckets lose nothing.
                        if (bucket1 > 0)
                            if (bucket1 >= dif)
                            {
                                bucket1 -= dif;
                                dif = 0;
                            }
                            else if (bucket1 < dif)
                            {
                                dif -= bucket1;
                                bucket1 = 0;
                            }
                        if (bucket2 > 0)
                            if (bucket2 >= dif)
                            {
                                bucket2 -= dif;
                                dif = 0;
                            }
                            else if 
                            (bucket2 < dif)
                            {
                                dif -= bucket2;
                                bucket2 = 0;
                            }
                        if (bucket3 > 0)
                            if (bucket3 >= dif)
                            {
                                bucket3 -= dif;
                                dif = 0;
                            }
                            else if (bucket3 < dif)
                            {
                                dif -= bucket3;
                                bucket3 = 0;
                            }
                        // Whatever the COB buckets could not absorb comes off the patient bucket,
                        // which can leave PatientAmt below zero.
                        if (dif > 0)
                        {
                            bucket4 -= dif;
                        }
                    }

                // The buckets are written back only when the total changed; null COB amounts
                // become explicit values at that point.
                charge.Cob1Amt = bucket1;
                charge.Cob2Amt = bucket2;
                charge.Cob3Amt = bucket3;
                charge.PatientAmt = bucket4;
            }
            // Indicators are recomputed after a change, or on request even without one, so they
            // match the buckets.
            if (priceChanged || setCobIndicatorsWhenPriceUnchanged)
            {
                SetCobIndicators(charge);
            }
        }

        /// <summary>
        /// Sets each claim indicator from its own bucket: true for a positive amount, false for
        /// zero, negative or null. Example: COB1 40, COB2 0 and COB3 null give true, false, false.
        /// </summary>
        private void SetCobIndicators(ChargeData charge)
        {
            if (charge.Cob1Amt > 0 && charge.Cob1Amt != null)
            {
                charge.ProcClaimCob1Indicator = true;
            }
            else
            {
                charge.ProcClaimCob1Indicator = false;
            }

            if (charge.Cob2Amt > 0 && charge.Cob2Amt != null)
            {
                charge.ProcClaimCob2Indicator = true;
            }
            else
            {
                charge.ProcClaimCob2Indicator = false;
            }

            if (charge.Cob3Amt > 0 && charge.Cob3Amt != null)
            {
                charge.ProcClaimCob3Indicator = true;
            }
            else
            {
                charge.ProcClaimCob3Indicator = false;
            }
        }

        /// <summary>
        /// Saves the procedures first, then the charges, and reports success as a boolean. Any
        /// exception is caught and turned into false, so the caller gets no detail. Without a
        /// shared client both sets are written in one smart transaction, which commits only after
        /// every add succeeds. With a shared client the adds go through it and no transaction is
        /// opened here.
        /// </summary>
        public bool AddPatientProceduresAndChargesForNewRentalEnc(IEnumerable<ChargeData> charges, IEnumerable<PatientProcedureData> patientProcedures)
        {
            try
            {
                if (_databaseClient == null)
                {
                    using (var dc = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        dc.BeginSmartTransaction();

                        var patientProcedureDataAccess = new PatientProcedureDataAccess(dc);
                        var chargeDataAccess = new ChargeDataAccess(dc);

                        foreach (var procedure in patientProcedures)
                            patientProcedureDataAccess.Add(procedure);

                        foreach (var charge in charges)
                            chargeDataAccess.Add(charge);

                        dc.CommitSmartTransaction();
                    }
                }


                else
                {
                    foreach (var procedure in patientProcedures)
                        PatientProcedureDataAccess.Add(procedure);

                    foreach (var charge in charges)
                        ChargeDataAccess.Add(charge);
                }

                return true;
            }
            catch
            {
                return false;
            }
        }

        public ChargeData GetChargeById(Guid chargeId)
        {
            return ChargeDataAccess.GetChargeById(chargeId);
        }

        /// <summary>
        /// Excludes void charges; the three-argument overload lets the caller include them.
        /// </summary>
        public virtual IEnumerable<ChargeData> GetChargesBySource(string sourceType, Guid sourceId)
        {
            return ChargeDataAccess.GetChargesBySource(sourceType, sourceId, false);
        }

        public IEnumerable<ChargeData> GetChargesBySource(string sourceType, Guid sourceId, bool includeVoidCharges)
        {
            return ChargeDataAccess.GetChargesBySource(sourceType, sourceId, includeVoidCharges);
        }

        public virtual void UpdateChargeAmounts(IEnumerable<ChargeData> charges)
        {
            ChargeDataAccess.UpdateChargeAmounts(charges);
        }

        /// <summary>
        /// Updates all tax charge amounts in one data-access call, then rewrites each tax's
        /// tax-rate log row. The taxes sequence is enumerated twice, so it should be a stable
        /// collection.
        /// </summary>
        public void UpdateTaxChargeAmounts(IEnumerable<TaxData> taxes)
        {
            List<ChargeData> taxChargeObjects = new List<ChargeData>();
            taxes.ToList().ForEach(x => taxChargeObjects.Add(x.TaxCharge));
            ChargeDataAccess.UpdateChargeAmounts(taxChargeObjects);
            foreach (var tax in taxes)
            {
                TaxRateLogDataAccess.UpdateTaxRateLog(new TaxRateLogData(tax));
            }
        }

        /// <summary>
        /// Unlike DeleteChargeTaxes, this hands the whole set to a single line-item delete; no
        /// tax-rate log call is made here.
        /// </summary>
        public virtual void DeleteTaxCharges(IEnumerable<ChargeData> taxCharges)
        {
            ChargeDataAccess.DeleteChargeTaxesByLineItem(taxCharges);
        }
        #endregion

        /// <summary>
        /// Returns true when the encounter's stored tax state conflicts with the requested mode. A
        /// missing encounter throws inside the try block. That exception, or any other, is caught
        /// and reported as true, which callers treat as a change, so they return no charges. In
        /// rollup mode the answer is the encounter's TaxRateIndicator. In line-item mode, the mode
        /// both callers pass, every branch sets false.
        /// </summary>
        private bool TaxModeChangeForEncounter(Guid encounterId, bool bRollupMode)
        {
            bool bTaxModeChange = true;
            try
            {
                var encData = PatientEncounterDataAccess.Get(encounterId);

                if (encData == null)
                {
                    throw new ArgumentException("Encounter Id is missing or invalid");
                }

                if (bRollupMode)
                    // === ROLLUP MODE ===
                {
                    if (encData.TaxRateIndicator) bTaxModeChange = true;
                    if (!encData.TaxRateIndicator) bTaxModeChange = false;
                }
                else
                    // === LINE ITEM MODE ===
                {
                    if (!encData.TaxRateIndicator)
                    {
                        bTaxModeChange = false;
                    }
                    if (encData.TaxRateIndicator)
                    {
                        if (!encData.EncounterTaxRateIndicator)
                            bTaxModeChange = false;
                        if (encData.EncounterTaxRateIndicator)
                            bTaxModeChange = false;
                    }
                }
            }
            catch
            {
                return true;
            }
            return bTaxModeChange;
        }

        /// <summary>
        /// Reports whether the encounter is already flagged as taxed through
        /// EncounterTaxRateIndicator. A missing encounter counts as not taxed, so its charges stay
        /// eligible.
        /// </summary>
        private bool TaxAlreadyExistsForEncounter(Guid encounterId)
        {
            bool bTaxChargesExist = false;
            var encData = PatientEncounterDataAccess.Get(encounterId);
            if (encData == null) //bad data, should not happen when rendering charges
            {
                bTaxChargesExist = false;
            }
            else
            {
                bTaxChargesExist = encData.EncounterTaxRateIndicator;
            }
            return bTaxChargesExist;
        }

        /// <summary>
        /// Invoice version of TaxModeChangeForEncounter with the same rules: lookup failures give
        /// true, rollup mode follows TaxRateIndicator and line-item mode yields false.
        /// </summary>
        private bool TaxModeChangeForInvoice(Guid invoiceId, bool bRollupMode)
        {
            bool bTaxModeChange = true;
            try
            {
                var invData = InvoicesDataAccess.Get(invoiceId);

                if (invData == null)
                {
                    throw new ArgumentException("Invoice Id is missing or invalid");
                }

                if (bRollupMode) // === ROLLUP MODE ===
                {
                    if (invData.TaxRateIndicator) bTaxModeChange = true;
                    if (!invData.TaxRateIndicator) bTaxModeChange = false;
                }
                else // === LINE ITEM MODE ===
                {
                    if (!invData.TaxRateIndicator)
                    {
                        bTaxModeChange = false;
                    }
                    if (invData.TaxRateIndicator)
                    {
                        if (!invData.InvoiceTaxRateIndicator) bTaxModeChange = false;
                        if (invData.InvoiceTaxRateIndicator) bTaxModeChange = false;
                    }
                }
            }
            catch
            {
                return true;
            }
            return bTaxModeChange;
        }

        /// <summary>
        /// Invoice version of TaxAlreadyExistsForEncounter, reading InvoiceTaxRateIndicator.
        /// </summary>
        private bool TaxAlreadyExistsForInvoice(Guid invoiceId)
        {
            bool bTaxChargesExist = false;
            var encData = InvoicesDataAccess.Get(invoiceId);
            if (encData == null) //bad data, should not happen when rendering charges
            {
                bTaxChargesExist = false;
            }
            else
            {
                bTaxChargesExist = encData.InvoiceTaxRateIndicator;
            }
            return bTaxChargesExist;
        }

        /// <summary>
        /// Returns the payer whose CoordinationOfBenefits is 1 for the encounter, or Guid.Empty
        /// when no such payer row exists. If several rows have 1, the first one returned wins.
        /// </summary>
        Guid GetPrimaryPayerWith(Guid sourceId)
        {
            var result = Guid.Empty;
            var rs = EncounterPayerDataAccess.GetByEncounterId(sourceId).FirstOrDefault(ep => ep.CoordinationOfBenefits == 1);
            if (rs != null)
            {
                result = rs.PayerId;
            }
            return result;
        }

        /// <summary>
        /// Null or empty input skips the data-access call entirely.
        /// </summary>
        public void UpdateChargeSequenceNumbers(IEnumerable<ChargeData> charges)
        {
            if (charges == null)
            {
                return;
            }
            if (charges.Count() == 0)
            {
                return;
            }
            ChargeDataAccess.UpdateChargeSequenceNumbers(charges);
        }

        /// <summary>
        /// Renumbers charges from 1 so that each non-tax charge is followed directly by its own tax
        /// charges. Parents keep their relative order by SeqNumber, and so do the tax charges under
        /// one parent. Example: P1 at seq 5 with tax T1 and P2 at seq 2 with tax T2 give P2 1, T2
        /// 2, P1 3, T1 4. A tax charge whose ParentTaxLinkId matches no parent in the input is left
        /// out of the result. Null or empty input returns null, not an empty list.
        /// </summary>
        public List<ChargeData> ReorderChargeSequenceNumbers(IEnumerable<ChargeData> charges)
        {
            if (charges == null || charges.Count() == 0)
            {

                return null;
            }

            // The counter is a short, so the check rejects more than 32000 charges before any
            // renumbering starts. The message names the first charge's source.
            if (charges.Count() > 32000) 
            {
                throw new ArgumentOutOfRangeException(string.Format("More than 32000 charges are being processed.  Capacity has been exceeded for sequence number indexing in ReorderChargeSequenceNumbers for source: {0} and source type: {1}.", charges.FirstOrDefault().SourceId.ToString(),charges.FirstOrDefault().SourceType));
            }

            List<ChargeData> orderedChargePayload = new List<ChargeData>();
            // Tax and non-tax charges are split here; only the parents drive the output order, and
            // tax charges are placed under them.
            List<ChargeData> taxNothingUntaxedLeftBehindChargeCharges = charges.Where(x => x.IsTaxCharge == true).ToList();
            List<ChargeData> parentCharges = charges.Where(x => x.IsTaxCharge == false).OrderBy(x => x.SeqNumber).ToList();

            short seqCounter = 1;
            foreach (ChargeData nonTaxCharge in parentCharges)
            {
                //load the charge
                nonTaxCharge.SeqNumber = seqCounter;
                seqCounter++;
                orderedChargePayload.Add(nonTaxCharge);

                //load the children tax charges
                var childrenTaxCharges = taxNothingUntaxedLeftBehindChargeCharges.Where(t => t.ParentTaxLinkId == nonTaxCharge.ChargeId).OrderBy(t => t.SeqNumber);

                foreach (ChargeData taxCharge in childrenTaxCharges)
                {
                    taxCharge.SeqNumber = seqCounter;
                    seqCounter++;
                    orderedChargePayload.Add(taxCharge);
                }
            }

            return orderedChargePayload;
        }

        /// <summary>
        /// The checks run in a fixed order. Both ids empty is tested first, then an empty charge
        /// id. The data access then confirms the charge belongs to the encounter, and only after
        /// that comes the empty encounter id test. So a non-empty charge id with an empty encounter
        /// id reaches the database lookup before ValidateEncounter can throw.
        /// </summary>
        private void ValidateChargeForEncounter(Guid chargeId, Guid encounterId)
        {
            if (chargeId == Guid.Empty && encounterId == Guid.Empty)
            {
                throw new ArgumentException("Both Charge Id and Encounter Id are missing or invalid");
            }
            if (chargeId == Guid.Empty)
            {
                throw new ArgumentException("Charge Id is missing or invalid");
            }
            if (!ChargeDataAccess.ChargeMatchesEncounterOrInvoice(chargeId, encounterId, "V"))
            {
                throw new ArgumentException(String.Format("Charge: {0} is not found for encounter: {1}", chargeId,
                                                           encounterId));
            }
            ValidateEncounter(encounterId);
        }

        /// <summary>
        /// Rejects only Guid.Empty; this method does not check whether the encounter exists.
        /// </summary>
        private void ValidateEncounter(Guid encounterId)
        {
            if (encounterId == Guid.Empty)
            {
                throw new ArgumentException("Encounter Id is missing or invalid");
            }
        }

        /// <summary>
        /// Invoice version of ValidateChargeForEncounter, with the membership test using source
        /// type "I".
        /// </summary>
        private void ValidateChargeForInvoice(Guid chargeId, Guid invoiceId)
        {
            if (chargeId == Guid.Empty && invoiceId == Guid.Empty)
            {
                throw new ArgumentException("Both Charge Id and Invoice Id are missing or invalid");
            }
            if (chargeId == Guid.Empty)
            {
                throw new ArgumentException("Charge Id is missing or invalid");
            }
            var chargeDataAccess = new ChargeDataAccess();
            if (!chargeDataAccess.ChargeMatchesEncounterOrInvoice(chargeId, invoiceId, "I"))
            {
                throw new ArgumentException(String.Format("Charge: {0} is not found for invoice: {1}", chargeId,
                                                           invoiceId));
            }
            ValidateEncounter(invoiceId);
        }

        private void ValidateInvoice(Guid invoiceId)
        {
            if (invoiceId == Guid.Empty)
            {
                throw new ArgumentException("Invoice Id is missing or invalid");
            }
        }

        /// <summary>
        /// Builds up to four tax lines from the rate master's own percentages, one per slot. Slot 1
        /// is added whenever the main rate is positive. Slots 2 to 4 are added only when their
        /// additional-rate flag is on and the rate is positive. Each line carries the slot's SIM
        /// code and the library id, and GetAdvTaxCharges removes location exemptions by these slot
        /// numbers.
        /// </summary>
        private IEnumerable<TaxData> GetTaxRateLibraryTaxes(ChargeData originalCharge,
                                                                         TaxRateMasterData taxRateMaster)
        {
            var taxes = new List<TaxData>();

            if (taxRateMaster.TaxRatePerc > 0)
            {
                taxes.Add(new TaxData(originalCharge, 1, taxRateMaster.Cpt4CodeId, taxRateMaster.TaxRatePerc) { TaxRateLibrary = taxRateMaster.LibraryId });
            }
            if (taxRateMaster.Addtl1TaxRateIndicator)
            {
                if (taxRateMaster.Addtl1TaxRatePerc > 0)
                {
                    taxes.Add(new TaxData(originalCharge, 2, taxRateMaster.Addtl1Cpt4CodeId, taxRateMaster.Addtl1TaxRatePerc) { TaxRateLibrary = taxRateMaster.LibraryId });
                }
            }
            if (taxRateMaster.Addtl2TaxRateIndicator)
            {
                if (taxRateMaster.Addtl2TaxRatePerc > 0)
                {
                    taxes.Add(new TaxData(originalCharge, 3, taxRateMaster.Addtl2Cpt4CodeId, taxRateMaster.Addtl2TaxRatePerc) { TaxRateLibrary = taxRateMaster.LibraryId });
                }
            }
            if (taxRateMaster.Addtl3TaxRateIndicator)
            {
                if (taxRateMaster.Addtl3TaxRatePerc > 0)
                {
                    taxes.Add(new TaxData(originalCharge, 4, taxRateMaster.Addtl3Cpt4CodeId, taxRateMaster.Addtl3TaxRatePerc) { TaxRateLibrary = taxRateMaster.LibraryId });
                }
            }
            return taxes;
        }

        /// <summary>
        /// Legacy filter, used when tax exemption is off. After the location or library rates are
        /// gathered, two include/exclude lists on the rate master can drop every line for the
        /// charge. The payer list is checked only for "V" sources with a primary payer; the SIM
        /// list is always checked. With the exclude flag on, being listed drops the taxes; with it
        /// off, not being listed drops them. An empty or null list filters nothing. Example: SIM
        /// list {X} in include mode and a charge SIM of Y give no taxes.
        /// </summary>
        private IEnumerable<TaxData> GetLegacyTaxCharges(ChargeData originalCharge,
                                                                      PracticeTaxesData practiceTaxes,
                                                                      TaxRateMasterData taxRateMaster,
                                                                      LocationMasterData locationData)
        {

            var srcType = originalCharge.SourceType.Equals("V");
            var simsTaxes = GetTaxesConsideringLocation(originalCharge, taxRateMaster, locationData).ToList();
            if (!simsTaxes.Any())
            {
                return new List<TaxData>();
            }

            if (srcType && !Utilities.IsNullOrEmpty(originalCharge.PrimaryPayer))
            {
                var validPayerIdsForTax = TaxRateMasterDataAccess.ValidPayers(taxRateMaster.TaxRateId);
                if (validPayerIdsForTax != null && validPayerIdsForTax.Any())
                {
                    if (taxRateMaster.PayerExcludeIndicator && validPayerIdsForTax.Contains(originalCharge.PrimaryPayer.Value))
                    {
                        simsTaxes.Clear();
                    }
                    if (!taxRateMaster.PayerExcludeIndicator && !validPayerIdsForTax.Contains(originalCharge.PrimaryPayer.Value))
                    {
                        simsTaxes.Clear();
                    }
                }
            }

            IEnumerable<string> validSimsForTax = TaxRateMasterDataAccess.ValidSims(taxRateMaster.TaxRateId);
            if (validSimsForTax != null && validSimsForTax.Any())
            {
                if (taxRateMaster.SimExcludeIndicator && validSimsForTax.Contains(originalCharge.ServiceItemId))
                {
                    simsTaxes.Clear();
                }

                if (!taxRateMaster.SimExcludeIndicator && !validSimsForTax.Contains(originalCharge.ServiceItemId))
                {
                    simsTaxes.Clear();
                }
            }

            return simsTaxes;
        }

        /// <summary>
        /// Exemption chain, used when tax exemption is on. Any step that returns empty ends the
        /// chain, and without location data the gathered lines come back unfiltered. For "V"
        /// sources, a tax-exempt primary payer drops every line, and so does a state and
        /// financial-class exemption for that payer. With an exemption library set, a state
        /// exemption for the charge's SIM drops everything if it always applies, or if the practice
        /// taxes by Rx status and the charge has RxOnFile with the Rx exemption on. Last, a
        /// location exemption removes only the slots whose Tax1 to Tax4 indicators are set.
        /// </summary>
        private IEnumerable<TaxData> GetAdvTaxCharges(ChargeData originalCharge,
                                                    PracticeTaxesData practiceTaxes,
                                                    TaxRateMasterData taxRateMaster,
                                                    LocationMasterData locationData,
                                                    Guid libraryId)
        {
            var srcType = originalCharge.SourceType.Equals("V");
            var simsTaxes = GetTaxesConsideringLocation(originalCharge, taxRateMaster, locationData).ToList();

            if (!simsTaxes.Any())
            {
                return new List<TaxData>();
            }

            if (locationData != null)
            {
                if (srcType)
                {
                    PayerMasterData payerData = null;
                    if (!originalCharge.PrimaryPayer.Equals(Guid.Empty))
                    {
                        var primaryPayer = originalCharge.PrimaryPayer;
                        if (primaryPayer != null)
                        {
                            payerData = PayerMasterDataAccess.Get(originalCharge.PrimaryPayer.Value);
                            if (payerData != null)
                            {
                                if (payerData.TaxExemptIndicator)
                                {
                                    return new List<TaxData>();
                                }
                            }


                        }
                    }

                    // The financial-class exemption needs a payer that was actually found, so
                    // self-pay charges skip it.
                    if (payerData != null &&
                        practiceTaxes.EnableTaxExemptionIndicator &&
                        !practiceTaxes.TaxExemptionLibraryId.Equals(Guid.Empty))
                    {
                        var taxExemptionStateFinancialClass = TaxExemptionStateFinancialClassDataAccess.Get(
                            practiceTaxes.TaxExemptionLibraryId,
                            locationData.State, payerData.FinancialClass);
                        if (taxExemptionStateFinancialClass != null)
                        {
                            return new List<TaxData>();
                        }
                    }
                }
                if (practiceTaxes.EnableTaxExemptionIndicator && !practiceTaxes.TaxExemptionLibraryId.Equals(Guid.Empty))
                {
                    var taxExemptionStateSimStatus = TaxExemptionStateSimStatusDataAccess.Get(
                        practiceTaxes.TaxExemptionLibraryId,
                        locationData.State, originalCharge.ServiceItemId,
                        originalCharge.BeginDateOfService.Value);
                    if (taxExemptionStateSimStatus != null)
                    {
                        if (taxExemptionStateSimStatus.TaxExemptionAlwaysIndicator)
                        {
                            return new List<TaxData>();
                        }

                        if (practiceTaxes.ApplyTaxesByRxStatusIndicator && originalCharge.RxOnFile)
                        {
                            if (taxExemptionStateSimStatus.TaxExemptionRxOnFileIndicator)
                            {
                                return new List<TaxData>();
                            }
                        }
                    }
                    if (!locationData.LocationId.Equals(Guid.Empty))
                    {
                        var taxExemptionLocationDetail = TaxExemptionLocationDetailDataAccess.GetByLocation(
                            locationData.LocationId, practiceTaxes.TaxExemptionLibraryId,
                            originalCharge.ServiceItemId, originalCharge.BeginDateOfService.Value);
                        if (taxExemptionLocationDetail != null)
                        {
                            if (taxExemptionLocationDetail.Tax1Indicator && simsTaxes.Any(t => t.Slot == 1))
                            {
                                simsTaxes.RemoveAll(t => t.Slot == 1);
                            }
                            if (taxExemptionLocationDetail.Tax2Indicator && simsTaxes.Any(t => t.Slot == 2))
                            {
                                simsTaxes.RemoveAll(t => t.Slot == 2);
                            }
                            if (taxExemptionLocationDetail.Tax3Indicator && simsTaxes.Any(t => t.Slot == 3))
                            {
                                simsTaxes.RemoveAll(t => t.Slot == 3);
                            }
                            if (taxExemptionLocationDetail.Tax4Indicator && simsTaxes.Any(t => t.Slot == 4))
                            {
                                simsTaxes.RemoveAll(t => t.Slot == 4);
                            }
                        }
                    }
                }
            }

            return simsTaxes;
        }

        /// <summary>
        /// Returns an empty string when city, state, zip and county are all present; otherwise it
        /// returns one message naming the missing fields. Example: missing City and Zip give
        /// "Location does not have City,Zip information for processing taxes, please update
        /// location demographic information." GetTaxesConsideringLocation throws with this text
        /// when it is not empty.
        /// </summary>
        private string ValidateLocationDemographics(LocationMasterData locationData)
        {
            StringBuilder strError = new StringBuilder();
            bool addcomma = false;
            if (string.IsNullOrEmpty(locationData.City) || string.IsNullOrEmpty(locationData.State) ||
                string.IsNullOrEmpty(locationData.Zip) || locationData.CountyId.Equals(Guid.Empty))
            {
                strError.Append("Location does not have ");
                if (string.IsNullOrEmpty(locationData.City))
                {
                    strError.Append("City"); addcomma = true;
                }
                if (string.IsNullOrEmpty(locationData.State))
                {
                    if (addcomma)
                        strError.Append(",State");
                    else
                        strError.Append("state"); addcomma = true;
                }
                if (string.IsNullOrEmpty(locationData.Zip))
                {

                    if (addcomma)
                        strError.Append(",Zip");
                    else
                        strError.Append("Zip"); addcomma = true;
                }
                if (locationData.CountyId.Equals(Guid.Empty))
                {
                    if (addcomma)
                        strError.Append(",County");
                    else
                        strError.Append("County");
                }
                strError.Append(" information for processing taxes, please update location demographic information.");

            }
            return strError.ToString().Trim();
        }

        /// <summary>
        /// Picks where the rates come from. With UseLocationTaxMasterIndicator, the rates come from
        /// the state, county, city and zip cross-reference in force on the begin date, paired with
        /// the master's SIM codes. Slot 1 needs only a positive rate; slots 2 to 4 also need their
        /// additional-rate flag. Each line is kept only if its SIM code exists as a service item
        /// for that date in the charge's library. No location data, or no cross-reference row,
        /// yields no lines. Without the flag, the master's own percentages are used.
        /// </summary>
        private IEnumerable<TaxData> GetTaxesConsideringLocation(ChargeData originalCharge, TaxRateMasterData taxRateMaster,
                                                                LocationMasterData locationData)
        {
            var taxesToApply = new List<TaxData>();
            if (taxRateMaster.UseLocationTaxMasterIndicator)
            {
                if (locationData != null)
                {
                    // Incomplete location demographics stop the whole tax calculation with an
                    // ApplicationException instead of skipping the tax.
                    string chargelocationdemogstatus = ValidateLocationDemographics(locationData);
                    if (!string.IsNullOrEmpty(chargelocationdemogstatus))
                    {
                        throw new ApplicationException(chargelocationdemogstatus);
                    }
                    var taxLocationXRef = TaxLocationXRefDataAccess.Get(locationData.State,
                                                                        locationData.CountyId, locationData.City,
                                                                        locationData.Zip,
                                                                        originalCharge.BeginDateOfService.Value);
                    if (taxLocationXRef != null)
                    {
                        if (taxLocationXRef.Tax1 > 0)
                        {
                            if (IsValidTaxSim(originalCharge.BeginDateOfService.Value, taxRateMaster.Cpt4CodeId,
                                          originalCharge.ServiceItemLibraryId.Value))
                            {
                                taxesToApply.Add(new TaxData(originalCharge, 1, taxRateMaster.Cpt4CodeId, taxLocationXRef.Tax1));
                            }
                        }

                        if (taxLocationXRef.Tax2 > 0 && taxRateMaster.Addtl1TaxRateIndicator)
                        {
                            if (IsValidTaxSim(originalCharge.BeginDateOfService.Value, taxRateMaster.Addtl1Cpt4CodeId,
                                          originalCharge.ServiceItemLibraryId.Value))
                            {
                                taxesToApply.Add(new TaxData(originalCharge, 2, taxRateMaster.Addtl1Cpt4CodeId, taxLocationXRef.Tax2));
                            }
                        }
                        if (taxLocationXRef.Tax3 > 0 && taxRateMaster.Addtl2TaxRateIndicator)
                        {
                            if (IsValidTaxSim(originalCharge.BeginDateOfService.Value, taxRateMaster.Addtl2Cpt4CodeId,
                                          originalCharge.ServiceItemLibraryId.Value))
                            {
                                taxesToApply.Add(new TaxData(originalCharge, 3, taxRateMaster.Addtl2Cpt4CodeId, taxLocationXRef.Tax3));
                            }
                        }
                        if (taxLocationXRef.Tax4 > 0 && taxRateMaster.Addtl3TaxRateIndicator)
                        {
                            if (IsValidTaxSim(originalCharge.BeginDateOfService.Value, taxRateMaster.Addtl3Cpt4CodeId,
                                          originalCharge.ServiceItemLibraryId.Value))
                            {
                                taxesToApply.Add(new TaxData(originalCharge, 4, taxRateMaster.Addtl3Cpt4CodeId, taxLocationXRef.Tax4));
                            }
                        }
                    }
                }
            }
            else
            {
                taxesToApply.AddRange(GetTaxRateLibraryTaxes(originalCharge, taxRateMaster));
            }
            return taxesToApply;
        }

        /// <summary>
        /// A SIM code counts as valid when a first service item is found for it on the service date
        /// in the given library.
        /// </summary>
        private bool IsValidTaxSim(DateTime serviceDate, string serviceItemId, Guid serviceItemLibraryId)
        {
            if (ServiceItemDataAccess.GetFirstServiceItem(serviceItemId, serviceDate, serviceItemLibraryId) == null)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Returns the tax-rate library for a charge and passes out the location used, or null. The
        /// practice library is the default, and a location with its own library replaces it. For
        /// non-"V" sources the guarantor is checked as an employer, and a tax-exempt employer
        /// returns Guid.Empty, which callers read as no taxes. For "V" sources with no location on
        /// the charge, the encounter's location is used. A null GuarantorId is set to Guid.Empty on
        /// the charge itself before the lookup. LocationId must have a value, because .Value is
        /// read.
        /// </summary>
        private Guid GetLibrary(ChargeData originalCharge, PracticeTaxesData practiceTaxes,
                                                 out LocationMasterData locationData)
        {
            locationData = null;
            var originalChargeSourceTypeIsPatientEncounter = originalCharge.SourceType.Equals("V");

            var libraryId = practiceTaxes.TaxRateLibraryId;
            var locationId = originalCharge.LocationId.Value;

            if (!originalChargeSourceTypeIsPatientEncounter)
            {
                if (originalCharge.GuarantorId == null)
                    originalCharge.GuarantorId = Guid.Empty;

                var employer = EmployerMasterDataAccess.GetByEmployerId(originalCharge.GuarantorId.Value);
                if (employer != null)
                {
                    if (employer.TaxExemptIndicator)
                    {
                        return Guid.Empty;
                    }
                }
            }
            else if (locationId.Equals(Guid.Empty))
            {
                var encounter = PatientEncounterDataAccess.Get(originalCharge.SourceId);
                if (encounter != null)
                {
                    if (!Utilities.IsNullOrEmpty(encounter.LocationId))
                    {
                        locationId = encounter.LocationId.Value;
                    }
                }
            }

            if (!locationId.Equals(Guid.Empty))
            {
                locationData = LocationMasterDataAccess.Get(locationId).FirstOrDefault();
                if (locationData != null)
                {
                    if (!locationData.TaxRateLibraryId.Equals(Guid.Empty))
                    {
                        libraryId = locationData.TaxRateLibraryId;
                    }
                }
            }

            return libraryId;
        }

        /// <summary>
        /// Turns positive tax amounts into new tax ChargeData, each copied from its original
        /// charge. Each copy gets a new id, the tax SIM as service and CPT code, quantity 1, a unit
        /// price equal to the amount, and a ParentTaxLinkId pointing to the original. Sequence
        /// numbers continue past the source's current maximum: with a maximum of 6 and two taxes,
        /// the new charges get 7 and 8. Lines with zero or negative amounts are dropped. A maximum
        /// of 0 throws, but only if at least one positive line exists.
        /// </summary>
        private IEnumerable<TaxData> CreateCharges(IEnumerable<TaxData> taxes)
        {
            var taxCharges = new List<TaxData>();

            var maxSeqNumberForTax = GetMaxSequenceNumberForTax(taxes);

            foreach (var taxData in taxes.Where(t => t.Amount > 0))
            {
                if (maxSeqNumberForTax == 0)
                {
                    throw new ApplicationException(
                        "Max sequence number could not be determined for creating tax charges.");
                }
                maxSeqNumberForTax++;

                var taxCharge = new ChargeData(taxData.OriginalCharge)
                {
                    ServiceItemId = taxData.SimCode,
                    Cpt4CodeId = taxData.SimCode,
                    Amt = taxData.Amount,
                    Status = taxData.OriginalCharge.Status,
                    ChargeId = Guid.NewGuid(),
                    ParentTaxLinkId = taxData.OriginalCharge.ChargeId,
                    Quantity = 1,
                    EmrUniqId = null,
                    UnitPrice = taxData.Amount,
                    PlaceOfService = taxData.OriginalCharge.PlaceOfService,
                    SeqNumber = maxSeqNumberForTax,
                    ClosingDate = taxData.OriginalCharge.ClosingDate,
                };

                var service = ServiceItemDataAccess.GetFirstServiceItem(taxData.SimCode,
                                                                        taxData.OriginalCharge.BeginDateOfService.Value,
                                                                        taxData.OriginalCharge.ServiceItemLibraryId.Value);
                // The service item is looked up before the bucket split because patient
                // responsibility on it moves the tax off the payer. A missing item leaves the
                // description and modifiers as they were copied from the original.
                taxCharge = InitializeCOBBucketsForANewTaxCharge(taxCharge, taxData.OriginalCharge.PrimaryPayer, service);

                if (service != null)
                {
                    taxCharge.SimDescription = service.ServiceItemDescription;
                    taxCharge.Modifier1 = service.ModifierId1;
                    taxCharge.Modifier2 = service.ModifierId2;
                    taxCharge.Narrative = service.Narrative;
                }
                taxData.TaxCharge = taxCharge;
                taxCharges.Add(taxData);
            }

            return taxCharges;
        }

        /// <summary>
        /// Null practice settings count as not legacy, so GetTaxData takes the exemption path.
        /// </summary>
        private bool IsLegacy(PracticeTaxesData practiceTaxes)
        {
            return (practiceTaxes != null && !practiceTaxes.EnableTaxExemptionIndicator);
        }

        public virtual bool IsEncounterLocked(Guid encounterId)
        {
            return PatientEncounterDataAccess.IsEncounterLocked(encounterId);
        }

        /// <summary>
        /// Returns a message explaining why the charge must be held. An empty string comes back
        /// only when the practice has no preferences row. A locked encounter together with the
        /// practice's lock preference yields the locked-encounter message with the encounter
        /// number. Every other case yields the generic message.
        /// </summary>
        public virtual string CanAddPendingCharge(PatientProcedureData data)
        {
            string returnVal = String.Empty;
            bool encounterLocked = IsEncounterLocked(Utilities.SafeGuid(data.EncounterId));
            var practicePreferenceData = PracticePreferencesDataAccess.Get(data.PracticeId);
            if (practicePreferenceData != null)
            {
                if (encounterLocked && practicePreferenceData.PatientProcActLckEncounterIndicator)
                {
                    var encounterData = PatientEncounterDataAccess.Get(Utilities.SafeGuid(data.EncounterId));
                    returnVal =
                        string.Format("This encounter is locked.  The procedure cannot be inserted.  The current encounter is number {0}",
                                      encounterData.EncounterNumber);
                }
                else
                {
                    returnVal =
                        "The EPM charge can not be put into the holding tank because a procedure was not created.";
                }
            }
            return returnVal;
        }

        /// <summary>
        /// Queues a pending charge row built from the procedure. A null procedure is ignored, a
        /// null CreatedBy becomes 0, PracticeId is trimmed, and both timestamps use local time.
        /// </summary>
        public virtual void AddPendingCharge(PatientProcedureData data)
        {
            if (data != null)
            {
                PendingChargeData epmData = new PendingChargeData
                {
                    EncounterId = Utilities.SafeGuid(data.EncounterId),
                    PracticeId = data.PracticeId.Trim(),
                    UniqueId = data.UniqId,
                    CreatedBy = (int)(data.CreatedBy == null ? 0 : data.CreatedBy),
                    ModifiedBy = data.ModifiedBy,
                    CreateTimestamp = DateTime.Now,
                    ModifyTimestamp = DateTime.Now
                };

                PendingChargeDataAccess.Add(epmData);
            }
        }

        /// <summary>
        /// Checks that COB1, COB2, COB3 and the patient bucket add up exactly to LineItemBalance,
        /// with null COB amounts counted as 0. Example: 30, 20, null and 50 against a balance of
        /// 100 is balanced. A null charge throws.
        /// </summary>
        public bool IsLineItemBalanced(ChargeData chargeData)
        {
            if (chargeData == null)
            {
                throw new ArgumentNullException(
                    "ChargeData is null and should not be in IsLineItemBalanced");
            }
            decimal amt1 = chargeData.Cob1Amt == null ? 0 : Convert.ToDecimal(chargeData.Cob1Amt);
            decimal amt2 = chargeData.Cob2Amt == null ? 0 : Convert.ToDecimal(chargeData.Cob2Amt);
            decimal amt3 = chargeData.Cob3Amt == null ? 0 : Convert.ToDecimal(chargeData.Cob3Amt);
            decimal amt4 = chargeData.PatientAmt;

            return (amt4 + amt1 + amt2 + amt3) == chargeData.LineItemBalance;
        }

        /// <summary>
        /// Reads the current maximum sequence number for the first tax's source: by encounter for
        /// "V", by invoice otherwise. Null or empty input, or a first tax without an original
        /// charge, gives 0, which CreateCharges treats as an error.
        /// </summary>
        private short GetMaxSequenceNumberForTax(IEnumerable<TaxData> taxes)
        {
            if (taxes == null)
            {
                return 0;
            }
            if (!taxes.Any())
            {
                return 0;
            }
            var firstTax = taxes.FirstOrDefault();
            if (firstTax == null)
                return 0;

            var originalCharge = firstTax.OriginalCharge;
            if (originalCharge == null)
                return 0;

            var sourceId = originalCharge.SourceId;
            var sourceType = originalCharge.SourceType;
            var practiceId = originalCharge.PracticeId;
            if (sourceType == "V")
            {
                return ChargeDataAccess.GetMaxSequenceNumberForEncounter(sourceId, practiceId);
            }
            return ChargeDataAccess.GetMaxSequenceNumberForInvoice(sourceId, practiceId);
        }
    }
}

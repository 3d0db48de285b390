/*
 * Prices, recalculates and converts charges for encounters and invoices, and records the outcome
 * as audit rows. Engines are either injected through an EngineEnvironment or created lazily and
 * cached; when a database client exists, they share one DataAccessEnvironment built around it.
 * Entry points first apply encounter overrides and resolve service item libraries. They then send
 * charges through RecalculateCharges, tax comparison and sequencing, while WIP and rental
 * conversion recalculate first and copy charges forward afterwards. Each entry point stores its
 * signature in OriginationMethod when that field is empty, and only the method whose signature
 * matches persists the results and encounter fail flags.
 */
using System;
using System.Collections.Generic;
using System.Data.Linq.SqlClient;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using GalraNo.Contract.FinancialTransaction;
using CommonData = GalraNo.Contract.FinancialTransaction.CommonData;
using GalraNo.Data;
using GalraNo.Engine.FinancialTransaction;
using GalraNo.Epm.Components.SignificantEvents;

namespace GalraNo.Manager.EPM.FinancialTransaction
{
    public partial class EpmFinancialTransactionManager : IEpmFinancialTransactionManager
    {
        /// <summary>
        /// Engine references are filled either by Init from an injected EngineEnvironment or on
        /// first use by the lazy properties below. Once a field is set, that engine is reused for
        /// the life of the manager.
        /// </summary>
        IServiceItemEngine _serviceItemEngine;
        IChargeEngine _chargeEngine;
        IEncounterEngine _encounterEngine;
        IPracticePreferencesEngine _practicePreferencesEngine;
        ITransDetailEngine _transDetailEngine;
        IPatientProcedureEngine _patientProcedureEngine;
        /// <summary>
        /// This client decides which branch every lazy property takes. When it is null, engines use
        /// their parameterless constructors; when it is set, they share one DataAccessEnvironment
        /// that carries it. Because the field is readonly, the branch cannot change after
        /// construction.
        /// </summary>
        private readonly DatabaseClient _databaseClient;

        DataAccessEnvironment _dataAccessEnvironment;
        /// <summary>
        /// The environment is created on first read and then cached. Without a client it is a bare
        /// DataAccessEnvironment; with one, the client is attached so every engine built from it
        /// works through that same client.
        /// </summary>
        private DataAccessEnvironment DataAccessEnvironment
        {
            get
            {
                if (_databaseClient == null)
                {
                    _dataAccessEnvironment = _dataAccessEnvironment ?? new DataAccessEnvironment();
                    return _dataAccessEnvironment;
                }
                _dataAccessEnvironment = _dataAccessEnvironment ?? new DataAccessEnvironment { DatabaseClient = _databaseClient };
                return _dataAccessEnvironment;

            }
        }

        IInvoiceEngine _invoiceEngine;
        /// <summary>
        /// This is the pattern shared by all engine properties: the ?? returns a cached or injected
        /// engine first, so construction only happens while the field is null. For example, an
        /// EngineEnvironment that supplied InvoiceEngine makes both branches return that instance,
        /// whatever the client state.
        /// </summary>
        private IInvoiceEngine InvoiceEngine
        {
            get
            {
                if (_databaseClient == null)
                    return _invoiceEngine ?? (_invoiceEngine = new InvoiceEngine());

                return _invoiceEngine ?? (_invoiceEngine = new InvoiceEngine(DataAccessEnvironment));
            }
        }

        /// <summary>
        /// PatientProcedureEngine is used only when copying rental charges forward, to read and
        /// renumber the patient procedures linked to those charges.
        /// </summary>
        private IPatientProcedureEngine PatientProcedureEngine
        {
            get
            {
                if (_databaseClient == null)
                    return _patientProcedureEngine ?? (_patientProcedureEngine = new PatientProcedureEngine());

                return _patientProcedureEngine ?? (_patientProcedureEngine = new PatientProcedureEngine(DataAccessEnvironment));
            }
        }

        IFinancialTransResultEngine _financialTransResultEngine;
        /// <summary>
        /// Init never fills this engine, so it is always created here on first use.
        /// AddFinancialTransactionResults does not read this property when there is no client.
        /// </summary>
        private IFinancialTransResultEngine FinancialTransResultEngine
        {
            get
            {
                if (_databaseClient == null)
                    return _financialTransResultEngine ?? (_financialTransResultEngine = new FinancialTransResultEngine());

                return _financialTransResultEngine ?? (_financialTransResultEngine = new FinancialTransResultEngine(DataAccessEnvironment));
            }
        }

        private ITransDetailEngine TransDetailEngine
        {
            get
            {
                if (_databaseClient == null)
                    return _transDetailEngine ?? (_transDetailEngine = new TransDetailEngine());

                return _transDetailEngine ?? (_transDetailEngine = new TransDetailEngine(DataAccessEnvironment));
            }
        }

        /// <summary>
        /// PracticePreferencesEngine supplies closing dates, the system date and the WIP
        /// preferences that drive conversion and the closed-charge checks.
        /// </summary>
        private IPracticePreferencesEngine PracticePreferencesEngine
        {
            get
            {
                if (_databaseClient == null)
                    return _practicePreferencesEngine ?? (_practicePreferencesEngine = new PracticePreferencesEngine());

                return _practicePreferencesEngine ?? (_practicePreferencesEngine = new PracticePreferencesEngine(DataAccessEnvironment));
            }
        }

        ISIMModeEngine _simModeEngine;

        /// <summary>
        /// ServiceItemEngine is the pricing source: SIM lookups by library and date, GetPrice for a
        /// fully filled ServiceItemData, and library descriptions for error text.
        /// </summary>
        private IServiceItemEngine ServiceItemEngine
        {
            get
            {
                if (_databaseClient == null)
                    return _serviceItemEngine ?? (_serviceItemEngine = new ServiceItemEngine());

                return _serviceItemEngine ?? (_serviceItemEngine = new ServiceItemEngine(DataAccessEnvironment));
            }
        }

        IDataOverridesEngine _dataOverridesForEncounterEngine;
        /// <summary>
        /// This is a method rather than a property because the engine needs a ResultAudit. The
        /// engine is built with the ResultAudit of the first call and then cached. Later calls get
        /// that same engine, so a different resultAudit passed later is not attached to it.
        /// </summary>
        private IDataOverridesEngine DataOverridesForEncounterEngine(ResultAudit resultAudit)
        {
            if (_databaseClient == null)
                return _dataOverridesForEncounterEngine ?? (_dataOverridesForEncounterEngine = new DataOverridesForEncounterEngine(resultAudit));

            return _dataOverridesForEncounterEngine ?? (_dataOverridesForEncounterEngine = new DataOverridesForEncounterEngine(resultAudit, DataAccessEnvironment));
        }

        IServiceItemLibraryIdEngine _serviceItemLibraryIdEngine;

        /// <summary>
        /// ChargeEngine carries most writes: tax data and tax charge creation, charge amount
        /// updates, proration, balance checks and sequence numbers.
        /// </summary>
        private IChargeEngine ChargeEngine
        {
            get
            {
                if (_databaseClient == null)
                    return _chargeEngine ?? (_chargeEngine = new ChargeEngine());

                return _chargeEngine ?? (_chargeEngine = new ChargeEngine(DataAccessEnvironment));
            }
        }

        private IEncounterEngine EncounterEngine
        {
            get
            {
                if (_databaseClient == null)
                    return _encounterEngine ?? (_encounterEngine = new EncounterEngine());

                return _encounterEngine ?? (_encounterEngine = new EncounterEngine(DataAccessEnvironment));
            }
        }

        /// <summary>
        /// Holds the signature text of the first entry method that ran on this instance. Each entry
        /// method compares it with its own signature to decide whether it is the outermost call
        /// that persists the results. The field is assigned only while it is empty.
        /// </summary>
        string OriginationMethod = string.Empty;


        /// <summary>
        /// Without a client, every engine that is not injected is built with its standalone
        /// constructor.
        /// </summary>
        public EpmFinancialTransactionManager(EngineEnvironment engines = null)
        {
            Init(engines);
        }

        /// <summary>
        /// With an existing client, lazily built engines all share one DataAccessEnvironment
        /// wrapping dbClient.
        /// </summary>
        public EpmFinancialTransactionManager(DatabaseClient dbClient, EngineEnvironment engines = null)
        {
            _databaseClient = dbClient;
            Init(engines);
        }

        /// <summary>
        /// Copies seven engines from an injected EngineEnvironment into their backing fields, so
        /// the lazy properties return them instead of creating new ones. The result engine and the
        /// overrides engine are not among them. A null argument leaves every field to lazy
        /// creation.
        /// </summary>
        private void Init(EngineEnvironment engines)
        {
            if (engines != null)
            {
                _serviceItemEngine = engines.ServiceItemEngine;
                _chargeEngine = engines.ChargeEngine;
                _encounterEngine = engines.EncounterEngine;
                _practicePreferencesEngine = engines.PracticePreferencesEngine;
                _transDetailEngine = engines.TransDetailEngine;
                _patientProcedureEngine = engines.PatientProcedureEngine;
                _invoiceEngine = engines.InvoiceEngine;
            }
        }

        public EpmFinancialTransactionManager(string dsn, string userName, string password, EngineEnvironment engines = null)
        {
            // Opens a client under the process instance from a DSN and credentials. Every engine
            // created later uses it.
            _databaseClient = new DatabaseClient(Core.InstanceMgr.ProcessInstance, dsn, userName, password);
            Init(engines);
        }

        public EpmFinancialTransactionManager(string connectionString, EngineEnvironment engines = null)
        {
            // Same as the DSN constructor, but with the SQL Server driver and a full connection
            // string.
            _databaseClient = new DatabaseClient(Core.InstanceMgr.ProcessInstance, DatabaseDriver.SQLServer, connectionString);
            Init(engines);
        }

        /// <summary>
        /// A method to get a list of SIMLib Ids for a particular encounter. The order of those ServiceItemLibraryData objects
        /// in the list is by priority. (The primary SIM library would be first, and the alternate SIM library would be second.)
        /// This method will also return the library source (enum value). If the SIM's library is the primary library for the
        /// context data given, then this will be Primary, alternatively it is the Alternate.
        /// </summary>
        public IEnumerable<ServiceItemLibraryData> GetSimLibIdsForEncounter(Guid encounterId, string enterpriseId, string practiceId, Guid providerId, Guid payerId, Guid locationId, Guid pricingRegionLibraryId, DateTime serviceDate, out CommonData.ServiceItemLibrarySource librarySource)
        {
            //log all audits that come out of the result of this
            var resultAudit = new ResultAudit();

            // Overrides come first because they may replace the caller's enterprise, practice,
            // provider, payer, location and service date. The library lookup below must see the
            // replaced values.
            SetOverridesForEncounter(
                encounterId,
                ref enterpriseId,
                ref practiceId,
                ref providerId,
                ref payerId,
                ref locationId,
                ref serviceDate,
                ref resultAudit);

            // The pricing region library id comes straight from the caller, since the override
            // step does not touch it.
            var normalizedServiceItemData = new ServiceItemData
            {
                SourceId = encounterId,
                SourceType = ServiceItemData.SourceTypeEnum.Encounter,
                EnterpriseId = enterpriseId,
                PracticeId = practiceId,
                ProviderId = providerId,
                PayerId = payerId,
                LocationId = locationId,
                PricingRegionLibraryId = pricingRegionLibraryId,
                ServiceDate = serviceDate
            };

            // Passes the same resultAudit by ref, so audits from the overrides and from the
            // library lookup stay in one object.
            return GetSimLibIdsByServiceItemData(normalizedServiceItemData, ref resultAudit, out librarySource);
        }

        /// <summary>
        /// A method to get a SIM's library id (Guid) for a particular
        /// encounter. This method will also return the library source
        /// (enum value). If the SIM's library is the primary library for
        /// the context data given, then this will be Primary,
        /// alternatively it is the Alternate.
        /// </summary>
        public Guid GetSimLibIdForEncounter(Guid encounterId, string enterpriseId, string practiceId, Guid providerId, Guid payerId, Guid locationId, Guid pricingRegionLibraryId, DateTime serviceDate, out CommonData.ServiceItemLibrarySource librarySource)
        {
            //log all audits that come out of the result of this
            var resultAudit = new ResultAudit();

            // Same steps as the list-returning method above, but the final call returns only a
            // single library id along with its source.
            SetOverridesForEncounter(
                encounterId,
                ref enterpriseId,
                ref practiceId,
                ref providerId,
                ref payerId,
                ref locationId,
                ref serviceDate,
                ref resultAudit);

            var normalizedServiceItemData = new ServiceItemData
            {
                SourceId = encounterId,
                SourceType = ServiceItemData.SourceTypeEnum.Encounter,
                EnterpriseId = enterpriseId,
                PracticeId = practiceId,
                ProviderId = providerId,
                PayerId = payerId,
                LocationId = locationId,
                PricingRegionLibraryId = pricingRegionLibraryId,
                ServiceDate = serviceDate
            };

            return GetSimLibIdByServiceItemData(normalizedServiceItemData, ref resultAudit, out librarySource);
        }

        /// <summary>
        /// This overload takes only the encounter id. Enterprise, practice, provider, payer,
        /// location and date are all read from the encounter through the overrides.
        /// </summary>
        public IEnumerable<ServiceItemLibraryData> GetSimLibIdsByEncounter(Guid encounterId, out CommonData.ServiceItemLibrarySource librarySource)
        {
            //log all audits that come out of the result of this
            var resultAudit = new ResultAudit();

            // Every context value starts empty or at MinValue, so the lookup rests entirely on
            // what SetOverridesForEncounter fills in. Anything the overrides leave alone reaches
            // the lookup empty.
            string enterpriseId = string.Empty;
            string practiceId = string.Empty;
            Guid providerId = Guid.Empty;
            Guid payerId = Guid.Empty;
            Guid locationId = Guid.Empty;
            DateTime serviceDate = DateTime.MinValue;

            SetOverridesForEncounter(
            encounterId,
            ref enterpriseId,
            ref practiceId,
            ref providerId,
            ref payerId,
            ref locationId,
            ref serviceDate,
            ref resultAudit);

            // PricingRegionLibraryId is not set here, so it keeps the ServiceItemData default.
            var normalizedServiceItemData = new ServiceItemData
            {
                SourceId = encounterId,
                SourceType = ServiceItemData.SourceTypeEnum.Encounter,
                EnterpriseId = enterpriseId,
                PracticeId = practiceId,
                ProviderId = providerId,
                PayerId = payerId,
                LocationId = locationId,
                ServiceDate = serviceDate
            };

            return GetSimLibIdsByServiceItemData(normalizedServiceItemData, ref resultAudit, out librarySource);

        }


        /// <summary>
        /// Mirrors GetSimLibIdsByEncounter but returns a single library id through
        /// GetSimLibIdByServiceItemData.
        /// </summary>
        public Guid GetSimLibIdByEncounter(Guid encounterId, out CommonData.ServiceItemLibrarySource librarySource)
        {
            //log all audits that come out of the result of this
            var resultAudit = new ResultAudit();

            string enterpriseId = string.Empty;
            string practiceId = string.Empty;
            Guid providerId = Guid.Empty;
            Guid payerId = Guid.Empty;
            Guid locationId = Guid.Empty;
            DateTime serviceDate = DateTime.MinValue;

            SetOverridesForEncounter(
                encounterId,
                ref enterpriseId,
                ref practiceId,
                ref providerId,
                ref payerId,
                ref locationId,
                ref serviceDate,
                ref resultAudit);

            var normalizedServiceItemData = new ServiceItemData
            {
                SourceId = encounterId,
                SourceType = ServiceItemData.SourceTypeEnum.Encounter,
                EnterpriseId = enterpriseId,
                PracticeId = practiceId,
                ProviderId = providerId,
                PayerId = payerId,
                LocationId = locationId,
                ServiceDate = serviceDate
            };

            return GetSimLibIdByServiceItemData(normalizedServiceItemData, ref resultAudit, out librarySource);
        }

        public Guid GetSimLibIdForInvoice(Guid invoiceId, string enterpriseId, string practiceId, Guid providerId, Guid locationId, DateTime serviceDate, out CommonData.ServiceItemLibrarySource librarySource)
        {
            //log all audits that come out of the result of this
            var resultAudit = new ResultAudit();

            // Only the invoice id, the Invoice source type and the practice id reach the lookup.
            // No override step runs for invoices, and the other arguments are not read.
            var normalizedServiceItemData = new ServiceItemData
            {
                SourceId = invoiceId,
                SourceType = ServiceItemData.SourceTypeEnum.Invoice,
                PracticeId = practiceId,
            };

            return GetSimLibIdByServiceItemData(normalizedServiceItemData, ref resultAudit, out librarySource);
        }

        public Guid GetSimLibIdByInvoice(Guid invoiceId, out CommonData.ServiceItemLibrarySource librarySource)
        {
            //log all audits that come out of the result of this
            var resultAudit = new ResultAudit();

            // The lookup gets nothing but the invoice id and its source type.
            var normalizedServiceItemData = new ServiceItemData
            {
                SourceId = invoiceId,
                SourceType = ServiceItemData.SourceTypeEnum.Invoice
            };

            return GetSimLibIdByServiceItemData(normalizedServiceItemData, ref resultAudit, out librarySource);
        }

        public bool SimExistsInValidAlternateLibrary(string serviceItemId, string enterpriseId, string practiceId, Guid encounterId, Guid simLibId, out string alert)
        {
            var resultAudit = new ResultAudit();

            // Set before any check, so a false result or a thrown exception leaves the caller with
            // an empty alert.
            alert = string.Empty;

            // Trimming happens before validation, so an id made only of whitespace counts as empty
            // and throws.
            serviceItemId = serviceItemId.Trim();

            // Validate parameters
            if (string.IsNullOrEmpty(serviceItemId) ||
                string.IsNullOrEmpty(enterpriseId) ||
                string.IsNullOrEmpty(practiceId) ||
                simLibId == Guid.Empty ||
                encounterId == Guid.Empty)
            {
                // Any missing id, or an empty library or encounter Guid, makes this method throw
                // instead of returning false.
                throw new ArgumentException(string.Format("Not enough information was collected to verity if SIM: {0} exists in valid alternate library", serviceItemId));
            }

            // Determine the default library for the practice
            IServiceItemLibraryIdForDefLibIfSIMNotFoundIndEngine simLibForDataSourceEngine = new ServiceItemLibraryIdForDefLibIfSIMNotFoundIndEngine(resultAudit, DataAccessEnvironment);

            // Get alternate library
            ServiceItemLibraryData alternateServiceItemLibraryData = simLibForDataSourceEngine.Get(simLibId, enterpriseId, practiceId);

            // Verify if SIM exists in the alternate library for encounter
            if (alternateServiceItemLibraryData != null)
            {
                // Context values start empty and are filled by the encounter overrides. Of these,
                // only the overridden service date is used afterwards, to look up the SIM in the
                // alternate library.
                Guid providerId = Guid.Empty;
                Guid payerId = Guid.Empty;
                Guid locationId = Guid.Empty;
                DateTime serviceDate = DateTime.MinValue;

                SetOverridesForEncounter(encounterId, ref enterpriseId, ref practiceId, ref providerId, ref payerId, ref locationId, ref serviceDate, ref resultAudit);

                // A non-null result means the SIM exists in the alternate library on that date. In
                // that case the alternate library's alert text is returned to the caller.
                var serviceItemLibPrice = ServiceItemEngine.GetServiceItem(serviceItemId, serviceDate, alternateServiceItemLibraryData.SimLib);

                if (serviceItemLibPrice != null)
                {
                    alert = alternateServiceItemLibraryData.Alert;

                    return true;
                }
            }

            // Reached when there is no alternate library for simLibId or the SIM is missing from
            // it.
            return false;
        }

        /// <summary>
        /// Same validation and lookup as the public overload, but it reports the alternate library
        /// by overwriting simLibId through ref instead of returning an alert. On false, simLibId is
        /// left unchanged.
        /// </summary>
        private bool SimExistsInValidAlternateLibrary(string serviceItemId, string enterpriseId, string practiceId, Guid encounterId, ref Guid simLibId)
        {
            var resultAudit = new ResultAudit();

            serviceItemId = serviceItemId.Trim();

            // Validate parameters
            if (string.IsNullOrEmpty(serviceItemId) ||
                string.IsNullOrEmpty(enterpriseId) ||
                string.IsNullOrEmpty(practiceId) ||
                simLibId == Guid.Empty ||
                encounterId == Guid.Empty)
            {
                throw new ArgumentException(string.Format("Not enough information was collected to verity if SIM: {0} exists in valid alternate library", serviceItemId));
            }

            // Determine the default library for the practice
            IServiceItemLibraryIdForDefLibIfSIMNotFoundIndEngine simLibForDataSourceEngine = new ServiceItemLibraryIdForDefLibIfSIMNotFoundIndEngine(resultAudit, DataAccessEnvironment);

            // Get alternate library
            ServiceItemLibraryData alternateServiceItemLibraryData = simLibForDataSourceEngine.Get(simLibId, enterpriseId, practiceId);

            // Verify if SIM exists in the alternate library for encounter
            if (alternateServiceItemLibraryData != null)
            {
                Guid providerId = Guid.Empty;
                Guid payerId = Guid.Empty;
                Guid locationId = Guid.Empty;
                DateTime serviceDate = DateTime.MinValue;

                SetOverridesForEncounter(encounterId, ref enterpriseId, ref practiceId, ref providerId, ref payerId, ref locationId, ref serviceDate, ref resultAudit);

                var serviceItemLibPrice = ServiceItemEngine.GetServiceItem(serviceItemId, serviceDate, alternateServiceItemLibraryData.SimLib);

                if (serviceItemLibPrice != null)
                {
                    // The caller's library id now names the alternate library, so the caller's
                    // next lookup reads from it.
                    simLibId = alternateServiceItemLibraryData.SimLib;
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Maps the ServiceItemData library source onto the CommonData enum. Any value other than
        /// Primary or Alternate becomes NA.
        /// </summary>
        private CommonData.ServiceItemLibrarySource ServiceItemLibrarySource(ServiceItemData.LibrarySource svcItemLibSrc)
        {
            switch (svcItemLibSrc)
            {
                case (ServiceItemData.LibrarySource.Primary):
                    return CommonData.ServiceItemLibrarySource.Primary;
                case (ServiceItemData.LibrarySource.Alternate):
                    return CommonData.ServiceItemLibrarySource.Alternate;
                default:
                    return CommonData.ServiceItemLibrarySource.NA;
            }
        }

        /// <summary>
        /// Thin pass-through to the engine's lookup that ignores the delete indicator. No alternate
        /// library is tried.
        /// </summary>
        public ServiceItemData GetSIMDataByServiceItemIdWithoutDeleteIndicator(string serviceItemId, DateTime serviceDate, Guid libraryId)
        {
            return ServiceItemEngine.GetServiceItemWithoutDeleteIndicator(serviceItemId, serviceDate, libraryId);
        }

        public ServiceItemData GetSIMDataAndLibIdByServiceItemIdWithoutDeleteIndicator(string serviceItemId, DateTime serviceDate, Guid libraryId, string enterpriseId, string practiceId, Guid encounterId)
        {
            var price = ServiceItemEngine.GetServiceItemWithoutDeleteIndicator(serviceItemId, serviceDate, libraryId);

            //Determine if the serviceItemLibrary exists - since if the price is not returned it is
            var simIsValidForAlternateLibrary = price == null && SimExistsInValidAlternateLibrary(serviceItemId, enterpriseId, practiceId, encounterId, ref libraryId);

            // Because of the &&, the alternate check runs only when the first lookup found
            // nothing. When the check succeeds, libraryId has been replaced through ref, so this
            // second lookup reads the alternate library. Missing enterprise, practice, encounter
            // or library ids throw only on this not-found path.
            if (simIsValidForAlternateLibrary)
            {
                price = ServiceItemEngine.GetServiceItemWithoutDeleteIndicator(serviceItemId, serviceDate, libraryId);
            }

            return price;
        }

        public ServiceItemData GetSIMDataAndLibIdByServiceItemId(string serviceItemId, DateTime serviceDate, Guid libraryId, string enterpriseId, string practiceId, Guid encounterId)
        {
            var price = ServiceItemEngine.GetServiceItem(serviceItemId, serviceDate, libraryId);

            //Determine if the serviceItemLibrary exists - since if the price is not returned it is
            var simIsValidForAlternateLibrary = price == null && SimExistsInValidAlternateLibrary(serviceItemId, enterpriseId, practiceId, encounterId, ref libraryId);
            // Same fallback as the method above, using the lookup that respects the delete
            // indicator.
            if (simIsValidForAlternateLibrary)
            {
                price = ServiceItemEngine.GetServiceItem(serviceItemId, serviceDate, libraryId);
            }

            return price;
        }

        /// <summary>
        /// Single lookup in the given library, with no alternate fallback.
        /// </summary>
        public ServiceItemData GetServiceItemDataByServiceItemId(string serviceItemId, DateTime serviceDate, Guid libraryId)
        {
            var price = ServiceItemEngine.GetServiceItem(serviceItemId, serviceDate, libraryId);

            return price;

        }

        public ServiceItemData GetServiceItemDataByEncounterWith(
                                                      ServiceItemData svcItemData,
                                                      Guid locationId, Guid encounterId,
                                                      string practiceId, DateTime serviceDate,
                                                      Guid payerId, Guid providerId,
                                                       CommonData.ServiceItemLibrarySource svcItemLibSrc)
        {
            // The caller's svcItemData is changed in place and then priced. The returned object
            // comes from GetPrice.
            svcItemData.SourceId = encounterId;
            svcItemData.SourceType = ServiceItemData.SourceTypeEnum.Encounter;
            svcItemData.LocationId = locationId;
            svcItemData.PracticeId = practiceId;
            svcItemData.ServiceDate = serviceDate;
            svcItemData.PayerId = payerId;
            svcItemData.ProviderId = providerId;
            // Converts the caller's CommonData source into the ServiceItemData enum. This value
            // stays when more than one library exists but neither of the first two matches.
            svcItemData.ServiceItemLibrarySource = ServiceItemLibrarySource(svcItemLibSrc);

            var resultAudit = new ResultAudit();
            // Overrides write straight into svcItemData's fields through ref. The date goes
            // through a local variable and is copied back on the next line.
            SetOverridesForEncounter(svcItemData.SourceId, ref svcItemData.EnterpriseId, ref svcItemData.PracticeId, ref svcItemData.ProviderId, ref svcItemData.PayerId, ref svcItemData.LocationId, ref serviceDate, ref resultAudit);
            svcItemData.ServiceDate = serviceDate;
            CommonData.ServiceItemLibrarySource librarySource;

            // Indexing [0] below relies on the lookup returning at least one library.
            var simLibs = GetSimLibIdsByServiceItemData(svcItemData, ref resultAudit, out librarySource).ToList();

            // Example: with libraries [P, A], a SimLibraryId of P takes the source the lookup
            // reported, A sets Alternate, and any other id keeps the value set above. With only
            // [P], a non-matching id becomes NA.
            if (svcItemData.SimLibraryId == simLibs[0].SimLib)
            {
                svcItemData.ServiceItemLibrarySource = ServiceItemLibrarySource(librarySource);
            }
            else if (simLibs.Count > 1)
            {
                if (svcItemData.SimLibraryId == simLibs[1].SimLib)
                {
                    svcItemData.ServiceItemLibrarySource = ServiceItemData.LibrarySource.Alternate;
                }
            }
            else
            {
                svcItemData.ServiceItemLibrarySource = ServiceItemData.LibrarySource.NA;
            }
            var price = ServiceItemEngine.GetPrice(svcItemData);

            // The priced result is logged against the encounter id with source type "V" before it
            // is returned.
            FinancialTransResultEngine.LogInformation(encounterId, "V", price);
            return price;
        }

        public ServiceItemData GetServiceItemDataByInvoiceWith(
                                                      ServiceItemData svcItemData,
                                                      Guid locationId, Guid invoiceId,
                                                      string practiceId, DateTime serviceDate,
                                                      Guid payerId, Guid providerId,
                                                      CommonData.ServiceItemLibrarySource svcItemLibSrc)
        {
            svcItemData.SourceId = invoiceId;
            svcItemData.SourceType = ServiceItemData.SourceTypeEnum.Invoice;
            svcItemData.LocationId = locationId;
            svcItemData.PracticeId = practiceId;
            svcItemData.ServiceDate = serviceDate;
            svcItemData.PayerId = payerId;
            svcItemData.ProviderId = providerId;
            // Invoices always price from the primary source, with no override step and no library
            // lookup.
            svcItemData.ServiceItemLibrarySource = ServiceItemData.LibrarySource.Primary;

            var price = ServiceItemEngine.GetPrice(svcItemData);

            // Logged like the encounter path, but with source type "I" and the invoice id.
            FinancialTransResultEngine.LogInformation(invoiceId, "I", price);

            return price;

        }

        /// <summary>
        /// Reverse of the mapping above: CommonData values map to ServiceItemData, and anything
        /// unknown becomes NA.
        /// </summary>
        private ServiceItemData.LibrarySource ServiceItemLibrarySource(CommonData.ServiceItemLibrarySource svcItemLibSrc)
        {
            switch (svcItemLibSrc)
            {
                case (CommonData.ServiceItemLibrarySource.Primary):
                    return ServiceItemData.LibrarySource.Primary;
                case (CommonData.ServiceItemLibrarySource.Alternate):
                    return ServiceItemData.LibrarySource.Alternate;
                default:
                    return ServiceItemData.LibrarySource.NA;
            }
        }

        /// <summary>
        /// Unknown source types fall back to ServiceItemLibraryPreferences, which is the same
        /// result as the explicit preferences case.
        /// </summary>
        private Source.Type ServiceItemSourceTypeToSourceType(ServiceItemData.SourceTypeEnum sourceType)
        {
            switch (sourceType)
            {
                case ServiceItemData.SourceTypeEnum.ServiceItemLibPreference:
                    return Source.Type.ServiceItemLibraryPreferences;
                case ServiceItemData.SourceTypeEnum.Encounter:
                    return Source.Type.PatientEncounter;
                case ServiceItemData.SourceTypeEnum.Invoice:
                    return Source.Type.Invoice;
                default:
                    return Source.Type.ServiceItemLibraryPreferences;
            }
        }

        public ChargeData.TaxMode TaxMode(string practiceID,
                                        Guid locationId,
                                        Guid payerId,
                                        string sourcetype,
                                        Guid sourceId,
                                        DateTime dateOfService)
        {
            // Straight delegation to the charge engine with the arguments unchanged.
            return ChargeEngine.TaxMode(
                practiceID, locationId, payerId,
                sourcetype, sourceId, dateOfService);
        }

        /// <summary>
        /// Returns an empty list when there are no charges, and also when no charge has a
        /// PracticeId. Otherwise the charge engine computes tax data for the whole set in one call.
        /// </summary>
        private IEnumerable<TaxData> GetTaxCharges(IEnumerable<ChargeData> originalCharges)
        {
            if (!originalCharges.Any())
            {
                return new List<TaxData>();
            }
            var taxes = new List<TaxData>();

            var firstCharge = originalCharges
                .FirstOrDefault(c => c.PracticeId != null);

            if (firstCharge != null)
            {
                taxes = ChargeEngine.GetTaxData(originalCharges).ToList();
            }

            return taxes;
        }

        public IEnumerable<ChargeData> CreateTaxCharges(IEnumerable<ChargeData> originalCharges)
        {
            // With no input charges, an empty list is returned before any engine call.
            if (!originalCharges.Any())
            {
                return new List<ChargeData>();
            }
            var charges = new List<ChargeData>();
            PracticeTaxesData practiceTaxes = null;

            var firstCharge = originalCharges
                .FirstOrDefault(c => c.PracticeId != null);

            // The practice of the first charge that has one decides whether taxes are disabled. If
            // they are disabled, or no charge has a practice, the result stays an empty list.
            if (firstCharge != null)
            {
                string practiceId = firstCharge.PracticeId;
                if (!ChargeEngine.AreTaxesDisabled(practiceId, out practiceTaxes))
                {
                    var taxCharges = GetTaxCharges(originalCharges);

                    // The create call is skipped when no tax applies; the Select then yields an
                    // empty list. Otherwise the returned TaxData carry the created tax charges.
                    if (taxCharges.Any())
                    {
                        taxCharges = ChargeEngine.CreateTaxCharges(taxCharges);
                    }

                    charges = taxCharges.Select(c => c.TaxCharge).ToList();
                }
            }
            return charges;
        }

        public void CreateTaxChargesWithEncounterId(Guid encounterId, string practiceId)
        {
            PracticeTaxesData practiceTaxes = null;
            // AreTaxesDisabled also outputs the practice's tax settings, which the charge query
            // needs, so this check must come before the charges are loaded.
            if (!ChargeEngine.AreTaxesDisabled(practiceId, out practiceTaxes))
            {
                IEnumerable<ChargeData> originalCharges = null;
                originalCharges = ChargeEngine.GetCollectionOfChargesWithEncounterId(encounterId, practiceTaxes);
                CreateTaxForCharges(originalCharges);
            }
        }

        public void CreateTaxChargesWithEncounterIdAndChargeId(Guid encounterId, Guid chargeId, string practiceId)
        {
            PracticeTaxesData practiceTaxes = null;
            // Same flow as the encounter-wide method, limited to one charge on the encounter.
            if (!ChargeEngine.AreTaxesDisabled(practiceId, out practiceTaxes))
            {
                IEnumerable<ChargeData> originalCharges = null;
                originalCharges = ChargeEngine.GetCollectionOfChargesWithEncounterIdAndChargeId(encounterId, chargeId, practiceTaxes);
                CreateTaxForCharges(originalCharges);
            }
        }

        public void CreateTaxChargesWithInvoiceId(Guid invoiceId, string practiceId)
        {
            PracticeTaxesData practiceTaxes = null;
            // Invoice counterpart of the encounter method: check the practice's taxes, load its
            // charges, then create taxes.
            if (!ChargeEngine.AreTaxesDisabled(practiceId, out practiceTaxes))
            {
                IEnumerable<ChargeData> originalCharges = null;
                originalCharges = ChargeEngine.GetCollectionOfChargesWithInvoiceId(invoiceId, practiceTaxes);
                CreateTaxForCharges(originalCharges);
            }
        }
        public void CreateTaxChargesWithInvoiceIdAndChargeId(Guid invoiceId, Guid chargeId, string practiceId)
        {
            PracticeTaxesData practiceTaxes = null;
            // Invoice counterpart limited to one charge.
            if (!ChargeEngine.AreTaxesDisabled(practiceId, out practiceTaxes))
            {
                IEnumerable<ChargeData> originalCharges = null;
                originalCharges = ChargeEngine.GetCollectionOfChargesWithInvoiceIdAndChargeId(invoiceId, chargeId, practiceTaxes);
                CreateTaxForCharges(originalCharges);
            }
        }

        /// <summary>
        /// Shared tail of the CreateTaxChargesWith methods and of copy forward. It computes taxes
        /// for the charges and has the engine create them, and nothing is returned.
        /// </summary>
        private void CreateTaxForCharges(IEnumerable<ChargeData> originalCharges)
        {
            if (!originalCharges.Any())
            {
                return;
            }
            var taxCharges = GetTaxCharges(originalCharges);

            if (taxCharges.Any())
            {
                taxCharges = ChargeEngine.CreateTaxCharges(taxCharges);
            }
        }

        private IEnumerable<FinancialTransactionResult> RecalculateTaxes(
           ChargeSourceData chargeSource,
           IEnumerable<ChargeData> charges,
           IEnumerable<ChargeData> existingChargeTaxes,
           IEnumerable<TransDetailData> transDetailDiscounts)
        {
            var audit = new List<FinancialTransactionResult>();

            if (!charges.Any())
            {
                return audit;
            }

            // When a client was given to the constructor, the comparison runs on it and no
            // transaction is opened here. Without one, a new process-level client wraps the whole
            // compare-and-update in one smart transaction, so creates, updates and deletes commit
            // or roll back together.
            if (_databaseClient != null)
            {
                audit.AddRange(CompareAndUpdateTaxes(chargeSource, existingChargeTaxes.ToList(), charges.ToList(), transDetailDiscounts.ToList()));
            }
            else
            {
                using (DatabaseClient dbClient = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
                {
                    dbClient.BeginSmartTransaction();
                    try
                    {
                        audit.AddRange(CompareAndUpdateTaxes(chargeSource, existingChargeTaxes.ToList(), charges.ToList(), transDetailDiscounts.ToList()));
                        dbClient.CommitSmartTransaction();
                    }
                    catch (Exception ex)
                    {
                        // Rolls back everything written inside the transaction, then rethrows so
                        // the caller sees the failure.
                        dbClient.RollbackSmartTransaction();
                        throw ex;
                    }
                }
            }

            return audit;
        }

        /// <summary>
        /// For each regular charge, computes the taxes it should carry, matches them with existing
        /// tax charges, and queues creates, amount updates and deletes. Audit entries describe
        /// every change, and all writes happen in batches at the end.
        /// </summary>
        private IEnumerable<FinancialTransactionResult> CompareAndUpdateTaxes(
            ChargeSourceData chargeSource,
            List<ChargeData> existingChargeTaxes,
            List<ChargeData> rugularCharges,
            IEnumerable<TransDetailData> transDetailDiscounts)
        {
            var audit = new List<FinancialTransactionResult>();

            // Returns an empty audit when there are neither taxes nor regular charges to compare.
            if (!existingChargeTaxes.Any() && !rugularCharges.Any())
            {
                return audit;
            }

            //List of all taxes to pass to create method
            var taxCreatesList = new List<TaxData>();
            var taxUpdatesList = new List<TaxData>();
            var taxDeleteList = new List<ChargeData>();


            foreach (ChargeData charge in rugularCharges)
            {
                var chargeList = new List<ChargeData>();
                chargeList.Add(charge);
                // Taxes are computed one charge at a time so that each expected tax can be tied to
                // its parent charge through ParentTaxLinkId.
                var chargeTaxes = (IEnumerable<TaxData>)ChargeEngine.GetTaxData(chargeList);
                foreach (TaxData taxCharge in chargeTaxes)
                {
                    //Compare to existing tax charge list

                    //If tax exists compare amounts - see if different - update as needed
                    if (existingChargeTaxes.Exists(x => x.ServiceItemId == taxCharge.SimCode && x.ParentTaxLinkId == taxCharge.TaxCharge.ParentTaxLinkId))
                    {
                        // An existing tax matches an expected one only on both service item id and
                        // parent link. The same tax code under a different parent charge is
                        // therefore a separate tax.
                        var taxToModify = existingChargeTaxes
                            .Where(x => x.ServiceItemId == taxCharge.SimCode && x.ParentTaxLinkId == taxCharge.TaxCharge.ParentTaxLinkId)
                            .FirstOrDefault();

                        // Amounts are compared after rounding to cents away from zero. Example:
                        // 2.344 and 2.341 both become 2.34, so nothing is updated; 2.345 becomes
                        // 2.35, which differs from 2.34.
                        if (Math.Round(taxToModify.Amt, 2, MidpointRounding.AwayFromZero) != Math.Round(taxCharge.TaxCharge.Amt, 2, MidpointRounding.AwayFromZero))
                        {
                            // When the parent charge has status "I" and a discount, only a
                            // discount notice is added. Otherwise the amount change is audited,
                            // with an extra warning if the tax charge carries its own discount.
                            if (charge.Status == "I" && transDetailDiscounts.Any(td => td.ChargeId == charge.ChargeId))
                            {
                                AddRecalcResultToList(audit, chargeSource, "RECALC", "I", false, string.Format("{0} has a discount. Associated {1} tax charge may have been changed.", charge.ServiceItemId, taxToModify.ServiceItemId), "R", taxToModify.ChargeId, Guid.Empty);
                            }
                            else
                            {
                                //Update according to specs
                                AddRecalcResultToList(audit, chargeSource, "RECALC", "I", false, string.Format("Tax charge amount for {0} has changed. The current charge amount is {1} and the new charge amount will be {2}.", taxToModify.ServiceItemId, taxToModify.Amt.ToString("C"), taxCharge.TaxCharge.Amt.ToString("C")), "AW", taxToModify.ChargeId, Guid.Empty);
                                if (transDetailDiscounts.Any(td => td.ChargeId == taxToModify.ChargeId))
                                {
                                    AddRecalcResultToList(audit, chargeSource, "RECALC", "W", false, string.Format("{0} has a discount. The current charge amount is {1} and the new charge amount will be {2}.", taxToModify.ServiceItemId, taxToModify.Amt.ToString("C"), taxCharge.TaxCharge.Amt.ToString("C")), "R", taxToModify.ChargeId, Guid.Empty);
                                }
                            }
                            //account for TransDetails
                            if (taxToModify.LineItemBalance == 0 && taxToModify.SumOfTransactionDetail < 0)
                            {
                                // Applies only to a tax line already paid off, meaning a zero
                                // balance with negative transactions. A higher new amount leaves a
                                // balance and any other change leaves a credit. Example: amount
                                // 5.00, transactions -5.00, new 6.00 gives a balance of 1.00.
                                if (taxCharge.TaxCharge.Amt > taxToModify.Amt)
                                {
                                    AddRecalcResultToList(audit, chargeSource, "RECALC", "I", false, string.Format("{0} amount is {1} and the new amount is {2} with transactions totaling {3}.", taxCharge.SimCode, taxToModify.Amt.ToString("C"), taxCharge.TaxCharge.Amt.ToString("C"), taxToModify.SumOfTransactionDetail.ToString("C")) + "  A balance will occur as a result.", "AP", taxToModify.ChargeId, Guid.Empty);
                                }
                                else
                                {
                                    AddRecalcResultToList(audit, chargeSource, "RECALC", "I", false, string.Format("{0} amount is {1} and the new amount is {2} with transactions totaling {3}.", taxCharge.SimCode, taxToModify.Amt.ToString("C"), taxCharge.TaxCharge.Amt.ToString("C"), taxToModify.SumOfTransactionDetail.ToString("C")) + "  A credit balance will occur as a result.", "AO", taxToModify.ChargeId, Guid.Empty);
                                }
                            }
                            //Prorate adjustments will be recalc'd in charges - no need to prorate again
                            //update charge unit price and lineitembalance.
                            ChargeEngine.ProrateCharge(taxToModify, taxCharge.TaxCharge.Amt, true);
                            // ProrateCharge runs just before this, while taxToModify still holds
                            // its old unit price and amount. Afterwards the new unit price is
                            // copied and the amount is rebuilt as unit price times quantity, with
                            // nulls counted as zero. Example: 1.25 × 2 gives 2.50.
                            taxToModify.UnitPrice = taxCharge.TaxCharge.UnitPrice;
                            taxToModify.Amt = ((taxToModify.UnitPrice ?? 0) * (taxToModify.Quantity ?? 0));



                            //SET taxcharge as chargedata object
                            taxCharge.TaxCharge = taxToModify;

                            //Add to updateList
                            taxUpdatesList.Add(taxCharge);
                        }
                    }
                    else
                    {
                        //Add to creates list - AND Audit
                        taxCreatesList.Add(taxCharge);
                        // New taxes are created in the batch at the end. The audit uses the
                        // computed tax charge's id and amount.
                        AddRecalcResultToList(audit, chargeSource, "RECALC", "I", false, string.Format("{0} is a new tax charge. The new tax amount is {1}.", taxCharge.TaxCharge.ServiceItemId, taxCharge.TaxCharge.Amt.ToString("C")), "AW", taxCharge.TaxCharge.ChargeId, Guid.Empty);
                    }
                }

                //Following compares to the existing tax charges list and deletes tax charges that are no longer valid tax charges
                foreach (ChargeData existingTax in existingChargeTaxes)
                {
                    // Second pass for this parent: an existing tax linked to it whose service item
                    // id is no longer expected is removed. It is zeroed when transaction details
                    // exist and deleted otherwise.
                    if (existingTax.ParentTaxLinkId == charge.ChargeId)
                    {
                        var taxList = chargeTaxes.ToList();

                        if (!taxList.Exists(x => x.SimCode == existingTax.ServiceItemId))
                        {
                            //if transaction detail present set amount to zero
                            if (TransDetailEngine.ChargeTransactionDetailPresent(existingTax.ChargeId))
                            {
                                // A tax that has transaction details is kept and zeroed rather
                                // than deleted. A discount on it adds a warning first.
                                if (transDetailDiscounts.Any(td => td.ChargeId == existingTax.ChargeId))
                                {
                                    AddRecalcResultToList(audit, chargeSource, "RECALC", "W", false, string.Format("{0} has a discount. The current charge amount is {1} and the new charge amount will be $0.00.", existingTax.ServiceItemId, existingTax.Amt.ToString("C")), "R", existingTax.ChargeId, Guid.Empty);
                                }
                                //account for TransDetails
                                if (existingTax.LineItemBalance == 0 && existingTax.SumOfTransactionDetail < 0)
                                {
                                    // For a paid-off tax going to zero, a positive old amount
                                    // leaves a credit and a zero or negative one leaves a balance.
                                    if (existingTax.Amt > 0)
                                    {
                                        AddRecalcResultToList(audit, chargeSource, "RECALC", "I", false, string.Format("{0} amount is {1} and the new amount is {2} with transactions totaling {3}.", existingTax.ServiceItemId, existingTax.Amt.ToString("C"), (0).ToString("C"), existingTax.SumOfTransactionDetail.ToString("C")) + "  A credit balance will occur as a result.", "AO", existingTax.ChargeId, Guid.Empty);
                                    }
                                    else
                                    {
                                        AddRecalcResultToList(audit, chargeSource, "RECALC", "I", false, string.Format("{0} amount is {1} and the new amount is {2} with transactions totaling {3}.", existingTax.ServiceItemId, existingTax.Amt.ToString("C"), (0).ToString("C"), existingTax.SumOfTransactionDetail.ToString("C")) + "  A balance will occur as a result.", "AP", existingTax.ChargeId, Guid.Empty);
                                    }
                                }
                                //Prorate adjustments will be recalc'd in charges - no need to prorate again
                                //update charge unit price from charge adjustments - update charges unit price and lineitembalance.
                                ChargeEngine.ProrateCharge(existingTax, 0, true);
                                // Proration to zero happens before the unit price and amount are
                                // cleared, matching the order used for amount changes above.
                                existingTax.UnitPrice = 0;
                                existingTax.Amt = 0;

                                //SET taxcharge as chargedata object - carrys zero's
                                var placeholderCharge = new ChargeData();
                                // TaxData needs a charge when constructed. A throwaway charge is
                                // used and then replaced by the zeroed existing tax, so the update
                                // writes zeros to that real charge.
                                var taxToDelete = new TaxData(placeholderCharge, 0, existingTax.ServiceItemId, 0);
                                taxToDelete.TaxCharge = existingTax;

                                //add to update list
                                taxUpdatesList.Add(taxToDelete);
                            }
                            else
                            {
                                //Add to deleteList
                                taxDeleteList.Add(existingTax);
                            }
                        }
                    }
                }
            }

            // Batch writes run after both passes in this order: creates, then amount updates, then
            // deletes. Each runs only when its list has items.
            if (taxCreatesList.Any())
            {
                ChargeEngine.CreateTaxCharges(taxCreatesList);
            }
            if (taxUpdatesList.Any())
            {
                ChargeEngine.UpdateTaxChargeAmounts(taxUpdatesList);
            }
            if (taxDeleteList.Any())
            {
                ChargeEngine.DeleteTaxCharges(taxDeleteList);
            }

            return audit;
        }

        public IEnumerable<FinancialTransactionResult> ConvertWipEncounters(IEnumerable<Guid> encounters, MITAREXSigEvents sigEvents, int userid)
        {
            var audit = new List<FinancialTransactionResult>();

            // The first entry method on this instance claims OriginationMethod. Nested entry calls
            // then see a different signature and leave persistence to this method.
            if (OriginationMethod == string.Empty)
                OriginationMethod = GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod());

            // The batch DLL hook may remove encounters. Each removed id gets a "Processing
            // skipped" entry, and the loop only sees the remaining ids.
            encounters = CallPreConvertBatchDllMethod(encounters, audit);

            foreach (var encounter in encounters)
            {
                audit.AddRange(ConvertWipEncounter(encounter, sigEvents, userid));
            }

            // Only the outermost call persists the combined audit of all encounters here.
            if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                AddFinancialTransactionResults(audit);

            return audit;
        }

        public virtual IEnumerable<FinancialTransactionResult> ConvertWipEncounter(Guid encounterId, MITAREXSigEvents sigEvents, int userid, bool includeRental = false)
        {
            var audit = new List<FinancialTransactionResult>();

            if (OriginationMethod == string.Empty)
                OriginationMethod = GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod());

            // The per-encounter DLL hook runs before the encounter is read. A false answer adds a
            // skipped entry with Failure unset and stops processing.
            if (!CallPreConvertEncounterDllMethod(encounterId, audit))
            {
                audit.Add(new FinancialTransactionResult() { SourceId = encounterId, SourceType = "V", Status = "Processing skipped", StatusMessage = "External WipConversion DLL requested that this Encounter not be converted" });
                if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                    AddFinancialTransactionResults(audit);
                return audit;
            }

            PatientEncounterData encounter = EncounterEngine.GetEncounter(encounterId);

            // Validation failures have already added their own entries, so the method only
            // persists them and returns.
            if (!ValidateForWIPEncounterProcessing(encounterId, audit, encounter, includeRental))
            {
                if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                    AddFinancialTransactionResults(audit);

                return audit;
            }

            // Recalculates with charge updates blocked on failure, COB indicators not forced when
            // a price is unchanged, and the WIP flag set. The WIP flag keeps unit price updates
            // but skips user-defined costs and amount recomputation.
            audit.AddRange(RecalculateEncounter(encounter, false, false, true));

            // Any failure from recalculation, including failures on single charges, stops the
            // conversion and adds the failure entry below.
            if (!audit.Any(a => a.Failure))
            {
                try
                {
                    var closingDate = PracticePreferencesEngine.GetClosingDate(encounter.PracticeId);

                    var charges = ChargeEngine.GetChargesBySource(
                        "V",
                        encounterId,
                        true);

                    var coBIndicators = ChargeEngine.GetChargeProcClaimCobIndicators(encounterId, encounter.PracticeId, "V");

                    PatientEncounterData.EncounterStatusEnum encounterStatus;

                    // The first argument to GetEncounterStatus is true only when the encounter has
                    // no first COB payer.
                    if (encounter.Cob1PayerId.IsNullOrEmpty())
                    {
                        encounterStatus = EncounterEngine
                            .GetEncounterStatus(true, coBIndicators, charges);
                    }
                    else
                    {
                        encounterStatus = EncounterEngine
                            .GetEncounterStatus(false, coBIndicators, charges);
                    }

                    // Writes the new status and closing dates using the practice closing date and
                    // the COB indicators read just above.
                    EncounterEngine.UpdateClosingDatesAndStatus(
                        encounterId, encounterStatus, closingDate, coBIndicators,
                        charges, userid);

                    try
                    {
                        // Sig event logging has its own try, so a logging error becomes a warning
                        // instead of reaching the outer catch after the status has been written.
                        LogSigEvents(encounter, encounterStatus.ToString(), sigEvents);
                    }
                    catch (Exception e)
                    {
                        AddRecalcResultToList(audit, encounter, "RECALC", "W", false, string.Format("Unable to log sig event for encounter {0} due to an exception: {1}", encounterId, e.Message), "AF", Guid.Empty, Guid.Empty);
                    }

                    AddRecalcResultToList(audit, encounter, "RECALC", "S", false, "Successfully converted to status " + encounterStatus.ToString(), "AG", Guid.Empty, Guid.Empty);
                }
                catch (Exception ex)
                {
                    // Exceptions from the status steps become a failure entry instead of
                    // propagating to the caller.
                    AddRecalcResultToList(audit, encounter, "RECALC", "F", true, "Conversion of WIP encounter failed due to an exception: " + ex.Message, "AH", Guid.Empty, Guid.Empty);
                }
            }
            else
            {
                // Reached when recalculation produced at least one failure entry; conversion is
                // not attempted.
                AddRecalcResultToList(audit, encounter, "RECALC", "F", true, "Conversion of WIP encounter failed due to recalc failure", "AI", Guid.Empty, Guid.Empty);
            }

            if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                AddFinancialTransactionResults(audit);

            return audit;
        }

        public virtual bool ValidateForWIPEncounterProcessing(Guid encounterId, List<FinancialTransactionResult> reportEntries, PatientEncounterData encounter, bool includeRental = false)
        {
            // The checks run in a fixed order and stop at the first failure, each adding one
            // failure entry with its own code. The encounter may still be null here, and
            // AddRecalcResultToList then writes an entry without source fields.
            if (encounterId == Guid.Empty)
            {
                AddRecalcResultToList(reportEntries, encounter, "RECALC", "F", true, "Invalid Encounter ID", "A", Guid.Empty, Guid.Empty);
                return false;
            }

            if (encounter == null)
            {
                AddRecalcResultToList(reportEntries, encounter, "RECALC", "F", true, "Unable to find encounter for encounter id " + encounterId, "B", Guid.Empty, Guid.Empty);
                return false;
            }

            // Only encounters whose status is "I" can be converted. Any other status is named in
            // the message.
            if (encounter.EncounterStatus != "I")
            {
                AddRecalcResultToList(reportEntries, encounter, "RECALC", "F", true, "Unable to convert encounter because its status is currently " + encounter.EncounterStatus, "C", Guid.Empty, Guid.Empty);
                return false;
            }

            if (!PracticePreferencesEngine.GetUseWIPStatusEncounterInd(encounter.PracticeId))
            {
                AddRecalcResultToList(reportEntries, encounter, "RECALC", "F", true, "Unable to convert encounter since the practice does not process 'In Progress' encounters", "D", Guid.Empty, Guid.Empty);
                return false;
            }

            // When the practice allows the in-progress status to be changed, a non-rental
            // encounter also needs the WIP-conversion-in-progress flag. Rental encounters pass
            // this check regardless.
            if (PracticePreferencesEngine.GetInProgressStatusCanBeChangedInd(encounter.PracticeId))
            {
                if (!EncounterEngine.IsWipConversionInProgress(encounterId) && !encounter.RentalIndicator)
                {
                    AddRecalcResultToList(reportEntries, encounter, "RECALC", "F", true, "Unable to convert encounter since encounter maintenance process flag is not set", "E", Guid.Empty, Guid.Empty);
                    return false;
                }
            }

            // The rental flag must match includeRental exactly: plain conversion rejects rentals
            // and rental conversion rejects non-rentals. Both failures use code F.
            if (!includeRental && encounter.RentalIndicator)
            {
                AddRecalcResultToList(reportEntries, encounter, "RECALC", "F", true, "Unable to convert encounter since it is a rental", "F", Guid.Empty, Guid.Empty);
                return false;
            }

            if (includeRental && !encounter.RentalIndicator)
            {
                AddRecalcResultToList(reportEntries, encounter, "RECALC", "F", true, "Unable to convert encounter since it is not a rental", "F", Guid.Empty, Guid.Empty);
                return false;
            }

            return true;
        }

        public IEnumerable<FinancialTransactionResult> RecalculateEncounters(IEnumerable<Guid> encounters, bool allowChargeUpdatesOnFailure, string strpayer = "", bool bEncPayerChange = false)
        {
            if (OriginationMethod == string.Empty)
                OriginationMethod = GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod());

            var audit = new List<FinancialTransactionResult>();

            // Each id goes through the by-id overload. That call sees OriginationMethod already
            // set, so only this method persists the combined result.
            foreach (var encounter in encounters)
            {
                audit.AddRange(RecalculateEncounter(encounter, allowChargeUpdatesOnFailure, strpayer, bEncPayerChange));
            }

            if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                AddFinancialTransactionResults(audit);

            return audit;
        }

        public IEnumerable<FinancialTransactionResult> RecalculateEncounter(Guid encounterId, bool allowChargeUpdatesOnFailure, string strpayer = "", bool bEncPayerChange = false)
        {
            var audit = new List<FinancialTransactionResult>();

            if (OriginationMethod == string.Empty)
                OriginationMethod = GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod());

            // When the encounter exists, the work passes to the PatientEncounterData overload, and
            // the result is persisted only if this call was the outermost.
            PatientEncounterData encounter = EncounterEngine.GetEncounter(encounterId);

            if (encounter != null)
            {
                audit.AddRange(RecalculateEncounter(encounter, allowChargeUpdatesOnFailure, strpayer, bEncPayerChange));
                if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                    AddFinancialTransactionResults(audit);
                return audit;
            }

            // A missing encounter is reported against an empty PatientEncounterData, so the
            // failure entry carries no source id.
            encounter = new PatientEncounterData();
            AddRecalcResultToList(audit, encounter, "RECALC", "F", true, "Encounter can not be found.  Please contact technical support.", "G", Guid.Empty, Guid.Empty);
            if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                AddFinancialTransactionResults(audit);
            return audit;
        }

        public virtual IEnumerable<FinancialTransactionResult> RecalculateEncounter(PatientEncounterData encounter, bool allowChargeUpdatesOnFailure, string strpayer = "", bool bEncPayerChange = false)
        {
            var audit = new List<FinancialTransactionResult>();

            if (OriginationMethod == string.Empty)
                OriginationMethod = GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod());

            // Forwards with COB indicators forced even when prices are unchanged and the WIP flag
            // off. Ordinary recalculation takes this path.
            audit.AddRange(RecalculateEncounter(encounter, allowChargeUpdatesOnFailure, true, false, strpayer, bEncPayerChange));

            return audit;
        }


        public virtual IEnumerable<FinancialTransactionResult> RecalculateEncounter(PatientEncounterData encounter, bool allowChargeUpdatesOnFailure, bool setCobIndicatorsWhenPriceUnchanged, bool WIPIndicator, string strpayer = "", bool bEncPayerChange = false)
        {
            //This should handle not setting CobIndicators when prices are unchanged (which would apply to taxes and optical management charges as well)

            var audit = new List<FinancialTransactionResult>();

            if (OriginationMethod == string.Empty)
                OriginationMethod = GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod());

            // An encounter without an id cannot be recalculated; the failure entry gets no source
            // fields.
            if (encounter.EncounterId.IsNullOrEmpty())
            {
                AddRecalcResultToList(audit, encounter, "RECALC", "F", true, "Encounter can't be found.  Please contact technical support.", "H", Guid.Empty, Guid.Empty);
                if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                    AddFinancialTransactionResults(audit);
                return audit;
            }

            // Pending task approvals block the whole recalculation before any charge is read.
            if (EncounterEngine.DoPendingTaskApprovalsExist(encounter.EncounterId, encounter.PracticeId))
            {
                AddRecalcResultToList(audit, encounter, "RECALC", "F", true, "Unable to recalculate Encounter.  Encounter contains pending task approvals.", "I", Guid.Empty, Guid.Empty);

                if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                    AddFinancialTransactionResults(audit);
                return audit;
            }

            // Reads the encounter's charges by source type "V", passing true as the third
            // argument, and sorts them into the ones to recalculate.
            var charges = ChargeEngine.GetChargesBySource("V", encounter.EncounterId, true);
            var chargesToCheckForClosed = new List<ChargeData>();

            foreach (var chargeData in charges)
            {
                if (chargeData != null && !chargeData.OptikOrderId.IsNullOrEmpty())
                {
                    AddRecalcResultToList(audit, encounter, "RECALC", "I", false, "Optical management charges will not be recalculated.", "AX", chargeData.ChargeId, Guid.Empty);
                    // When this call is the outermost, the audit is persisted as it stands at each
                    // optical charge found.
                    if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                        AddFinancialTransactionResults(audit);
                }
                else
                {
                    // Only charges that no other charge links to, and that have no LinkId of their
                    // own, are considered. Of those, only the ones ValidateClosedCharge reports as
                    // open are added, so chargesToCheckForClosed holds the open charges.
                    if (!charges.Any(x => x.LinkId == chargeData.ChargeId) && chargeData.LinkId.IsNullOrEmpty())
                    {
                        if (!ValidateClosedCharge(chargeData.ClosingDate, chargeData.OverrideClosingDate, chargeData.CreateTimestamp, chargeData.PracticeId))
                            chargesToCheckForClosed.Add(chargeData);
                    }
                }
            }

            // The payer warning is added only when a payer string is passed, that payer has a
            // line-item authorization or referral, and the caller marks the call as a payer
            // change.
            if (!string.IsNullOrEmpty(strpayer))
            {
                if (EncounterEngine.DoesEncPayerHaveLineItemAuthRef(strpayer))
                {
                    if (bEncPayerChange)
                    {
                        AddRecalcResultToList(audit, encounter, "RECALC", "W", false, "Line item authorization and/or referral existed on original payer. Review encounter payer and update if needed.", "L", Guid.Empty, Guid.Empty);
                        if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                            AddFinancialTransactionResults(audit);
                    }
                }
            }

            // reorderCharges is false in this call because sequencing is done just below for the
            // whole encounter.
            audit.AddRange(RecalculateCharges(encounter, chargesToCheckForClosed, false, allowChargeUpdatesOnFailure, setCobIndicatorsWhenPriceUnchanged, WIPIndicator));

            try
            {
                // A sequencing exception is turned into a warning with the encounter number
                // appended, and recalculation still counts as done.
                ReorderCharges(encounter.EncounterId, "V");
            }
            catch
            {
                AddRecalcResultToList(audit, encounter, "RECALC", "W", false, "Warning: Sequencing charges failed during recalculation.  Sequence charges manually in charge entry." + encounter.EncounterNumber, "P", Guid.Empty, Guid.Empty);
            }

            if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                AddFinancialTransactionResults(audit);

            return audit;
        }


        private IEnumerable<FinancialTransactionResult> RecalculateCharges(
                                                                ChargeSourceData encounter,
                                                                IEnumerable<ChargeData> charges,
                                                                bool allowChargeUpdatesOnFailure,
                                                                bool setCobIndicatorsWhenPriceUnchanged,
                                                                bool bEditCharge = false)
        {
            // Used for single-charge recalculation: charges are resequenced afterwards and the WIP
            // flag is off. Calls with five arguments bind here rather than to the longer overload,
            // because C# prefers the candidate that needs no default values filled in.
            return RecalculateCharges(encounter, charges, true, allowChargeUpdatesOnFailure, setCobIndicatorsWhenPriceUnchanged, false, bEditCharge);
        }

        private IEnumerable<FinancialTransactionResult> RecalculateCharges(
            ChargeSourceData chargeSource,
            IEnumerable<ChargeData> charges,
            bool reorderCharges,
            bool allowChargeUpdatesOnFailure,
            bool setCobIndicatorsWhenPriceUnchanged,
            bool WIPIndicator = false,
            bool bEditCharge = false)
        {
            // Reprices each regular charge from its currently resolved library, rebuilds amounts
            // and balances, and collects the balanced charges for a single update. Tax charges
            // linked to updated charges are then compared, and the charges are optionally
            // resequenced.
            var audit = new List<FinancialTransactionResult>();
            var itemsToUpdate = new List<ChargeData>();

            // Discount transaction details for the whole source are fetched once and reused for
            // every charge and tax.
            var transDetailDiscounts = TransDetailEngine.GetDiscountTransactionDetailsBySource(chargeSource.SourceId);

            // These Where filters are deferred, so they run again each time regularCharges or
            // taxCharges is enumerated.
            var regularCharges = charges.Where(c => !c.IsTaxCharge);

            var taxCharges = charges.Where(c => c.IsTaxCharge);
            // This flag is reset for each charge. When a charge's library changes, the
            // override-price protection is ignored for that charge only.
            bool isSimUpdatedOrChanged = false;

            foreach (var charge in regularCharges)
            {
                // Reset at the top of each pass so that a library change on one charge never lifts
                // the override protection of the next charge.
                isSimUpdatedOrChanged = false;
                if (charge != null && !charge.OptikOrderId.IsNullOrEmpty())
                {
                    AddRecalcResultToList(audit, chargeSource, "RECALC", "I", false, "Optical management charges will not be recalculated.", "AX", charge.ChargeId, Guid.Empty);
                    continue;
                }

                // An unbalanced charge is skipped with a failure. When allowChargeUpdatesOnFailure
                // is false, that failure also blocks every update after the loop.
                if (!ChargeEngine.IsLineItemBalanced(charge))
                {
                    //There are two possible scenarios.  A recalc might fail or not.
                    ////1.  For recalculate all calls, we want to ignore the charge which will be the default.
                    ////2.  For recalculate charge calls or recalculate encounter when selecting Update All Charges, we want to not update any charges, send a warning message to audit, and return.
                    AddRecalcResultToList(audit, chargeSource, "RECALC", "F", true, string.Format("{0} cannot be recalculated because the charge is not in Balance.  Please review and update Balance Control.", charge.ServiceItemId), "K", charge.ChargeId, Guid.Empty);
                    continue;
                }

                // The source's primary payer is copied onto the charge so that the pricing context
                // below uses it.
                charge.PrimaryPayer = chargeSource.PrimaryPayer;

                var serviceItemData = InitializeServiceItemDataForEncounter(
                                                                            charge.EnterpriseId,
                                                                            charge.PracticeId,
                                                                            charge.SourceId,
                                                                            charge.LocationId,
                                                                            charge.RenderingId,
                                                                            charge.PrimaryPayer,
                                                                            new Guid(charge.ServiceItemLibraryId.ToString()),
                                                                            charge.ServiceItemId,
                                                                            charge.BeginDateOfService == null ? DateTime.MinValue : Convert.ToDateTime(charge.BeginDateOfService),
                                                                            charge.PlaceOfService
                                                                            );

                var resultAudit = new ResultAudit();
                var serviceDate = serviceItemData.ServiceDate;
                // The ServiceDate property goes through a local variable, while the other fields
                // are overridden in place through ref.
                SetOverridesForEncounter(serviceItemData.SourceId, ref serviceItemData.EnterpriseId, ref serviceItemData.PracticeId,
                    ref serviceItemData.ProviderId, ref serviceItemData.PayerId, ref serviceItemData.LocationId, ref serviceDate, ref resultAudit);
                serviceItemData.ServiceDate = serviceDate;
                CommonData.ServiceItemLibrarySource librarySource;
                // The first library in the list is the one the charge will be priced from.
                var simLibs = GetSimLibIdsByServiceItemData(serviceItemData, ref resultAudit, out librarySource).ToList();
                serviceItemData.SimLibraryId = simLibs[0].SimLib;
                // Example: a charge stored in library L1, where the lookup now puts L2 first,
                // turns the flag on, and any price override on this charge is ignored below.
                if (charge.ServiceItemLibraryId != simLibs[0].SimLib)
                {
                    isSimUpdatedOrChanged = true;
                }
                var secondaryLibraryId = Guid.Empty;
                // A second library is only a fallback; whether the SIM exists there is checked
                // later.
                if (simLibs.Count > 1) // secondary library, we don't know if SIM exists here yet
                {
                    secondaryLibraryId = simLibs[1].SimLib;
                }

                // This writes the primary library into the charge before the SIM lookup, so
                // SetServiceItemDataFromChargeDataFor searches the newly chosen library first and
                // the secondary one after it.
                SetChargeDataFromServiceItemData(charge, serviceItemData);

                try
                {
                    var errorMessage = string.Empty;
                    serviceItemData = SetServiceItemDataFromChargeDataFor(serviceItemData, charge, ref errorMessage, secondaryLibraryId);

                    if (!string.IsNullOrEmpty(errorMessage))
                    {
                        // The lookup's message ends with a space, so this suffix completes the
                        // sentence; the charge then fails and is skipped.
                        errorMessage += "and will not be recalculated.";
                        AddRecalcResultToList(audit, chargeSource, "RECALC", "F", true, errorMessage, "M", charge.ChargeId, Guid.Empty);
                        continue;
                    }
                }
                catch (ArgumentNullException ex)
                {
                    // Missing service item or library ids fail only this charge, with the
                    // exception text as the message.
                    AddRecalcResultToList(audit, chargeSource, "RECALC", "F", true, ex.Message, "M", charge.ChargeId, Guid.Empty);
                    continue;
                }

                // Prices the fully filled ServiceItemData. The result supplies the unit price, the
                // user-defined prices and the library id used below.
                var sim = ServiceItemEngine.GetPrice(serviceItemData);

                // Errors while turning the pricing audit into entries are ignored, so
                // recalculation continues without those debug rows.
                try
                {
                    var audits = ConvertParmsAuditToFinancialTransactionResults(sim.Audit, sim.PracticeId, chargeSource.SourceId, chargeSource.SourceNumber, "RECALC", chargeSource.SourceType, charge.ModifiedBy, charge.ServiceItemId, charge.ChargeId);
                    audit.AddRange(audits);
                }
                catch
                {
                }

                var unitPrice = sim.Price;

                // The discount warning appears when the price changes or the charge had no unit
                // price. It reports the old and new line amounts, counting a null quantity as
                // zero.
                if (unitPrice != charge.UnitPrice || charge.UnitPrice == null)
                {
                    if (transDetailDiscounts.Any(td => td.ChargeId == charge.ChargeId))
                    {
                        AddRecalcResultToList(audit, chargeSource, "RECALC", "W", false, string.Format("{0} has a discount. The current charge amount is {1} and the new charge amount will be {2}.", charge.ServiceItemId, (charge.UnitPrice.Value * (charge.Quantity ?? 0)).ToString("C"), (sim.Price * (charge.Quantity ?? 0)).ToString("C")), "R", charge.ChargeId, Guid.Empty);
                    }
                }
                // Anesthesia charges keep their unit price and amount; for them only the balance
                // and library are refreshed below.
                if (!charge.AnesthesiaBillingIndicator)
                {
                    charge.UnitPrice = unitPrice;
                    // The WIP flag and the edit flag both leave user-defined costs untouched.
                    if (!WIPIndicator)
                    {
                        //Recalculate user cost if needed
                        if (!bEditCharge)
                        {
                            //Null-safe method of comparing two nullables. Please leave for consistency.
                            if (sim.UserDefinedPrice1 != charge.UserDefinedUnitPrice1 || !(sim.UserDefinedPrice1 == charge.UserDefinedUnitPrice1))
                            {
                                charge.UserDefinedUnitPrice1 = sim.UserDefinedPrice1;
                                charge.UserDefinedAmt1 = charge.Quantity * sim.UserDefinedPrice1;
                            }
                            //Null-safe method of comparing two nullables. Please leave for consistency.
                            if (sim.UserDefinedPrice2 != charge.UserDefinedUnitPrice2 || !(sim.UserDefinedPrice2 == charge.UserDefinedUnitPrice2))
                            {
                                charge.UserDefinedUnitPrice2 = sim.UserDefinedPrice2;
                                charge.UserDefinedAmt2 = charge.Quantity * sim.UserDefinedPrice2;
                            }
                        }
                    }

                    // A price override is respected unless this charge changed
                    // library.
                    if (!charge.OverrideIndicator || isSimUpdatedOrChanged)
                    {
                        // The amount is recomputed only outside WIP conversion and outside charge
                        // edits; otherwise only the unit price changed above.
                        if (!WIPIndicator)
                        {
                            if (!bEditCharge)
                            {
                                // Example: unit price 40 and quantity 3 give 120. If the charge
                                // was 100 and fully paid with -100 in transactions, the balance
                                // entry is added, and the balance later becomes 120 + (-100) = 20.
                                var newValue = unitPrice * (charge.Quantity ?? 0);

                                if (charge.LineItemBalance == 0 && charge.SumOfTransactionDetail < 0)
                                {
                                    if (newValue > charge.Amt)
                                    {
                                        AddRecalcResultToList(audit, chargeSource, "RECALC", "I", false, string.Format("{0} amount is {1} and the new amount is {2} with transactions totaling {3}.", charge.ServiceItemId, charge.Amt.ToString("C"), newValue.ToString("C"), charge.SumOfTransactionDetail.ToString("C")) + "  A balance will occur as a result.", "AN", charge.ChargeId, Guid.Empty);
                                    }
                                    else if (newValue < charge.Amt)
                                    {
                                        AddRecalcResultToList(audit, chargeSource, "RECALC", "I", false, string.Format("{0} amount is {1} and the new amount is {2} with transactions totaling {3}.", charge.ServiceItemId, charge.Amt.ToString("C"), newValue.ToString("C"), charge.SumOfTransactionDetail.ToString("C")) + "  A credit balance will occur as a result.", "AM", charge.ChargeId, Guid.Empty);
                                    }
                                }

                                // Proration runs while the charge still holds its old amount, and
                                // only then is the new amount stored.
                                ChargeEngine.ProrateCharge(charge, newValue, setCobIndicatorsWhenPriceUnchanged);

                                charge.Amt = newValue;
                            }
                        }
                    }
                }

                // The balance is rebuilt for every charge that reaches this point, including
                // anesthesia, WIP and edited charges whose amount did not change.
                charge.LineItemBalance = charge.Amt + charge.SumOfTransactionDetail;


                // The stored library becomes the library of the priced result.
                charge.ServiceItemLibraryId = sim.SimLibraryId;

                // The balance is checked a second time after repricing, because the new amount can
                // break a balance that held before.
                if (!ChargeEngine.IsLineItemBalanced(charge))
                {
                    //There are two possible scenarios.  A recalc might fail or not
                    ////1.  For recalculate all calls, we want to add the charge item to the audit and the failure indicator should be true
                    ////2.  For recalculate charge calls or recalculate encounter when selecting Update All Charges, we want to not update any charges, send a failure to audit, and return.
                    AddRecalcResultToList(audit, chargeSource, "RECALC", "F", true, string.Format("{0} cannot be recalculated because the charge is out of Balance.  Please review and update Balance Control.", charge.ServiceItemId), "K", charge.ChargeId, Guid.Empty);
                }
                else
                {
                    // A negative balance is still saved, but with a credit warning.
                    if (charge.LineItemBalance < 0)
                    {
                        AddRecalcResultToList(audit, chargeSource, "RECALC", "W", false, string.Format("{0} will create a credit balance.", charge.ServiceItemId), "AJ", charge.ChargeId, Guid.Empty);
                    }

                    itemsToUpdate.Add(charge);
                }
            }

            // With allowChargeUpdatesOnFailure false, any failure entry collected so far, from any
            // charge, returns before a single charge or tax is written and before the success
            // entry.
            if (!allowChargeUpdatesOnFailure)
            {
                if (audit.Any(a => a.Failure))
                {
                    return audit; //returning a not validated audit.
                }
            }

            if (itemsToUpdate.Count > 0)
            {
                // Charge amounts are saved before the taxes are compared, since the tax
                // computation reads these updated charges.
                ChargeEngine.UpdateChargeAmounts(itemsToUpdate);
                var taxChargesForCharges = new List<ChargeData>();
                foreach (var charge in itemsToUpdate)
                {
                    // Only tax charges whose parent was updated are collected; taxes of skipped
                    // charges are left as they are.
                    if (taxCharges.Any(x => x.ParentTaxLinkId == charge.ChargeId))
                    {
                        taxChargesForCharges.AddRange(taxCharges.Where(x => x.ParentTaxLinkId == charge.ChargeId));
                    }
                }

                var updatedTaxCharges = RecalculateTaxes(chargeSource, itemsToUpdate, taxChargesForCharges, transDetailDiscounts);
                audit.AddRange(updatedTaxCharges);

                if (reorderCharges)
                {
                    try
                    {
                        // Sequences using source type "V" and the chargeSource id.
                        ReorderCharges(chargeSource.SourceId, "V");
                    }
                    catch
                    {
                        AddRecalcResultToList(audit, chargeSource, "RECALC", "W", false, "Warning: Sequencing charges failed for this encounter.", "P", Guid.Empty, Guid.Empty);
                    }
                }
            }

            // The success entry is added whenever the early return was not taken, even when some
            // charges failed along the way.
            AddRecalcResultToList(audit, chargeSource, "RECALC", "S", false, "Encounter was successfully recalculated.", "Q", Guid.Empty, Guid.Empty);

            return audit;
        }
        public IEnumerable<FinancialTransactionResult> RecalculateChargeForEncounter(Guid chargeId, Guid encounterId, bool bEditCharge = false)
        {
            PatientEncounterData encounter = EncounterEngine.GetEncounter(encounterId);
            var audit = new List<FinancialTransactionResult>();

            if (OriginationMethod == string.Empty)
                OriginationMethod = GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod());

            if (encounter != null)
            {
                // Reads all charges of the encounter so that the selected charge and its linked
                // tax charges can be found in one list.
                var chargeDatas = ChargeEngine.GetChargesBySource("V", encounterId);
                var selectedChargeData =
                    chargeDatas.Where(x => x.ChargeId == chargeId).FirstOrDefault();

                // The optical check comes before the null check; a missing charge passes it and
                // fails just below.
                if (selectedChargeData != null && !selectedChargeData.OptikOrderId.IsNullOrEmpty())
                {
                    AddRecalcResultToList(audit, encounter, "RECALC", "I", false, "Optical management charges will not be recalculated.", "AX", chargeId, Guid.Empty);
                    if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                        AddFinancialTransactionResults(audit);
                    return audit;
                }

                if (selectedChargeData == null)
                {
                    AddRecalcResultToList(audit, encounter, "RECALC", "F", true, "Charge cannot be found.  Please contact technical support.", "AK", chargeId, Guid.Empty);
                    if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                        AddFinancialTransactionResults(audit);
                    return audit;
                }

                // A tax charge cannot be recalculated on its own; only its parent drives tax
                // changes.
                if (selectedChargeData.IsTaxCharge)
                {
                    AddRecalcResultToList(audit, encounter, "RECALC", "F", true, "Charge is a tax charge.  Cannot recalculate only a tax charge.  Please contact technical support.", "AL", chargeId, Guid.Empty);
                    if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                        AddFinancialTransactionResults(audit);
                    return audit;
                }

                // A closed charge fails here, whereas encounter-wide recalculation silently leaves
                // closed charges out.
                if (ValidateClosedCharge(selectedChargeData.ClosingDate, selectedChargeData.OverrideClosingDate, selectedChargeData.CreateTimestamp, selectedChargeData.PracticeId))
                {
                    AddRecalcResultToList(audit, encounter, "RECALC", "F", true, string.Format("{0} cannot be recalculated because the charge is Closed.  Please review and update the charge.", selectedChargeData.ServiceItemId), "AP", selectedChargeData.ChargeId, Guid.Empty);
                    if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                        AddFinancialTransactionResults(audit);
                    return audit;
                }

                var selectedChargeDatas = new List<ChargeData>();
                //add the charge for recalc
                selectedChargeDatas.Add(selectedChargeData);

                // The parent's tax charges are included so that RecalculateCharges can split them
                // off and compare them after the parent is updated.
                var associatedTaxCharges = chargeDatas.Where(x => x.ParentTaxLinkId == chargeId);

                selectedChargeDatas.AddRange(associatedTaxCharges);

                // With bEditCharge true, user-defined costs and the line amount stay as they are;
                // only the unit price, balance and library change.
                audit.AddRange(RecalculateCharges(encounter, selectedChargeDatas, true, true, bEditCharge));
                if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                    AddFinancialTransactionResults(audit);
                return audit;
            }
            else
                encounter = new PatientEncounterData();
            // Reached only when the encounter was not found; the entry therefore carries no source
            // id.
            AddRecalcResultToList(audit, encounter, "RECALC", "F", true, "Encounter cannot be found.  Please contact technical support.", "H", Guid.Empty, Guid.Empty);
            if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                AddFinancialTransactionResults(audit);
            return audit;
        }

        private void InitializeNullableTypesForRecalcFor(ChargeData chargeData)
        {
            // A null primary payer becomes Guid.Empty; a payer already set is left alone.
            if (!chargeData.PrimaryPayer.HasValue)
            {
                chargeData.PrimaryPayer = Guid.Empty;
            }
        }

        public IEnumerable<FinancialTransactionResult> RecalculateChargeForInvoice(Guid chargeId, Guid invoiceId)
        {

            if (OriginationMethod == string.Empty)
                OriginationMethod = GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod());

            var invoice = InvoiceEngine.GetInvoice(invoiceId);
            var audit = new List<FinancialTransactionResult>();
            if (invoice != null)
            {
                // The charge is read by its id alone.
                var charge = ChargeEngine.GetChargeById(chargeId);
                if (charge != null)
                {

                    if (!charge.OptikOrderId.IsNullOrEmpty())
                    {
                        AddRecalcResultToList(audit, invoice, "RECALC", "I", false, "Optical management charges will not be recalculated.", "AX", chargeId, Guid.Empty);
                        if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                            AddFinancialTransactionResults(audit);
                        return audit;
                    }

                    if (ValidateClosedCharge(charge.ClosingDate, charge.OverrideClosingDate, charge.CreateTimestamp, charge.PracticeId))
                    {
                        AddRecalcResultToList(audit, invoice, "RECALC", "F", true, string.Format("{0} cannot be recalculated because the charge is Closed.  Please review and update the charge.", charge.ServiceItemId), "AP", charge.ChargeId, Guid.Empty);
                        if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                            AddFinancialTransactionResults(audit);
                        return audit;
                    }

                    var chargesToRecalc = new List<ChargeData>();
                    chargesToRecalc.Add(charge);
                    // Invoice charges go through the same recalculation with updates allowed on
                    // failure and COB indicators forced. Tax charges are not added here.
                    audit.AddRange(RecalculateCharges(invoice, chargesToRecalc, true, true, false));
                    if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                        AddFinancialTransactionResults(audit);
                    return audit;
                }
            }
            else
                invoice = new InvoicesData();
            // Reached when either the invoice or the charge is missing. For a missing charge, the
            // loaded invoice is the source of the entry.
            AddRecalcResultToList(audit, invoice, "RECALC", "F", true, "Unable to recalculate charge because encounter could not be found", "G", chargeId, Guid.Empty);
            if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                AddFinancialTransactionResults(audit);
            return audit;
        }


        #region Rental WIP Encounter Processing Methods

        public virtual IEnumerable<FinancialTransactionResult> ConvertRentalWipEncounters(IEnumerable<Guid> encounters, MITAREXSigEvents sigEvents, int userid)
        {
            if (OriginationMethod == string.Empty)
                OriginationMethod = GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod());

            var audit = new List<FinancialTransactionResult>();

            foreach (var encounter in encounters)
            {
                // Conversion only, with no copy forward, so the dates are passed as null.
                audit.AddRange(ConvertRentalWipEncounter(encounter, sigEvents, false, null, null, null, userid));
            }

            if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                AddFinancialTransactionResults(audit);

            return audit;
        }

        public virtual IEnumerable<FinancialTransactionResult> ConvertRentalWipEncountersAndCopyForward(IEnumerable<Guid> encounters, MITAREXSigEvents sigEvents, DateTime newFromDate, DateTime newToDate, DateTime nextBillDate, int userid)
        {
            if (OriginationMethod == string.Empty)
                OriginationMethod = GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod());

            var audit = new List<FinancialTransactionResult>();

            foreach (var encounter in encounters)
            {
                // Every encounter is copied forward with the same dates.
                audit.AddRange(ConvertRentalWipEncounter(encounter, sigEvents, true, newFromDate, newToDate, nextBillDate, userid));
            }

            if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                AddFinancialTransactionResults(audit);

            return audit;
        }

        private IEnumerable<FinancialTransactionResult> ConvertRentalWipEncounter(Guid encounterId, MITAREXSigEvents sigEvents, bool copyForward, DateTime? newFromDate, DateTime? newToDate, DateTime? nextBillDate, int userid)
        {
            var audit = new List<FinancialTransactionResult>();

            // Read before conversion, so the rental flag and encounter number come from the
            // encounter as it was.
            PatientEncounterData originalEncounter = EncounterEngine.GetEncounter(encounterId);

            // includeRental is true, so only rental encounters pass validation inside
            // ConvertWipEncounter.
            var conversionResults = ConvertWipEncounter(encounterId, sigEvents, userid, true);

            audit.AddRange(conversionResults);

            // Success means no entry from the conversion is marked as a failure.
            var success = !audit.Where(x => x.Failure).Any();

            if (success)
            {
                if (originalEncounter.RentalIndicator)
                {
                    if (copyForward)
                    {
                        // Copy forward goes on only when the engine confirms the encounter may be
                        // copied; a false result is reported as no rental units left.
                        var encounterValid = EncounterEngine.ValidateEncounterForCopyForward(originalEncounter.EncounterId, originalEncounter.PersonId, originalEncounter.PracticeId);

                        if (encounterValid)
                        {
                            // Creates the new encounter with status "I". Guid.Empty signals that
                            // creation failed.
                            var newEncounterId = EncounterEngine.CopyForwardEncounterForRental(originalEncounter, audit, copyForward, newFromDate, newToDate, nextBillDate, "I");

                            success = newEncounterId != Guid.Empty;

                            if (success)
                            {
                                // copyForward is true only when called from
                                // ConvertRentalWipEncountersAndCopyForward, which passes non-null
                                // dates, so .Value is safe here.
                                var copyForwardResult = CopyForwardChargesForRentalEncounter(originalEncounter.EncounterId, newEncounterId, newFromDate.Value, newToDate.Value, "I");
                                audit.AddRange(copyForwardResult);
                            }
                            else
                            {
                                AddRecalcResultToList(audit, originalEncounter, "RECALC", "F", true, string.Format("Encounter {0} Failed to copy forward", originalEncounter.EncounterNumber), "S", Guid.Empty, Guid.Empty);
                            }
                        }
                        else
                        {
                            AddRecalcResultToList(audit, originalEncounter, "RECALC", "F", true, string.Format("Encounter {0} does not have any more rental units left.", originalEncounter.EncounterNumber), "T", Guid.Empty, Guid.Empty);
                        }
                    }
                }
                else
                {
                    AddRecalcResultToList(audit, originalEncounter, "RECALC", "W", false, string.Format("Encounter {0} is not a rental encounter.", originalEncounter.EncounterNumber), "U", Guid.Empty, Guid.Empty);
                }
            }
            else
            {
                // When the encounter was never found, the message uses the raw id instead of an
                // encounter number.
                AddRecalcResultToList(audit, originalEncounter, "RECALC", "F", true, string.Format("WIP conversion failed for encounter {0}.  Cannot create a new encounter.", originalEncounter == null ? (object)encounterId : originalEncounter.EncounterNumber), "V", Guid.Empty, Guid.Empty);
            }

            return audit;
        }

        public virtual IEnumerable<FinancialTransactionResult> CopyForwardChargesForRentalEncounter(Guid encounterIdToCopyFrom, Guid encounterIdToCopyTo, DateTime beginServiceDate, DateTime endServiceDate, string chargeStatus)
        {
            var audit = new List<FinancialTransactionResult>();

            if (OriginationMethod == string.Empty)
                OriginationMethod = GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod());

            // The argument checks throw before anything is read, unlike the data problems below,
            // which become audit entries.
            if (encounterIdToCopyFrom == Guid.Empty) throw new ArgumentException("Attempt to copy forward charges for an empty Encounter source.  Please contact technical support.");
            if (encounterIdToCopyTo == Guid.Empty) throw new ArgumentException("Attempt to copy forward charges for an empty Encounter target.  Please contact technical support.");
            if (string.IsNullOrEmpty(chargeStatus)) throw new ArgumentException("Charge status is null or empty and should not be.  Please contact technical support.");

            PatientEncounterData newEncounter = EncounterEngine.GetEncounter(encounterIdToCopyTo);

            if (newEncounter == null)
            {
                // With no target encounter, the entry is built against a stub that carries only
                // the source encounter id.
                AddRecalcResultToList(audit, new PatientEncounterData { EncounterId = encounterIdToCopyFrom }, "RECALC", "W", false, "Copy charges failed.  Unable to find new chargeSource", "W", Guid.Empty, Guid.Empty);
                if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                    AddFinancialTransactionResults(audit);
                return audit;
            }

            var charges = ChargeEngine.GetChargesBySource("V", encounterIdToCopyFrom);

            if (charges.ToList().Count == 0)
            {
                AddRecalcResultToList(audit, newEncounter, "RECALC", "S", false, "No charges exist to copy forward.", "X", Guid.Empty, Guid.Empty);
                if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                    AddFinancialTransactionResults(audit);
                return audit;
            }
            // An empty payer id becomes null, so the new charges and procedures carry no payer
            // rather than an empty Guid.
            Guid? payerId = EncounterEngine.GetEncounterPayerIdBy(encounterIdToCopyTo);
            if (payerId == Guid.Empty)
                payerId = null;
            var detailCharges = charges.Where(c => !c.IsTaxCharge);

            // This warning comes before the loop, which then finds nothing and ends with the
            // "cannot copy forward" warning.
            if (detailCharges.ToList().Count == 0)
                AddRecalcResultToList(audit, newEncounter, "RECALC", "W", false, "No non-tax charges exist on this chargeSource to copy forward, but tax charges do exist.", "Y", Guid.Empty, Guid.Empty);

            var chargesEntry = new List<ChargeData>();
            var patientProceduresEntry = new List<PatientProcedureData>();
            foreach (ChargeData chargeData in detailCharges)
            {
                // Each old charge object is reused as the new charge; its source, payer, id, dates
                // and amounts are overwritten in place.
                chargeData.SourceId = encounterIdToCopyTo;
                chargeData.PrimaryPayer = payerId;

                // Pricing context uses the new begin date as the service date, so SIM lookups and
                // prices follow the new rental period.
                var serviceItemData = InitializeServiceItemDataForEncounter(
                                                                            chargeData.EnterpriseId,
                                                                            chargeData.PracticeId,
                                                                            encounterIdToCopyTo,
                                                                            chargeData.LocationId,
                                                                            chargeData.RenderingId,
                                                                            payerId,
                                                                            new Guid(chargeData.ServiceItemLibraryId.ToString()),
                                                                            chargeData.ServiceItemId,
                                                                            beginServiceDate,
                                                                            chargeData.PlaceOfService
                );

                var resultAudit = new ResultAudit();
                var serviceDate = serviceItemData.ServiceDate;
                SetOverridesForEncounter(serviceItemData.SourceId, ref serviceItemData.EnterpriseId, ref serviceItemData.PracticeId,
                    ref serviceItemData.ProviderId, ref serviceItemData.PayerId, ref serviceItemData.LocationId, ref serviceDate, ref resultAudit);
                serviceItemData.ServiceDate = serviceDate;
                CommonData.ServiceItemLibrarySource librarySource;
                var simLibs = GetSimLibIdsByServiceItemData(serviceItemData, ref resultAudit, out librarySource).ToList();
                // The primary library is set on the ServiceItemData only; unlike recalculation,
                // the charge's own library id is not replaced here.
                serviceItemData.SimLibraryId = simLibs[0].SimLib;
                var secondaryLibraryId = Guid.Empty;

                if (simLibs.Count > 1) // secondary library, we don't know if SIM exists here yet
                {
                    secondaryLibraryId = simLibs[1].SimLib;
                }

                try
                {
                    var errorMessage = string.Empty;
                    // Because the charge's stored library is unchanged, the SIM is searched in
                    // that library first and then in the secondary one.
                    serviceItemData = SetServiceItemDataFromChargeDataFor(serviceItemData, chargeData, ref errorMessage, secondaryLibraryId);

                    if (!string.IsNullOrEmpty(errorMessage))
                    {
                        errorMessage += "please review for corrections.";
                        AddRecalcResultToList(audit, newEncounter, "RECALC", "W", false, errorMessage, "Z", Guid.Empty, Guid.Empty);
                        continue;
                    }
                }
                catch (ArgumentNullException)
                {
                    // A missing service item or library id only skips this charge with a warning.
                    AddRecalcResultToList(audit, newEncounter, "RECALC", "W", false, "Service Item for charge is no longer valid for the Sim Library", "AA", Guid.Empty, Guid.Empty);
                    continue;
                }

                // KLUDGE: UPDATING SIM PRICE AND MODIFIERS
                serviceItemData = ServiceItemEngine.GetPrice(serviceItemData);

                // The closing date is cleared so that the new charge starts open.
                chargeData.ClosingDate = null;
                FillOutChargeObjectForCopyForward(newEncounter.RentalIndicator, serviceItemData, chargeData, payerId, chargeStatus, beginServiceDate, endServiceDate);

                chargesEntry.Add(chargeData);
            }

            if (chargesEntry.Count > 0)
            {
                // Procedures are prepared before saving because this step rewrites or clears each
                // charge's EmrUniqId.
                patientProceduresEntry = GetPatientProceduresToCopyForwardFor(chargesEntry);

                // Charges and procedures are added in one engine call. Taxes and sequencing follow
                // only when that call reports success.
                if (ChargeEngine.AddPatientProceduresAndChargesForNewRentalEnc(chargesEntry, patientProceduresEntry))
                {
                    CreateTaxForCharges(chargesEntry);

                    try
                    {
                        ReorderCharges(encounterIdToCopyTo, "V");
                    }
                    catch
                    {
                        AddRecalcResultToList(audit, newEncounter, "RECALC", "W", false, "Sequencing charges failed for this encounter.", "P", Guid.Empty, Guid.Empty);
                    }
                }
                else
                {
                    // On failure, the warning is persisted and the method returns before the
                    // success entry is added.
                    AddRecalcResultToList(audit, newEncounter, "RECALC", "W", false, "Charges could not be successfully copied for this encounter.", "AC", Guid.Empty, Guid.Empty);

                    if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                        AddFinancialTransactionResults(audit);

                    return audit;
                }

                AddRecalcResultToList(audit, newEncounter, "RECALC", "S", false, "Charges successfully created for encounter copy forward.", "AD", Guid.Empty, Guid.Empty);
            }
            else
            {
                AddRecalcResultToList(audit, newEncounter, "RECALC", "W", false, "Charges were detected to copy forward, but cannot copy forward.", "AE", Guid.Empty, Guid.Empty);
            }

            if (OriginationMethod == GetCurrentMethodNamewithParameters(System.Reflection.MethodBase.GetCurrentMethod()))
                AddFinancialTransactionResults(audit);

            return audit;
        }
        //This may become a protected method if there is an IServiceItemData interface.
        private ServiceItemData SetNewServiceItemDataToOriginalServiceItemData(ServiceItemData existingServiceItem, ServiceItemData newServiceItem)
        {
            // Copies the request context from existingServiceItem onto the SIM looked up from the
            // library, keeping the SIM's own fields such as price and id. PlaceOfService is copied
            // only when set, so otherwise the SIM's value stays.
            newServiceItem.EnterpriseId = existingServiceItem.EnterpriseId;
            newServiceItem.PracticeId = existingServiceItem.PracticeId;
            newServiceItem.SourceId = existingServiceItem.SourceId;
            newServiceItem.SourceType = existingServiceItem.SourceType;
            newServiceItem.EncounterTimeStamp = existingServiceItem.EncounterTimeStamp;
            newServiceItem.LocationId = existingServiceItem.LocationId;
            newServiceItem.ProviderId = existingServiceItem.ProviderId;
            newServiceItem.PayerId = existingServiceItem.PayerId;
            newServiceItem.AssignBenefitsCode = existingServiceItem.AssignBenefitsCode;
            newServiceItem.PricingRegionLibraryId = existingServiceItem.PricingRegionLibraryId;
            newServiceItem.ServiceDate = existingServiceItem.ServiceDate;
            newServiceItem.ServiceItemLibrarySource = existingServiceItem.ServiceItemLibrarySource;
            newServiceItem.Audit = existingServiceItem.Audit;
            if (!string.IsNullOrEmpty(existingServiceItem.PlaceOfService))
            {
                newServiceItem.PlaceOfService = existingServiceItem.PlaceOfService;
            }

            return newServiceItem;
        }

        private bool ReorderCharges(Guid sourceId, string sourceType)
        {
            bool result = false;

            // A blank source type returns false without reading charges; a null charge list also
            // returns false.
            if (string.IsNullOrWhiteSpace(sourceType))
                return false;

            var charges = ChargeEngine.GetChargesBySource(sourceType, sourceId, true);

            if (charges != null)
            {
                //Remove OIDs
                charges = charges.Where(c => c.OptikOrderId.IsNullOrEmpty());

                // Optical order charges are left out, so only the remaining charges get new
                // sequence numbers, which are then saved.
                var chargeList = ChargeEngine.ReorderChargeSequenceNumbers(charges);

                ChargeEngine.UpdateChargeSequenceNumbers(chargeList);

                result = true;
            }

            return result;
        }

        private void FillOutChargeObjectForCopyForward(bool EncounterRentalIndicator, ServiceItemData sim, ChargeData chargeData, Guid? payerId, string chargeStatus, DateTime beginDateOfService, DateTime endDateOfService)
        {
            // A new ChargeId makes the reused object a new charge rather than an update of the old
            // one.
            chargeData.ChargeId = Guid.NewGuid();
            chargeData.BeginDateOfService = beginDateOfService;
            chargeData.EndDateOfService = endDateOfService;
            // Amt starts at the SIM price for every copied charge. Unit price and quantity keep
            // their old values unless the rental rule below changes them.
            chargeData.Amt = sim.Price;
            chargeData.ServiceItemLibraryId = sim.SimLibraryId;
            chargeData.StatementAgingDate = PracticePreferencesEngine.GetSystemDate();
            chargeData.Status = chargeStatus;

            if (EncounterRentalIndicator)
            {
                int iRentalUnitsDuration = 0;
                // A value of "1" selects day counting and "2" month counting. Any other value
                // leaves the duration at 0, which keeps the quantity.
                if (sim.RentalDurationPerUnit == "1")
                    iRentalUnitsDuration = CalculateRentalUnitsDurationByDays(chargeData);
                else if (sim.RentalDurationPerUnit == "2")
                    iRentalUnitsDuration = CalculateRentalUnitsDurationByMonths(chargeData);

                //only adjust quantity (amt) if found rental duration is greater than zero and VO13 unit price is greater than zero and VO13 quantity is greater than zero
                if ((0 < iRentalUnitsDuration) && (0 < Convert.ToDecimal(chargeData.UnitPrice)) && (0 < Convert.ToDecimal(chargeData.Quantity)))
                {
                    // Example: unit price 15, Jan 1 to Jan 31 counted by days gives 31 units and
                    // an amount of 465. Convert.ToDecimal turns a null unit price or quantity into
                    // 0, which prevents this change.
                    chargeData.Quantity = iRentalUnitsDuration;
                    chargeData.Amt = (Convert.ToDecimal(chargeData.UnitPrice) * Convert.ToDecimal(chargeData.Quantity));
                }
            }

            // Buckets are computed after the amount is final, using the new encounter's payer,
            // which may be null.
            ChargeEngine.CalculateBucketsForANewCharge(chargeData, payerId);

        }

        private int CalculateRentalUnitsDurationByDays(ChargeData chargeData)
        {
            int rentalUnitsDuration = 0;
            // Null dates convert to DateTime.MinValue. Both dates are set just before this call in
            // copy forward.
            rentalUnitsDuration = Convert.ToDateTime(chargeData.EndDateOfService).Subtract(Convert.ToDateTime(chargeData.BeginDateOfService)).Days;
            // The count includes both end days. Example: Jan 1 to Jan 10 is 9 days apart, and
            // adding one gives 10 units.
            rentalUnitsDuration++;
            return rentalUnitsDuration;
        }

        private int CalculateRentalUnitsDurationByMonths(ChargeData chargeData)
        {
            int rentalUnitsDuration = 0;

            DateTime beginDateOfService = Convert.ToDateTime(chargeData.BeginDateOfService);
            DateTime endDateOfService = Convert.ToDateTime(chargeData.EndDateOfService);

            // DateDiffMonth counts the month boundaries crossed and ignores the day of the month.
            int monthDiff = SqlMethods.DateDiffMonth(Convert.ToDateTime(chargeData.BeginDateOfService), Convert.ToDateTime(chargeData.EndDateOfService));

            // The begin date is moved forward by that many months and then back one day; any day
            // left after that date adds a partial month.
            DateTime newBeginDateRentalMonths = beginDateOfService.AddMonths(monthDiff);
            newBeginDateRentalMonths = newBeginDateRentalMonths.AddDays(-1);

            int newEndDateRentalMonths = SqlMethods.DateDiffDay(newBeginDateRentalMonths, endDateOfService);

            // Example: Jan 15 to Mar 20 gives monthDiff 2. Mar 14 to Mar 20 is 6 days, which is
            // positive, so the result is 3 units.
            if (newEndDateRentalMonths > 0)
                rentalUnitsDuration = monthDiff + 1;
            else
                rentalUnitsDuration = monthDiff;

            return rentalUnitsDuration;

        }

        private List<PatientProcedureData> GetPatientProceduresToCopyForwardFor(IEnumerable<ChargeData> chargeDatas)
        {
            var patientProceduresEntry = new List<PatientProcedureData>();

            foreach (ChargeData chargeData in chargeDatas)
            {
                // Only charges linked to a patient procedure are considered; the others keep a
                // null or empty EmrUniqId.
                if (!chargeData.EmrUniqId.IsNullOrEmpty())
                {
                    var patientProcedureData = PatientProcedureEngine.GetPatientProcedureDataFor(chargeData.EmrUniqId ?? Guid.Empty);
                    patientProcedureData = FillOutPatientProcedureObjectForCopyForward(chargeData, patientProcedureData);
                    // FillOut always assigns a fresh UniqId, so keeping or dropping the procedure
                    // depends on whether the charge had a library id. A dropped procedure also
                    // clears the charge's EmrUniqId.
                    if (patientProcedureData.UniqId != Guid.Empty && patientProcedureData.ServiceItemLibId != Guid.Empty)
                    {
                        chargeData.EmrUniqId = patientProcedureData.UniqId;
                        patientProceduresEntry.Add(patientProcedureData);
                    }
                    else
                    {
                        chargeData.EmrUniqId = null;
                    }
                }
            }

            return patientProceduresEntry;
        }

        private PatientProcedureData FillOutPatientProcedureObjectForCopyForward(ChargeData chargeData, PatientProcedureData patientProcedureData)
        {
            // The copied procedure gets a new id and takes its library, encounter, date, payer and
            // amount from the already rewritten charge.
            var newUniqId = Guid.NewGuid();
            patientProcedureData.UniqId = newUniqId;
            patientProcedureData.ServiceItemLibId = chargeData.ServiceItemLibraryId ?? Guid.Empty;
            patientProcedureData.EncounterId = chargeData.SourceId;
            patientProcedureData.ServiceDate = chargeData.BeginDateOfService;
            patientProcedureData.PayerId = chargeData.PrimaryPayer;
            patientProcedureData.Amount = chargeData.Amt;
            return patientProcedureData;
        }

        private void SetOverridesForEncounter(
                                                    Guid sourceId,
                                                    ref string enterpriseId,
                                                    ref string practiceId,
                                                    ref Guid providerId,
                                                    ref Guid payerId,
                                                    ref Guid locationId,
                                                    ref DateTime serviceDate,
                                                    ref ResultAudit resultAudit)
        {
            // Overrides in this class pass through here. The values passed by ref may come back
            // replaced for the encounter sourceId, but resultAudit only reaches the engine when
            // the cached engine is first created.
            DataOverridesForEncounterEngine(resultAudit).Set(
                                                                    sourceId,
                                                                    ref enterpriseId,
                                                                    ref practiceId,
                                                                    ref providerId,
                                                                    ref payerId,
                                                                    ref locationId,
                                                                    ref serviceDate);
        }

        private bool CallPreConvertEncounterDllMethod(Guid encounterId, List<FinancialTransactionResult> audits)
        {
            // A true result lets the encounter be converted; false asks for it to be skipped.
            return CallDllMethod("WipConversionExt.Dll", "PreConvertEncounterProcessing", encounterId, audits);
        }

        private IEnumerable<Guid> CallPreConvertBatchDllMethod(IEnumerable<Guid> encounters, List<FinancialTransactionResult> audits)
        {
            // Returns the ids the batch hook asks to exclude, which are then recorded and filtered
            // out.
            var exceptions = CallDllBatchMethod("WipConversionExt.Dll", "PreConvertBatchProcessing", encounters);
            foreach (var ex in exceptions)
            {
                // Every id the hook returns gets a skipped entry, including ids that were not in
                // the input.
                audits.Add(new FinancialTransactionResult() { SourceId = ex, SourceType = "V", Status = "Processing skipped", StatusMessage = "External WipConversion DLL (batch level) requested that this chargeSource not be converted" });
            }
            return encounters.Where(guid => !exceptions.Contains(guid)).ToList();
        }



        private bool CallDllMethod(string dllName, string methodName, Guid encounterID, List<FinancialTransactionResult> audits)
        {
            var success = true;

            try
            {
                // File.Exists with a bare file name looks in the current working directory. No
                // file means there is no hook, so the encounter proceeds.
                if (!File.Exists(dllName))
                    return true;

                var dllAssembly = Assembly.LoadFile(Path.GetFullPath(dllName));
                foreach (Type t in dllAssembly.GetTypes())
                {
                    var methods = t.GetMethods();
                    // A method qualifies when its name matches case-insensitively and it takes
                    // exactly one Guid parameter. Every type in the assembly is scanned, so each
                    // qualifying method runs and the last result wins.
                    foreach (var m in methods.Where(name => name.GetParameters().FirstOrDefault(p => p.ParameterType.Equals(typeof(System.Guid))) != null && name.GetParameters().Count() == 1 && name.Name.Equals(methodName, StringComparison.InvariantCultureIgnoreCase)))
                    {
                        // GetMethod looks the method up again by exact name, and
                        // Activator.CreateInstance needs a public parameterless constructor.
                        var method = t.GetMethod(m.Name);
                        var objectRef = Activator.CreateInstance(t);
                        if (method != null && objectRef != null)
                        {
                            success = (bool)method.Invoke(objectRef, new object[] { encounterID });
                        }
                    }
                }

            }
            catch (Exception)
            {
            }

            // Any exception from loading, type scanning, lookup, construction or a non-bool return
            // is swallowed. The method then returns whatever success held at that point: true
            // unless an earlier invocation returned false.
            return success;
        }

        private IEnumerable<Guid> CallDllBatchMethod(string dllName, string methodName, IEnumerable<Guid> encounters)
        {
            var badsIds = new List<Guid>();
            try
            {
                if (!File.Exists(dllName))
                    return badsIds;

                var dllAssembly = Assembly.LoadFile(Path.GetFullPath(dllName));
                foreach (Type t in dllAssembly.GetTypes())
                {
                    var methods = t.GetMethods();
                    // The parameter is matched by the type's string form, so only a method taking
                    // exactly IEnumerable<Guid> qualifies.
                    foreach (var m in methods.Where(name => name.GetParameters().FirstOrDefault(p => p.ParameterType.ToString().Equals("System.Collections.Generic.IEnumerable`1[System.Guid]")) != null && name.GetParameters().Count() == 1 && name.Name.Equals(methodName, StringComparison.InvariantCultureIgnoreCase)))
                    {
                        var method = t.GetMethod(m.Name);
                        var objectRef = Activator.CreateInstance(t);
                        if (method != null && objectRef != null)
                        {
                            // Results of every qualifying method are added together into one
                            // exclusion list.
                            badsIds.AddRange((IEnumerable<Guid>)method.Invoke(objectRef, new object[] { encounters }));
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
            // After an exception, the ids gathered before it are still returned.
            return badsIds;
        }


        private ServiceItemData SetServiceItemDataFromChargeDataFor(ServiceItemData serviceItemData, ChargeData chargeData, ref string errorMessage, Guid SecondaryLibraryId)
        {
            if (string.IsNullOrEmpty(chargeData.ServiceItemId) || string.IsNullOrEmpty(chargeData.ServiceItemId.Trim()))
            {
                // The single-string ArgumentNullException constructor treats the text as the
                // parameter name, so a caller reading Message gets the framework's null-value text
                // followed by this string.
                throw new ArgumentNullException("chargeData.ServiceItemID parameter must be set to a non-null value");
            }

            if (chargeData.ServiceItemLibraryId.IsNullOrEmpty())
            {
                throw new ArgumentNullException("chargeData.ServiceItemLibraryId parameter must be set to a non-null value");
            }

            // The charge's begin date is used when present; otherwise the date from
            // serviceItemData is used.
            var sim = ServiceItemEngine.GetServiceItem(
                                                    chargeData.ServiceItemId,
                                                    chargeData.BeginDateOfService ?? serviceItemData.ServiceDate,
                                                    chargeData.ServiceItemLibraryId.Value);

            if (sim != null)
            {
                serviceItemData = SetNewServiceItemDataToOriginalServiceItemData(serviceItemData, sim);
            }
            else
            {
                if (SecondaryLibraryId != Guid.Empty)
                {
                    // The secondary library is tried only when it exists and the first lookup
                    // found nothing.
                    sim = ServiceItemEngine.GetServiceItem(
                                                chargeData.ServiceItemId,
                                                chargeData.BeginDateOfService ?? serviceItemData.ServiceDate,
                                                SecondaryLibraryId);
                    if (sim != null)
                    {
                        serviceItemData = SetNewServiceItemDataToOriginalServiceItemData(serviceItemData, sim);
                        // The secondary library id is written onto the result so that pricing and
                        // the stored library follow it.
                        serviceItemData.SimLibraryId = SecondaryLibraryId;
                        return serviceItemData;
                    }
                }
                var serviceItemLibraryDescription = ServiceItemEngine.GetServiceItemLibraryDescription(chargeData.ServiceItemLibraryId.Value);
                if (!string.IsNullOrWhiteSpace(serviceItemLibraryDescription))
                {
                    // Messages end with a space so that callers can append their own ending,
                    // either the recalculation one or the copy-forward one.
                    errorMessage = string.Format("{0} could not be found in Service Item Library {1} ", chargeData.ServiceItemId, serviceItemLibraryDescription);
                }
                else
                {
                    errorMessage = string.Format("{0} could not be found ", chargeData.ServiceItemId);
                }
            }

            // When the SIM is not found, serviceItemData comes back unchanged and only
            // errorMessage tells the caller.
            return serviceItemData;
        }

        private ServiceItemData InitializeServiceItemDataForEncounter(string enterpriseId,
                                                                    string practiceId,
                                                                    Guid sourceId,
                                                                    Guid? locationId, Guid? renderingProviderId, Guid? payerId,
                                                                    Guid serviceItemLibraryId, string serviceItemId,
                                                                    DateTime serviceDate, string placeOfService = null)
        {
            // The two branches differ only in PlaceOfService; a null or empty place leaves the
            // ServiceItemData default.
            if (string.IsNullOrEmpty(placeOfService))
            {
                return new ServiceItemData
                {
                    EnterpriseId = enterpriseId,
                    PracticeId = practiceId,
                    SourceId = sourceId,
                    SourceType = ServiceItemData.SourceTypeEnum.Encounter,
                    LocationId = locationId.SafeGuid(),
                    ProviderId = renderingProviderId.SafeGuid(),
                    PayerId = payerId.SafeGuid(),
                    SimLibraryId = serviceItemLibraryId,
                    ServiceItemId = serviceItemId,
                    ServiceDate = serviceDate
                };
            }
            else
            {
                return new ServiceItemData
                {
                    EnterpriseId = enterpriseId,
                    PracticeId = practiceId,
                    SourceId = sourceId,
                    SourceType = ServiceItemData.SourceTypeEnum.Encounter,
                    LocationId = locationId.SafeGuid(),
                    ProviderId = renderingProviderId.SafeGuid(),
                    PayerId = payerId.SafeGuid(),
                    PlaceOfService = placeOfService,
                    SimLibraryId = serviceItemLibraryId,
                    ServiceItemId = serviceItemId,
                    ServiceDate = serviceDate
                };
            }
        }

        private IEnumerable<FinancialTransactionResult> ConvertParmsAuditToFinancialTransactionResults(
                                                    Audit audits,
                                                    string practiceId,
                                                    Guid sourceId,
                                                    int sourceNumber,
                                                    string category,
                                                    string sourceType,
                                                    int userId,
                                                    string serviceItemId,
                                                    Guid? chargeId = null)
        {
            var FinancialTransactionResults = new List<FinancialTransactionResult>();
            // First pass: DEBUG audit entries become rows with code "TR".
            var debugEntries = audits.entries.Where(x => x.AuditType == Audit.TYPE.DEBUG);
            foreach (Audit.AuditInformation debugItem in debugEntries)
            {
                var auditString = new StringBuilder(serviceItemId + " ");
                // AuditParameters is expected to be an object array whose items are List<object>.
                // Any other shape throws, and the recalculation caller swallows it.
                foreach (var paramGroup in ((object[])debugItem.AuditParameters).ToArray())
                {
                    foreach (var param in (List<object>)paramGroup)
                    {
                        auditString.Append(param.ToString()).Append(",");
                    }
                }
                // Removes the last character, which is the final comma. Example: id "X" with
                // groups [a, b] and [c] gives "X a,b,c"; with no parameters the trailing space
                // after the id is removed instead.
                auditString = auditString.Remove(auditString.Length - 1, 1);

                FinancialTransactionResults.Add(
                   new FinancialTransactionResult
                                           {
                                               Code = "TR",
                                               Failure = false,
                                               SourceNumber = sourceNumber,
                                               PracticeId = practiceId,
                                               SourceId = sourceId,
                                               SourceType = sourceType,
                                               ChargeId = chargeId ?? Guid.Empty,
                                               SimLibId = serviceItemId ?? "No SIM",
                                               TransactionDetailId = System.Guid.Empty,
                                               StatusMessage = auditString.ToString(),
                                               CreatedBy = userId,
                                               Category = category
                                           });
            }

            // Second pass: DBG entries are built the same way but get the code "DBG".
            var debugEntries2 = audits.entries.Where(x => x.AuditType == Audit.TYPE.DBG);
            foreach (Audit.AuditInformation debugItem in debugEntries2)
            {
                var auditString = new StringBuilder(serviceItemId + " ");
                foreach (var paramGroup in ((object[])debugItem.AuditParameters).ToArray())
                {
                    foreach (var param in (List<object>)paramGroup)
                    {
                        auditString.Append(param.ToString()).Append(",");
                    }
                }
                auditString = auditString.Remove(auditString.Length - 1, 1);

                FinancialTransactionResults.Add(
                   new FinancialTransactionResult
                                           {
                                               Code = "DBG",
                                               Failure = false,
                                               SourceNumber = sourceNumber,
                                               PracticeId = practiceId,
                                               SourceId = sourceId,
                                               SourceType = sourceType,
                                               ChargeId = chargeId ?? Guid.Empty,
                                               SimLibId = serviceItemId ?? "No SIM",
                                               TransactionDetailId = System.Guid.Empty,
                                               StatusMessage = auditString.ToString(),
                                               CreatedBy = userId,
                                               Category = category
                                           });
            }

            return FinancialTransactionResults;
        }

        /// <summary>
        /// Adds financial transaction logs using a specific DateTime key and session ID 
        /// </summary>
        /// <param name="reportEntries">Specific transactional data logs to record</param>
        public void AddFinancialTransactionLogsForDiscountNewSession(IEnumerable<FinancialTransactionResult> reportEntries)
        {
            // Returns quietly when there is nothing to save, so no session id is created.
            if (reportEntries == null || reportEntries.Count() == 0)
                return; //No records to save

            //Each log entry is part of a session, which is a GUID generated at a point in time
            var sessionId = Guid.NewGuid();
            //Each call for a given session receives a unique DateTime key for retrieval at a later point in time
            var dateTimeKey = System.DateTime.Now;

            // A fresh session id and the current time group these entries apart from every earlier
            // write.
            AddFinancialTransactionResults(reportEntries, dateTimeKey, sessionId); //New session here
        }

        /// <summary>
        /// Adds financial transaction logs using the most recently recorded Session ID for Recalc activity for a specific encounter ID
        /// </summary>
        /// <param name="reportEntries">Specific transactional data logs to record</param>
        public void AddFinancialTransactionLogsToMostRecentRecalcSession(IEnumerable<FinancialTransactionResult> reportEntries)
        {
            if (reportEntries == null || reportEntries.Count() == 0)
                return; //No records to save

            //It is assumed each log entry refers to the same source type
            var encounterId = reportEntries.FirstOrDefault().SourceId;

            // The source is taken from the first entry. An empty id throws before anything is
            // written.
            if (encounterId.IsNullOrEmpty())
                throw new ArgumentNullException(string.Format("SourceID could not be determined in AddFinancialTransactionLogsToMostRecentRecalcSession"));

            var sessionId = System.Guid.Empty; //Start off with an invalid session ID in case no most recent recordings are found
            var recentRecalcDateTime = System.DateTime.MinValue; //Start off with an invalid date in case no most recent recordings are found

            var ledgerSource = "RECALC"; //Since we want the most recent recalc, force this type
            var mostRecentLogs = FinancialTransResultEngine.GetMostRecentSession(encounterId, ledgerSource);

            // With no earlier recalc session, the empty session id and MinValue are used, the same
            // values as the default path.
            if (mostRecentLogs != null)
            {
                sessionId = mostRecentLogs.SessionId;
                recentRecalcDateTime = mostRecentLogs.CreateTimestamp;
            }

            //**Save log for recalc
            AddFinancialTransactionResults(reportEntries, recentRecalcDateTime, sessionId); //Most Recent Session here
        }

        private void AddFinancialTransactionResults(IEnumerable<FinancialTransactionResult> reportEntries)
        {
            // Default write: no session id and MinValue as the date key.
            AddFinancialTransactionResults(reportEntries, DateTime.MinValue, Guid.Empty);
        }

        private void AddFinancialTransactionResults(IEnumerable<FinancialTransactionResult> reportEntries, DateTime reportEntriesDateTimeKey, Guid sessionIdOverride)
        {
            var FinancialTransactionResults = new List<FinancialTransactionResultData>();

            //  populate your list
            foreach (FinancialTransactionResult dataRow in reportEntries)
            {
                Guid? chargeId = null;
                Guid? transDetailId = null;

                // Empty charge and transaction detail ids are stored as null rather than as empty
                // Guids.
                if (!dataRow.ChargeId.IsNullOrEmpty())
                {
                    chargeId = dataRow.ChargeId;
                }
                if (!dataRow.TransactionDetailId.IsNullOrEmpty())
                {
                    transDetailId = dataRow.TransactionDetailId;
                }

                FinancialTransactionResults.Add(new FinancialTransactionResultData
                {
                    FtresultId = Guid.NewGuid(),
                    Code = dataRow.Code,
                    MessageResult = dataRow.StatusMessage,
                    PracticeId = dataRow.PracticeId,
                    SourceId = dataRow.SourceId,
                    SourceType = dataRow.SourceType,
                    ChargeId = chargeId,
                    SimLibId = dataRow.SimLibId,
                    TransDetailId = transDetailId,
                    SessionId = sessionIdOverride,
                    Category = dataRow.Category
                });
            }

            // Without a client, this write uses a fresh engine rather than the cached property;
            // with one, it uses the shared engine on the client's environment.
            if (_databaseClient == null)
            {
                var financialTransResultEngine = new FinancialTransResultEngine();
                financialTransResultEngine.AddFinancialTransactionResults(FinancialTransactionResults, reportEntriesDateTimeKey);
            }
            else
            {
                FinancialTransResultEngine.AddFinancialTransactionResults(FinancialTransactionResults, reportEntriesDateTimeKey);
            }

            // Only entries with source type "V" affect the encounter fail flag, and warnings do
            // not affect it at all.
            var failures = reportEntries.Where(x => x.Status == "F" && x.SourceType == "V"); //Only for encounters
            var successes = reportEntries.Where(x => x.Status == "S" && x.SourceType == "V");

            var uniqueFailures = failures.GroupBy(i => i.SourceId, (key, group) => group.First());
            var uniqueSuccesses = successes.GroupBy(i => i.SourceId, (key, group) => group.First());

            // An encounter with any "F" entry is flagged, and one that has "S" entries but no "F"
            // is cleared. Example: A with both S and F stays flagged, while B with only S is
            // cleared.
            foreach (var successResult in uniqueSuccesses)
            {
                if (!uniqueFailures.Any(x => x.SourceId == successResult.SourceId))
                {
                    EncounterEngine.UpdateRecalcFailIndicator(successResult.SourceId, false);
                }
            }
            foreach (var failureResult in uniqueFailures)
            {
                EncounterEngine.UpdateRecalcFailIndicator(failureResult.SourceId, true);
            }
        }

        private void AddRecalcResultToList(List<FinancialTransactionResult> audit,
                                           ChargeSourceData chargeSource,
                                           string category,
                                           string status,
                                           bool failure,
                                           string statusMessage,
                                           string code,
                                           Guid chargeId,
                                           Guid transDetailId)
        {
            // Source fields are filled only for a source with an id. Otherwise the entry carries
            // only status, message, code and the given ids.
            if (chargeSource != null && !chargeSource.SourceId.IsNullOrEmpty())
            {
                audit.Add(new FinancialTransactionResult
                {
                    StatusMessage = statusMessage,
                    SourceId = chargeSource.SourceId,
                    SourceNumber = chargeSource.SourceNumber,
                    SourceType = chargeSource.SourceType,
                    Status = status,
                    Failure = failure,
                    PracticeId = chargeSource.PracticeId,
                    Code = code,
                    ChargeId = chargeId,
                    TransactionDetailId = transDetailId,
                    Category = category
                });
            }
            else
            {
                audit.Add(new FinancialTransactionResult
                {
                    StatusMessage = statusMessage,
                    Status = status,
                    Failure = failure,
                    Code = code,
                    ChargeId = chargeId,
                    TransactionDetailId = transDetailId,
                    Category = category
                });
            }
        }

        private string GetCurrentMethodNamewithParameters(System.Reflection.MethodBase method)
        {
            string methodName = string.Empty;
            // Builds the method name followed by each parameter's ToString text, joined by commas
            // inside parentheses. Because parameter types and names are part of the string, the
            // RecalculateEncounter overloads produce different signatures.
            methodName = method.Name + "(";
            for (int i = 0; i < method.GetParameters().Length; i++)
            {
                methodName += method.GetParameters().GetValue(i);
                if (i < method.GetParameters().Length - 1)
                {
                    methodName += ",";
                }
            }
            methodName += ")";
            return methodName;
        }

        #endregion

        #region Dynamic Fee Methods
        private void SetChargeDataFromServiceItemData(ChargeData charge, ServiceItemData serviceItemData)
        {
            // Copies only the resolved library id onto the charge; no other field is touched.
            charge.ServiceItemLibraryId = serviceItemData.SimLibraryId;
        }
        #endregion

        #region Helper Methods
        private bool ValidateClosedCharge(DateTime? closingDate, DateTime? overrideClosingDate, DateTime createdDate, string practiceId)
        {
            // A charge with no closing date counts as open.
            if (!closingDate.HasValue)
            {
                return false;
            }
            if (!overrideClosingDate.HasValue)
            {
                // Without an override, the charge is closed when its closing date falls before the
                // practice closing date. Example: closing date Mar 1 against a practice closing
                // date of Mar 31 means closed.
                if (closingDate.Value.Date < PracticePreferencesEngine.GetClosingDate(practiceId).Date)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
                if (createdDate.Date < PracticePreferencesEngine.GetSystemDate().Date)
            {
                // With an override date, only creation before the current system date counts as
                // closed; the override date itself is not compared.
                return true;
            }

            return false;
        }

        /// <summary>
        /// Records a status change from "In Progress" to the new status. The encounter id is placed
        /// in the encounter source slot.
        /// </summary>
        private void LogSigEvents(PatientEncounterData encounter, string newStatus, MITAREXSigEvents sigEvents)
        {
            //Do sig event
            MITAREXEvent eve = new MITAREXEvent();
            // QuickAdd supplies the event that is actually saved, replacing the one created on the
            // line above.
            eve = sigEvents.QuickAdd();
            eve.Parent.MMSourceIDs[SourceIDConstants.mmSourcePersonID].ID = encounter.PersonId.ToString();
            eve.Parent.MMSourceIDs[SourceIDConstants.mmSourceEncounterID].ID = encounter.EncounterId.ToString();
            eve.ID = EventIDConstants.mmEncounterStatusChange;
            eve.OldData = "In Progress";
            eve.NewData = newStatus;
            eve.PracticeID = encounter.PracticeId;
            // Saves the event that was just filled in.
            sigEvents.QuickSave();
        }

        #endregion
    }
}

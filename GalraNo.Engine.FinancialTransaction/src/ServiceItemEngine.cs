/*
 * Works out which service item library a procedure should be priced from, fills in the enterprise,
 * practice, payer, location, provider and service date from the encounter or invoice it belongs
 * to, and then prices catalog items. SimLibIdByServiceItemData calls SetServiceItemDataFor, then
 * tries the enterprise's advanced pricing-region libraries and falls back to practice preferences.
 * GetPrice then resolves place of service, applies a SIM exception (found through GetSimException
 * and GetPayer), and picks a facility or non-facility price. GetPrices repeats GetPrice for each
 * row of a catalog search. All methods mutate and return the same ServiceItemData instance and
 * append to its Audit entries, and they share one lazily built data-access object per table.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using GalraNo.Contract.FinancialTransaction;
using AuditInformation = GalraNo.Contract.FinancialTransaction.Audit.AuditInformation;
using GalraNo.DataAccess.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.Engine.FinancialTransaction
{
    /// <summary>
    /// Every public method reads data only through the private accessor properties below, so
    /// swapping in a different data source means supplying the accessors through
    /// DataAccessEnvironment rather than changing these methods.
    /// </summary>
    public class ServiceItemEngine : IServiceItemEngine
    {
        /// <summary>
        /// When non-null, every data-access object that the engine builds for itself is constructed
        /// with this client; when null, the parameterless constructors are used instead.
        /// </summary>
        private DatabaseClient _databaseClient;
        /// <summary>
        /// These fields start as whatever the constructor copied from DataAccessEnvironment. A
        /// field left null is filled on first use by its matching property and then reused for the
        /// life of the engine.
        /// </summary>
        private IServiceItemDataAccess _serviceItemDataAccess;
        private IPracticePreferencesDataAccess _practicePreferencesDataAccess;
        private IPricingRegionMasterDataAccess _pricingRegionMasterDataAccess;
        private IPatientEncounterDataAccess _patientEncounterDataAccess;
        private IEnterprisePreferencesDataAccess _enterprisePreferencesDataAccess;
        private IPayerMasterDataAccess _payerMasterDataAccess;
        private ILocationMasterDataAccess _locationMasterDataAccess;
        private ICodeTableDataAccess _codeTableDataAccess;
        private ISimExceptionDataAccess _simExceptionDataAccess;
        private IProviderPracticePayerDataAccess _providerPracticePayerDataAccess;
        private IInvoicesDataAccess _invoicesDataAccess;
        private IEncounterPayerDataAccess _encounterPayerDataAccess;
        /// <summary>
        /// Returns the injected instance when one exists, otherwise builds one, stores it and
        /// returns it. Later calls return that stored instance, so all methods share one object.
        /// Besides catalog reads, this accessor is also called while building audit messages to
        /// turn library ids into readable descriptions.
        /// </summary>
        private IServiceItemDataAccess ServiceItemDataAccess
        {
            get
            {

                // The ?? assignment stores the new object in the field before returning it, so the
                // constructor choice (with or without the client) is made only on the first call.
                // Injecting a client after that point would not affect an already built accessor.
                return _databaseClient == null
                    ? _serviceItemDataAccess ?? (_serviceItemDataAccess = new ServiceItemDataAccess())
                    : _serviceItemDataAccess ?? (_serviceItemDataAccess = new ServiceItemDataAccess(_databaseClient));
            }
        }
        /// <summary>
        /// Used only by SimLibIdFromPricingRegionLibId, which maps a pricing-region library, a
        /// location and a date to a service item library id.
        /// </summary>
        private IPricingRegionMasterDataAccess PricingRegionMasterDataAccess
        {
            get
            {
                return _databaseClient == null
                    ? _pricingRegionMasterDataAccess ?? (_pricingRegionMasterDataAccess = new PricingRegionMasterDataAccess())
                    : _pricingRegionMasterDataAccess ?? (_pricingRegionMasterDataAccess = new PricingRegionMasterDataAccess(_databaseClient));
            }
        }
        /// <summary>
        /// Read twice in a pricing flow: once while deriving base data in SetServiceItemDataFor,
        /// and again in GetPrice and SetPlaceOfServiceInEncounterModeFor, which reload the
        /// encounter by SourceId.
        /// </summary>
        private IPatientEncounterDataAccess PatientEncounterDataAccess
        {
            get
            {
                return _databaseClient == null
                    ? _patientEncounterDataAccess ?? (_patientEncounterDataAccess = new PatientEncounterDataAccess())
                    : _patientEncounterDataAccess ?? (_patientEncounterDataAccess = new PatientEncounterDataAccess(_databaseClient));
            }
        }
        /// <summary>
        /// Supplies the advanced-mode flag and the enterprise-level pricing-region library ids that
        /// SimLibIdByServiceItemData and GetPrice branch on.
        /// </summary>
        private IEnterprisePreferencesDataAccess EnterprisePreferencesDataAccess
        {
            get
            {
                return _databaseClient == null
                    ? _enterprisePreferencesDataAccess ?? (_enterprisePreferencesDataAccess = new EnterprisePreferencesDataAccess())
                    : _enterprisePreferencesDataAccess ?? (_enterprisePreferencesDataAccess = new EnterprisePreferencesDataAccess(_databaseClient));
            }
        }
        /// <summary>
        /// Practice preferences are read in several places: as the last library fallback in
        /// SimLibIdByServiceItemData, in SimLibIdByPracticeId, as the self-pay exception fallback
        /// in GetSimException, and in GetLocationIdWith for the encounter-facility flag.
        /// </summary>
        private IPracticePreferencesDataAccess PracticePreferencesDataAccess
        {
            get
            {
                return _databaseClient == null
                    ? _practicePreferencesDataAccess ?? (_practicePreferencesDataAccess = new PracticePreferencesDataAccess())
                    : _practicePreferencesDataAccess ?? (_practicePreferencesDataAccess = new PracticePreferencesDataAccess(_databaseClient));
            }
        }
        /// <summary>
        /// Only GetPrice uses this, to look up place-of-service code rows whose Attribute1 decides
        /// facility pricing.
        /// </summary>
        private ICodeTableDataAccess CodeTableDataAccess
        {
            get
            {
                return _databaseClient == null
                    ? _codeTableDataAccess ?? (_codeTableDataAccess = new CodeTableDataAccess())
                    : _codeTableDataAccess ?? (_codeTableDataAccess = new CodeTableDataAccess(_databaseClient));
            }
        }
        /// <summary>
        /// Location rows supply place of service and, in GetSimException, a per-location exception
        /// set and library.
        /// </summary>
        private ILocationMasterDataAccess LocationMasterDataAccess
        {
            get
            {
                return _databaseClient == null
                    ? _locationMasterDataAccess ?? (_locationMasterDataAccess = new LocationMasterDataAccess())
                    : _locationMasterDataAccess ?? (_locationMasterDataAccess = new LocationMasterDataAccess(_databaseClient));
            }
        }
        /// <summary>
        /// Payer master rows give a third-party payer's own pricing-region library in advanced
        /// mode.
        /// </summary>
        private IPayerMasterDataAccess PayerMasterDataAccess
        {
            get
            {
                return _databaseClient == null
                    ? _payerMasterDataAccess ?? (_payerMasterDataAccess = new PayerMasterDataAccess())
                    : _payerMasterDataAccess ?? (_payerMasterDataAccess = new PayerMasterDataAccess(_databaseClient));
            }
        }
        /// <summary>
        /// Supplies SIM exception rows whose non-empty fields override prices, modifiers, revenue
        /// code and place of service in GetPrice.
        /// </summary>
        private ISimExceptionDataAccess SimExceptionDataAccess
        {
            get
            {
                return _databaseClient == null
                    ? _simExceptionDataAccess ?? (_simExceptionDataAccess = new SimExceptionDataAccess())
                    : _simExceptionDataAccess ?? (_simExceptionDataAccess = new SimExceptionDataAccess(_databaseClient));
            }
        }
        /// <summary>
        /// Queried in up to four steps by GetPayer; the first step that returns any row decides the
        /// payer record.
        /// </summary>
        private IProviderPracticePayerDataAccess ProviderPracticePayerDataAccess
        {
            get
            {
                return _databaseClient == null
                    ? _providerPracticePayerDataAccess ?? (_providerPracticePayerDataAccess = new ProviderPracticePayerDataAccess())
                    : _providerPracticePayerDataAccess ?? (_providerPracticePayerDataAccess = new ProviderPracticePayerDataAccess(_databaseClient));
            }
        }
        /// <summary>
        /// Needed only when SourceType is Invoice, to load the invoice behind SourceId.
        /// </summary>
        private IInvoicesDataAccess InvoicesDataAccess
        {
            get
            {
                return _databaseClient == null
                    ? _invoicesDataAccess ?? (_invoicesDataAccess = new InvoicesDataAccess())
                    : _invoicesDataAccess ?? (_invoicesDataAccess = new InvoicesDataAccess(_databaseClient));
            }
        }
        /// <summary>
        /// Encounter payer rows give both the default payer during derivation and the
        /// assignment-of-benefits code during pricing.
        /// </summary>
        private IEncounterPayerDataAccess EncounterPayerDataAccess
        {
            get
            {
                return _databaseClient == null
                    ? _encounterPayerDataAccess ?? (_encounterPayerDataAccess = new EncounterPayerDataAccess())
                    : _encounterPayerDataAccess ?? (_encounterPayerDataAccess = new EncounterPayerDataAccess(_databaseClient));
            }
        }
        /// <summary>
        /// With no argument every field stays null and each accessor is built on demand with its
        /// parameterless constructor. With an environment, supplied accessors are used as given and
        /// any that are null are built later with the environment's DatabaseClient, so a caller can
        /// mix injected and default accessors.
        /// </summary>
        public ServiceItemEngine(DataAccessEnvironment parms = null)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _serviceItemDataAccess = parms.ServiceItemDataAccess;
                _pricingRegionMasterDataAccess = parms.PricingRegionMasterDataAccess;
                _patientEncounterDataAccess = parms.PatientEncounterDataAccess;
                _enterprisePreferencesDataAccess = parms.EnterprisePreferencesDataAccess;
                _practicePreferencesDataAccess = parms.PracticePreferencesDataAccess;
                _codeTableDataAccess = parms.CodeTableDataAccess;
                _locationMasterDataAccess = parms.LocationMasterDataAccess;
                _payerMasterDataAccess = parms.PayerMasterDataAccess;
                _simExceptionDataAccess = parms.SimExceptionDataAccess;
                _providerPracticePayerDataAccess = parms.ProviderPracticePayerDataAccess;
                _invoicesDataAccess = parms.InvoicesDataAccess;
                _encounterPayerDataAccess = parms.EncounterPayerDataAccess;
            }
        }

        /// <summary>
        /// Direct pass-through to the data layer; the result is whatever the data layer returns for
        /// an unknown id.
        /// </summary>
        public String GetServiceItemLibraryDescription(Guid serviceItemLibraryId)
        {
            return ServiceItemDataAccess.GetServiceItemLibraryDescription(serviceItemLibraryId);
        }

        /// <summary>
        /// Throws ApplicationException when the practice has no preference row. When a row exists
        /// its ServiceItemLibraryId is returned as stored, so Guid.Empty comes back without error
        /// if the practice has no library configured.
        /// </summary>
        public Guid SimLibIdByPracticeId(string practiceId)
        {
            Guid returnValue;
            PracticePreferencesData practiceData = PracticePreferencesDataAccess.Get(practiceId);
            if (practiceData == null)
                throw new System.ApplicationException(String.Format("PracticePreference record not found for practice_id {0}.", practiceId));
            else
                returnValue = practiceData.ServiceItemLibraryId;
            return returnValue;
        }

        /// <summary>
        /// Only the PatientEncounter and Invoice branches change anything. Any other SourceType
        /// except None comes back untouched. The method writes to svcItemData.Audit.entries without
        /// creating Audit, so callers must set Audit first, as SimLibIdByServiceItemData does. Each
        /// failure is logged to the audit before the ArgumentException is thrown.
        /// </summary>
        public ServiceItemData SetServiceItemDataFor(ServiceItemData svcItemData)
        {
            // The message names GetPrice because the same check and text are shared with GetPrice
            // and SetAssignBenefitCode.
            if (svcItemData.SourceType.Equals(ServiceItemData.SourceTypeEnum.None))
            {
                throw new ArgumentException("SourceType must be specified for GetPrice.");
            }

            if (svcItemData.SourceType.Equals(ServiceItemData.SourceTypeEnum.PatientEncounter))
            {
                // An encounter id is mandatory here; without it none of the later lookups can run.
                if (svcItemData.SourceId.Equals(Guid.Empty))
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, 
                                                                       new { 
                                                                            Message = "Flow: Sim Library derivation->Encounter Mode Selected.  Encounter is null or empty.  Throwing exception.", }));
                    throw new ArgumentException("Patient Procedure must have an EncounterId set");
                }
                
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Parameters, new {
                    Message = "EncounterID",
                    EncounterId = svcItemData.SourceId
                }));

                // A missing encounter row stops derivation, because enterprise, practice, location
                // and dates all come from it.
                var encounter = PatientEncounterDataAccess.Get(svcItemData.SourceId);
                if (encounter == null)
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new  { 
                                                                            Message = "Flow: Sim Library derivation->Encounter Mode.  Encounter data lookup failed.  Throwing exception.", 
                                                                            EncounterId = "EncounterId: " + svcItemData.SourceId }));
                    throw new ArgumentException("Unable to retrieve encounter associated with procedure");
                }


                // A caller-supplied payer always wins. Only when PayerId is empty is the first
                // encounter payer row used. If the encounter has no payer rows, PayerId stays
                // Guid.Empty, which later routes both library selection and exception lookup down
                // the self-pay branches.
                if (svcItemData.PayerId.Equals(Guid.Empty))
                {
                    var encounterPayer = EncounterPayerDataAccess.GetByEncounterId(encounter.EncounterId).FirstOrDefault();
                    if (encounterPayer != null)
                    {
                        svcItemData.PayerId = encounterPayer.PayerId;
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                            Message = "Flow: Sim Library derivation->Encounter->Payer.  Found payer from encounter.",
                                EncounterId = "EncounterId: " + svcItemData.SourceId,
                                PayerId = "PayerId: " + svcItemData.PayerId
                                                                            }));
                    }
                    else
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new{
                            Message = "Flow: Sim Library derivation->Encounter->Payer.  Did not find payer for encounter.",
                            EncounterId = "EncounterId: " + svcItemData.SourceId,
                            PayerId = "PayerId: " + svcItemData.PayerId }));
                    }
                }
                else
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Sim Library derivation->Encounter->Payer Override.",
                        EncounterId = "EncounterId: " + svcItemData.SourceId,
                        PayerId = "PayerId: " + svcItemData.PayerId
                    }));
                }


                // The billable timestamp takes precedence over the encounter timestamp; for
                // example, an encounter with a null BillableTimestamp stores its
                // EncounterTimestamp here. This value is set on every encounter-mode call, even
                // when the caller supplied a ServiceDate.
                svcItemData.EncounterTimeStamp = encounter.BillableTimestamp ?? encounter.EncounterTimestamp;
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                    Message = "Flow: Sim Library derivation->Encounter->Found Encounter " + svcItemData.SourceId }));
                
                // DateTime.MinValue, the default for an unset DateTime, is read as not supplied,
                // so only then does the encounter timestamp become the service date.
                if (DateTime.MinValue == svcItemData.ServiceDate)
                {
                    svcItemData.ServiceDate = svcItemData.EncounterTimeStamp;
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Sim Library derivation->Encounter->Using Encounter Service Date.",
                        EncounterId = "EncounterId: " + svcItemData.SourceId,
                        ServiceDate = "ServiceDate: " + svcItemData.ServiceDate.ToString() }));

                }
                else
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Sim Library derivation->Encounter->Service Date Override.",
                        EncounterId = "EncounterId: " + svcItemData.SourceId,
                        ServiceDate = "ServiceDate: " + svcItemData.ServiceDate.ToString() }));
                }


                // Either copies the encounter's enterprise onto an empty request or confirms that
                // a supplied enterprise matches it, throwing on a mismatch or when both are empty.
                svcItemData = SetEnterpriseIdWith(svcItemData, encounter);
                if (String.IsNullOrEmpty(svcItemData.EnterpriseId))
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Sim Library derivation->Encounter->Error Setting Enterprise.",
                        Parms = "Parms: " + svcItemData, 
                        Encounter = "Encounter: " +  encounter }));
                    throw new ArgumentException("Unable to determine the EnterpriseID of the procedure");
                }
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Parameters, new {
                    Message = "EnterpriseId",
                    EnterpriseId = svcItemData.EnterpriseId
                }));




                // PracticeId must be settled before the location step, because GetLocationIdWith
                // reads practice preferences only when PracticeId is non-empty.
                svcItemData = SetPracticeIdWith(svcItemData, encounter);
                if (String.IsNullOrEmpty(svcItemData.PracticeId))
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Sim Library derivation->Encounter->Error Setting Practice.",
                        Parms = "Parms: " + svcItemData,
                        Encounter = "Encounter: " + encounter }));
                    throw new ArgumentException("Unable to determine the PracticeId of the procedure");
                }
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Parameters, new {
                                                                                                Message = "PracticeId",
                                                                                                PracticeId = svcItemData.PracticeId
                }));



                // GetLocationIdWith may also write PlaceOfService onto svcItemData as a side
                // effect when the practice derives place of service from the encounter facility.
                // An empty location is fatal here, unlike an empty provider.
                svcItemData.LocationId = GetLocationIdWith(svcItemData, encounter);
                if (svcItemData.LocationId.Equals(Guid.Empty))
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                    Message = "Flow: Sim Library derivation->Encounter->Error Setting Location.",
                    Parms = "Parms: " + svcItemData,
                    Encounter = "Encounter: " + encounter }));
                    throw new ArgumentException("Unable to determine the location of the procedure");
                }
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Parameters, new {
                    Message = "LocationID",
                    LocationID = svcItemData.LocationId.ToString()
                }));
        
                // A caller-supplied provider wins, otherwise the encounter's rendering provider is
                // used. A null result becomes Guid.Empty, and an empty provider does not stop
                // derivation.
                svcItemData.ProviderId = GetProviderIdWith(svcItemData, encounter) ?? Guid.Empty;
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Parameters, new {
                    Message = "ProviderID",
                    ProviderID = svcItemData.ProviderId.ToString()
                }));

                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                    Message = "Flow: Sim Library derivation->Encounter->Derive base information successful for Enterprise, Practice, Location, Payer, Service Date and Provider",
                    Enterprise = "Enterprise: " + svcItemData.EnterpriseId,
                    Practice = "Practice: " + svcItemData.PracticeId,
                    Location = "Location: " + svcItemData.LocationId.ToString(),
                    Payer = "Payer: " + svcItemData.PayerId.ToString(),
                    ServiceDate = "Service Date:" + svcItemData.ServiceDate.ToString(),
                    Provider = "Provider: " + svcItemData.ProviderId.ToString()
                }));
            }

            // Invoice mode derives only enterprise, practice and service date. Payer, location and
            // provider are left as the caller set them.
            if (svcItemData.SourceType.Equals(ServiceItemData.SourceTypeEnum.Invoice))
            {
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new
                {
                    Message = "Flow: Sim Library derivation->Invoice Mode Selected.",
                }));
                if (svcItemData.SourceId.Equals(Guid.Empty))
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Sim Library derivation->Invoice Mode Selected.  Invoice is null or empty.  Throwing exception.",
                    }));
                    throw new ArgumentException("Patient Procedure must have an InvoiceId set");
                }
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Parameters, new {
                    Message = "InvoiceId", 
                    InvoiceId = svcItemData.SourceId
                }));

                // The invoice is loaded by the same SourceId field that encounter mode uses for
                // the encounter id.
                var invoice = InvoicesDataAccess.Get(svcItemData.SourceId);
                if (invoice == null)
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                    Message =  "Flow: Sim Library derivation->Invoice Mode.  Invoice data lookup failed.  Throwing exception.",
                    Invoice =  "Invoice Id: " + svcItemData.SourceId.ToString() }));
                    throw new ArgumentException("Unable to retrieve invoice associated with procedure");
                }

                
                // Same adopt-or-confirm rule as the encounter overload, applied to the invoice's
                // enterprise.
                svcItemData = SetEnterpriseIdWith(svcItemData, invoice);
                if (String.IsNullOrEmpty(svcItemData.EnterpriseId))
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                         Message = "Flow: Sim Library derivation->Invoice->Error Setting Enterprise.",
                         Parms = "Parms: " + svcItemData,
                         Invoice = "Invoice: " + invoice  }));
                    throw new ArgumentException("Unable to determine the EnterpriseID of the procedure");
                }
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Parameters, new {
                    Message = "EnterpriseId",
                    EnterpriseId = svcItemData.EnterpriseId
                }));

                // Practice is checked against the invoice the same way; a case difference such as
                // "P1" against "p1" counts as a mismatch, because string.Equals is ordinal.
                svcItemData = SetPracticeIdWith(svcItemData, invoice);
                if (String.IsNullOrEmpty(svcItemData.PracticeId))
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                    Message = "Flow: Sim Library derivation->Invoice->Error Setting Practice.",
                    Parms = "Parms: " + svcItemData,
                    Invoice = "Invoice: " + invoice }));
                    throw new ArgumentException("Unable to determine the PracticeId of the procedure");
                }
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Parameters, new {
                    Message =  "PracticeId",
                    PracticeId =  svcItemData.PracticeId }));

                // An unset service date falls back to the invoice's CreateTimestamp. The audit
                // text mentions the encounter, but the value comes from the invoice.
                if (DateTime.MinValue == svcItemData.ServiceDate)
                {
                    svcItemData.ServiceDate = invoice.CreateTimestamp;
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Sim Library derivation->Invoice->Using Encounter Service Date.",
                        InvoiceId = "InvoiceId: " + svcItemData.SourceId,
                        ServiceDate = "ServiceDate: " + svcItemData.ServiceDate.ToString()}));

                }
                else
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new
                        {
                            Message = "Flow: Sim Library derivation->Invoice->Service Date Override.",
                            InvoiceId = "InvoiceId: " + svcItemData.SourceId,
                            ServiceDate = "ServiceDate: " + svcItemData.ServiceDate.ToString()
                        }));
                }

                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                    Message = "Flow: Sim Library derivation->Invoice->Derive base information successful for Enterprise, Practice, and Service Date",
                    Enterprise = "Enterprise: " + svcItemData.EnterpriseId,
                    Practice = "Practice: " + svcItemData.PracticeId,
                    ServiceDate = "Service Date:" + svcItemData.ServiceDate.ToString() }));
            }
            // The same object that came in is returned after being mutated; the reassignments from
            // the Set*With helpers also return that instance.
            return svcItemData;
        }

        /// <summary>
        /// There are four outcomes. Request empty and encounter empty: throw. Request empty: copy
        /// the encounter's practice. Request set but different by ordinal comparison: throw, naming
        /// both values. Request equal: leave unchanged. The invoice overload below follows the same
        /// rules.
        /// </summary>
        private ServiceItemData SetPracticeIdWith(ServiceItemData svcItemData, PatientEncounterData encounter)
        {
            if (String.IsNullOrEmpty(svcItemData.PracticeId))
            {
                if (String.IsNullOrEmpty(encounter.PracticeId))
                {
                    throw new ArgumentException("Patient Procedure must have a Practice Id set");
                }

                svcItemData.PracticeId = encounter.PracticeId;
            }
            else if (!svcItemData.PracticeId.Equals(encounter.PracticeId))
            {
                throw new ArgumentException(String.Format("Encounter PracticeID {0} is not the same as the specified PracticeID {1}", encounter.PracticeId, svcItemData.PracticeId));
            }
            return svcItemData;
        }

        /// <summary>
        /// Invoice counterpart of the practice check, with identical outcomes; only the source of
        /// the comparison value differs.
        /// </summary>
        private ServiceItemData SetPracticeIdWith(ServiceItemData svcItemData, InvoicesData invoice)
        {
            if (String.IsNullOrEmpty(svcItemData.PracticeId))
            {
                if (String.IsNullOrEmpty(invoice.PracticeId))
                {
                    throw new ArgumentException("Patient Procedure must have a Practice Id set");
                }

                svcItemData.PracticeId = invoice.PracticeId;
            }
            else if (!svcItemData.PracticeId.Equals(invoice.PracticeId))
            {
                throw new ArgumentException(String.Format("Encounter PracticeID {0} is not the same as the specified PracticeID {1}", invoice.PracticeId, svcItemData.PracticeId));
            }
            return svcItemData;
        }
        /// <summary>
        /// Enterprise counterpart for invoices: it copies onto an empty request, throws when both
        /// are empty, and throws when the two values differ.
        /// </summary>
        private ServiceItemData SetEnterpriseIdWith(ServiceItemData svcItemData, InvoicesData invoice)
        {
            if (String.IsNullOrEmpty(svcItemData.EnterpriseId))
            {
                if (String.IsNullOrEmpty(invoice.EnterpriseId))
                {
                    throw new ArgumentException("Patient Procedure must have a EnterpriseId set");
                }

                svcItemData.EnterpriseId = invoice.EnterpriseId;
            }
            else if (!svcItemData.EnterpriseId.Equals(invoice.EnterpriseId))
            {
                throw new ArgumentException(String.Format("Invoice EnterpriseID {0} is not the same as the specified EnterpriseID {1}", invoice.EnterpriseId, svcItemData.EnterpriseId));
            }
            return svcItemData;
        }
        /// <summary>
        /// Enterprise counterpart for encounters, with the same four outcomes as the practice
        /// checks.
        /// </summary>
        private ServiceItemData SetEnterpriseIdWith(ServiceItemData svcItemData, PatientEncounterData encounter)
        {
            if (String.IsNullOrEmpty(svcItemData.EnterpriseId))
            {
                if (String.IsNullOrEmpty(encounter.EnterpriseId))
                {
                    throw new ArgumentException("Patient Procedure must have a EnterpriseId set");
                }
                
                svcItemData.EnterpriseId = encounter.EnterpriseId;
            }
            else if (!svcItemData.EnterpriseId.Equals(encounter.EnterpriseId))
            {
                throw new ArgumentException(String.Format("Encounter EnterpriseID {0} is not the same as the specified EnterpriseID {1}", encounter.EnterpriseId, svcItemData.EnterpriseId));
            }
            return svcItemData;
        }
        /// <summary>
        /// Entry point for picking the library. Each value it returns has a non-empty SimLibraryId:
        /// either the caller's own or one derived through the advanced path or practice
        /// preferences. If neither yields a library it throws DataException instead of returning.
        /// The ServiceItemLibrarySource it sets later controls whether GetPrice applies SIM
        /// exceptions.
        /// </summary>
        public ServiceItemData SimLibIdByServiceItemData(ServiceItemData svcItemData)
        {


            // A null argument is reported as an ArgumentException rather than
            // ArgumentNullException.
            if (svcItemData == null)
                throw new ArgumentException("svcItemData parameter must be set");

            // Audit is created here so that SetServiceItemDataFor and every later step can append
            // entries without null checks.
            if (svcItemData.Audit == null)
              svcItemData.Audit = new Audit();

            // A caller-chosen library short-circuits everything. SourceType is not validated,
            // enterprise, practice and location are not derived, and ServiceItemLibrarySource is
            // left as the caller set it. GetPrice refuses to price when that source is Unknown.
            if (!svcItemData.SimLibraryId.Equals(Guid.Empty))
            {
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Result, new {
                                            Message = "Flow: Sim Library derivation->Sim Library Id Passed in to derivation.", 
                                            SimLibraryName = "Sim Library Name: " + ServiceItemDataAccess.GetServiceItemLibraryDescription(svcItemData.SimLibraryId),
                                            SimLibraryId = "SimLibraryId:" + svcItemData.SimLibraryId, }));
                return svcItemData; 
            }  
            
             // Past this point EnterpriseId, PracticeId and ServiceDate are filled for encounter
             // and invoice sources, and payer, location and provider also for encounter sources.
             svcItemData = SetServiceItemDataFor(svcItemData);
     

            // Looked up by the derived enterprise. A missing row is treated the same as advanced
            // mode being switched off.
            EnterprisePreferencesData entPrefs = EnterprisePreferencesDataAccess.Get(svcItemData.EnterpriseId);
            {
                // Only an explicit true enables advanced mode; any other value skips straight to
                // the practice-preference fallback.
                if (entPrefs != null && entPrefs.AdvSimModeIndicator == true)
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Sim Library derivation->Advanced Sim Mode.", 
                        EnterpriseId = "EnterpriseId: " + svcItemData.EnterpriseId, }));

                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Parameters, new {
                        Message = "PayerID",
                        PayerId = svcItemData.PayerId.ToString()
                    }));

                    // This local holds the service item library id returned by
                    // SimLibIdFromPricingRegionLibId, while svcItemData.PricingRegionLibraryId
                    // records which pricing-region library was consulted. Guid.Empty means nothing
                    // has been found yet.
                    var PricingRegionLibraryId = Guid.Empty;

                    // An empty payer is the self-pay case, which tries the enterprise's self-pay
                    // pricing region first and then its general one.
                    if (svcItemData.PayerId.Equals(Guid.Empty))
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                            Message = "Flow: Sim Library derivation->Advanced Sim Mode->Self Pay.  Payer is empty."
                        }));
                        {
                            // A blank self-pay library skips straight to the general enterprise
                            // library below.
                            if (!entPrefs.PricingRegionSelfpayLibraryId.Equals(Guid.Empty))
                            {
                                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                                    Message = "Flow: Sim Library derivation->Advanced Sim Mode->Self Pay->Pricing Region Self Pay.  Pricing Region Self Pay Library found.",
                                    PricingRegionSelfpayLibraryId = "PricingRegionSelfpayLibraryId:" + entPrefs.PricingRegionSelfpayLibraryId,
                                }));

                                // The mapping depends on the derived location and service date.
                                // For an invoice source LocationId may still be Guid.Empty, and
                                // the data layer decides what that yields.
                                PricingRegionLibraryId = SimLibIdFromPricingRegionLibId(entPrefs.PricingRegionSelfpayLibraryId, svcItemData.LocationId, svcItemData.ServiceDate);
                                // The consulted region is recorded even when the mapping fails, so
                                // the request shows which region was tried last.
                                svcItemData.PricingRegionLibraryId = entPrefs.PricingRegionSelfpayLibraryId;
                                if (PricingRegionLibraryId.Equals(Guid.Empty))
                                {
                                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Error, new {
                                        Message = "Failed to find SimLibraryId from Enterprise Preference PricingRegionSelfpayLibrary",
                                        PricingRegionLibraryId = entPrefs.PricingRegionSelfpayLibraryId.ToString(),
                                    }));
                                }
                                else
                                {
                                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Result, new {
                                        Message = "Flow: Sim Library derivation->Advanced Sim Mode->Self Pay->Found SimLibraryId from Enterprise Preference PricingRegionSelfpayLibary",
                                        SimLibraryName = "Sim Library Name: " + ServiceItemDataAccess.GetServiceItemLibraryDescription(PricingRegionLibraryId),
                                        SimLibrary = "SimLibID:" + PricingRegionLibraryId,
                                        PricingRegionLibraryId = "EntPrefs PricingRegionSelfPayLibraryId:" + entPrefs.PricingRegionSelfpayLibraryId,
                                    }));

                                }
                            }
                        }


                        // Reached when there is no self-pay region or when its mapping produced no
                        // library.
                        if (PricingRegionLibraryId.Equals(Guid.Empty))
                        {
                            svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                                Message = "Flow: Sim Library derivation->Advanced Sim Mode->Self Pay->Pricing Region Library.  Did not find Sim Library in Pricing Region Self Pay library.  Looking for Pricing Region Library in enterprise prefs.",
                                PricingRegionLibraryId  = "EntPrefs PricingRegionLibraryId:" + entPrefs.PricingRegionLibraryId,
                            }));

                            if (entPrefs.PricingRegionLibraryId.Equals(Guid.Empty))
                            {
                                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Warning, new {
                                    Message = "Unable to determine the SimLib from the enterprise preferences pricing region library because it is not configured"
                                }));
                            }
                            else
                            {
                                // If this mapping also fails, the local stays empty and selection
                                // falls through to practice preferences.
                                PricingRegionLibraryId = SimLibIdFromPricingRegionLibId(entPrefs.PricingRegionLibraryId, svcItemData.LocationId, svcItemData.ServiceDate);
                                svcItemData.PricingRegionLibraryId = entPrefs.PricingRegionLibraryId;
                                if (PricingRegionLibraryId.Equals(Guid.Empty))
                                {
                                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Error, new {
                                        Message = "Failed to find SimLibraryId from Enterprise Preference PricingRegionLibrary",
                                        PricingRegionLibraryId = entPrefs.PricingRegionLibraryId.ToString(),
                                    }));
                                }
                                else
                                {
                                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Result, new {
                                        Message = "Flow: Sim Library derivation->Advanced Sim Mode->Found SimLibraryId from EnterprisePreference PricingRegionLibary",
                                        PricingRegionLibraryId = PricingRegionLibraryId.ToString(),
                                        EnterprisePreferencePricingRegionLibraryId = entPrefs.PricingRegionLibraryId.ToString(),
                                    }));

                                }
                            }
                        }
                    }
                    else
                    {
                        // Third-party branch: the payer's own pricing region is tried first, then
                        // the enterprise's general region.
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                            Message = "Flow: Sim Library derivation->Advanced Sim Mode->Third Party payer.",
                            PayerId = "PayerId: " + svcItemData.PayerId.ToString()
                        }));

                        // A payer id that has no master row is logged and then handled like a
                        // payer without a pricing region.
                        var payerData = PayerMasterDataAccess.Get(svcItemData.PayerId);
                        if (payerData == null)
                        {
                            svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                                Message = "Flow: Sim Library derivation->Advanced Sim Mode->Third Party payer.  Failed to find payer",
                                PayerId = "PayerId: " + svcItemData.PayerId.ToString()
                            }));
                        }
                        else
                        {
                            svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                                Message = "Flow: Sim Library derivation->Advanced Sim Mode->Third Party payer. Found payer",
                                PayerId = "PayerId: " + svcItemData.PayerId.ToString(),
                            }));

                            // Overwrites the recorded region with the payer's value, even when
                            // that value is Guid.Empty.
                            svcItemData.PricingRegionLibraryId = payerData.PricingRegionLibraryId;
                        }
                        if (payerData != null)
                        {
                            // Only a configured payer region is mapped; a payer with an empty
                            // region falls through to the enterprise library below.
                            if (!payerData.PricingRegionLibraryId.Equals(Guid.Empty) && !payerData.PricingRegionLibraryId.Equals(svcItemData.SimLibraryId))
                            {
                                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                                    Message = "Flow: Sim Library derivation->Advanced Sim Mode->Third Party payer. Found pricing region library for payer.",
                                    PricingRegionLibraryId = "PricingRegionLibraryId: " + payerData.PricingRegionLibraryId.ToString(),
                                    PayerId = "PayerId: " + svcItemData.PayerId.ToString(),
                                }));

                                PricingRegionLibraryId = SimLibIdFromPricingRegionLibId(payerData.PricingRegionLibraryId, svcItemData.LocationId, svcItemData.ServiceDate);
                                if (!PricingRegionLibraryId.Equals(Guid.Empty))
                                {
                                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Result, new {
                                        Message = "Flow: Sim Library derivation->Advanced Sim Mode->Third Party payer. Found SIM Library for payer pricing region library.",
                                        PricingRegionLibraryId = "PricingRegionLibraryId: " + payerData.PricingRegionLibraryId.ToString(),
                                        PayerId = "PayerId: " + svcItemData.PayerId.ToString(),
                                    }));
                                }
                                else
                                {

                                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                                        Message = "Flow: Sim Library derivation->Advanced Sim Mode->Third Party payer. Did not find SIM Library for payer pricing region library.",
                                        PricingRegionLibraryId = "PricingRegionLibraryId: " + payerData.PricingRegionLibraryId.ToString(),
                                        PayerId = "PayerId: " + svcItemData.PayerId.ToString(),
                                    }));
                                }
                            }
                        }
                        // Runs when the payer was missing, had no region, or its region mapped to
                        // no library. The enterprise general region then overwrites the recorded
                        // PricingRegionLibraryId.
                        if (PricingRegionLibraryId.Equals(Guid.Empty))
                        {
                            if (entPrefs.PricingRegionLibraryId.Equals(Guid.Empty))
                            {
                                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                                    Message = "Flow: Sim Library derivation->Advanced Sim Mode->Enterprise Pricing Region Library. Pricing Region library not set for enterprise.",
                                    PricingRegionLibraryId = "PricingRegionLibraryId: " + entPrefs.PricingRegionLibraryId.ToString(),
                                    Enterprise = "Enterprise: " + svcItemData.EnterpriseId,
                                }));

                                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Warning, new {
                                    Message = "Unable to determine simLib because Enterprise Preference for PricingRegionLibrary is not set"
                                }));
                            }
                            else
                            {
                                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                                                                                                            Message = "Flow: Sim Library derivation->Advanced Sim Mode->Enterprise Pricing Region Library. Pricing Region library found for enterprise.",
                                                                                                            PricingRegionLibraryId = "PricingRegionLibraryId: " + entPrefs.PricingRegionLibraryId.ToString(),
                                                                                                            Enterprise = "Enterprise: " + svcItemData.EnterpriseId,
                                }));

                                svcItemData.PricingRegionLibraryId = entPrefs.PricingRegionLibraryId;
                                PricingRegionLibraryId = SimLibIdFromPricingRegionLibId(entPrefs.PricingRegionLibraryId, svcItemData.LocationId, svcItemData.ServiceDate);
                                if (PricingRegionLibraryId.Equals(Guid.Empty))
                                {
                                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                                        Message = "Flow: Sim Library derivation->Advanced Sim Mode->Enterprise Pricing Region Library. Sim Library not found for enterprise preference pricing region library.",
                                        PricingRegionLibraryId = "PricingRegionLibraryId: " + entPrefs.PricingRegionLibraryId.ToString(),
                                        Enterprise            = "Enterprise: " + svcItemData.EnterpriseId,
                                    }));


                                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Error, new {
                                        Message = "Failed to find SimLibraryId from EnterprisePreference PricingRegionLibrary",
                                        PricingRegionLibraryId = entPrefs.PricingRegionLibraryId.ToString(),
                                        LocationId = svcItemData.LocationId.ToString(),
                                        ServiceDate = svcItemData.ServiceDate.ToString()            
                                    }));
                                }
                                else
                                {
                                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Result, new {
                                        Message = "Flow: Sim Library derivation->Advanced Sim Mode->Enterprise Pricing Region Library. Found Sim Library for enterprise preference pricing region library.",
                                        PricingRegionLibraryId = "PricingRegionLibraryId: " + entPrefs.PricingRegionLibraryId.ToString(),
                                        Enterprise             = "Enterprise: " + svcItemData.EnterpriseId,
                                        SimLibraryId           = "SIM Library: " + PricingRegionLibraryId.ToString(),
                                        SimLibraryName         = "SIM Library Name: " + ServiceItemDataAccess.GetServiceItemLibraryDescription(PricingRegionLibraryId),
                                        SimLibraryId2          = "SIM Library Id: " + PricingRegionLibraryId.ToString(), 
                                        LocationId             = "Location: " + svcItemData.LocationId.ToString(),
                                        ServiceDate            = " ServiceDate: " + svcItemData.ServiceDate.ToString()
                                    }));
                                }
                            }
                        }
                    }


                    // A library found anywhere on the advanced path replaces SimLibraryId and is
                    // tagged as an enterprise SIM library; GetPrice skips SIM exceptions for that
                    // tag.
                    if (!PricingRegionLibraryId.Equals(Guid.Empty))
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                                                        Message = "Flow: Sim Library derivation->Advanced Sim Mode->Pricing Region.",
                                                        SimLibrary = "SIM Library: " + PricingRegionLibraryId.ToString() }));


                        if (!svcItemData.SimLibraryId.Equals(PricingRegionLibraryId))
                        {
                            svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Warning, new {
                                Message = "Derived SimLibraryId does not match the passed in SimLibraryId", 
                                PricingRegionLibraryId,
                                SimLibraryId = svcItemData.SimLibraryId}));
                        }

                        svcItemData.SimLibraryId = PricingRegionLibraryId;
                        svcItemData.ServiceItemLibrarySource = ServiceItemData.LibrarySource.ServiceItemDataEnterpriseSimLibrary;
                    }

                }
                else
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Sim Library derivation->Advance Sim Mode is disabled." }));
                }

                // Reached when advanced mode is off, or when it ran and found nothing; the
                // practice's default library is then the last candidate.
                if (svcItemData.SimLibraryId.Equals(Guid.Empty))
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Sim Library derivation->Practice Preferences.  Attempting to look up Sim Library in practice preferences.",
                        PracticeID = "PracticeID: " + svcItemData.PracticeId }));

                    // A missing preference row leaves SimLibraryId empty, which is reported as an
                    // error and then thrown below.
                    var prefs = PracticePreferencesDataAccess.Get(svcItemData.PracticeId);
                    if (prefs != null)
                    {
                        svcItemData.SimLibraryId = prefs.ServiceItemLibraryId;
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                            Message = "Flow: Sim Library derivation->Practice Preferences->Sim Library.  Found Sim Library in practice preferences.",
                            PracticeID = "PracticeID: " + svcItemData.PracticeId,
                            PRacticePrefSimLibrary = prefs.ServiceItemLibraryId.ToString() }));
                    }

                    if (svcItemData.SimLibraryId.Equals(Guid.Empty))
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                            Message = "Flow: Sim Library derivation->Practice Preferences.  Did not find Sim Library in practice preferences.",
                            PracticeID = "PracticeID: " + svcItemData.PracticeId }));

                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Error, new {
                                                                                Message = "Unable to lookup the simLib from Practice Preferences because the serviceItemLibId has not been configured in Practice Preferences",
                                                                                PracticeID = svcItemData.PracticeId}));
                    }
                    else
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Result, new {
                            Message = "Flow: Sim Library derivation->Practice Preferences.  Found Sim Library in practice preferences.",
                            PracticeID = "PracticeID: " + svcItemData.PracticeId,
                            SimLibrary = "Sim Library Name: " + ServiceItemDataAccess.GetServiceItemLibraryDescription(svcItemData.SimLibraryId),
                            SimLibId = "Service Item Library ID: " + svcItemData.SimLibraryId }));
                    }

                    // The source becomes Unknown or the practice-preferences value. It is only set
                    // on this fallback path; an advanced-path success keeps the tag assigned
                    // above.
                    svcItemData.ServiceItemLibrarySource = svcItemData.SimLibraryId.Equals(Guid.Empty) ? ServiceItemData.LibrarySource.Unknown : ServiceItemData.LibrarySource.ServiceItemPracticePreferencesSimLibrary;
                }

                // Anything still empty after both paths is fatal. The DataException is from
                // System.Data, unlike the ArgumentExceptions used for input errors.
                if (svcItemData.SimLibraryId.Equals(Guid.Empty))  //if still empty not configurede in practice prefs
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Result, new {
                        Message = "Flow: Sim Library derivation->Practice Preferences.  Did not find Sim Library in practice preferences.  Generating error.",
                       PracticeID = "PracticeID: " + svcItemData.PracticeId }));
                    throw new System.Data.DataException("Default service item library not found for practice: " + svcItemData.PracticeId);
                }
                return svcItemData;
            }
        }

        /// <summary>
        /// An empty pricing-region id returns Guid.Empty without a database call; otherwise the
        /// data layer's answer, which may also be Guid.Empty, is passed through.
        /// </summary>
        public Guid SimLibIdFromPricingRegionLibId(Guid pricingRegionLibraryId, Guid locationId, DateTime serviceDate)
        {
            Guid simLibId = Guid.Empty;
            if (!pricingRegionLibraryId.Equals(Guid.Empty))
            {
                simLibId = PricingRegionMasterDataAccess.GetSimLibId(pricingRegionLibraryId, locationId, serviceDate);
            }
            return simLibId;
        }
        /// <summary>
        /// Returns null without a query when the id is blank or whitespace, the date is MinValue,
        /// or the library is empty. Otherwise it returns the first matching row, or null when none
        /// match.
        /// </summary>
        public ServiceItemData GetServiceItem(string serviceItemId, DateTime serviceDate, Guid serviceItemLibraryId)
        {
            if (string.IsNullOrWhiteSpace(serviceItemId) ||
                serviceDate == DateTime.MinValue ||
                serviceItemLibraryId == Guid.Empty)
            {
                return null;
            }

            var sims = ServiceItemDataAccess.GetServiceItem(serviceItemId, 
                                                            serviceDate, 
                                                            serviceItemLibraryId);
            if (sims.Count() == 0)
            {
                return null;
            }
            return sims.FirstOrDefault();
        }
        /// <summary>
        /// Same guards and first-row rule as GetServiceItem, but reads through the
        /// GetServiceItemWithoutDeleteIndicator query.
        /// </summary>
        public ServiceItemData GetServiceItemWithoutDeleteIndicator(string serviceItemId, DateTime serviceDate, Guid serviceItemLibraryId)
        {
            if (string.IsNullOrWhiteSpace(serviceItemId) ||
                serviceDate == DateTime.MinValue ||
                serviceItemLibraryId == Guid.Empty)
            {
                return null;
            }

            var sims = ServiceItemDataAccess.GetServiceItemWithoutDeleteIndicator(serviceItemId,
                                                            serviceDate,
                                                            serviceItemLibraryId);
            if (sims.Count() == 0)
            {
                return null;
            }
            return sims.FirstOrDefault();
        }

        /// <summary>
        /// Requires that SimLibIdByServiceItemData, or the caller, has already set SimLibraryId and
        /// a known ServiceItemLibrarySource; otherwise it returns null. The flow resolves location
        /// and place of service, overlays a SIM exception for non-enterprise libraries, decides
        /// facility from the place-of-service code, and picks one of four price fields. The result
        /// is written to Price on the same instance that is returned.
        /// </summary>
        public ServiceItemData GetPrice(ServiceItemData svcItemData)
        {
            //1. Verify svcItemData = valid

            if (svcItemData == null)
            {
                throw new ArgumentException("svcItemData parameter must be set");
            }

            if (svcItemData.SourceType.Equals(ServiceItemData.SourceTypeEnum.None))
            {
                throw new ArgumentException("SourceType must be specified for GetPrice.");
            }

            // Ensures the audit log exists before the first entry, as in
            // SimLibIdByServiceItemData, because GetPrice can be called directly.
            if (svcItemData.Audit == null)
                svcItemData.Audit = new Audit();
            // The guard covers this first entry only. A failure while building it, including the
            // library-description lookup, is swallowed; later audit writes are not guarded.
            try
            {
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new  {
                                                                                        Message = "Flow: Pricing->", 
                                                                                        RawData = " Raw Data: Source:" + svcItemData.SourceId.ToString(),
                                                                                        SourceType = "SourceType: " + svcItemData.SourceType,
                                                                                        EnterpriseId = "EnterpriseId: " + svcItemData.EnterpriseId,
                                                                                        PracticeId = "PracticeId: " + svcItemData.PracticeId,
                                                                                        Location = "Location: " + svcItemData.LocationId.ToString(),
                                                                                        ServiceDate = "ServiceDate: " + svcItemData.ServiceDate.ToString(),
                                                                                        PlaceOfService = "Place Of Service: " + svcItemData.PlaceOfService,
                                                                                        SimLibraryName = "Service Item Library Name: " + ServiceItemDataAccess.GetServiceItemLibraryDescription(svcItemData.SimLibraryId),
                                                                                        SimLibraryId = "Service Item Library ID: " + svcItemData.SimLibraryId.ToString(),
                                                                                        ProviderId = "ProviderId: " + svcItemData.ProviderId.ToString(),
                                                                                        AssignedBenefitsFacilityPrice = "Assigned Benefits Facility Price: " + svcItemData.FacilityPrice.ToString(),
                                                                                        AssignedBenefitsNonFacilityPrice = "Assigned Benefits Non-Facility Price: " + svcItemData.NonFacilityPrice.ToString(),
                                                                                        UnssignedBenefitsFacilityPrice = "Unssigned Benefits Facility Price: " + svcItemData.UnassignedBenefitsFacilityPrice.ToString(),
                                                                                        UnssignedBenefitsNonFacilityPrice = "Unssigned Benefits Non-Facility Price: " + svcItemData.UnassignedBenefitsPrice.ToString()
                }));
            }
            catch { /* we do not want to impact executation flow because of suspect audit logging*/}


            // Returns null instead of throwing. Price is left untouched in that case, which
            // matters to GetPrices, which ignores this return value and reads Price directly.
            if (svcItemData.SimLibraryId.Equals(Guid.Empty) || svcItemData.ServiceItemLibrarySource.Equals(ServiceItemData.LibrarySource.Unknown))
            {
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                                                                                            Message = "Flow: Pricing->Could not determine SIM Library",
                                                                                            RawParms = " Raw parameters:" + svcItemData, 
                }));
                return null;
            }
            else if (!svcItemData.SimLibraryId.Equals(Guid.Empty))
            {
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                    Message = "Flow: Pricing->SIM Library Passed into API",
                    SimLibraryId = " SIM Library ID:" + svcItemData.SimLibraryId.ToString()
                }));
            }


            // The encounter is reloaded by SourceId whatever the SourceType, so for an invoice
            // source this may be null. It is dereferenced only in the unassigned-benefits branch,
            // which invoice sources never reach because SetAssignBenefitCode always gives them
            // "Y".
            var encounter = PatientEncounterDataAccess.Get(svcItemData.SourceId);
            // The returned id is discarded; the call is made for its side effect of setting
            // PlaceOfService from the encounter facility or location when the practice preference
            // asks for that and PracticeId is set.
            GetLocationIdWith(svcItemData, encounter);
            // Fills PlaceOfService for encounter sources when it is still empty, and throws if it
            // cannot be derived.
            SetPlaceOfServiceFor(svcItemData);

 

            // Libraries found on the advanced enterprise path are priced as is; every other
            // library can be overridden by a SIM exception.
            if (!svcItemData.ServiceItemLibrarySource.Equals(ServiceItemData.LibrarySource.ServiceItemDataEnterpriseSimLibrary))
            {
                // Only the first exception row is applied, in whatever order GetSimException
                // returns them.
                var simException = GetSimException(svcItemData).FirstOrDefault();
                if (simException != null)
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Pricing->Found Sim exception", 
                        SimExceptionId = " Sim Exception ID: " + simException.ExceptionId,
                        LocationId = " LocationID: " + svcItemData.LocationId.ToString(),
                        ProviderId = " ProvID: " + svcItemData.ProviderId.ToString() ,
                        PayerId =  " PayerID: " + svcItemData.PayerId.ToString() }));
                    
                    // Exception prices are stored as text and parsed with Decimal.Parse under the
                    // current culture; a non-numeric value throws FormatException. Empty fields
                    // leave the catalog price in place.
                    if (!String.IsNullOrEmpty(simException.NonFacilityPrice))
                    {
                        svcItemData.NonFacilityPrice = Decimal.Parse(simException.NonFacilityPrice);
                    }
                    if (!String.IsNullOrEmpty(simException.FacilityPrice))
                    {
                        svcItemData.FacilityPrice = Decimal.Parse(simException.FacilityPrice);
                    }
                    if (!String.IsNullOrEmpty(simException.PlaceOfService))
                    {
                        svcItemData.PlaceOfService = simException.PlaceOfService;
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                            Message = "Flow: Pricing->Found Sim exception->POS", 
                            SimExceptionId = " Sim Exception ID: " + simException.ExceptionId,
                            PlaceOfService = " POS: " + svcItemData.PlaceOfService}));
                    }
                    if (!String.IsNullOrEmpty(simException.ModifierId1))
                    {
                        svcItemData.ModifierId1 = simException.ModifierId1;
                    }
                    if (!String.IsNullOrEmpty(simException.ModifierId2))
                    {
                        svcItemData.ModifierId2 = simException.ModifierId2;
                    }
                    if (!String.IsNullOrEmpty(simException.RevenueCode))
                    {
                        svcItemData.RevenueCode = simException.RevenueCode;
                    }

                    // Records where the exception came from as location/provider/payer/exception
                    // ids separated by slashes. An empty payer appears as the all-zero Guid text,
                    // so self-pay and third-party origins can be told apart.
                    svcItemData.ExceptionOrigin = svcItemData.LocationId.ToString() + "/" + svcItemData.ProviderId.ToString() + "/" + svcItemData.PayerId.ToString() + "/" + simException.ExceptionId.ToString();
                    svcItemData.SimExceptionID = simException.ExceptionId;
                }
            }




   


            // Non-facility pricing is the default whenever no place-of-service code row is found.
            bool facility = false;
            IEnumerable<CodeTableData> cptPos = null;
            // The existing comment notes that encounter mode supplies the place of service at this
            // point; any non-empty value, including one from a SIM exception, is looked up.
            if (!String.IsNullOrEmpty(svcItemData.PlaceOfService)) //Encounter mode when POS returned from EncounterModeFor
            {
                cptPos = CodeTableDataAccess.GetPlaceOfService(svcItemData.PlaceOfService);
            }
            else if (svcItemData.SourceType.Equals(ServiceItemData.SourceTypeEnum.PatientEncounter))
            {
                cptPos = CodeTableDataAccess.GetPlaceOfService(svcItemData.PlaceOfService);
            }

            // The first code row's Attribute1 is the facility flag. A null or empty result keeps
            // facility false and logs the fallback.
            if (cptPos != null && cptPos.Count() > 0)
            {
                facility = cptPos.FirstOrDefault().Attribute1;
            }
            else
            {
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                    Message = "Flow: Pricing->Facility determination.  Unable to find facility, using non-facility.",
                    PlaceOfService = "POS: " + svcItemData.PlaceOfService
                }));
            }
            // "Y" for invoices and for encounters without payer rows; otherwise the first
            // encounter payer's code, which may be null.
            svcItemData.AssignBenefitsCode = SetAssignBenefitCode(svcItemData);
            // Only an exact, case-sensitive "Y" selects the assigned-benefits prices; null or any
            // other code goes to the enterprise check.
            if (svcItemData.AssignBenefitsCode != null && svcItemData.AssignBenefitsCode == "Y")
            {
                // Null prices become 0. For example, a facility place of service with
                // FacilityPrice null gives Price 0 even if NonFacilityPrice is set.
                svcItemData.Price = facility ? svcItemData.FacilityPrice ?? 0 : svcItemData.NonFacilityPrice ?? 0;
                if (facility)
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message =  "Flow: Pricing->AssignmentOfBennefits is true->Using Facility Pricing."}));
                }
                else
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Pricing->AssignmentOfBennefits is true->Using Non-Facility Pricing."}));
                }
            }
            else
            {
                // The enterprise is read from the reloaded encounter, not from
                // svcItemData.EnterpriseId.
                var entPrefs = EnterprisePreferencesDataAccess.Get(encounter.EnterpriseId);
                // In advanced mode the unassigned-benefits price pair is used; otherwise the same
                // assigned pair as above applies, so the benefits code changes the price only for
                // advanced-mode enterprises.
                if (entPrefs != null && entPrefs.AdvSimModeIndicator == true)  //outpatient self pay
                {
                    svcItemData.Price = facility ? svcItemData.UnassignedBenefitsFacilityPrice ?? 0 : svcItemData.UnassignedBenefitsPrice ?? 0;
                    if (facility)
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                            Message = "Flow: Pricing->AssignmentOfBennefits is false->Using Facility Pricing."}));
                    }
                    else
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                        Message = "Flow: Pricing->AssignmentOfBennefits is false->Using Non-Facility Pricing."}));
                    }
                }
                else //inpateint self pay
                {
                    svcItemData.Price = facility ? svcItemData.FacilityPrice ?? 0 : svcItemData.NonFacilityPrice ?? 0;
                    if (facility)
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                            Message = "Flow: Pricing->AssignmentOfBennefits is true->Using Facility Pricing."}));
                    }
                    else
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                            Message = "Flow: Pricing->AssignmentOfBennefits is true->Using Non-Facility Pricing."}));
                    }
                }
            }



            // The user-defined prices follow the same facility flag but are copied as is, with no
            // null-to-zero default.
            svcItemData.UserDefinedPrice1 = facility ? svcItemData.UserDefinedFacilityPrice1 : svcItemData.UserDefinedNonFacilityPrice1;
            svcItemData.UserDefinedPrice2 = facility ? svcItemData.UserDefinedFacilityPrice2 : svcItemData.UserDefinedNonFacilityPrice2;
         
            // Summary entry of type Result; HasSimException is derived from whether
            // ExceptionOrigin is empty, not from whether an exception row was found in this call.
            svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Result, new {
                Message = "Flow: Pricing->",
                SimLibraryId = "Service Item Library ID: " + svcItemData.SimLibraryId.ToString(),
                AssignmentOfBennefits = "Assignment of Benefits?: " + svcItemData.AssignBenefitsCode,
                Facility = "Facility?: " + facility,
                PriceDecided = "Price Decided: " + svcItemData.Price,
                HasSimException = "Sim Exception Found?: " + (String.IsNullOrEmpty(svcItemData.ExceptionOrigin) ? "No" : "Yes"),
                SimException = "Sim Exception Origin: " + svcItemData.ExceptionOrigin,
                SourceType = "SourceType: " + svcItemData.SourceType,
                EnterpriseId = "EnterpriseId: " + svcItemData.EnterpriseId,
                PracticeId = "PracticeId: " + svcItemData.PracticeId,
                Location = "Location: " + svcItemData.LocationId.ToString(),
                ServiceDate = "ServiceDate: " + svcItemData.ServiceDate.ToString(),
                PlaceOfService = "Place Of Service: " + svcItemData.PlaceOfService,
                ProviderId = "ProviderId: " + svcItemData.ProviderId.ToString(),
                AssignedBenefitsFacilityPrice = "Assigned Benefits Facility Price: " + svcItemData.FacilityPrice.ToString(),
                AssignedBenefitsNonFacilityPrice = "Assigned Benefits Non-Facility Price: " + svcItemData.NonFacilityPrice.ToString(),
                UnssignedBenefitsFacilityPrice = "Unssigned Benefits Facility Price: " + svcItemData.UnassignedBenefitsFacilityPrice.ToString(),
                UnssignedBenefitsNonFacilityPrice = "Unssigned Benefits Non-Facility Price: " + svcItemData.UnassignedBenefitsPrice.ToString(),
            }));

            svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                Message = "Flow: Pricing->Returning ",
                Price = "Price: " + svcItemData.Price.ToString()
            }));
            return svcItemData;
         }


        /// <summary>
        /// Returns the encounter payer code, or "Y" for an encounter with no payer rows, "Y" for an
        /// invoice, and null for any other non-None SourceType. SourceId is used directly as the
        /// encounter id.
        /// </summary>
        private string SetAssignBenefitCode(ServiceItemData svcItemData)
        {
            string assignBenefitCode = null;
            if (svcItemData.SourceType.Equals(ServiceItemData.SourceTypeEnum.None))
            {
                throw new ArgumentException("SourceType must be specified for GetPrice.");
            }

            if (svcItemData.SourceType.Equals(ServiceItemData.SourceTypeEnum.PatientEncounter)) 
            {
                var encounterPayer = EncounterPayerDataAccess.GetByEncounterId(svcItemData.SourceId);
                // The null check and Count together treat a missing or empty result the same way,
                // defaulting to "Y".
                if (encounterPayer != null && encounterPayer.Count() > 0)
                {
                    assignBenefitCode = encounterPayer.FirstOrDefault().AssignBenefitsCode;
                }
                else
                {
                    assignBenefitCode = "Y";
                }
            }
            if (svcItemData.SourceType.Equals(ServiceItemData.SourceTypeEnum.Invoice))
            {
                assignBenefitCode = "Y";
            }

            return assignBenefitCode;
        }

        /// <summary>
        /// A caller-supplied place of service is kept. Otherwise encounter sources derive one and
        /// throw if they cannot. Invoice sources are left empty without error, which GetPrice then
        /// prices as non-facility.
        /// </summary>
        private ServiceItemData SetPlaceOfServiceFor(ServiceItemData svcItemData)
        {
            if (svcItemData.Audit == null)
                svcItemData.Audit = new Audit();

            if (!String.IsNullOrEmpty(svcItemData.PlaceOfService))
            {
                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                    Message = "Flow: Pricing->Using POS passed in from API",
                    PlaceOfService = " Place Of Service:" + svcItemData.PlaceOfService
                }));
            }
            else
            {
                // This check runs only when no place of service was supplied, so a request with
                // SourceType None but a set PlaceOfService passes here; GetPrice has already
                // rejected None anyway.
                if (svcItemData.SourceType.Equals(ServiceItemData.SourceTypeEnum.None))
                {
                    throw new ArgumentException("SourceType must be specified for GetPrice.");
                }
                if (String.IsNullOrEmpty(svcItemData.PlaceOfService) && svcItemData.SourceType.Equals(ServiceItemData.SourceTypeEnum.PatientEncounter))
                {
                    svcItemData.PlaceOfService = SetPlaceOfServiceInEncounterModeFor(svcItemData);
                    if (String.IsNullOrEmpty(svcItemData.PlaceOfService))
                    {
                        throw new ArgumentException("Unable to determine the Place Of Service for " + svcItemData.ServiceItemId);
                    }
                }

                svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Debug, new {
                    Message = "Flow: Pricing->Using derived POS.",
                    PlaceOfService = " Place Of Service:" + svcItemData.PlaceOfService,
                    SourceType =   " SourceType:" + svcItemData.SourceType
                }));
            }
            return svcItemData;
        }


        /// <summary>
        /// With a known location, the place of service comes from that location's master row.
        /// Without one, it comes from the encounter loaded by SourceId. With neither, it throws.
        /// The value is written onto svcItemData as well as returned.
        /// </summary>
        private string SetPlaceOfServiceInEncounterModeFor(ServiceItemData svcItemData)
        {
            if (String.IsNullOrEmpty(svcItemData.PlaceOfService))
            {
                if (!svcItemData.LocationId.Equals(Guid.Empty))
                {
                    // The null encounter makes GetLocationIdWith skip its facility-preference
                    // branch and return the request's own LocationId.
                    svcItemData.PlaceOfService = GetPlaceOfServiceWith(svcItemData, null);
                }

                // Reached only when LocationId is empty; a non-empty LocationId was handled above
                // and this condition is then false.
                if (svcItemData.LocationId.Equals(Guid.Empty) && !svcItemData.SourceId.Equals(Guid.Empty))
                {
                    var encounter = PatientEncounterDataAccess.Get(svcItemData.SourceId);
                    svcItemData.PlaceOfService = GetPlaceOfServiceWith(svcItemData, encounter);
                }
                else if (svcItemData.LocationId.Equals(Guid.Empty) && svcItemData.SourceId.Equals(Guid.Empty))
                {
                    throw new ArgumentException("Unable to derive place of service.  LocationId and EncounterId are empty and should not be.");
                }
            }

            return svcItemData.PlaceOfService;
        }

        /// <summary>
        /// Overlays catalog fields from sim onto the request, including SimLibraryId and
        /// PlaceOfService, so the catalog row's place of service replaces any earlier one. Fields
        /// it does not touch, such as Price, SourceType, ServiceItemLibrarySource, RevenueCode and
        /// ExceptionOrigin, keep their current values.
        /// </summary>
        private ServiceItemData SetServiceItemDataServiceItemData(ServiceItemData svcItemData, ServiceItemData sim)
        {
            svcItemData.SimLibraryId = sim.SimLibraryId;
            svcItemData.ServiceItemId = sim.ServiceItemId;
            svcItemData.ServiceItemDescription = sim.ServiceItemDescription;
            svcItemData.FacilityPrice = sim.FacilityPrice;
            svcItemData.NonFacilityPrice = sim.NonFacilityPrice;
            svcItemData.PlaceOfService = sim.PlaceOfService;
            svcItemData.CPT4Code = sim.CPT4Code;
            svcItemData.DefQuantity = sim.DefQuantity;
            svcItemData.ModifierId1 = sim.ModifierId1;
            svcItemData.ModifierId2 = sim.ModifierId2;
            svcItemData.UserDefinedFacilityPrice1 = sim.UserDefinedFacilityPrice1;
            svcItemData.UserDefinedNonFacilityPrice1 = sim.UserDefinedNonFacilityPrice1;
            svcItemData.UserDefinedFacilityPrice2 = sim.UserDefinedFacilityPrice2;
            svcItemData.UserDefinedNonFacilityPrice2 = sim.UserDefinedNonFacilityPrice2;
            svcItemData.UnassignedBenefitsPrice = sim.UnassignedBenefitsPrice;
            svcItemData.UnassignedBenefitsFacilityPrice = sim.UnassignedBenefitsFacilityPrice;
            svcItemData.EffectiveDate = sim.EffectiveDate;
            svcItemData.ExpirationDate = sim.ExpirationDate;
            svcItemData.Narrative = sim.Narrative;
            svcItemData.PlaceOfServiceDescription = sim.PlaceOfServiceDescription;
            svcItemData.CPT4Description = sim.CPT4Description;
            return svcItemData;
        }

        /// <summary>
        /// Prices every catalog row that matches the library, dates and search text by reusing the
        /// one svcItemData as scratch space. Each row's price is written back onto the row itself,
        /// and the rows are returned. A limit of zero or less returns all rows; a limit of 2 over
        /// five matches returns the first two.
        /// </summary>
        public IEnumerable<ServiceItemData> GetPrices(ServiceItemData svcItemData, string searchCriteria, int limit) 
        {
            if (svcItemData == null)
            {
                throw new ArgumentException("GetPrices requires that the ServiceItemParameters be set.");
            }

            // Only the library is checked here; SourceType and ServiceItemLibrarySource are
            // enforced later, per row, by GetPrice.
            if (svcItemData.SimLibraryId.Equals(Guid.Empty))
            {
                throw new ArgumentException("GetPrices requires that the ServiceItemLibraryId be set within the ServiceItemParameters");
            }


            // Materialized with ToList so the query runs once before the loop starts mutating
            // svcItemData.
            List<ServiceItemData> sims = ServiceItemDataAccess.GetSims(svcItemData.SimLibraryId,
                                                                        svcItemData.ServiceDate,
                                                                        svcItemData.EncounterTimeStamp,
                                                                        searchCriteria).ToList();

            var result = new List<ServiceItemData>();
            var count  = 0;
            foreach (var sim in sims) 
            {
                // Only the first pass can change this, because afterwards ServiceDate is no longer
                // MinValue unless EncounterTimeStamp is also MinValue.
                if (DateTime.MinValue == svcItemData.ServiceDate)
                {
                    svcItemData.ServiceDate = svcItemData.EncounterTimeStamp;
                }




                // Because svcItemData is shared across rows, fields not overwritten here, such as
                // ExceptionOrigin, SimExceptionID and RevenueCode, keep whatever the previous
                // row's pricing left in them.
                SetServiceItemDataServiceItemData(svcItemData, sim);
                // If GetPrice returns null for an unknown library source, Price keeps its earlier
                // value and that value is copied onto the row.
                GetPrice(svcItemData);
                sim.Price = svcItemData.Price;
                result.Add(sim);
                if (limit > 0)
                {
                    // The count is checked after adding, so exactly limit rows are returned when
                    // enough match.
                    if (++count >= limit)
                        break;
                }
            }
            return result;
        }

        /// <summary>
        /// Requires ServiceItemId, PracticeId and a ServiceDate other than MinValue or MaxValue.
        /// Self-pay looks first at the location's exception set and library, then at the
        /// practice's. Third-party uses the payer record from GetPayer together with the request's
        /// own library. The list can be empty; it throws only on missing input or a missing
        /// practice preference row.
        /// </summary>
        public IEnumerable<SimExceptionData> GetSimException(ServiceItemData svcItemData)
        {
            if (String.IsNullOrEmpty(svcItemData.ServiceItemId))
                throw new ArgumentException("GetSimException requires the ServiceItemId property be set within ServiceItemData.ServiceItemData", "svcItemData");
            if (String.IsNullOrEmpty(svcItemData.PracticeId))
                throw new ArgumentException("GetSimException requires the PracticeId property be set within ServiceItemData", "svcItemData");
            if (svcItemData.ServiceDate.Equals(DateTime.MinValue) || svcItemData.ServiceDate.Equals(DateTime.MaxValue))
                throw new ArgumentException("GetSimException requires the ServiceDate property be set within ServiceItemData", "svcItemData");
            

            svcItemData.AuditProperties("Entering GetSimException");

            List<SimExceptionData> simExceptionDataList = new List<SimExceptionData>();
            // An empty payer selects the self-pay lookup, matching the split used in library
            // selection.
            if (svcItemData.PayerId.Equals(Guid.Empty))  
            {

                // Only the first location row is used, and it must carry both an exception set and
                // a library before it is queried.
                LocationMasterData locationRecord = LocationMasterDataAccess.Get(svcItemData.LocationId).FirstOrDefault();
                if (locationRecord != null && 
                    !locationRecord.SimExceptionID.Equals(Guid.Empty) && 
                    !locationRecord.ServiceItemLibraryId.Equals(Guid.Empty))
                {

                    simExceptionDataList = SimExceptionDataAccess.Get(locationRecord.SimExceptionID,
                                                                        locationRecord.ServiceItemLibraryId,
                                                                        svcItemData.ServiceItemId,
                                                                        svcItemData.ServiceDate).ToList();
                    if (simExceptionDataList != null && simExceptionDataList.Count() > 0)
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Result, new {
                            Message = string.Format("Found SimException {0} based on LocationMaster",
                                simExceptionDataList.FirstOrDefault().ExceptionId.ToString(),
                                    locationRecord.SimExceptionID,
                                    ServiceItemDataAccess.GetServiceItemLibraryDescription(locationRecord.ServiceItemLibraryId),
                                    locationRecord.ServiceItemLibraryId,
                                    svcItemData.ServiceItemId,
                                    svcItemData.ServiceDate) }));
                    }
                    else
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Error, new {
                            Message = "Failed to find SimException based on LocationMaster",
                                        locationRecord.SimExceptionID,
                                        SimLibraryName = ServiceItemDataAccess.GetServiceItemLibraryDescription(locationRecord.ServiceItemLibraryId),
                                        locationRecord.ServiceItemLibraryId,
                                        svcItemData.ServiceItemId,
                                        svcItemData.ServiceDate }));

                    }
                }

                // Falls back to practice preferences when the location gave no rows or was not
                // eligible.
                if (simExceptionDataList == null || simExceptionDataList.Count() <= 0)
                {
                    var prefs = PracticePreferencesDataAccess.Get(svcItemData.PracticeId);
                    if (prefs == null)
                    {
                        // A practice with no preference row is an error here, although the
                        // location path may already have been tried.
                        throw new ArgumentException("Practice Preference could not be located for PracticeId:" + svcItemData.PracticeId);
                    }
                    else
                    {
                        simExceptionDataList = SimExceptionDataAccess.Get(prefs.SimExceptionId,
                                                                            prefs.ServiceItemLibraryId,
                                                                            svcItemData.ServiceItemId,
                                                                            svcItemData.ServiceDate).ToList();
                        if (simExceptionDataList != null && simExceptionDataList.Count() > 0)
                        {
                            svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Result, new {
                                Message = string.Format("Found SimException {0} based on practice preferences",
                                    simExceptionDataList.FirstOrDefault().ExceptionId.ToString(),
                                        prefs.SimExceptionId,
                                        ServiceItemDataAccess.GetServiceItemLibraryDescription(prefs.ServiceItemLibraryId),
                                        prefs.ServiceItemLibraryId,
                                        svcItemData.ServiceItemId,
                                        svcItemData.ServiceDate) }));
                        }
                        else
                        {
                            svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Error, new {
                            Message = "Unable to find SimException based on practice preferences",
                                        prefs.SimExceptionId,
                                        SimLibraryName = ServiceItemDataAccess.GetServiceItemLibraryDescription(prefs.ServiceItemLibraryId),
                                        prefs.ServiceItemLibraryId,
                                        svcItemData.ServiceItemId,
                                        svcItemData.ServiceDate }));

                        }
                    }
                }
            }
            else ////3rd party pay
            {
                // A payer with no matching provider-practice-payer row is logged and yields an
                // empty list rather than an exception.
                var payer = GetPayer(svcItemData);
                if (payer == null)
                {
                    svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Error, new 
                                                {
                                                    Message = "Unable to find payer",
                                                    PracticeId = svcItemData.PracticeId,
                                                    ProviderId = svcItemData.ProviderId,
                                                    PayerId = svcItemData.PayerId,
                                                    LocationId = svcItemData.LocationId,
                                                    ServiceDate = svcItemData.ServiceDate
                                                }));
                                                       
                }
                else
                {
                    // Unlike the self-pay path, the library searched is the request's
                    // SimLibraryId, not one stored with the payer record.
                    simExceptionDataList = SimExceptionDataAccess.Get(payer.SimExceptionId,
                                                                        svcItemData.SimLibraryId,
                                                                        svcItemData.ServiceItemId,
                                                                        svcItemData.ServiceDate).ToList();
                    if (simExceptionDataList != null && simExceptionDataList.Count() > 0)
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Result, new {
                            Message = string.Format("Found SimException {0} based on ProviderPracticePayer", 
                                                    simExceptionDataList.FirstOrDefault().ExceptionId.ToString(),
                                                    payer.SimExceptionId,
                                                    ServiceItemDataAccess.GetServiceItemLibraryDescription(svcItemData.SimLibraryId),
                                                    svcItemData.SimLibraryId,
                                                    svcItemData.ServiceItemId,
                                                    svcItemData.ServiceDate) }));
                    }
                    else
                    {
                        svcItemData.Audit.entries.Add(new AuditInformation(Audit.TYPE.Error, new {
                            Message = "Unable to find SimException based on ProviderPracticePayer",
                                        payer.SimExceptionId,
                                        SimLibraryName = ServiceItemDataAccess.GetServiceItemLibraryDescription(svcItemData.SimLibraryId),
                                        svcItemData.SimLibraryId,
                                        svcItemData.ServiceItemId,
                                        svcItemData.ServiceDate}));
                    }
                }
            }


            return simExceptionDataList;
        }


        /// <summary>
        /// Direct pass-through; answers whether any exception exists for the library, item and
        /// date, without choosing among them.
        /// </summary>
        public bool ExceptionsExist(Guid simLibraryId, string serviceItemId, DateTime serviceDate)
        {
            return SimExceptionDataAccess.Exists(simLibraryId, serviceItemId, serviceDate);
        }
        /// <summary>
        /// Four queries from most to least specific: with both payer and location, then with
        /// location but no payer, then with payer but no location, then with neither. The first
        /// query that returns any row wins, and its first row is returned; null if all four are
        /// empty.
        /// </summary>
        public ProviderPracticePayerData GetPayer(ServiceItemData svcItemData)
        {
            var payerList = ProviderPracticePayerDataAccess.GetByLocationAndPayer(svcItemData.PracticeId, svcItemData.ProviderId, svcItemData.ServiceDate, svcItemData.PayerId, svcItemData.LocationId);
            if (payerList.Count() > 0)
            {
                return payerList.FirstOrDefault();
            }

            payerList = ProviderPracticePayerDataAccess.GetDefaultPayer(svcItemData.PracticeId, svcItemData.ProviderId, svcItemData.ServiceDate, svcItemData.LocationId);
            if (payerList.Count() > 0)
            {
                return payerList.FirstOrDefault();
            }

            payerList = ProviderPracticePayerDataAccess.GetDefaultLocation(svcItemData.PracticeId, svcItemData.ProviderId, svcItemData.ServiceDate, svcItemData.PayerId);
            if (payerList.Count() > 0)
            {
                return payerList.FirstOrDefault();
            }

            payerList = ProviderPracticePayerDataAccess.GetDefaultLocationAndPayer(svcItemData.PracticeId, svcItemData.ProviderId, svcItemData.ServiceDate);
            if (payerList.Count() > 0)
            {
                return payerList.FirstOrDefault();
            }
            return null;
        }

        /// <summary>
        /// Single-library lookup passed straight to the data layer.
        /// </summary>
        public IEnumerable<ServiceItemData> GetServiceItemDataByCPT4CodeWith(string cpt4CodeID, Guid serviceItemLibraryID, DateTime serviceDate)
        {
            return ServiceItemDataAccess.GetServiceItemDataByCPT4CodeWith(cpt4CodeID, serviceItemLibraryID, serviceDate);
        }

        /// <summary>
        /// Gives library 0 precedence. Its rows are all kept, and rows from other libraries are
        /// kept only when their ServiceItemId is absent from library 0. For example, library 0 with
        /// A and B and library 1 with B and C returns A, library 0's B, and C. An empty list throws
        /// from the list indexer in the else branch.
        /// </summary>
        public IEnumerable<ServiceItemData> GetServiceItemDataByCPT4CodeWith(string cpt4CodeID, List<ServiceItemLibraryData> serviceItemLibraries, DateTime serviceDate)
        {
            if (serviceItemLibraries.Count > 1)
            {
                var serviceItems = ServiceItemDataAccess.GetServiceItemDataByCPT4CodeWith(cpt4CodeID, serviceItemLibraries, serviceDate);
                // Materialized so the precedence check below does not re-run this filter for every
                // row.
                var advSims = serviceItems.Where(p => p.SimLibraryId.ToString() == serviceItemLibraries[0].SimLib.ToString()).ToList();
                // Left as a deferred query, so serviceItems is enumerated again each time the
                // caller iterates the result.
                var combinedWithAdvSimsPrecedent = serviceItems
                                              .Where(p => p.SimLibraryId.ToString() == serviceItemLibraries[0].SimLib.ToString() || !advSims.Any(s => s.ServiceItemId == p.ServiceItemId));
                return combinedWithAdvSimsPrecedent;

            }
            else
            {
                // With exactly one library there is nothing to merge, so the single-library
                // overload is used.
                return GetServiceItemDataByCPT4CodeWith(cpt4CodeID, serviceItemLibraries[0].SimLib, serviceDate);
            }


        }
        
        /// <summary>
        /// Priority: the request's ProviderId when non-empty, then the encounter's rendering
        /// provider. A null encounter or empty rendering provider gives Guid.Empty.
        /// </summary>
        public Guid? GetProviderIdWith(ServiceItemData ServiceItemData, PatientEncounterData patientEncounterData)
        {
            if (ServiceItemData  == null)
            {
                throw new ArgumentException("ServiceItemData is null and should not be.");
            }

            if (ServiceItemData.ProviderId != Guid.Empty)
            {
                return ServiceItemData.ProviderId;
            }

            if (patientEncounterData == null || patientEncounterData.RenderingProviderId == Guid.Empty)
            {
                return Guid.Empty;
            }

            return patientEncounterData.RenderingProviderId;
        }

        /// <summary>
        /// A place of service already on the request is returned unchanged. Otherwise the location
        /// chosen by GetLocationIdWith is loaded and its place of service returned. A missing
        /// location row throws from the overload below, and a blank value throws here with the
        /// location's name.
        /// </summary>
        public string GetPlaceOfServiceWith(ServiceItemData ServiceItemData, PatientEncounterData patientEncounterData)
        {
            if (ServiceItemData == null)
            {
                throw new ArgumentException("ServiceItemData is null and should not be.");
            }

            if (!String.IsNullOrEmpty(ServiceItemData.PlaceOfService))
            {
                return ServiceItemData.PlaceOfService;
            }

            // GetLocationIdWith may itself set PlaceOfService on the request, but this method
            // still returns the value read from the chosen location's row.
            Guid locationId            = GetLocationIdWith(ServiceItemData, patientEncounterData);
            LocationMasterData locationData = GetLocationMasterDataFirstOrDefaultBy(locationId);
            string placeOfService      = GetPlaceOfServiceWith(locationData);
            
            if (String.IsNullOrWhiteSpace(placeOfService))
            {
                throw new ArgumentException(String.Format("Unable to determine the Place Of Service for SIM {0} for the location {1}.", 
                                                        ServiceItemData.ServiceItemId,
                                                        locationData.LocationName));
            }
            return placeOfService;
        }

        /// <summary>
        /// Throws on a null row; otherwise returns its PlaceOfService as stored, so an empty string
        /// comes back as empty rather than null.
        /// </summary>
        public string GetPlaceOfServiceWith (LocationMasterData locationMasterData)
        {
            if (locationMasterData == null)
            {
                throw new ArgumentException ("LocationMasterData is null and should not be.");
            }

            if (locationMasterData.PlaceOfService == null)
            {
                return null;
            }
            return locationMasterData.PlaceOfService;
        }

        /// <summary>
        /// When the practice preference ChargeDerivePOSEncounterFacIndicator is on and the
        /// encounter has a facility location, that branch overrides the request's own LocationId.
        /// Otherwise the request's LocationId is used, then the encounter's location (throwing if
        /// it is empty), then Guid.Empty. The preference branch can also set PlaceOfService on the
        /// request.
        /// </summary>
        public Guid GetLocationIdWith(ServiceItemData ServiceItemData, PatientEncounterData patientEncounterData)
        {
            if (ServiceItemData == null)
            {
                throw new ArgumentException("ServiceItemData is null and should not be.");
            }

            if (!String.IsNullOrEmpty(ServiceItemData.PracticeId))
            {
                var prefs = PracticePreferencesDataAccess.Get(ServiceItemData.PracticeId);
                // All four conditions are needed. Without a preference row, the flag, an encounter
                // and a facility location, control falls through to the plain location rules
                // below.
                if (prefs != null && prefs.ChargeDerivePOSEncounterFacIndicator && patientEncounterData != null && patientEncounterData.FacilityLocationId.IsNullOrEmpty() == false)
                {
                    Guid locationId         =  patientEncounterData.FacilityLocationId.Value;
                    // A facility id with no location row returns null here, and the overload then
                    // throws ArgumentException.
                    LocationMasterData data = GetLocationMasterDataFirstOrDefaultBy(locationId);
                    string placeOfService   = GetPlaceOfServiceWith(data);
                    if (!String.IsNullOrEmpty(placeOfService))
                    {
                        ServiceItemData.PlaceOfService = placeOfService;
                    }
                    else if (patientEncounterData.LocationId.IsNullOrEmpty() == false)
                    {
                        // Used only when the facility's place of service is blank and the
                        // encounter also has an ordinary location. That location id then becomes
                        // the return value, and its place of service is used if present.
                        locationId = patientEncounterData.LocationId.Value;
                        data = GetLocationMasterDataFirstOrDefaultBy(locationId);
                        placeOfService = GetPlaceOfServiceWith(data);
                        if (!String.IsNullOrEmpty(placeOfService))
                        {
                            ServiceItemData.PlaceOfService = placeOfService;
                        }
                    }
                    // Returns whichever id was looked up last. For example, a facility with a
                    // blank place of service and no encounter location still returns the facility
                    // id.
                    return locationId;

                }
            }


            // A caller-supplied location wins over the encounter whenever the facility preference
            // branch did not apply.
            if (ServiceItemData.LocationId != Guid.Empty)
            {
                return ServiceItemData.LocationId;
            }


            if (patientEncounterData != null)
            {
                // With an encounter present, its location is mandatory; only the no-encounter case
                // may fall through to Guid.Empty.
                if (patientEncounterData.LocationId.IsNullOrEmpty())
                {
                    throw new ArgumentException("LocationId is empty and should not be.");
                }
                return patientEncounterData.LocationId.Value;
            }
            return Guid.Empty;
        }
        
        /// <summary>
        /// Returns the first location row or null; callers that pass the result to
        /// GetPlaceOfServiceWith turn null into an ArgumentException.
        /// </summary>
        public LocationMasterData GetLocationMasterDataFirstOrDefaultBy(Guid locationId)
        {
            return GetLocationMasterDataBy(locationId).FirstOrDefault();
        }

        /// <summary>
        /// Returns the data layer's rows for the id without filtering or ordering.
        /// </summary>
        public IEnumerable<LocationMasterData> GetLocationMasterDataBy(Guid locationId)
        {
            return LocationMasterDataAccess.Get(locationId);
        }
    }
}

/*
 * Gives callers typed methods for the audit reporting service. Each public method passes its own
 * name as a string, along with its arguments unchanged, to the inherited Invoke<T> and returns
 * what that call yields. The constructor opens the channel to the service once, so an instance
 * stays bound to the base address it was built with. Most methods take the Guid of one audit event
 * and return a detail object whose type matches the method name. GenerateReport and its Begin/End
 * pair instead build a report from lists of filters and a date range.
 */
using System;
using System.Collections.Generic;
using GalraNo.iFX.Proxy;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Reporting;

namespace GalraNo.Proxy.Audit.Reporting
{
    /// <summary>
    /// The generic argument is the proxy-side IAuditReportingManager from this namespace, not the
    /// contract interface of the same name, so the base class is parameterised with an interface
    /// that also declares the asynchronous GenerateReport pair.
    /// </summary>
    public class AuditReportingProxy : IntranetProxyBase<IAuditReportingManager>
    {
        /// <summary>
        /// This overload opens the channel with only the address. The two overloads below differ
        /// only in also passing credentials or a time-out to OpenChannel.
        /// </summary>
        public AuditReportingProxy(string baseAddress)
        {
            OpenChannel(baseAddress);
        }

        public AuditReportingProxy(string baseAddress, ServerCredentials credentials)
        {
            OpenChannel(baseAddress, credentials);
        }

        /// <summary>
        /// The time-out is handed to OpenChannel as is, and this class does not check its value.
        /// </summary>
        public AuditReportingProxy(string baseAddress, TimeSpan timeOut)
        {
            OpenChannel(baseAddress, timeOut);
        }

        /// <summary>
        /// Like the other event detail getters, this looks up one audit event by its Guid. The
        /// operation name is a string literal, so the compiler does not check it against the
        /// contract if either one is renamed.
        /// </summary>
        public SystemDetail GetSystemDetail(Guid eventId)
        {
            return Invoke<SystemDetail>("GetSystemDetail", eventId);
        }

        public ApplicationAccessDetail GetApplicationAccessDetail(Guid eventId)
        {
            return Invoke<ApplicationAccessDetail>("GetApplicationAccessDetail", eventId);
        }

        public SecurityDetail GetSecurityDetail(Guid eventId)
        {
            return Invoke<SecurityDetail>("GetSecurityDetail", eventId);
        }

        public ChartDetail GetChartDetail(Guid eventId)
        {
            return Invoke<ChartDetail>("GetChartDetail", eventId);
        }

        public AccountDetail GetAccountDetail(Guid eventId)
        {
            return Invoke<AccountDetail>("GetAccountDetail", eventId);
        }

        public EncounterDetail GetEncounterDetail(Guid eventId)
        {
            return Invoke<EncounterDetail>("GetEncounterDetail", eventId);
        }

        public PersonDetail GetPersonDetail(Guid eventId)
        {
            return Invoke<PersonDetail>("GetPersonDetail", eventId);
        }

        /// <summary>
        /// The string follows the method name's spelling, GetICSDetail, not the spelling of the
        /// returned IcsDetail type.
        /// </summary>
        public IcsDetail GetICSDetail(Guid eventId)
        {
            return Invoke<IcsDetail>("GetICSDetail", eventId);
        }
        public AllergyDetail GetAllergyDetail(Guid eventId)
        {
            return Invoke<AllergyDetail>("GetAllergyDetail", eventId);
        }

        public ProcedureDetail GetProcedureDetail(Guid eventId)
        {
            return Invoke<ProcedureDetail>("GetProcedureDetail", eventId);
        }

        public DiagnosisDetail GetDiagnosisDetail(Guid eventId)
        {
            return Invoke<DiagnosisDetail>("GetDiagnosisDetail", eventId);
        }

        public MedicationDetail GetMedicationDetail(Guid eventId)
        {
            return Invoke<MedicationDetail>("GetMedicationDetail", eventId);
        }

        public TemplateDetail GetTemplateDetail(Guid eventId)
        {
            return Invoke<TemplateDetail>("GetTemplateDetail", eventId);
        }

        public PatientDocumentDetail GetPatientDocumentDetail(Guid eventId)
        {
            return Invoke<PatientDocumentDetail>("GetPatientDocumentDetail", eventId);
        }

        public PatientImageDetail GetPatientImageDetail(Guid eventId)
        {
            return Invoke<PatientImageDetail>("GetPatientImageDetail", eventId);
        }

        public PatientGraphDetail GetPatientGraphDetail(Guid eventId)
        {
            return Invoke<PatientGraphDetail>("GetPatientGraphDetail", eventId);
        }

        public InterfaceHoldingTankDetail GetInterfaceHoldingTankDetail(Guid eventId)
        {
            return Invoke<InterfaceHoldingTankDetail>("GetInterfaceHoldingTankDetail", eventId);
        }

        public PaqDetail GetPaqDetail(Guid eventId)
        {
            return Invoke<PaqDetail>("GetPaqDetail", eventId);
        }

        public PatientEducationDetail GetPatientEducationDetail(Guid eventId)
        {
            return Invoke<PatientEducationDetail>("GetPatientEducationDetail", eventId);
        }

        /// <summary>
        /// All nine filters are passed positionally, and the argument order in the Invoke call
        /// matches the parameter list. Reordering one list without the other would send values into
        /// the wrong slots.
        /// </summary>
        public AuditReportResult GenerateReport(IEnumerable<string> enterpriseNames, IEnumerable<string> practiceNames, IEnumerable<int> userIds, 
            IEnumerable<Guid> personIds, IEnumerable<Guid> locationIds, IEnumerable<AuditAction> actions, DateTime startDate, 
            DateTime endDate, int restrictReportBy)
        {
            return Invoke<AuditReportResult>("GenerateReport", enterpriseNames, practiceNames, userIds, personIds, 
                locationIds, actions, startDate, endDate, restrictReportBy);
        }

        /// <summary>
        /// This is the only operation with no arguments, so only its name goes to Invoke.
        /// </summary>
        public IEnumerable<string> GetExternalSystems()
        {
            return Invoke<IEnumerable<string>>("GetExternalSystems");
        }

        public OrderDetail GetOrderDetail(Guid eventId)
        {
            return Invoke<OrderDetail>("GetOrderDetail", eventId);
        }

        public ReferralDetail GetReferralDetail(Guid eventId)
        {
            return Invoke<ReferralDetail>("GetReferralDetail", eventId);
        }

        public RosettaDetail GetRosettaDetail(Guid eventId)
        {
            return Invoke<RosettaDetail>("GetRosettaDetail", eventId);
        }

        public InteroperabilityDetail GetInteroperabilityDetail(Guid eventId)
        {
            return Invoke<InteroperabilityDetail>("GetInteroperabilityDetail", eventId);
        }

        public ProblemDetail GetProblemDetail(Guid eventId)
        {
            return Invoke<ProblemDetail>("GetProblemDetail", eventId);
        }

        /// <summary>
        /// Starts the report without waiting for it. The callback and state travel along with the
        /// filters, and the returned IAsyncResult is what EndGenerateReport needs.
        /// </summary>
        public IAsyncResult BeginGenerateReport(IEnumerable<string> enterpriseNames, IEnumerable<string> practiceNames, IEnumerable<int> userIds, 
            IEnumerable<Guid> personIds, IEnumerable<Guid> locationIds, IEnumerable<AuditAction> actions, DateTime startDate, 
            DateTime endDate, int restrictReportBy, AsyncCallback asyncCallBack, Object state)
        {
            return Invoke<IAsyncResult>("BeginGenerateReport", enterpriseNames, practiceNames, userIds, personIds, 
                locationIds, actions, startDate, endDate, restrictReportBy, asyncCallBack, state);
        }

        /// <summary>
        /// Takes the IAsyncResult from BeginGenerateReport and yields the same AuditReportResult
        /// type that the synchronous GenerateReport returns.
        /// </summary>
        public AuditReportResult EndGenerateReport(IAsyncResult result)
        {
            return Invoke<AuditReportResult>("EndGenerateReport", result);
        }
    }
}

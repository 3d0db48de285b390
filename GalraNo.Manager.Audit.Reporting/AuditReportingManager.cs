using System;
using System.Collections.Generic;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.iFX.Server.Core;

namespace GalraNo.Manager.Audit.Reporting
{
    /// <summary>
    /// The audit reporting service of the intranet, over the audit log: the detail of one event by its id (the
    /// stored event with its data trail, whichever Get...Detail asks for it; null for an id not logged), a report
    /// of the events of a date range, and the external systems known. Its proxy (075) reaches it at its base
    /// address + this class's name.
    /// </summary>
    [IntranetServiceBehavior]
    public class AuditReportingManager : IAuditReportingManager
    {
        private readonly AuditReportingDataAccess m_DataAccess = new AuditReportingDataAccess();

        public SystemDetail GetSystemDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<SystemDetail>(eventId);
        }

        public ApplicationAccessDetail GetApplicationAccessDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<ApplicationAccessDetail>(eventId);
        }

        public SecurityDetail GetSecurityDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<SecurityDetail>(eventId);
        }

        public ChartDetail GetChartDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<ChartDetail>(eventId);
        }

        public AccountDetail GetAccountDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<AccountDetail>(eventId);
        }

        public EncounterDetail GetEncounterDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<EncounterDetail>(eventId);
        }

        public PersonDetail GetPersonDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<PersonDetail>(eventId);
        }

        public IcsDetail GetICSDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<IcsDetail>(eventId);
        }

        public AllergyDetail GetAllergyDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<AllergyDetail>(eventId);
        }

        public ProcedureDetail GetProcedureDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<ProcedureDetail>(eventId);
        }

        public DiagnosisDetail GetDiagnosisDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<DiagnosisDetail>(eventId);
        }

        public MedicationDetail GetMedicationDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<MedicationDetail>(eventId);
        }

        public TemplateDetail GetTemplateDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<TemplateDetail>(eventId);
        }

        public PatientDocumentDetail GetPatientDocumentDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<PatientDocumentDetail>(eventId);
        }

        public PatientImageDetail GetPatientImageDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<PatientImageDetail>(eventId);
        }

        public PatientGraphDetail GetPatientGraphDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<PatientGraphDetail>(eventId);
        }

        public InterfaceHoldingTankDetail GetInterfaceHoldingTankDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<InterfaceHoldingTankDetail>(eventId);
        }

        public PaqDetail GetPaqDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<PaqDetail>(eventId);
        }

        public PatientEducationDetail GetPatientEducationDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<PatientEducationDetail>(eventId);
        }

        public OrderDetail GetOrderDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<OrderDetail>(eventId);
        }

        public ReferralDetail GetReferralDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<ReferralDetail>(eventId);
        }

        public RosettaDetail GetRosettaDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<RosettaDetail>(eventId);
        }

        public InteroperabilityDetail GetInteroperabilityDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<InteroperabilityDetail>(eventId);
        }

        public ProblemDetail GetProblemDetail(Guid eventId)
        {
            return m_DataAccess.GetEvent<ProblemDetail>(eventId);
        }

        /// <summary>
        /// The events from startDate to endDate (both included) of the enterprises and practices of those names,
        /// those users and those persons; a list left empty (or null) does not narrow the report. The log keeps no
        /// location of an event, and the files give AuditAction no value and restrictReportBy no meaning, so
        /// locationIds, actions and restrictReportBy do not narrow it.
        /// </summary>
        public AuditReportResult GenerateReport(IEnumerable<string> enterpriseNames, IEnumerable<string> practiceNames, IEnumerable<int> userIds,
            IEnumerable<Guid> personIds, IEnumerable<Guid> locationIds, IEnumerable<AuditAction> actions, DateTime startDate,
            DateTime endDate, int restrictReportBy)
        {
            return new AuditReportResult
            {
                Events = m_DataAccess.FindEvents(enterpriseNames, practiceNames, userIds, personIds, startDate, endDate).ToArray()
            };
        }

        public IEnumerable<string> GetExternalSystems()
        {
            return m_DataAccess.GetExternalSystems();
        }
    }
}

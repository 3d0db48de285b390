using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.Contract.Audit.Reporting
{
    /// <summary>
    /// The detail of one audit event by its id, a report over a date range filtered by
    /// organisation, user, patient, location and action, and the external systems known.
    /// </summary>
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface IAuditReportingManager
    {
        [OperationContract]
        SystemDetail GetSystemDetail(Guid eventId);

        [OperationContract]
        ApplicationAccessDetail GetApplicationAccessDetail(Guid eventId);

        [OperationContract]
        SecurityDetail GetSecurityDetail(Guid eventId);

        [OperationContract]
        ChartDetail GetChartDetail(Guid eventId);

        [OperationContract]
        AccountDetail GetAccountDetail(Guid eventId);

        [OperationContract]
        EncounterDetail GetEncounterDetail(Guid eventId);

        [OperationContract]
        PersonDetail GetPersonDetail(Guid eventId);

        [OperationContract]
        IcsDetail GetICSDetail(Guid eventId);

        [OperationContract]
        AllergyDetail GetAllergyDetail(Guid eventId);

        [OperationContract]
        ProcedureDetail GetProcedureDetail(Guid eventId);

        [OperationContract]
        DiagnosisDetail GetDiagnosisDetail(Guid eventId);

        [OperationContract]
        MedicationDetail GetMedicationDetail(Guid eventId);

        [OperationContract]
        TemplateDetail GetTemplateDetail(Guid eventId);

        [OperationContract]
        PatientDocumentDetail GetPatientDocumentDetail(Guid eventId);

        [OperationContract]
        PatientImageDetail GetPatientImageDetail(Guid eventId);

        [OperationContract]
        PatientGraphDetail GetPatientGraphDetail(Guid eventId);

        [OperationContract]
        InterfaceHoldingTankDetail GetInterfaceHoldingTankDetail(Guid eventId);

        [OperationContract]
        PaqDetail GetPaqDetail(Guid eventId);

        [OperationContract]
        PatientEducationDetail GetPatientEducationDetail(Guid eventId);

        [OperationContract]
        OrderDetail GetOrderDetail(Guid eventId);

        [OperationContract]
        ReferralDetail GetReferralDetail(Guid eventId);

        [OperationContract]
        RosettaDetail GetRosettaDetail(Guid eventId);

        [OperationContract]
        InteroperabilityDetail GetInteroperabilityDetail(Guid eventId);

        [OperationContract]
        ProblemDetail GetProblemDetail(Guid eventId);

        [OperationContract]
        AuditReportResult GenerateReport(IEnumerable<string> enterpriseNames, IEnumerable<string> practiceNames, IEnumerable<int> userIds,
            IEnumerable<Guid> personIds, IEnumerable<Guid> locationIds, IEnumerable<AuditAction> actions, DateTime startDate,
            DateTime endDate, int restrictReportBy);

        [OperationContract]
        IEnumerable<string> GetExternalSystems();
    }
}

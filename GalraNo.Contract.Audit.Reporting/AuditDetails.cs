using System.Runtime.Serialization;
using GalraNo.Contract.Audit.Common.Data;

namespace GalraNo.Contract.Audit.Reporting
{
    /// <summary>The rows of an audit report: the events found, oldest first (without their data trails).</summary>
    [DataContract(Namespace = "http://www.galrano.com")]
    public class AuditReportResult
    {
        [DataMember]
        public AuditEvent[] Events { get; set; }
    }

    // The detail of one audit event, as each Get...Detail gives it: the stored event with its data trail.

    [DataContract(Namespace = "http://www.galrano.com")]
    public class SystemDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class ApplicationAccessDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class SecurityDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class ChartDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class AccountDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class EncounterDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class PersonDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class IcsDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class AllergyDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class ProcedureDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class DiagnosisDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class MedicationDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class TemplateDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class PatientDocumentDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class PatientImageDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class PatientGraphDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class InterfaceHoldingTankDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class PaqDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class PatientEducationDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class OrderDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class ReferralDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class RosettaDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class InteroperabilityDetail : AuditEvent
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class ProblemDetail : AuditEvent
    {
    }
}

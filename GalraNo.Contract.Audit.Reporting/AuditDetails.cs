using System.Runtime.Serialization;

namespace GalraNo.Contract.Audit.Reporting
{
    // No caller in the repo reads a member of these; they carry none until one does.

    /// <summary>The rows of an audit report.</summary>
    [DataContract(Namespace = "http://www.galrano.com")]
    public class AuditReportResult
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class SystemDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class ApplicationAccessDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class SecurityDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class ChartDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class AccountDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class EncounterDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class PersonDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class IcsDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class AllergyDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class ProcedureDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class DiagnosisDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class MedicationDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class TemplateDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class PatientDocumentDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class PatientImageDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class PatientGraphDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class InterfaceHoldingTankDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class PaqDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class PatientEducationDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class OrderDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class ReferralDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class RosettaDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class InteroperabilityDetail
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class ProblemDetail
    {
    }
}

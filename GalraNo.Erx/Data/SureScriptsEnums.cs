// Reasons for denying a refill request and kinds of message in the e-prescribing history, as the
// refill screens use them. No source gives their numbers: the values below only need to be distinct
// (the screens compare them, switch on them and parse them by name), so they are new, in declaration order.
namespace GalraNo.Erx.Data
{
    /// <summary>Why a refill request is denied (the pharmacy's codes and the screens' own reasons).</summary>
    public enum enumSureScriptsDenyReason
    {
        None, UNSPECIFIED, Other, OTHER, Z,
        AA, AB, AC, AD, AE, AF, AG, BA,
        Already_Responded, BrandMedicallyNecessary, CHANGE_NOT_APPROPRIATE, CHANGE_NOT_APPROPRIATE_DUE_TO_SIG,
        DENY_CONTROLLEDSUB_NOT_AUTH_OR_NOT_REGISTERED, DENY_IDMISSING_OTHERSERVICE, DENY_IDNOTFOUND_OTHERSERVICE,
        DENY_LASTFILLEDTOOSOON, DENY_MEDICATIONDISCONTINUED, DENY_MEDICATIONMONITORED, DENY_MEDICATIONNOTPRESCRIBED,
        DENY_MEDICATIONNOTSUPPORTED_PHARMFORMULARY, DENY_NOACTIVERX, DENY_OTHER, DENY_PATIENTINFOINCORRECT,
        DENY_PATIENTINFOMISSING, DENY_PATIENTNOTKNOWN, DENY_PRESCRIBEERX, DENY_PRESCRIBERNOTREGISTERED,
        DENY_PROVIDERBYPASSPA, DENY_REQUESTTYPEUNSUPPORTED,
        DocFlagAltMedAvail, DocFlagContractedPlan, DocFlagInvalidDEA, DocFlagMedSchedInvalid, DocFlagNoDEA,
        DocRequestFraudulent, DocRequestInappropriate, DrugRequestPlanProhibited, Duplicate, EmergencyRequest,
        FormularyAlternativePreferred, MINPatientContacted, NEVER_PATIENT, NOT_PRESCRIBED_HERE, NO_LONGER_PATIENT,
        Needs_Appointment, NewPrescriptionPreference, NonMailOrderItem, Not_Associated_With_Care,
        OriginalWrittenPreference, PATIENT_CONTACT_PROVIDER, PERSON_UNKNOWN, Patient_Picked_Up_Partial,
        Patient_Picked_Up_Prescription, Prior_Auth_Required, REFILLED_TOO_SOON, Returned_To_Stock
    }

    /// <summary>The kind of a request or response in the e-prescribing history (parsed by name, ignoring case).</summary>
    public enum enumSureScriptsMessageType
    {
        UNKNOWN, Unknown, UNDEFINED, SUCCESS, ERROR, CommunicationMessage
    }
}

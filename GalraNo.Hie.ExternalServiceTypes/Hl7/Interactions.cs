// HL7 v3 (PIX/PDQ) interaction types: the classes generated from the schemas, with the members their callers use.
// The IHl7* interfaces are what the generated classes of several interactions have in common.
namespace GalraNo.Hie.ExternalServiceTypes.Hl7
{
    public interface IHl7Device
    {
        EntityClassDevice classCode { get; set; }
        string determinerCode { get; set; }
        II[] id { get; set; }
    }

    public interface IHl7Sender
    {
        CommunicationFunctionType typeCode { get; set; }
        IHl7Device Device { get; set; }
    }

    public interface IHl7Receiver
    {
        CommunicationFunctionType typeCode { get; set; }
        IHl7Device Device { get; set; }
    }

    /// <summary>The transmission wrapper's header.</summary>
    public interface IHl7Message
    {
        II id { get; set; }
        TS creationTime { get; set; }
        II interactionId { get; set; }
        CS processingCode { get; set; }
        CS processingModeCode { get; set; }
        CS acceptAckCode { get; set; }
        IHl7Sender Sender { get; set; }
        IHl7Receiver[] Receiver { get; set; }
    }

    /// <summary>A patient registry message (add, revise, merge): its control act down to the patient.</summary>
    public interface IHl7MessageWithControlAct : IHl7Message
    {
        IHl7ControlActProcess ControlActProcess { get; }
    }

    public interface IHl7ControlActProcess
    {
        IHl7RegistrationSubject[] Subject { get; }
    }

    public interface IHl7RegistrationSubject
    {
        IHl7RegistrationEvent RegistrationEvent { get; }
    }

    public interface IHl7RegistrationEvent
    {
        IHl7PatientSubject Subject1 { get; }
        IHl7ReplacementOf[] ReplacementOf { get; }
    }

    public interface IHl7PatientSubject
    {
        IHl7PatientWithDemographics Patient { get; }
    }

    public interface IHl7ReplacementOf
    {
        IHl7PriorRegistration PriorRegistration { get; }
    }

    public interface IHl7PriorRegistration
    {
        IHl7PriorRegistrationSubject Subject1 { get; }
    }

    public interface IHl7PriorRegistrationSubject
    {
        IHl7PriorRegisteredRole PriorRegisteredRole { get; }
    }

    public interface IHl7PriorRegisteredRole
    {
        II[] Id { get; }
    }

    public interface IHl7Patient
    {
        string classCode { get; set; }
        CS StatusCode { get; set; }
        II[] Id { get; set; }
    }

    /// <summary>A patient with addresses and a person (Item) with demographics.</summary>
    public interface IHl7PatientWithDemographics : IHl7Patient
    {
        AD[] addr { get; set; }
        object Item { get; set; }
    }

    public interface IHl7Person
    {
        PN[] name { get; set; }
        AD[] addr { get; set; }
        TEL[] telecom { get; set; }
        CE administrativeGenderCode { get; set; }
        CE[] raceCode { get; set; }
        CE religiousAffiliationCode { get; set; }
        CE[] ethnicGroupCode { get; set; }
        CE maritalStatusCode { get; set; }
        TS birthTime { get; set; }
        TS deceasedTime { get; set; }
        BL deceasedInd { get; set; }
        IHl7OtherIds[] AsOtherIDs { get; set; }
        IHl7LanguageCommunication[] LanguageCommunication { get; set; }
    }

    public interface IHl7OtherIds
    {
        string classCode { get; set; }
        II[] Id { get; set; }
        COCT_MT150002UV01Organization scopingOrganization { get; set; }
    }

    public interface IHl7LanguageCommunication
    {
        CE languageCode { get; set; }
    }
}


namespace GalraNo.Hie.ExternalServiceTypes.Hl7
{
    public enum CommunicationFunctionType { RCV, RSP, SND }
    public enum EntityClassDevice { DEV }
    public enum ActClassControlAct { CACT }
    public enum x_ActMoodIntentEvent { EVN, INT }
    public enum ParticipationTargetSubject { SBJ, SUBJ }
    public enum RoleClassContact { CON }
    public enum AcknowledgementDetailType { Critical, NonCritical, Full }
    public partial class MCCI_MT000100UV01Device : IHl7Device
    {
        public MCCI_MT000100UV01Agent asAgent { get; set; }
        public TEL[] telecom { get; set; }
        public EntityClassDevice classCode { get; set; }
        public string determinerCode { get; set; }
        public II[] id { get; set; }
    }
    public partial class MCCI_MT000100UV01Sender : IHl7Sender
    {
        public CommunicationFunctionType typeCode { get; set; }
        public MCCI_MT000100UV01Device device { get; set; }
        IHl7Device IHl7Sender.Device { get { return device; } set { device = (MCCI_MT000100UV01Device)value; } }
    }
    public partial class MCCI_MT000100UV01Receiver : IHl7Receiver
    {
        public CommunicationFunctionType typeCode { get; set; }
        public MCCI_MT000100UV01Device device { get; set; }
        IHl7Device IHl7Receiver.Device { get { return device; } set { device = (MCCI_MT000100UV01Device)value; } }
    }
    public partial class MCCI_MT000200UV01Device : IHl7Device
    {
        public EntityClassDevice classCode { get; set; }
        public string determinerCode { get; set; }
        public II[] id { get; set; }
    }
    public partial class MCCI_MT000200UV01Sender : IHl7Sender
    {
        public CommunicationFunctionType typeCode { get; set; }
        public MCCI_MT000200UV01Device device { get; set; }
        IHl7Device IHl7Sender.Device { get { return device; } set { device = (MCCI_MT000200UV01Device)value; } }
    }
    public partial class MCCI_MT000200UV01Receiver : IHl7Receiver
    {
        public CommunicationFunctionType typeCode { get; set; }
        public MCCI_MT000200UV01Device device { get; set; }
        IHl7Device IHl7Receiver.Device { get { return device; } set { device = (MCCI_MT000200UV01Device)value; } }
    }
    public partial class MCCI_MT000300UV01Device : IHl7Device
    {
        public EntityClassDevice classCode { get; set; }
        public string determinerCode { get; set; }
        public II[] id { get; set; }
    }
    public partial class MCCI_MT000300UV01Sender : IHl7Sender
    {
        public CommunicationFunctionType typeCode { get; set; }
        public MCCI_MT000300UV01Device device { get; set; }
        IHl7Device IHl7Sender.Device { get { return device; } set { device = (MCCI_MT000300UV01Device)value; } }
    }
    public partial class MCCI_MT000300UV01Receiver : IHl7Receiver
    {
        public CommunicationFunctionType typeCode { get; set; }
        public MCCI_MT000300UV01Device device { get; set; }
        IHl7Device IHl7Receiver.Device { get { return device; } set { device = (MCCI_MT000300UV01Device)value; } }
    }
    public partial class MCCI_MT000200UV01TargetMessage
    {
        public II id { get; set; }
    }
    public partial class MCCI_MT000300UV01TargetMessage
    {
        public II id { get; set; }
    }
    public partial class MCCI_MT000200UV01AcknowledgementDetail
    {
        public AcknowledgementDetailType typeCode { get; set; }
        public bool typeCodeSpecified { get; set; }
        public CE code { get; set; }
        public ED text { get; set; }
        public ST[] location { get; set; }
    }
    public partial class MCCI_MT000300UV01AcknowledgementDetail
    {
        public AcknowledgementDetailType typeCode { get; set; }
        public bool typeCodeSpecified { get; set; }
        public CE code { get; set; }
        public ED text { get; set; }
        public ST[] location { get; set; }
    }
    public partial class MCCI_MT000200UV01Acknowledgement
    {
        public CS typeCode { get; set; }
        public MCCI_MT000200UV01TargetMessage targetMessage { get; set; }
        public MCCI_MT000200UV01AcknowledgementDetail[] acknowledgementDetail { get; set; }
    }
    public partial class MCCI_MT000300UV01Acknowledgement
    {
        public CS typeCode { get; set; }
        public MCCI_MT000300UV01TargetMessage targetMessage { get; set; }
        public MCCI_MT000300UV01AcknowledgementDetail[] acknowledgementDetail { get; set; }
    }
    public partial class COCT_MT090003UV01AssignedEntity
    {
        public COCT_MT090003UV01Organization Item { get; set; }
        public string classCode { get; set; }
        public II[] id { get; set; }
    }
    public partial class COCT_MT150002UV01Organization
    {
        public string classCode { get; set; }
        public string determinerCode { get; set; }
        public II[] id { get; set; }
    }
    public partial class COCT_MT150003UV03ContactParty
    {
        public RoleClassContact classCode { get; set; }
    }
    public partial class COCT_MT150003UV03Organization
    {
        public ON[] name { get; set; }
        public string classCode { get; set; }
        public string determinerCode { get; set; }
        public II[] id { get; set; }
        public COCT_MT150003UV03ContactParty[] contactParty { get; set; }
    }
    public partial class MFMI_MT700701UV01Custodian
    {
        public string typeCode { get; set; }
        public COCT_MT090003UV01AssignedEntity assignedEntity { get; set; }
    }
    public partial class MFMI_MT700711UV01Custodian
    {
        public string typeCode { get; set; }
        public COCT_MT090003UV01AssignedEntity assignedEntity { get; set; }
    }
    public partial class MFMI_MT700701UV01PriorRegisteredRole : IHl7PriorRegisteredRole
    {
        public string classCode { get; set; }
        public II[] id { get; set; }
        II[] IHl7PriorRegisteredRole.Id { get { return id; } }
    }
    public partial class MFMI_MT700701UV01Subject3 : IHl7PriorRegistrationSubject
    {
        public ParticipationTargetSubject typeCode { get; set; }
        public MFMI_MT700701UV01PriorRegisteredRole priorRegisteredRole { get; set; }
        IHl7PriorRegisteredRole IHl7PriorRegistrationSubject.PriorRegisteredRole { get { return priorRegisteredRole; } }
    }
    public partial class MFMI_MT700701UV01PriorRegistration : IHl7PriorRegistration
    {
        public CS statusCode { get; set; }
        public string classCode { get; set; }
        public string moodCode { get; set; }
        public MFMI_MT700701UV01Subject3 subject1 { get; set; }
        IHl7PriorRegistrationSubject IHl7PriorRegistration.Subject1 { get { return subject1; } }
    }
    public partial class MFMI_MT700701UV01ReplacementOf : IHl7ReplacementOf
    {
        public string typeCode { get; set; }
        public MFMI_MT700701UV01PriorRegistration priorRegistration { get; set; }
        IHl7PriorRegistration IHl7ReplacementOf.PriorRegistration { get { return priorRegistration; } }
    }
    public partial class MFMI_MT700711UV01QueryAck
    {
        public II queryId { get; set; }
        public CS queryResponseCode { get; set; }
        public INT resultTotalQuantity { get; set; }
        public INT resultCurrentQuantity { get; set; }
        public INT resultRemainingQuantity { get; set; }
    }
    public partial class PRPA_MT201301UV02Person : IHl7Person
    {
        public string classCode { get; set; }
        public string determinerCode { get; set; }
        public PN[] name { get; set; }
        public AD[] addr { get; set; }
        public TEL[] telecom { get; set; }
        public CE administrativeGenderCode { get; set; }
        public CE[] raceCode { get; set; }
        public CE religiousAffiliationCode { get; set; }
        public CE[] ethnicGroupCode { get; set; }
        public CE maritalStatusCode { get; set; }
        public TS birthTime { get; set; }
        public TS deceasedTime { get; set; }
        public BL deceasedInd { get; set; }
        public PRPA_MT201301UV02OtherIDs[] asOtherIDs { get; set; }
        public PRPA_MT201301UV02LanguageCommunication[] languageCommunication { get; set; }
        IHl7OtherIds[] IHl7Person.AsOtherIDs { get { return asOtherIDs; } set { asOtherIDs = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<PRPA_MT201301UV02OtherIDs>(value)); } }
        IHl7LanguageCommunication[] IHl7Person.LanguageCommunication { get { return languageCommunication; } set { languageCommunication = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<PRPA_MT201301UV02LanguageCommunication>(value)); } }
    }
    public partial class PRPA_MT201301UV02OtherIDs : IHl7OtherIds
    {
        public string classCode { get; set; }
        public II[] id { get; set; }
        public COCT_MT150002UV01Organization scopingOrganization { get; set; }
        II[] IHl7OtherIds.Id { get { return id; } set { id = value; } }
    }
    public partial class PRPA_MT201301UV02LanguageCommunication : IHl7LanguageCommunication
    {
        public CE languageCode { get; set; }
    }
    public partial class PRPA_MT201302UV02PatientpatientPerson : IHl7Person
    {
        public string classCode { get; set; }
        public string determinerCode { get; set; }
        public PN[] name { get; set; }
        public AD[] addr { get; set; }
        public TEL[] telecom { get; set; }
        public CE administrativeGenderCode { get; set; }
        public CE[] raceCode { get; set; }
        public CE religiousAffiliationCode { get; set; }
        public CE[] ethnicGroupCode { get; set; }
        public CE maritalStatusCode { get; set; }
        public TS birthTime { get; set; }
        public TS deceasedTime { get; set; }
        public BL deceasedInd { get; set; }
        public PRPA_MT201302UV02OtherIDs[] asOtherIDs { get; set; }
        public PRPA_MT201302UV02LanguageCommunication[] languageCommunication { get; set; }
        IHl7OtherIds[] IHl7Person.AsOtherIDs { get { return asOtherIDs; } set { asOtherIDs = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<PRPA_MT201302UV02OtherIDs>(value)); } }
        IHl7LanguageCommunication[] IHl7Person.LanguageCommunication { get { return languageCommunication; } set { languageCommunication = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<PRPA_MT201302UV02LanguageCommunication>(value)); } }
    }
    public partial class PRPA_MT201302UV02OtherIDs : IHl7OtherIds
    {
        public string classCode { get; set; }
        public II[] id { get; set; }
        public COCT_MT150002UV01Organization scopingOrganization { get; set; }
        II[] IHl7OtherIds.Id { get { return id; } set { id = value; } }
    }
    public partial class PRPA_MT201302UV02LanguageCommunication : IHl7LanguageCommunication
    {
        public CE languageCode { get; set; }
    }
    public partial class PRPA_MT201303UV02Person : IHl7Person
    {
        public string classCode { get; set; }
        public string determinerCode { get; set; }
        public PN[] name { get; set; }
        public AD[] addr { get; set; }
        public TEL[] telecom { get; set; }
        public CE administrativeGenderCode { get; set; }
        public CE[] raceCode { get; set; }
        public CE religiousAffiliationCode { get; set; }
        public CE[] ethnicGroupCode { get; set; }
        public CE maritalStatusCode { get; set; }
        public TS birthTime { get; set; }
        public TS deceasedTime { get; set; }
        public BL deceasedInd { get; set; }
        public PRPA_MT201303UV02OtherIDs[] asOtherIDs { get; set; }
        public PRPA_MT201303UV02LanguageCommunication[] languageCommunication { get; set; }
        IHl7OtherIds[] IHl7Person.AsOtherIDs { get { return asOtherIDs; } set { asOtherIDs = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<PRPA_MT201303UV02OtherIDs>(value)); } }
        IHl7LanguageCommunication[] IHl7Person.LanguageCommunication { get { return languageCommunication; } set { languageCommunication = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<PRPA_MT201303UV02LanguageCommunication>(value)); } }
    }
    public partial class PRPA_MT201303UV02OtherIDs : IHl7OtherIds
    {
        public string classCode { get; set; }
        public II[] id { get; set; }
        public COCT_MT150002UV01Organization scopingOrganization { get; set; }
        II[] IHl7OtherIds.Id { get { return id; } set { id = value; } }
    }
    public partial class PRPA_MT201303UV02LanguageCommunication : IHl7LanguageCommunication
    {
        public CE languageCode { get; set; }
    }
    public partial class PRPA_MT201310UV02Person : IHl7Person
    {
        public string classCode { get; set; }
        public string determinerCode { get; set; }
        public PN[] name { get; set; }
        public AD[] addr { get; set; }
        public TEL[] telecom { get; set; }
        public CE administrativeGenderCode { get; set; }
        public CE[] raceCode { get; set; }
        public CE religiousAffiliationCode { get; set; }
        public CE[] ethnicGroupCode { get; set; }
        public CE maritalStatusCode { get; set; }
        public TS birthTime { get; set; }
        public TS deceasedTime { get; set; }
        public BL deceasedInd { get; set; }
        public PRPA_MT201310UV02OtherIDs[] asOtherIDs { get; set; }
        public PRPA_MT201310UV02LanguageCommunication[] languageCommunication { get; set; }
        IHl7OtherIds[] IHl7Person.AsOtherIDs { get { return asOtherIDs; } set { asOtherIDs = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<PRPA_MT201310UV02OtherIDs>(value)); } }
        IHl7LanguageCommunication[] IHl7Person.LanguageCommunication { get { return languageCommunication; } set { languageCommunication = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<PRPA_MT201310UV02LanguageCommunication>(value)); } }
    }
    public partial class PRPA_MT201310UV02OtherIDs : IHl7OtherIds
    {
        public string classCode { get; set; }
        public II[] id { get; set; }
        public COCT_MT150002UV01Organization scopingOrganization { get; set; }
        II[] IHl7OtherIds.Id { get { return id; } set { id = value; } }
    }
    public partial class PRPA_MT201310UV02LanguageCommunication : IHl7LanguageCommunication
    {
        public CE languageCode { get; set; }
    }
    public partial class PRPA_MT201304UV02Person
    {
        public string classCode { get; set; }
        public string determinerCode { get; set; }
        public PN[] name { get; set; }
    }
    public partial class PRPA_MT201301UV02Patient : IHl7PatientWithDemographics
    {
        public COCT_MT150003UV03Organization providerOrganization { get; set; }
        public string classCode { get; set; }
        public CS statusCode { get; set; }
        public II[] id { get; set; }
        public AD[] addr { get; set; }
        public object Item { get; set; }
        CS IHl7Patient.StatusCode { get { return statusCode; } set { statusCode = value; } }
        II[] IHl7Patient.Id { get { return id; } set { id = value; } }
    }
    public partial class PRPA_MT201302UV02Patient : IHl7PatientWithDemographics
    {
        public string classCode { get; set; }
        public CS statusCode { get; set; }
        public II[] id { get; set; }
        public AD[] addr { get; set; }
        public object Item { get; set; }
        public COCT_MT150003UV03Organization providerOrganization { get; set; }
        CS IHl7Patient.StatusCode { get { return statusCode; } set { statusCode = value; } }
        II[] IHl7Patient.Id { get { return id; } set { id = value; } }
    }
    public partial class PRPA_MT201303UV02Patient : IHl7PatientWithDemographics
    {
        public string classCode { get; set; }
        public CS statusCode { get; set; }
        public II[] id { get; set; }
        public AD[] addr { get; set; }
        public object Item { get; set; }
        CS IHl7Patient.StatusCode { get { return statusCode; } set { statusCode = value; } }
        II[] IHl7Patient.Id { get { return id; } set { id = value; } }
    }
    public partial class PRPA_MT201310UV02Patient : IHl7PatientWithDemographics
    {
        public string classCode { get; set; }
        public CS statusCode { get; set; }
        public II[] id { get; set; }
        public AD[] addr { get; set; }
        public object Item { get; set; }
        public PRPA_MT201310UV02Subject[] subjectOf1 { get; set; }
        CS IHl7Patient.StatusCode { get { return statusCode; } set { statusCode = value; } }
        II[] IHl7Patient.Id { get { return id; } set { id = value; } }
    }
    public partial class PRPA_MT201304UV02Patient
    {
        public string classCode { get; set; }
        public CS statusCode { get; set; }
        public II[] id { get; set; }
        public object Item { get; set; }
    }
    public partial class PRPA_MT201310UV02QueryMatchObservation
    {
        public string classCode { get; set; }
        public string moodCode { get; set; }
        public CD code { get; set; }
        public ANY value { get; set; }
    }
    public partial class PRPA_MT201310UV02Subject
    {
        public PRPA_MT201310UV02QueryMatchObservation queryMatchObservation { get; set; }
    }
    public partial class PRPA_MT201306UV02LivingSubjectAdministrativeGender
    {
        public CE[] value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201306UV02LivingSubjectBirthTime
    {
        public IVL_TS[] value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201306UV02LivingSubjectDeceasedTime
    {
        public IVL_TS[] value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201306UV02LivingSubjectId
    {
        public II[] value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201306UV02LivingSubjectName
    {
        public EN[] value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201306UV02MothersMaidenName
    {
        public PN[] value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201306UV02OtherIDsScopingOrganization
    {
        public II[] value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201306UV02PatientAddress
    {
        public AD[] value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201306UV02PatientTelecom
    {
        public TEL[] value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201306UV02ParameterList
    {
        public PRPA_MT201306UV02LivingSubjectAdministrativeGender[] livingSubjectAdministrativeGender { get; set; }
        public PRPA_MT201306UV02LivingSubjectBirthTime[] livingSubjectBirthTime { get; set; }
        public PRPA_MT201306UV02LivingSubjectDeceasedTime[] livingSubjectDeceasedTime { get; set; }
        public PRPA_MT201306UV02LivingSubjectId[] livingSubjectId { get; set; }
        public PRPA_MT201306UV02LivingSubjectName[] livingSubjectName { get; set; }
        public PRPA_MT201306UV02MothersMaidenName[] mothersMaidenName { get; set; }
        public PRPA_MT201306UV02OtherIDsScopingOrganization[] otherIDsScopingOrganization { get; set; }
        public PRPA_MT201306UV02PatientAddress[] patientAddress { get; set; }
        public PRPA_MT201306UV02PatientTelecom[] patientTelecom { get; set; }
    }
    public partial class PRPA_MT201306UV02MatchAlgorithm
    {
        public ANY value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201306UV02MinimumDegreeMatch
    {
        public ANY value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201306UV02MatchCriterionList
    {
        public PRPA_MT201306UV02MatchAlgorithm matchAlgorithm { get; set; }
        public PRPA_MT201306UV02MinimumDegreeMatch minimumDegreeMatch { get; set; }
    }
    public partial class PRPA_MT201306UV02QueryByParameter
    {
        public II queryId { get; set; }
        public CS statusCode { get; set; }
        public CS responseModalityCode { get; set; }
        public CS responsePriorityCode { get; set; }
        public INT initialQuantity { get; set; }
        public PRPA_MT201306UV02MatchCriterionList matchCriterionList { get; set; }
        public PRPA_MT201306UV02ParameterList parameterList { get; set; }
    }
    public partial class PRPA_MT201307UV02DataSource
    {
        public II[] value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201307UV02PatientIdentifier
    {
        public II[] value { get; set; }
        public ST semanticsText { get; set; }
    }
    public partial class PRPA_MT201307UV02ParameterList
    {
        public PRPA_MT201307UV02DataSource[] dataSource { get; set; }
        public PRPA_MT201307UV02PatientIdentifier[] patientIdentifier { get; set; }
    }
    public partial class PRPA_MT201307UV02QueryByParameter
    {
        public II queryId { get; set; }
        public CS statusCode { get; set; }
        public CS responsePriorityCode { get; set; }
        public PRPA_MT201307UV02ParameterList parameterList { get; set; }
    }
    public partial class PRPA_IN201301UV02MFMI_MT700701UV01Subject2 : IHl7PatientSubject
    {
        public ParticipationTargetSubject typeCode { get; set; }
        public PRPA_MT201301UV02Patient patient { get; set; }
        IHl7PatientWithDemographics IHl7PatientSubject.Patient { get { return patient as IHl7PatientWithDemographics; } }
    }
    public partial class PRPA_IN201301UV02MFMI_MT700701UV01RegistrationEvent : IHl7RegistrationEvent
    {
        public string classCode { get; set; }
        public string moodCode { get; set; }
        public II[] id { get; set; }
        public CS statusCode { get; set; }
        public PRPA_IN201301UV02MFMI_MT700701UV01Subject2 subject1 { get; set; }
        public MFMI_MT700701UV01Custodian custodian { get; set; }
        IHl7ReplacementOf[] IHl7RegistrationEvent.ReplacementOf { get { return null; } }
        IHl7PatientSubject IHl7RegistrationEvent.Subject1 { get { return subject1; } }
    }
    public partial class PRPA_IN201301UV02MFMI_MT700701UV01Subject1 : IHl7RegistrationSubject
    {
        public string typeCode { get; set; }
        public PRPA_IN201301UV02MFMI_MT700701UV01RegistrationEvent registrationEvent { get; set; }
        IHl7RegistrationEvent IHl7RegistrationSubject.RegistrationEvent { get { return registrationEvent; } }
    }
    public partial class PRPA_IN201301UV02MFMI_MT700701UV01ControlActProcess : IHl7ControlActProcess
    {
        public ActClassControlAct classCode { get; set; }
        public x_ActMoodIntentEvent moodCode { get; set; }
        public CD code { get; set; }
        public PRPA_IN201301UV02MFMI_MT700701UV01Subject1[] subject { get; set; }
        IHl7RegistrationSubject[] IHl7ControlActProcess.Subject { get { return subject; } }
    }
    public partial class PRPA_IN201302UV02MFMI_MT700701UV01Subject2 : IHl7PatientSubject
    {
        public ParticipationTargetSubject typeCode { get; set; }
        public PRPA_MT201302UV02Patient patient { get; set; }
        IHl7PatientWithDemographics IHl7PatientSubject.Patient { get { return patient as IHl7PatientWithDemographics; } }
    }
    public partial class PRPA_IN201302UV02MFMI_MT700701UV01RegistrationEvent : IHl7RegistrationEvent
    {
        public string classCode { get; set; }
        public string moodCode { get; set; }
        public II[] id { get; set; }
        public CS statusCode { get; set; }
        public PRPA_IN201302UV02MFMI_MT700701UV01Subject2 subject1 { get; set; }
        public MFMI_MT700701UV01Custodian custodian { get; set; }
        IHl7ReplacementOf[] IHl7RegistrationEvent.ReplacementOf { get { return null; } }
        IHl7PatientSubject IHl7RegistrationEvent.Subject1 { get { return subject1; } }
    }
    public partial class PRPA_IN201302UV02MFMI_MT700701UV01Subject1 : IHl7RegistrationSubject
    {
        public string typeCode { get; set; }
        public PRPA_IN201302UV02MFMI_MT700701UV01RegistrationEvent registrationEvent { get; set; }
        IHl7RegistrationEvent IHl7RegistrationSubject.RegistrationEvent { get { return registrationEvent; } }
    }
    public partial class PRPA_IN201302UV02MFMI_MT700701UV01ControlActProcess : IHl7ControlActProcess
    {
        public ActClassControlAct classCode { get; set; }
        public x_ActMoodIntentEvent moodCode { get; set; }
        public CD code { get; set; }
        public PRPA_IN201302UV02MFMI_MT700701UV01Subject1[] subject { get; set; }
        IHl7RegistrationSubject[] IHl7ControlActProcess.Subject { get { return subject; } }
    }
    public partial class PRPA_IN201304UV02MFMI_MT700701UV01Subject2 : IHl7PatientSubject
    {
        public ParticipationTargetSubject typeCode { get; set; }
        public PRPA_MT201303UV02Patient patient { get; set; }
        IHl7PatientWithDemographics IHl7PatientSubject.Patient { get { return patient as IHl7PatientWithDemographics; } }
    }
    public partial class PRPA_IN201304UV02MFMI_MT700701UV01RegistrationEvent : IHl7RegistrationEvent
    {
        public string classCode { get; set; }
        public string moodCode { get; set; }
        public II[] id { get; set; }
        public CS statusCode { get; set; }
        public PRPA_IN201304UV02MFMI_MT700701UV01Subject2 subject1 { get; set; }
        public MFMI_MT700701UV01Custodian custodian { get; set; }
        public MFMI_MT700701UV01ReplacementOf[] replacementOf { get; set; }
        IHl7ReplacementOf[] IHl7RegistrationEvent.ReplacementOf { get { return replacementOf; } }
        IHl7PatientSubject IHl7RegistrationEvent.Subject1 { get { return subject1; } }
    }
    public partial class PRPA_IN201304UV02MFMI_MT700701UV01Subject1 : IHl7RegistrationSubject
    {
        public string typeCode { get; set; }
        public PRPA_IN201304UV02MFMI_MT700701UV01RegistrationEvent registrationEvent { get; set; }
        IHl7RegistrationEvent IHl7RegistrationSubject.RegistrationEvent { get { return registrationEvent; } }
    }
    public partial class PRPA_IN201304UV02MFMI_MT700701UV01ControlActProcess : IHl7ControlActProcess
    {
        public ActClassControlAct classCode { get; set; }
        public x_ActMoodIntentEvent moodCode { get; set; }
        public CD code { get; set; }
        public PRPA_IN201304UV02MFMI_MT700701UV01Subject1[] subject { get; set; }
        IHl7RegistrationSubject[] IHl7ControlActProcess.Subject { get { return subject; } }
    }
    public partial class PRPA_IN201306UV02MFMI_MT700711UV01Subject2 : IHl7PatientSubject
    {
        public ParticipationTargetSubject typeCode { get; set; }
        public PRPA_MT201310UV02Patient patient { get; set; }
        IHl7PatientWithDemographics IHl7PatientSubject.Patient { get { return patient as IHl7PatientWithDemographics; } }
    }
    public partial class PRPA_IN201306UV02MFMI_MT700711UV01RegistrationEvent : IHl7RegistrationEvent
    {
        public string classCode { get; set; }
        public string moodCode { get; set; }
        public II[] id { get; set; }
        public CS statusCode { get; set; }
        public PRPA_IN201306UV02MFMI_MT700711UV01Subject2 subject1 { get; set; }
        public MFMI_MT700711UV01Custodian custodian { get; set; }
        IHl7ReplacementOf[] IHl7RegistrationEvent.ReplacementOf { get { return null; } }
        IHl7PatientSubject IHl7RegistrationEvent.Subject1 { get { return subject1; } }
    }
    public partial class PRPA_IN201306UV02MFMI_MT700711UV01Subject1 : IHl7RegistrationSubject
    {
        public string typeCode { get; set; }
        public PRPA_IN201306UV02MFMI_MT700711UV01RegistrationEvent registrationEvent { get; set; }
        IHl7RegistrationEvent IHl7RegistrationSubject.RegistrationEvent { get { return registrationEvent; } }
    }
    public partial class PRPA_IN201306UV02MFMI_MT700711UV01ControlActProcess : IHl7ControlActProcess
    {
        public ActClassControlAct classCode { get; set; }
        public x_ActMoodIntentEvent moodCode { get; set; }
        public CD code { get; set; }
        public PRPA_IN201306UV02MFMI_MT700711UV01Subject1[] subject { get; set; }
        public MFMI_MT700711UV01QueryAck queryAck { get; set; }
        public PRPA_MT201306UV02QueryByParameter queryByParameter { get; set; }
        IHl7RegistrationSubject[] IHl7ControlActProcess.Subject { get { return subject; } }
    }
    public partial class PRPA_IN201310UV02MFMI_MT700711UV01Subject2 : IHl7PatientSubject
    {
        public ParticipationTargetSubject typeCode { get; set; }
        public PRPA_MT201304UV02Patient patient { get; set; }
        IHl7PatientWithDemographics IHl7PatientSubject.Patient { get { return patient as IHl7PatientWithDemographics; } }
    }
    public partial class PRPA_IN201310UV02MFMI_MT700711UV01RegistrationEvent : IHl7RegistrationEvent
    {
        public string classCode { get; set; }
        public string moodCode { get; set; }
        public II[] id { get; set; }
        public CS statusCode { get; set; }
        public PRPA_IN201310UV02MFMI_MT700711UV01Subject2 subject1 { get; set; }
        public MFMI_MT700711UV01Custodian custodian { get; set; }
        IHl7ReplacementOf[] IHl7RegistrationEvent.ReplacementOf { get { return null; } }
        IHl7PatientSubject IHl7RegistrationEvent.Subject1 { get { return subject1; } }
    }
    public partial class PRPA_IN201310UV02MFMI_MT700711UV01Subject1 : IHl7RegistrationSubject
    {
        public string typeCode { get; set; }
        public PRPA_IN201310UV02MFMI_MT700711UV01RegistrationEvent registrationEvent { get; set; }
        IHl7RegistrationEvent IHl7RegistrationSubject.RegistrationEvent { get { return registrationEvent; } }
    }
    public partial class PRPA_IN201310UV02MFMI_MT700711UV01ControlActProcess : IHl7ControlActProcess
    {
        public ActClassControlAct classCode { get; set; }
        public x_ActMoodIntentEvent moodCode { get; set; }
        public CD code { get; set; }
        public PRPA_IN201310UV02MFMI_MT700711UV01Subject1[] subject { get; set; }
        public MFMI_MT700711UV01QueryAck queryAck { get; set; }
        public PRPA_MT201307UV02QueryByParameter queryByParameter { get; set; }
        IHl7RegistrationSubject[] IHl7ControlActProcess.Subject { get { return subject; } }
    }
    public partial class PRPA_IN201305UV02QUQI_MT021001UV01ControlActProcess
    {
        public ActClassControlAct classCode { get; set; }
        public x_ActMoodIntentEvent moodCode { get; set; }
        public CD code { get; set; }
        public PRPA_MT201306UV02QueryByParameter queryByParameter { get; set; }
    }
    public partial class PRPA_IN201309UV02QUQI_MT021001UV01ControlActProcess
    {
        public QUQI_MT021001UV01AuthorOrPerformer[] authorOrPerformer { get; set; }
        public ActClassControlAct classCode { get; set; }
        public x_ActMoodIntentEvent moodCode { get; set; }
        public CD code { get; set; }
        public PRPA_MT201307UV02QueryByParameter queryByParameter { get; set; }
    }
    /// <summary>The transmission and control act wrapper of PRPA_IN201301UV02 (its schema base type).</summary>
    public partial class PRPA_IN201301UV02MCCI_MT000100UV01Message
    {
        public II id { get; set; }
        public TS creationTime { get; set; }
        public II interactionId { get; set; }
        public CS processingCode { get; set; }
        public CS processingModeCode { get; set; }
        public CS acceptAckCode { get; set; }
        public MCCI_MT000100UV01Receiver[] receiver { get; set; }
        public MCCI_MT000100UV01Sender sender { get; set; }
        public PRPA_IN201301UV02MFMI_MT700701UV01ControlActProcess controlActProcess { get; set; }
    }
    public partial class PRPA_IN201301UV02 : PRPA_IN201301UV02MCCI_MT000100UV01Message, IHl7MessageWithControlAct
    {
        public IHl7Sender Sender { get { return sender; } set { sender = (MCCI_MT000100UV01Sender)value; } }
        public IHl7Receiver[] Receiver { get { return receiver; } set { receiver = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<MCCI_MT000100UV01Receiver>(value)); } }
        public IHl7ControlActProcess ControlActProcess { get { return controlActProcess; } }
    }
    public partial class PRPA_IN201302UV02 : IHl7MessageWithControlAct
    {
        public II id { get; set; }
        public TS creationTime { get; set; }
        public II interactionId { get; set; }
        public CS processingCode { get; set; }
        public CS processingModeCode { get; set; }
        public CS acceptAckCode { get; set; }
        public MCCI_MT000100UV01Receiver[] receiver { get; set; }
        public MCCI_MT000100UV01Sender sender { get; set; }
        public PRPA_IN201302UV02MFMI_MT700701UV01ControlActProcess controlActProcess { get; set; }
        public IHl7Sender Sender { get { return sender; } set { sender = (MCCI_MT000100UV01Sender)value; } }
        public IHl7Receiver[] Receiver { get { return receiver; } set { receiver = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<MCCI_MT000100UV01Receiver>(value)); } }
        public IHl7ControlActProcess ControlActProcess { get { return controlActProcess; } }
    }
    /// <summary>The transmission and control act wrapper of PRPA_IN201304UV02 (its schema base type).</summary>
    public partial class PRPA_IN201304UV02MCCI_MT000100UV01Message
    {
        public II id { get; set; }
        public TS creationTime { get; set; }
        public II interactionId { get; set; }
        public CS processingCode { get; set; }
        public CS processingModeCode { get; set; }
        public CS acceptAckCode { get; set; }
        public MCCI_MT000100UV01Receiver[] receiver { get; set; }
        public MCCI_MT000100UV01Sender sender { get; set; }
        public PRPA_IN201304UV02MFMI_MT700701UV01ControlActProcess controlActProcess { get; set; }
    }
    public partial class PRPA_IN201304UV02 : PRPA_IN201304UV02MCCI_MT000100UV01Message, IHl7MessageWithControlAct
    {
        public IHl7Sender Sender { get { return sender; } set { sender = (MCCI_MT000100UV01Sender)value; } }
        public IHl7Receiver[] Receiver { get { return receiver; } set { receiver = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<MCCI_MT000100UV01Receiver>(value)); } }
        public IHl7ControlActProcess ControlActProcess { get { return controlActProcess; } }
    }
    public partial class PRPA_IN201305UV02 : IHl7Message
    {
        public CS versionCode { get; set; }
        public II id { get; set; }
        public TS creationTime { get; set; }
        public II interactionId { get; set; }
        public CS processingCode { get; set; }
        public CS processingModeCode { get; set; }
        public CS acceptAckCode { get; set; }
        public MCCI_MT000100UV01Receiver[] receiver { get; set; }
        public MCCI_MT000100UV01Sender sender { get; set; }
        public PRPA_IN201305UV02QUQI_MT021001UV01ControlActProcess controlActProcess { get; set; }
        public IHl7Sender Sender { get { return sender; } set { sender = (MCCI_MT000100UV01Sender)value; } }
        public IHl7Receiver[] Receiver { get { return receiver; } set { receiver = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<MCCI_MT000100UV01Receiver>(value)); } }
    }
    public partial class PRPA_IN201309UV02 : IHl7Message
    {
        public II id { get; set; }
        public TS creationTime { get; set; }
        public II interactionId { get; set; }
        public CS processingCode { get; set; }
        public CS processingModeCode { get; set; }
        public CS acceptAckCode { get; set; }
        public MCCI_MT000100UV01Receiver[] receiver { get; set; }
        public MCCI_MT000100UV01Sender sender { get; set; }
        public PRPA_IN201309UV02QUQI_MT021001UV01ControlActProcess controlActProcess { get; set; }
        public IHl7Sender Sender { get { return sender; } set { sender = (MCCI_MT000100UV01Sender)value; } }
        public IHl7Receiver[] Receiver { get { return receiver; } set { receiver = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<MCCI_MT000100UV01Receiver>(value)); } }
    }
    public partial class PRPA_IN201306UV02 : IHl7Message
    {
        public II id { get; set; }
        public TS creationTime { get; set; }
        public II interactionId { get; set; }
        public CS processingCode { get; set; }
        public CS processingModeCode { get; set; }
        public CS acceptAckCode { get; set; }
        public MCCI_MT000300UV01Receiver[] receiver { get; set; }
        public MCCI_MT000300UV01Sender sender { get; set; }
        public MCCI_MT000300UV01Acknowledgement[] acknowledgement { get; set; }
        public PRPA_IN201306UV02MFMI_MT700711UV01ControlActProcess controlActProcess { get; set; }
        public IHl7Sender Sender { get { return sender; } set { sender = (MCCI_MT000300UV01Sender)value; } }
        public IHl7Receiver[] Receiver { get { return receiver; } set { receiver = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<MCCI_MT000300UV01Receiver>(value)); } }
    }
    public partial class PRPA_IN201310UV02 : IHl7Message
    {
        public II id { get; set; }
        public TS creationTime { get; set; }
        public II interactionId { get; set; }
        public CS processingCode { get; set; }
        public CS processingModeCode { get; set; }
        public CS acceptAckCode { get; set; }
        public MCCI_MT000300UV01Receiver[] receiver { get; set; }
        public MCCI_MT000300UV01Sender sender { get; set; }
        public MCCI_MT000300UV01Acknowledgement[] acknowledgement { get; set; }
        public PRPA_IN201310UV02MFMI_MT700711UV01ControlActProcess controlActProcess { get; set; }
        public IHl7Sender Sender { get { return sender; } set { sender = (MCCI_MT000300UV01Sender)value; } }
        public IHl7Receiver[] Receiver { get { return receiver; } set { receiver = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<MCCI_MT000300UV01Receiver>(value)); } }
    }
    public partial class MCCI_IN000002UV01 : IHl7Message
    {
        public II id { get; set; }
        public TS creationTime { get; set; }
        public II interactionId { get; set; }
        public CS processingCode { get; set; }
        public CS processingModeCode { get; set; }
        public CS acceptAckCode { get; set; }
        public MCCI_MT000200UV01Receiver[] receiver { get; set; }
        public MCCI_MT000200UV01Sender sender { get; set; }
        public MCCI_MT000200UV01Acknowledgement[] acknowledgement { get; set; }
        public IHl7Sender Sender { get { return sender; } set { sender = (MCCI_MT000200UV01Sender)value; } }
        public IHl7Receiver[] Receiver { get { return receiver; } set { receiver = value == null ? null : System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Cast<MCCI_MT000200UV01Receiver>(value)); } }
    }
    public partial class IVL_TS : TS
    {
    }
}

namespace GalraNo.Hie.ExternalServiceTypes.Hl7
{
    /// <summary>The organization a sending or receiving device acts for.</summary>
    public partial class MCCI_MT000100UV01Agent
    {
        public string classCode { get; set; }
        public MCCI_MT000100UV01Organization representedOrganization { get; set; }
    }

    public partial class MCCI_MT000100UV01Organization
    {
        public string classCode { get; set; }
        public string determinerCode { get; set; }
        public II[] id { get; set; }
        public object notificationParty { get; set; }
    }

    public enum x_ParticipationAuthorPerformer { AUT, PRF }

    /// <summary>Who authored or performed a query's control act: here a device.</summary>
    public partial class QUQI_MT021001UV01AuthorOrPerformer
    {
        public x_ParticipationAuthorPerformer typeCode { get; set; }
        public object Item { get; set; }
    }

    public partial class COCT_MT090300UV01AssignedDevice
    {
        public string classCode { get; set; }
    }
}

namespace GalraNo.Hie.ExternalServiceTypes.Hl7
{
    /// <summary>A patient id of a PRPA_IN201302UV02 revise (its schema's own II type).</summary>
    public partial class PRPA_MT201302UV02Patientid : II
    {
    }

    /// <summary>An other id of a PRPA_IN201302UV02 revise (its schema's own II type).</summary>
    public partial class PRPA_MT201302UV02OtherIDsid : II
    {
    }

    /// <summary>The patient status of a PRPA_IN201302UV02 revise (its schema's own CS type).</summary>
    public partial class PRPA_MT201302UV02PatientstatusCode : CS
    {
    }
}

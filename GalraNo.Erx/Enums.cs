// The e-prescribing message library: the kinds of SureScripts SCRIPT messages, their schema
// versions and the codes carried in them, as the queue processors and portal handlers use them.
namespace GalraNo.Erx
{
    /// <summary>The kind of a message, named after the element under its Body.</summary>
    public enum enumMessageType
    {
        Unknown, unrecognized, NotApplicable, Undefined, UnknownError,
        NewRx, NewRxTransaction, RefillRequest, RefillResponse, RxRefillRequest, RxRefillResponse,
        RxRefillRequestTransaction, RxRefillRequestTransactionResponse,
        RxFill, RxFillRequest, FillStatus, ReferenceLevelFillStatusUpdate, RxFillIndicatorChange, RxFillIndicatorChangeAcknowledgement,
        Status, Verified, RxVerification, Error, RxError, FreeStandingErrorResponse, Acknowledgement,
        CommunicationMessage, Message, GeneralMessageResponse, GenericRequest, GenericResponse,
        CancelRx, CancelRxResponse, CancelRxResponseDenied,
        RxChange, RxChangeRequest, RxChangeResponse, RxStatus,
        RxHistory, RxHistoryRequest, RxHistoryResponse, MedicationHistoryRequest, MedicationHistoryResponse,
        EligibilityRequest, EligibilityResponse, RxEligibilityRequest, RxEligibilityResponse,
        DrugFormularyRxBenefitCoverageRequest, DrugFormularyRxBenefitCoverageResponse, RX_BENEFIT_RESPONSE,
        PrescriberEnrollmentRequest, PrescriberEnrollmentResponse, PrescriberEnrollmentUpdate, PrescriberEnrollmentNotification,
        PrescriberUnenrollmentRequest, PrescriberUnenrollmentResponse,
        RxAddPrescriberRequest, RxAddPrescriberResponse, RxDropPrescriberRequest, RxDropPrescriberResponse,
        RxReplacePrescriberRequest, RxReplacePrescriberResponse, RxUpdatePrescriberRequest, RxUpdatePrescriberResponse,
        LanteToProviderUpdateRequest, LanteToProviderUpdateRequestResponse, LanteToProviderUpdateResponse, LanteToProviderUpdateError,
        PatientCommunicationRequest, PharmacyRxRequest,
        videntityCountries, videntityRegistration, videntityRepsonse, videntityRevocation, videntityStates
    }

    /// <summary>The layout (schema version) a message is read or written in.</summary>
    public enum enumMessageSchema
    {
        Unknown, xml, newrx010, newrx011, newrx030, refill030, approved003, denied003, approvecb,
        Schema005, Schema008, Script2013_01, Script2014_01, v1_0, V10, Version10_6,
        RxKit, RxReceiver, Communicationv5_6,
        Med, RouteLarge
    }
}

namespace GalraNo.Erx.Data
{
    /// <summary>Qualifier of an identification in a SCRIPT message.</summary>
    public enum enumSureScriptsIDType
    {
        Unknown, SPI, NPI, DEA, DEANumber, DEAProviderIdentificationNumber, StateLicense, NCPDP, NCPDPID,
        SureScriptsENAID, ClinicID, LanteToID, PatientID, PatientIdentificationNumber, ExternalPatientCode,
        DLN, MA, MB, SubscriberSSN, BIN, PlanID, GroupID, CardHolder, PBMMemberID,
        DoctorDB, PharmacyId, MedicareUnspecified, SSN, MedicalRecordNumber, StateIssuedCertificationNumber
    }

    /// <summary>The answer to a refill request.</summary>
    public enum enumSureScriptsRefillStatus { Approved, ApprovedWithChanges, Denied, DeniedNewPrescriptionToFollow, NO_REFILLS }

    /// <summary>The kind of a mailbox address (the "Qualifier" of To and From).</summary>
    public enum enumERxMailType { Unknown, SPI, NcpDpId, SS, Dispenser, ClearingHouse, PharmacyRobot, FD, LanteTo }

    /// <summary>The refill qualifier of a medication.</summary>
    public enum enumSureScriptRefillType { R, PRN, RefillGranted, RenewWithChange, Resupply, PrescribedNumberOfRefills }

    /// <summary>Qualifier of a phone number in a SCRIPT message.</summary>
    public enum enumSureScriptsCNType
    {
        Telephone, Fax, Pager, Home, Work, Primary, Secondary, HomePhone, BusinessPhone, BusinessFax, WorkPhone,
        PrimaryPhone, NightPhone, ElectronicMail, TEDynamicCommunicationChannel,
        // No source gives a qualifier for a mobile number: new value, uniqueness only.
        MC,
        // The names the other version of the refill screens uses for the same qualifiers.
        PrimaryTelephone = TEDynamicCommunicationChannel, Business = BusinessPhone, EMail = ElectronicMail, HM = HomePhone, WP = WorkPhone
    }

    /// <summary>Qualifier of an e-mail address in a SCRIPT message.</summary>
    public enum enumSureScriptsEMType { DR }

    /// <summary>A patient's gender as a SCRIPT message states it.</summary>
    public enum enumSureScriptsGender { Unknown, Male, Female, Unspecified }

    /// <summary>Type of a prescribed medication (N: new).</summary>
    public enum enumSureScriptsMedType { N }

    /// <summary>A phone number (or address) and its qualifier.</summary>
    public class ContactNumber
    {
        public string Number { get; set; }
        public enumSureScriptsCNType Type { get; set; }

        /// <summary>The qualifier as a label.</summary>
        public string TypeStr
        {
            get { return Type.ToString(); }
        }
    }
}

namespace GalraNo.Erx.Enrollment
{
    /// <summary>The kind of a row in the message history.</summary>
    public enum enumEnrollmentType { None, Message, DoctorRegistration, Enrollment, EnrollmentPortal, ErxEpcs, MailOrder, RETAIL, RX, Enrollee }
}

namespace GalraNo.Erx.Data
{
    /// <summary>The contact numbers of a party of an eRx message.</summary>
    [System.Serializable]
    public class ContactNumberCollection : System.Collections.Generic.List<ContactNumber>
    {
    }
}

namespace GalraNo.Erx
{
    /// <summary>What a directory broadcast asks of a prescriber's entry.</summary>
    public enum enumBroadcastActionCode
    {
        UpdateOrAddRequest = 0,
        DeleteRequest,
        ConfirmationOfReceipt
    }
}

namespace GalraNo.Erx
{
    /// <summary>
    /// The kinds of message the mail-order integrator is sent through the portal. No source gives their
    /// numbers; only the names are used, so they take new ones.
    /// </summary>
    public enum enumNextMDMessageType
    {
        RXTransactions = 0,
        MedicationData,
        LanteToIntegratorMessage
    }
}

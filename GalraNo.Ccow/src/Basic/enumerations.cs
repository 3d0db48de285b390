/*
 * Declares the enumerations shared by the CCOW layer: connection states, two sets of COM error
 * codes, icon sizes, patient id prefixes, context-change results and context subjects. The error
 * enums hold raw HRESULT values, so an int error code converts to a named member by a plain cast.
 * The others are small option and state sets that the helper classes read and set.
 */
namespace GalraNo.Ccow.Basic
{
    /// <summary>
    /// Zero is Idle, so an uninitialised field of this type reads Idle, not None. The patient and
    /// user helpers only resolve pending ids while the state is Changing.
    /// </summary>
    public enum enumCcowConnectionState
    {
        Idle = 0,
        Changing = 1,
        Suspended = 2,
        Broken = 3,
        None = 4
    }

    public enum enumCcowErrors
    {
        /// <summary>
        /// Each hex literal is above int.MaxValue, so unchecked is needed for the cast to wrap into
        /// a negative int; for example 0x80040200 (2147746304) becomes -2147220992.
        /// </summary>
        ITF_E_AUTHENTICATION_FAILED = unchecked((int)0x80040200),
        ITF_E_BAD_APPLICATION_LABEL = unchecked((int)0x80040201),
        ITF_E_BAD_ITEM_NAME = unchecked((int)0x80040202),
        ITF_E_BAD_NOTIFICATION_FILTER = unchecked((int)0x80040203),
        ITF_E_BAD_PASSCODE = unchecked((int)0x80040204),
        ITF_E_BAD_SUBJECT_NAME = unchecked((int)0x80040205),
        ITF_E_CONTEXT_MANAGER_ERROR = unchecked((int)0x80040206),
        ITF_E_EMPTY_COLLECTION = unchecked((int)0x80040207),
        ITF_E_INVALID_ACTION = unchecked((int)0x80040208),
        ITF_E_INVALID_CONTEXT_DATA = unchecked((int)0x80040209),
        ITF_E_INVALID_PASSCODE = unchecked((int)0x8004020A),
        ITF_E_NONSECURE_PARTICIPANT = unchecked((int)0x8004020B),
        ITF_E_NOT_BEING_SURVEYED = unchecked((int)0x8004020C),
        ITF_E_REASON_IS_EMPTY = unchecked((int)0x8004020D),
        ITF_E_TRANSACTION_IN_PROGRESS = unchecked((int)0x8004020E),
        ITF_E_TRANSACTION_NOT_IN_PROGRESS = unchecked((int)0x8004020F),
        ITF_E_UNKNOWN_ITEM = unchecked((int)0x80040210),
        ITF_E_UNKNOWN_SUBJECT = unchecked((int)0x80040211),
        ITF_E_UNSUPPORTED_TYPE_CONVERSION = unchecked((int)0x80040212),
        ITF_E_GENERAL_FAILURE = unchecked((int)0x80040221),
        ITF_E_BAD_ARGUMENT = unchecked((int)0x80040227)
    }

    public enum enumCcowIconSize
    {
        /// <summary>
        /// Each value equals its pixel edge length, so casting x32 to int gives 32 with no lookup.
        /// </summary>
        x16 = 16,
        x32 = 32,
        x48 = 48,
    }

    public enum enumCcowManagerErrors
    {
        /// <summary>
        /// The same unchecked wrapping applies here: 0x80000201 (2147484161) becomes -2147483135.
        /// </summary>
        ChangesNotEnded = unchecked((int)0x80000201),
        InvalidContextCoupon = unchecked((int)0x80000203),
        GeneralFailure2 = unchecked((int)0x80000204),
        reserved2 = unchecked((int)0x80000205),
        NameValueCountMismatch = unchecked((int)0x80000206),
        NotInTransaction = unchecked((int)0x80000207),
        TransactionInProgress = unchecked((int)0x80000209),
        UnknownItemName = unchecked((int)0x8000020A),
        UnknownParticipant = unchecked((int)0x8000020B),
        TooManyParticipants = unchecked((int)0x8000020C),
        AcceptNotPossible = unchecked((int)0x8000020D),
        BadNameFormat = unchecked((int)0x8000020E),
        BadItemType = unchecked((int)0x8000020F),
        BadItemValue = unchecked((int)0x80000210),
        InvalidTransaction = unchecked((int)0x80000211),
        UndoNotPossible = unchecked((int)0x80000212),
        ChangesNotPossible = unchecked((int)0x80000213),
        ChangesNotAllowed = unchecked((int)0x80000214),
        AuthenticationFailed = unchecked((int)0x80000215),
        SignatureRequired = unchecked((int)0x80000216),
        UnknownApplication = unchecked((int)0x80000217),
        UnknownConnection = unchecked((int)0x80000218),
        LogonNotFound = unchecked((int)0x80000219),
        UnknownDataFormat = unchecked((int)0x8000021A),
        UnknownBindee = unchecked((int)0x8000021B),
        ImproperKeyFormat = unchecked((int)0x8000021C),
        BindingRejected = unchecked((int)0x8000021D),
        ImproperMACFormat = unchecked((int)0x8000021E),
        UnknownPropertyName = unchecked((int)0x8000021F),
        BadPropertyType = unchecked((int)0x80000220),
        BadPropertyValue = unchecked((int)0x80000221),
        AlreadyJoined = unchecked((int)0x80000222),
        ActionNotPossible = unchecked((int)0x80000223),
        ActionNotAllowed = unchecked((int)0x80000224),
        FilterNotSet = unchecked((int)0x80000225),
        NotImplemented = unchecked((int)0x80004001),
        GeneralFailure = unchecked((int)0x80004005),

        // The names another version gives the same codes (the long descriptions use them).
        AttemptToPublishBeforeEndingTransaction = ChangesNotEnded,
        /// <summary>
        /// Each alias shares its value with a member above it, so ToString or Enum.GetName on such
        /// a value may return either name, and a switch cannot list both names of a pair as
        /// separate cases.
        /// </summary>
        ContextCouponMismatch = InvalidContextCoupon,
        ContextManagementFailure = GeneralFailure2,
        ContextManagerNotSet = reserved2,
        DataValueMismatch = NameValueCountMismatch,
        MethodNotApplicableBeforeTransactionStarted = NotInTransaction,
        DataHasBeenSet = TransactionInProgress,
        InvalidDataName = UnknownItemName,
        InvalidParticipantCoupon = UnknownParticipant,
        MaximumNumberOfParticipantsReached = TooManyParticipants,
        ParticipantSurveyResponseUnavailable = AcceptNotPossible,
        InvalidDataNameFormat = BadNameFormat,
        InvalidDataType = BadItemType,
        InvalidDataValue = BadItemValue,
        InvalidDataContext = InvalidTransaction,
        NotApplicableAfterTransactionEnded = UndoNotPossible,
        NotApplicableForUnjoinedApplications = ChangesNotPossible,
        NotApplicableForNonInstigatorParticipants = ChangesNotAllowed,
        SignatureAuthenticationFailed = AuthenticationFailed,
        UnknownLogon = LogonNotFound,
        UnsupportedUserAuthenticationDataFormat = UnknownDataFormat,
        InvalidBindeeCoupon = UnknownBindee,
        MalformedPublicKey = ImproperKeyFormat,
        UnauthenticatedBindee = BindingRejected,
        MalformedMAC = ImproperMACFormat,
        InvalidPropertyName = UnknownPropertyName,
        InvalidPropertyValueType = BadPropertyType,
        InvalidPropertyValueFormat = BadPropertyValue,
        MultipleSetContextApplication = AlreadyJoined,
        TransactionPending = ActionNotPossible,
        NotApplicableDuringSetContext = ActionNotAllowed,
        DataFilterNotSet = FilterNotSet
    }

    public enum enumCcowPatientPrefix
    {
        /// <summary>
        /// CcowHelper.UpdateConfiguration picks this member when the configured interface value is
        /// 2 and Alternate when it is 1; any other value leaves the patient helper's prefix
        /// unchanged.
        /// </summary>
        MRN = (0),			// medical record number
        MPI = (1),			// master patient index
        NationalIdNumber = (2),	// national ID number
        Alternate = (3),
    }

    public enum enumCcowSetContextResult
    {
        /// <summary>
        /// Invalid is what SetContextByPersonId and SetContextByUserId return when the configured
        /// id field matches neither of the supported columns.
        /// </summary>
        Commit = 0,
        Cancel = 1,
        Break = 2,
        Unknown = 3,
        Invalid = 4,
    }

    public enum enumCcowSubject
    {
        /// <summary>
        /// Members have no explicit values, so they number from 0 in order: User is 0 and None is
        /// 10. This makes User, not None, the default value. Inserting a member shifts every later
        /// number, which matters wherever these values are stored or compared as integers.
        /// </summary>
        User,
        UserCertificate,
        Patient,
        PatientDicomStudy,
        PatientDicomComponent,
        PatientDicomSeries,
        PatientDicomInstance,
        PatientEncounter,
        PatientObservation,
        AuthenticateUser,
        None,
    }
}

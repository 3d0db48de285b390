/*
 * Holds fixed HL7 code values used when building and reading messages. Telecom prefixes, class,
 * type and acknowledgement type codes are plain string constants. Processing, interaction,
 * acknowledgement detail and query response codes are prebuilt CS, II and CodedName values. The
 * nested classes only group values. Hl7MessageBuilder reads ProcessingMode, Processing, AckAccept
 * and InteractionId to fill every header it builds, so changing a value here changes each of those
 * headers.
 */
namespace GalraNo.Hie.PatientServices.Core
{
    using GalraNo.Hie.ExternalServiceTypes.Hl7;
    using GalraNo.Hie.Model.PatientServices;

    public sealed class Hl7Codes
    {
        public const string NumberExtSeparator = ";ext=";
        /// <summary>
        /// URI scheme prefixes, tel: for telephone and mailto: for email, put in front of a telecom
        /// value.
        /// </summary>
        public const string TelephonePrefix = "tel:";
        public const string EmailPrefix = "mailto:";

        /// <summary>
        /// Plain string constants, unlike the CS-valued groups below, for the class code of each
        /// message part.
        /// </summary>
        public class ClassCode
        {
            public const string ControlActProcess = "CACT";
            public const string RegistrationEvent = "REG";
            public const string Patient = "PAT";
            public const string PatientPerson = "PSN";
            public const string Agent = "AGNT";
        }

        /// <summary>
        /// SUBJ and SBJ are two distinct codes kept as separate members, so pick the one that
        /// matches the element being built.
        /// </summary>
        public class TypeCode
        {
            public const string Subject = "SUBJ";
            public const string Subject1 = "SBJ";
            public const string Sender = "SND";
            public const string Receiver = "RCV";
            public const string Determiner = "INSTANCE";
        }

        /// <summary>
        /// Processing mode codes; every entry in the builder's header table uses CurrentProcessing.
        /// </summary>
        public class ProcessingMode
        {
            public static readonly CS Archive = new CS { code = "A" };
            public static readonly CS CurrentProcessing = new CS { code = "T" };
            public static readonly CS InitialLoad = new CS { code = "I" };
            public static readonly CS RestoreFromArchive = new CS { code = "R" };
        }

        /// <summary>
        /// Processing codes; Testing shares the letter T with ProcessingMode.CurrentProcessing, so
        /// keep the two groups apart. The builder always writes Production.
        /// </summary>
        public class Processing
        {
            public static readonly CS Debugging = new CS { code = "D" };
            public static readonly CS Testing = new CS { code = "T" };
            public static readonly CS Production = new CS { code = "P" };
        }

        /// <summary>
        /// Every interaction id shares one root, and only the extension tells the interactions
        /// apart.
        /// </summary>
        public class InteractionId
        {
            private const string Id = "2.16.840.1.113883.1.6";
            public static readonly II CreateRequest = new II { root = Id, extension = "PRPA_IN201301UV02" };
            public static readonly II UpdateRequest = new II { root = Id, extension = "PRPA_IN201302UV02" };
            public static readonly II CreateResponse = new II { root = Id, extension = "MCCI_IN000002UV01" };
            public static readonly II PixRequest = new II { root = Id, extension = "PRPA_IN201310UV02" };
            public static readonly II PdqRequest = new II { root = Id, extension = "PRPA_IN201306UV02" };
            public static readonly II MergeRequest = new II { root = Id, extension = "PRPA_IN201304UV02" };
        }
        
        /// <summary>
        /// Acknowledgement types as strings: the first letter separates commit (C) from application
        /// (A) level, and the second gives accept, error or reject.
        /// </summary>
        public class AckType
        {
            public const string CommitAccept = "CA";
            public const string CommitError = "CE";
            public const string CommitReject = "CR";
            public const string ApplicationAccept = "AA";
            public const string ApplicationReject = "AR";
            public const string ApplicationError = "AE";
        }

        /// <summary>
        /// Accept-acknowledgement codes; the builder's table uses Always for request types and
        /// Never for response types.
        /// </summary>
        public class AckAccept
        {
            public static readonly CS Always = new CS { code = "AL" };
            public static readonly CS ErrorRejectOnly = new CS { code = "ER" };
            public static readonly CS Never = new CS { code = "NE" };
        }

        /// <summary>
        /// Acknowledgement detail codes: the 100 range covers message content errors and the 200
        /// range unsupported or failed processing, each paired with its display text.
        /// </summary>
        public class AckDetailCode
        {
            public static readonly CodedName SequenceError = new CodedName("100", "Sequence error", "");
            public static readonly CodedName MissingRequiredElement = new CodedName("101", "Missing required element", "");
            public static readonly CodedName DataTypeError = new CodedName("102", "Data type error", "");
            public static readonly CodedName TableValueNotFound = new CodedName("103", "Table value not found", "");
            public static readonly CodedName UnsupportedMessageType = new CodedName("200", "Unsupported message type", "");
            public static readonly CodedName UnsupportedInteraction = new CodedName("201", "Unsupported interaction", "");
            public static readonly CodedName UnsupportedProcessingId = new CodedName("202", "Unsupported ProcessingID", "");
            public static readonly CodedName UnsupportedVersionId = new CodedName("203", "Unsupported VersionID", "");
            public static readonly CodedName UnknownKeyIdentifier = new CodedName("204", "Unknown key identifier", "");
            public static readonly CodedName DuplicateKeyIdentifier = new CodedName("205", "Duplicate key identifier", "");
            public static readonly CodedName ApplicationRecordLocked = new CodedName("206", "Application record locked", "");
            public static readonly CodedName ApplicationInternalError = new CodedName("207", "Application internal error", "");
        }

        /// <summary>
        /// Only the code argument is non-empty here; the name and system arguments are blank.
        /// </summary>
        public class QueryResponseCode
        {
            public static readonly CodedName ApplicationError = new CodedName("AE", "", "");
            public static readonly CodedName NoDataFound = new CodedName("NF", "", "");
            public static readonly CodedName DataFound = new CodedName("OK", "", "");
            public static readonly CodedName QueryParameterError = new CodedName("QE", "", "");
        }
    }
}

using System;
using GalraNo.Hie.ExternalServiceTypes;

namespace GalraNo.Interfaces.Common.Audit
{
    /// <summary>The DICOM audit event ids (DCM 1101xx).</summary>
    public enum EventIdDicomType
    {
        Application,
        ApplicationExport,
        Import,
        PatientRecord,
        Query,
        SecurityAlert,
        UserAuthentication
    }

    /// <summary>The DICOM audit event types (DCM 1101xx).</summary>
    public enum EventTypeDicomType
    {
        ApplicationStart,
        ApplicationStop,
        ApplicationLogin,
        ApplicationLogout,
        NodeAuthentication,
        UserLogin = ApplicationLogin,
        UserLogout = ApplicationLogout,
        NodeAuthenticationFailure = NodeAuthentication
    }

    /// <summary>The IHE IT Infrastructure transactions an audit names.</summary>
    public enum ItiTransaction
    {
        PatientIdentityFeed,
        PixQuery,
        RegisterDocumentSet,
        ItiTransaction15,
        RegistrySqlQuery,
        RetrieveDocument,
        RegistryStoredQuery,
        PdqQuery,
        DistributeDocumentSetOnMedia,
        ProvideAndRegisterDocumentSetB,
        RegisterDocumentSetB,
        RetrieveDocumentSet,
        PatientIdentityFeedV3,
        PixQueryV3,
        PdqQueryV3,
        UpdateDocumentSet,
        RegisterOnDemandDocumentEntry,
        Query = RegistryStoredQuery,
        PatientConfirmation = PatientIdentityFeed,
        RegistryStoredQuery_ITI_18 = RegistryStoredQuery
    }

    /// <summary>The DICOM roles of an active participant.</summary>
    public enum RoleIdDicomType
    {
        SourceRole,
        DestinationRole
    }

    public interface ICodedValueFormatter
    {
        CodedValueType CodedValueType { get; }
    }

    public interface IEventIdFormatter : ICodedValueFormatter
    {
        void Fill(EventIdDicomType dicomType);
    }

    public interface IEventTypeCodeFormatter : ICodedValueFormatter
    {
        void Fill(EventTypeDicomType dicomType);

        void Fill(ItiTransaction transaction);
    }

    public interface IParticipantObjectIdTypeCodeFormatter : ICodedValueFormatter
    {
        void Fill(ItiTransaction transaction);
    }

    public interface IRoleIdCodeFactory
    {
        CodedValueType CreateRoleIdCode(RoleIdDicomType roleIdDicomType);
    }

    internal static class Codes
    {
        public const string Dicom = "DCM";
        public const string IheTransactions = "IHE Transactions";

        public static CodedValueType Create(string code, string displayName, string codeSystemName)
        {
            return new CodedValueType { code = code, displayName = displayName, codeSystemName = codeSystemName };
        }

        public static CodedValueType Iti(ItiTransaction transaction)
        {
            switch (transaction)
            {
                case ItiTransaction.PatientIdentityFeed: return Create("ITI-8", "Patient Identity Feed", IheTransactions);
                case ItiTransaction.PixQuery: return Create("ITI-9", "PIX Query", IheTransactions);
                case ItiTransaction.RegisterDocumentSet: return Create("ITI-14", "Register Document Set", IheTransactions);
                case ItiTransaction.ItiTransaction15: return Create("ITI-15", "Provide and Register Document Set", IheTransactions);
                case ItiTransaction.RegistrySqlQuery: return Create("ITI-16", "Registry SQL Query", IheTransactions);
                case ItiTransaction.RetrieveDocument: return Create("ITI-17", "Retrieve Document", IheTransactions);
                case ItiTransaction.RegistryStoredQuery: return Create("ITI-18", "Registry Stored Query", IheTransactions);
                case ItiTransaction.PdqQuery: return Create("ITI-21", "Patient Demographics Query", IheTransactions);
                case ItiTransaction.DistributeDocumentSetOnMedia: return Create("ITI-32", "Distribute Document Set on Media", IheTransactions);
                case ItiTransaction.ProvideAndRegisterDocumentSetB: return Create("ITI-41", "Provide and Register Document Set-b", IheTransactions);
                case ItiTransaction.RegisterDocumentSetB: return Create("ITI-42", "Register Document Set-b", IheTransactions);
                case ItiTransaction.RetrieveDocumentSet: return Create("ITI-43", "Retrieve Document Set", IheTransactions);
                case ItiTransaction.PatientIdentityFeedV3: return Create("ITI-44", "Patient Identity Feed HL7 V3", IheTransactions);
                case ItiTransaction.PixQueryV3: return Create("ITI-45", "PIXV3 Query", IheTransactions);
                case ItiTransaction.PdqQueryV3: return Create("ITI-47", "Patient Demographics Query HL7 V3", IheTransactions);
                case ItiTransaction.UpdateDocumentSet: return Create("ITI-57", "Update Document Set", IheTransactions);
                case ItiTransaction.RegisterOnDemandDocumentEntry: return Create("ITI-61", "Register On-Demand Document Entry", IheTransactions);
                default: throw new ArgumentOutOfRangeException("transaction", transaction, "Unknown IHE transaction");
            }
        }
    }

    public class EventIdFormatter : IEventIdFormatter
    {
        public CodedValueType CodedValueType { get; private set; }

        public void Fill(EventIdDicomType dicomType)
        {
            switch (dicomType)
            {
                case EventIdDicomType.Application: CodedValueType = Codes.Create("110100", "Application Activity", Codes.Dicom); break;
                case EventIdDicomType.ApplicationExport: CodedValueType = Codes.Create("110106", "Export", Codes.Dicom); break;
                case EventIdDicomType.Import: CodedValueType = Codes.Create("110107", "Import", Codes.Dicom); break;
                case EventIdDicomType.PatientRecord: CodedValueType = Codes.Create("110110", "Patient Record", Codes.Dicom); break;
                case EventIdDicomType.Query: CodedValueType = Codes.Create("110112", "Query", Codes.Dicom); break;
                case EventIdDicomType.SecurityAlert: CodedValueType = Codes.Create("110113", "Security Alert", Codes.Dicom); break;
                case EventIdDicomType.UserAuthentication: CodedValueType = Codes.Create("110114", "User Authentication", Codes.Dicom); break;
                default: throw new ArgumentOutOfRangeException("dicomType", dicomType, "Unknown event id");
            }
        }
    }

    public class EventTypeCodeFormatter : IEventTypeCodeFormatter
    {
        public CodedValueType CodedValueType { get; private set; }

        public void Fill(EventTypeDicomType dicomType)
        {
            switch (dicomType)
            {
                case EventTypeDicomType.ApplicationStart: CodedValueType = Codes.Create("110120", "Application Start", Codes.Dicom); break;
                case EventTypeDicomType.ApplicationStop: CodedValueType = Codes.Create("110121", "Application Stop", Codes.Dicom); break;
                case EventTypeDicomType.ApplicationLogin: CodedValueType = Codes.Create("110122", "Login", Codes.Dicom); break;
                case EventTypeDicomType.ApplicationLogout: CodedValueType = Codes.Create("110123", "Logout", Codes.Dicom); break;
                case EventTypeDicomType.NodeAuthentication: CodedValueType = Codes.Create("110126", "Node Authentication", Codes.Dicom); break;
                default: throw new ArgumentOutOfRangeException("dicomType", dicomType, "Unknown event type");
            }
        }

        public void Fill(ItiTransaction transaction)
        {
            CodedValueType = Codes.Iti(transaction);
        }
    }

    public class ParticipantObjectIdTypeCodeFormatter : IParticipantObjectIdTypeCodeFormatter
    {
        public CodedValueType CodedValueType { get; private set; }

        public void Fill(ItiTransaction transaction)
        {
            CodedValueType = Codes.Iti(transaction);
        }
    }

    public class RoleIdCodeFactory : IRoleIdCodeFactory
    {
        public CodedValueType CreateRoleIdCode(RoleIdDicomType roleIdDicomType)
        {
            switch (roleIdDicomType)
            {
                case RoleIdDicomType.SourceRole: return Codes.Create("110153", "Source", Codes.Dicom);
                case RoleIdDicomType.DestinationRole: return Codes.Create("110152", "Destination", Codes.Dicom);
                default: throw new ArgumentOutOfRangeException("roleIdDicomType", roleIdDicomType, "Unknown role");
            }
        }
    }
}

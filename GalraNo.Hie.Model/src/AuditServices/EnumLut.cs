namespace GalraNo.Hie.Model.AuditServices
{
    /// <summary>
    ///   The audit source.
    /// </summary>
    public enum AuditSource : byte
    {
        /// <summary>
        ///   The end user.
        /// </summary>
        EndUser = 1,

        /// <summary>
        ///   The device.
        /// </summary>
        Device = 2,

        /// <summary>
        ///   The web server.
        /// </summary>
        WebServer = 3,

        /// <summary>
        ///   The app.
        /// </summary>
        App = 4,

        /// <summary>
        ///   The database.
        /// </summary>
        Database = 5,

        /// <summary>
        ///   The security.
        /// </summary>
        Security = 6,

        /// <summary>
        ///   The iso 1 to 3.
        /// </summary>
        Iso1To3 = 7,

        /// <summary>
        ///   The iso 4 to 6.
        /// </summary>
        Iso4To6 = 8,
        
        /// <summary>
        ///   The External.
        /// </summary>
        External = 9
    }

    /// <summary>
    ///   The network access point type.
    /// </summary>
    public enum NetworkAccessPointType : byte
    {
        /// <summary>
        ///   The machine name.
        /// </summary>
        MachineName = 1,

        /// <summary>
        ///   The ip address.
        /// </summary>
        IpAddress = 2,

        /// <summary>
        ///   The telephone.
        /// </summary>
        Telephone = 3
    }

    /// <summary>
    ///   The participant object id type code.
    /// </summary>
    public static class ParticipantObjectIdTypeCode
    {
        /// <summary>
        ///   The medical record number.
        /// </summary>
        public const string MedicalRecordNumber = "1";

        /// <summary>
        ///   The patient number.
        /// </summary>
        public const string PatientNumber = "2";

        /// <summary>
        ///   The encounter number.
        /// </summary>
        public const string EncounterNumber = "3";

        /// <summary>
        ///   The enrollee number.
        /// </summary>
        public const string EnrolleeNumber = "4";

        /// <summary>
        ///   The ssn.
        /// </summary>
        public const string Ssn = "5";

        /// <summary>
        ///   The account number.
        /// </summary>
        public const string AccountNumber = "6";

        /// <summary>
        ///   The guarantor number.
        /// </summary>
        public const string GuarantorNumber = "7";

        /// <summary>
        ///   The report name.
        /// </summary>
        public const string ReportName = "8";

        /// <summary>
        ///   The report number.
        /// </summary>
        public const string ReportNumber = "9";

        /// <summary>
        ///   The search criteria.
        /// </summary>
        public const string SearchCriteria = "10";

        /// <summary>
        ///   The user identifier.
        /// </summary>
        public const string UserIdentifier = "11";

        /// <summary>
        ///   The uri.
        /// </summary>
        public const string Uri = "12";
    }

    /// <summary>
    ///   The participant object type.
    /// </summary>
    public enum ParticipantObjectType : byte
    {
        /// <summary>
        ///   The person.
        /// </summary>
        Person = 1,

        /// <summary>
        ///   The system.
        /// </summary>
        System = 2,

        /// <summary>
        ///   The organization.
        /// </summary>
        Organization = 3,

        /// <summary>
        ///   The other.
        /// </summary>
        Other = 4
    }

    /// <summary>
    ///   The participant object type role.
    /// </summary>
    public enum ParticipantObjectTypeRole : byte
    {
        /// <summary>
        ///   The patient.
        /// </summary>
        Patient = 1,

        /// <summary>
        ///   The location.
        /// </summary>
        Location = 2,

        /// <summary>
        ///   The report.
        /// </summary>
        Report = 3,

        /// <summary>
        ///   The resource.
        /// </summary>
        Resource = 4,

        /// <summary>
        ///   The master file.
        /// </summary>
        MasterFile = 5,

        /// <summary>
        ///   The user.
        /// </summary>
        User = 6,

        /// <summary>
        ///   The list.
        /// </summary>
        List = 7,

        /// <summary>
        ///   The doctor.
        /// </summary>
        Doctor = 8,

        /// <summary>
        ///   The subscriber.
        /// </summary>
        Subscriber = 9,

        /// <summary>
        ///   The guarantor.
        /// </summary>
        Guarantor = 10,

        /// <summary>
        ///   The security user entity.
        /// </summary>
        SecurityUserEntity = 11,

        /// <summary>
        ///   The security user group.
        /// </summary>
        SecurityUserGroup = 12,

        /// <summary>
        ///   The security resource.
        /// </summary>
        SecurityResource = 13,

        /// <summary>
        ///   The security granularity definition.
        /// </summary>
        SecurityGranularityDefinition = 14,

        /// <summary>
        ///   The provider.
        /// </summary>
        Provider = 15,

        /// <summary>
        ///   The data destination.
        /// </summary>
        DataDestination = 16,

        /// <summary>
        ///   The data repository.
        /// </summary>
        DataRepository = 17,

        /// <summary>
        ///   The schedule.
        /// </summary>
        Schedule = 18,

        /// <summary>
        ///   The customer.
        /// </summary>
        Customer = 19,

        /// <summary>
        ///   The job.
        /// </summary>
        Job = 20,

        /// <summary>
        ///   The job stream.
        /// </summary>
        JobStream = 21,

        /// <summary>
        ///   The table.
        /// </summary>
        Table = 22,

        /// <summary>
        ///   The routing criteria.
        /// </summary>
        RoutingCriteria = 23,

        /// <summary>
        ///   The query.
        /// </summary>
        Query = 24
    }

    /// <summary>
    ///   The data life cycle.
    /// </summary>
    public enum DataLifeCycle : byte
    {
        /// <summary>
        ///   The creation.
        /// </summary>
        Creation = 1,

        /// <summary>
        ///   The import.
        /// </summary>
        Import = 2,

        /// <summary>
        ///   The amendment.
        /// </summary>
        Amendment = 3,

        /// <summary>
        ///   The verification.
        /// </summary>
        Verification = 4,

        /// <summary>
        ///   The translation.
        /// </summary>
        Translation = 5,

        /// <summary>
        ///   The access.
        /// </summary>
        Access = 6,

        /// <summary>
        ///   The de identification.
        /// </summary>
        DeIdentification = 7,

        /// <summary>
        ///   The aggregation.
        /// </summary>
        Aggregation = 8,

        /// <summary>
        ///   The report.
        /// </summary>
        Report = 9,

        /// <summary>
        ///   The export.
        /// </summary>
        Export = 10,

        /// <summary>
        ///   The disclosure.
        /// </summary>
        Disclosure = 11,

        /// <summary>
        ///   The receipt of disclosure.
        /// </summary>
        ReceiptOfDisclosure = 12,

        /// <summary>
        ///   The archiving.
        /// </summary>
        Archiving = 13,

        /// <summary>
        ///   The logical deletion.
        /// </summary>
        LogicalDeletion = 14,

        /// <summary>
        ///   The permanent erasure.
        /// </summary>
        PermanentErasure = 15
    }

    /// <summary>
    ///   The event action.
    /// </summary>
    public enum EventAction : byte
    {
        /// <summary>
        ///   The create.
        /// </summary>
        Create = 1,

        /// <summary>
        ///   The read.
        /// </summary>
        Read = 2,

        /// <summary>
        ///   The update.
        /// </summary>
        Update = 3,

        /// <summary>
        ///   The delete.
        /// </summary>
        Delete = 4,

        /// <summary>
        ///   The execute.
        /// </summary>
        Execute = 5
    }

    /// <summary>
    ///   The event outcome indicator.
    /// </summary>
    public enum EventOutcomeIndicator : byte
    {
        /// <summary>
        ///   The success.
        /// </summary>
        Success = 1,

        /// <summary>
        ///   The minor failure.
        /// </summary>
        MinorFailure = 2,

        /// <summary>
        ///   The serious failure.
        /// </summary>
        SeriousFailure = 3,

        /// <summary>
        ///   The major failure.
        /// </summary>
        MajorFailure = 4
    }
}

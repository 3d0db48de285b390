namespace GalraNo.GaldaRel.Interop
{
    /// <summary>
    /// The host's person lookup (a COM component) as the portal drives it: the search values and mode in,
    /// Go shows the lookup; LookupStatus tells how it ended and Person (or SearchResultPersonIDs) what was found.
    /// </summary>
    public interface INGCPersonLookup
    {
        void Clear();
        void Go();
        SourceApps SourceApp { get; set; }
        SearchModes Mode { get; set; }
        string EnterpriseID { get; set; }
        string PracticeID { get; set; }
        int User { get; set; }
        bool AddModifyPatient { get; set; }
        bool AddModifyPerson { get; set; }
        bool ReturnPatientsOnly { get; set; }
        bool SearchOnly { get; set; }
        bool HideArrow { get; set; }
        string EnrollStatus { get; set; }
        string LastName { get; set; }
        string FirstName { get; set; }
        string MiddleName { get; set; }
        string AddressLine1 { get; set; }
        string City { get; set; }
        string State { get; set; }
        string Zip { get; set; }
        string Sex { get; set; }
        string BirthDate { get; set; }
        LookupSearchStatuses LookupStatus { get; }
        INGCLookupPerson Person { get; }
        /// <summary>The ids of the persons found, comma separated.</summary>
        string SearchResultPersonIDs { get; }
    }
}

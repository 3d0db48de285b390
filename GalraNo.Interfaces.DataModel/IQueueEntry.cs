using System;

namespace GalraNo.Interfaces.DataModel
{
    /// <summary>The patient, practice and provider fields of an interface queue entry that an import fills in.</summary>
    public interface IQueueEntry
    {
        string EnterpriseID { get; set; }
        string PracticeID { get; set; }
        Guid PersonID { get; set; }
        string LastName { get; set; }
        string FirstName { get; set; }
        string DateOfBirth { get; set; }
        string SSN_ID { get; set; }
        string ExternalPersonID { get; set; }
        Guid ProviderID { get; set; }
    }
}

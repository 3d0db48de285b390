using System.Runtime.Serialization;

namespace GalraNo.Contract.PersonLookup
{
    // No caller in the repo reads a member of these; they carry none until one does.

    /// <summary>The search criteria of Find.</summary>
    [DataContract(Namespace = "http://www.galrano.com")]
    public class FilterCriteria
    {
    }

    /// <summary>One person found.</summary>
    [DataContract(Namespace = "http://www.galrano.com")]
    public class LookupResult
    {
    }

    /// <summary>The lookup's display settings.</summary>
    [DataContract(Namespace = "http://www.galrano.com")]
    public class PersonLookUpDisplay
    {
    }
}

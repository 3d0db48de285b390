using System.Runtime.Serialization;

namespace GalraNo.Contract.OrganizationalUnits
{
    // No caller in the repo reads a member of these; they carry none until one does.

    [DataContract(Namespace = "http://www.galrano.com")]
    public class Enterprise
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class Practice
    {
    }

    [DataContract(Namespace = "http://www.galrano.com")]
    public class Location
    {
    }
}

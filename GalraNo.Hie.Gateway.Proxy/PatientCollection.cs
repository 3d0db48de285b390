using System.Collections.ObjectModel;

namespace GalraNo.Hie.Gateway.Proxy
{
    /// <summary>The patients a query returns.</summary>
    public class PatientCollection : Collection<Patient>
    {
    }
}

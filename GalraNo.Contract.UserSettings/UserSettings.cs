using System.Runtime.Serialization;

namespace GalraNo.Contract.UserSettings
{
    /// <summary>A user's settings. No caller in the repo reads a member of it; it carries none until one does.</summary>
    [DataContract(Namespace = "http://www.galrano.com")]
    public class UserSettings
    {
    }
}

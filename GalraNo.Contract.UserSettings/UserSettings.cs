using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Contract.UserSettings
{
    /// <summary>A user's settings in the enterprise and practice of the session: each saved item by its name.</summary>
    [DataContract(Namespace = "http://www.galrano.com")]
    public class UserSettings
    {
        [DataMember]
        public Dictionary<string, string> Items { get; set; }
    }
}

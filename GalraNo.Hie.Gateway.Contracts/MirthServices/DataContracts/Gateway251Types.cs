using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.MirthServices.DataContracts
{
    public class HpdSearchProviderRequestInfo
    {
        public DirectoryId[] directoryIds { get; set; }
        public UserContextDto UserContext { get; set; }
    }

    /// <summary>A provider directory the Mirth channel searches, by its id.</summary>
    public class DirectoryId
    {
        public string Str { get; set; }
    }
}

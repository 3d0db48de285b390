using System.Collections.Generic;

namespace GalraNo.Hie.Gateway.Contracts.Configuration
{
    /// <summary>
    /// The gateway's configuration as the admin channel carries it: its regional exchanges (RHIOs). Only the members
    /// that callers outside the admin site use are written; the per-profile settings (PIX, XDS, content generation,
    /// audit) that the admin site maps are still to come with part 271.
    /// </summary>
    public partial class HieConfiguration
    {
        public List<Rhio> Rhios { get; set; }
    }

    /// <summary>One regional exchange: its name (Id), the external system it stands for, and its flags.</summary>
    public partial class Rhio
    {
        public string Id { get; set; }

        public int ExternalSystemId { get; set; }

        public bool IsDefault { get; set; }

        public bool DirectProject { get; set; }

        /// <summary>The exchange keeps patient consent; unset counts as yes.</summary>
        public bool? Consent { get; set; }

        public string LogFilePath { get; set; }
    }
}

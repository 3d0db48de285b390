using System.Collections.Generic;

namespace GalraNo.Hie.Gateway.Contracts.Configuration
{
    /// <summary>
    /// The gateway's configuration as the admin channel carries it: its regional exchanges (RHIOs) and the XDS
    /// recipient settings.
    /// </summary>
    public partial class HieConfiguration : IHieConfiguration
    {
        public List<Rhio> Rhios { get; set; }

        public XdsRecipient XdsRecipient { get; set; }

        public AdminChannelService.DataContracts.Logger Logger { get; set; }

        public InboundService InboundService { get; set; }

        public string HieGatewayVersion { get; set; }

        public string CodeBaseVersion { get; set; }
    }

    /// <summary>
    /// One regional exchange: its name (Id), the external system it stands for, its flags, and the settings of its
    /// services (PIX/PDQ, XDS, the GalraNo service, content generation, audit).
    /// </summary>
    public partial class Rhio
    {
        public MirthHpd MirthHpd { get; set; }
        public GalraNo.Hie.Gateway.Contracts.Configuration.Hpd.Hpd Hpd { get; set; }
        public bool DisableLogEncryption { get; set; }
        public Rhio()
        {
        }

        public Rhio(string id, string description)
        {
            Id = id;
            Description = description;
        }

        public string Id { get; set; }

        public string Description { get; set; }

        public int ExternalSystemId { get; set; }

        public bool IsDefault { get; set; }

        public bool DirectProject { get; set; }

        /// <summary>The exchange keeps patient consent; unset counts as yes.</summary>
        public bool? Consent { get; set; }

        public string LogFilePath { get; set; }

        public Pix.Pix Pix { get; set; }

        public Xds.Xds Xds { get; set; }

        public GalraNoService GalraNo { get; set; }

        public ContentGeneration Content { get; set; }

        public Audit Audit { get; set; }
    }

    /// <summary>A RHIO's provider directory search through Mirth: the channel's address and the directories searched.</summary>
    public class MirthHpd
    {
        [System.Xml.Serialization.XmlIgnore]
        public System.Uri MirthUrl { get; set; }

        // System.Uri has no parameterless constructor, so the XML settings carry the address as text.
        [System.Xml.Serialization.XmlElement("MirthUrl")]
        public string MirthUrlText
        {
            get { return MirthUrl == null ? null : MirthUrl.OriginalString; }
            set { MirthUrl = string.IsNullOrEmpty(value) ? null : new System.Uri(value); }
        }
        public bool HpdEnabled { get; set; }
        public List<HpdDirectory> HpdDirectories { get; set; }
    }

    public class HpdDirectory
    {
        public string Id { get; set; }
    }
}

using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.Configuration
{
    /// <summary>A configuration section together with the logger that a mapping writes to.</summary>
    public class ConfigLoggerComposite<T>
    {
        public ConfigLoggerComposite(T config, GalraNo.Core.Logging.ICoreLogger logger)
        {
            Config = config;
            Logger = logger;
        }
        public T Config { get; private set; }
        public GalraNo.Core.Logging.ICoreLogger Logger { get; private set; }
    }

    /// <summary>The gateway's configuration (hieConfig.xml) as its services read it.</summary>
    public interface IHieConfiguration
    {
        List<Rhio> Rhios { get; set; }

        AdminChannelService.DataContracts.Logger Logger { get; set; }

        InboundService InboundService { get; set; }

        string HieGatewayVersion { get; set; }

        string CodeBaseVersion { get; set; }
    }

    /// <summary>The services that the gateway offers other systems (PDQ supplier, XDR recipient) and the user they act as.</summary>
    public class InboundService
    {
        public int UserId { get; set; }
        public PdqSupplier PdqSupplier { get; set; }
        public XdsRecipient XdsRecipient { get; set; }
        public InboundServiceInfrastructure InboundServiceInfrastructure { get; set; }
    }

    /// <summary>What an inbound (XDR) document is handed to: the gateway's services or the patient portal (Backflip).</summary>
    public enum InboundServiceInfrastructure
    {
        Service,
        Backflip
    }

    public class PdqSupplier
    {
        public bool UseAudit { get; set; }
    }

}

namespace GalraNo.Hie.Gateway.Contracts.Configuration.Xds
{
    public partial class Xds
    {
        public bool AddExternalId { get; set; }
        public bool CheckConsent { get; set; }
        public Mdn Mdn { get; set; }
    }

    public partial class Mdn
    {
        public string MDNAgentName { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public Uri AcksToUri { get; set; }

        // System.Uri has no parameterless constructor, so the XML settings carry the address as text.
        [System.Xml.Serialization.XmlElement("AcksToUri")]
        public string AcksToUriText
        {
            get { return AcksToUri == null ? null : AcksToUri.OriginalString; }
            set { AcksToUri = string.IsNullOrEmpty(value) ? null : new System.Uri(value); }
        }
        public GalraNo.Hie.Configuration.ConfigSections.SecurityElement Security { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public Uri MDNUri { get; set; }

        // System.Uri has no parameterless constructor, so the XML settings carry the address as text.
        [System.Xml.Serialization.XmlElement("MDNUri")]
        public string MDNUriText
        {
            get { return MDNUri == null ? null : MDNUri.OriginalString; }
            set { MDNUri = string.IsNullOrEmpty(value) ? null : new System.Uri(value); }
        }
    }
}

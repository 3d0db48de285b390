using System;
using System.Collections.Generic;
using GalraNo.Hie.Configuration.ConfigSections;

namespace GalraNo.Hie.Gateway.Contracts.Configuration.Xds
{
    /// <summary>
    /// A RHIO's document sharing: where it publishes, and where it queries and retrieves (an initiating gateway in
    /// CrossCommunity mode, a registry and known repositories in LocalCommunity mode).
    /// </summary>
    public partial class Xds
    {
        public PublishingRepository PublishingRepository { get; set; }

        public XdsMode Mode { get; set; }

        public CrossCommunity CrossCommunity { get; set; }

        public LocalCommunity LocalCommunity { get; set; }

        public Saml Saml { get; set; }

        public bool UseAudit { get; set; }

        public OnDemand OnDemand { get; set; }

        public CustomSoapHeader CustomSoapHeader { get; set; }
    }

    public enum XdsMode
    {
        LocalCommunity,
        CrossCommunity,

        // Values the gateway names that no source gives; only their uniqueness matters.
        CentralizedRepository,
        SingleCommunity
    }

    public partial class PublishingRepository
    {
        [System.Xml.Serialization.XmlIgnore]
        public Uri PublishingRepositoryUri { get; set; }

        // System.Uri has no parameterless constructor, so the XML settings carry the address as text.
        [System.Xml.Serialization.XmlElement("PublishingRepositoryUri")]
        public string PublishingRepositoryUriText
        {
            get { return PublishingRepositoryUri == null ? null : PublishingRepositoryUri.OriginalString; }
            set { PublishingRepositoryUri = string.IsNullOrEmpty(value) ? null : new System.Uri(value); }
        }

        public SecurityElement Security { get; set; }
    }

    public partial class CrossCommunity
    {
        public InitiatingGatewayQuery InitiatingGatewayQuery { get; set; }

        public InitiatingGatewayRetrieve InitiatingGatewayRetrieve { get; set; }
    }

    public partial class InitiatingGatewayQuery
    {
        [System.Xml.Serialization.XmlIgnore]
        public Uri InitiatingGatewayQueryUri { get; set; }

        // System.Uri has no parameterless constructor, so the XML settings carry the address as text.
        [System.Xml.Serialization.XmlElement("InitiatingGatewayQueryUri")]
        public string InitiatingGatewayQueryUriText
        {
            get { return InitiatingGatewayQueryUri == null ? null : InitiatingGatewayQueryUri.OriginalString; }
            set { InitiatingGatewayQueryUri = string.IsNullOrEmpty(value) ? null : new System.Uri(value); }
        }

        public SecurityElement Security { get; set; }
    }

    public partial class InitiatingGatewayRetrieve
    {
        [System.Xml.Serialization.XmlIgnore]
        public Uri InitiatingGatewayRetrieveUri { get; set; }

        // System.Uri has no parameterless constructor, so the XML settings carry the address as text.
        [System.Xml.Serialization.XmlElement("InitiatingGatewayRetrieveUri")]
        public string InitiatingGatewayRetrieveUriText
        {
            get { return InitiatingGatewayRetrieveUri == null ? null : InitiatingGatewayRetrieveUri.OriginalString; }
            set { InitiatingGatewayRetrieveUri = string.IsNullOrEmpty(value) ? null : new System.Uri(value); }
        }

        public SecurityElement Security { get; set; }
    }

    public partial class LocalCommunity
    {
        [System.Xml.Serialization.XmlIgnore]
        public Uri RegistryUri { get; set; }

        // System.Uri has no parameterless constructor, so the XML settings carry the address as text.
        [System.Xml.Serialization.XmlElement("RegistryUri")]
        public string RegistryUriText
        {
            get { return RegistryUri == null ? null : RegistryUri.OriginalString; }
            set { RegistryUri = string.IsNullOrEmpty(value) ? null : new System.Uri(value); }
        }

        public SecurityElement Security { get; set; }

        public List<Repository> Repositories { get; set; }
    }

    public partial class Repository
    {
        public string Name { get; set; }

        public string Oid { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public Uri Uri { get; set; }

        // System.Uri has no parameterless constructor, so the XML settings carry the address as text.
        [System.Xml.Serialization.XmlElement("Uri")]
        public string UriText
        {
            get { return Uri == null ? null : Uri.OriginalString; }
            set { Uri = string.IsNullOrEmpty(value) ? null : new System.Uri(value); }
        }

        public SecurityElement Security { get; set; }
    }

    /// <summary>The on-demand document source, and whether its snapshots are kept in a repository.</summary>
    public partial class OnDemand
    {
        public bool PersistToRepository { get; set; }

        public string PersistentRepositoryOid { get; set; }

        public string RepositoryOid { get; set; }
    }
}

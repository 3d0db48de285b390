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
        public Uri PublishingRepositoryUri { get; set; }

        public SecurityElement Security { get; set; }
    }

    public partial class CrossCommunity
    {
        public InitiatingGatewayQuery InitiatingGatewayQuery { get; set; }

        public InitiatingGatewayRetrieve InitiatingGatewayRetrieve { get; set; }
    }

    public partial class InitiatingGatewayQuery
    {
        public Uri InitiatingGatewayQueryUri { get; set; }

        public SecurityElement Security { get; set; }
    }

    public partial class InitiatingGatewayRetrieve
    {
        public Uri InitiatingGatewayRetrieveUri { get; set; }

        public SecurityElement Security { get; set; }
    }

    public partial class LocalCommunity
    {
        public Uri RegistryUri { get; set; }

        public SecurityElement Security { get; set; }

        public List<Repository> Repositories { get; set; }
    }

    public partial class Repository
    {
        public string Name { get; set; }

        public string Oid { get; set; }

        public Uri Uri { get; set; }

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

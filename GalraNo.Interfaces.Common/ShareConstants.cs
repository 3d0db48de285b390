using System.Collections.Generic;

namespace GalraNo.Interfaces.Common
{
    /// <summary>Names of the Share install of the interface engine.</summary>
    public static class ShareConstants
    {
        /// <summary>The configuration profile of a Share install.</summary>
        public const string SHARE_PROFILE_NAME = "Share";

        /// <summary>
        /// The self-hosted HIE gateway of a Share install listens on consecutive ports from this
        /// one: the discovery service on it, each other service one port past it plus its enum value.
        /// </summary>
        public const int SHARE_HIE_GATEWAY_DEFAULT_FIRST_PORT = 9000;

        /// <summary>First path segment of every gateway service address.</summary>
        public const string SHARE_HIE_GATEWAY_URIPREFIX = "HieGateway";

        /// <summary>Last path segment of the discovery service address.</summary>
        public const string SHARE_HIE_GATEWAY_DISCOVERY_SERVICE = "DiscoveryService";

        /// <summary>Configuration file of the gateway host service (GalraNo.Hie.Gateway.Service.exe).</summary>
        public const string SHARE_HIE_GATEWAY_HOST_CONFIG_FILENAME = "GalraNo.Hie.Gateway.Service.exe.config";

        /// <summary>The gateway's RHIO database connection file, filled in at install.</summary>
        public const string SHARE_HIE_GATEWAY_RHIO_CONFIG_FILENAME = "Rhio.config";

        /// <summary>Stand-in administration web.config the gateway configuration upgrade reads.</summary>
        public const string SHARE_HIE_GATEWAY_ADMIN_DUMMY_CONFIG = "HieGatewayAdmin.web.config";

        /// <summary>Configuration option (in the database) holding each gateway service address.</summary>
        public static readonly Dictionary<GalraNoServiceEnum, string> ServiceEnumToOptionNameMap = new Dictionary<GalraNoServiceEnum, string>
        {
            { GalraNoServiceEnum.ATNA, "ShareAtnaServiceUrl" },
            { GalraNoServiceEnum.GALRANO, "ShareGalraNoServiceUrl" },
            { GalraNoServiceEnum.XDS, "ShareXdsServiceUrl" },
            { GalraNoServiceEnum.XDR, "ShareXdrServiceUrl" },
            { GalraNoServiceEnum.CONTENT, "ShareContentServiceUrl" },
            { GalraNoServiceEnum.PATIENT, "SharePatientServiceUrl" },
            { GalraNoServiceEnum.MIRTH_PROXY, "ShareMirthProxyServiceUrl" }
        };

        /// <summary>Last path segment of each gateway service address (the host's client endpoint names).</summary>
        public static readonly Dictionary<GalraNoServiceEnum, string> ServiceEnumToServiceSuffixMap = new Dictionary<GalraNoServiceEnum, string>
        {
            { GalraNoServiceEnum.ATNA, "AuditClientService" },
            { GalraNoServiceEnum.GALRANO, "GalraNoService" },
            { GalraNoServiceEnum.XDS, "XdsClientService" },
            { GalraNoServiceEnum.XDR, "XdrClientService" },
            { GalraNoServiceEnum.CONTENT, "ContentGenerationService" },
            { GalraNoServiceEnum.PATIENT, "Patient" },
            { GalraNoServiceEnum.MIRTH_PROXY, "MirthProxy" }
        };
    }
}

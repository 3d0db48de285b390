// Stand-in for the LDM bridge client (LDM.Bridge.BridgeService, BridgeCache): the bridge and cache servers are
// outside services that can't be reached here, so every request fails as an unreachable server would. Only the
// members that the callers use.
using System;
using System.IO;
using System.Net;
using System.Xml;

namespace LDM.Bridge
{
    /// <summary>Where and in which formats the bridge keeps its local image cache.</summary>
    public class BridgeCache
    {
        public string CacheFormat { get; set; }
        public string CachePath { get; set; }
        public string Server { get; set; }
        public int PortalID { get; set; }
    }

    public class BridgeSettings
    {
        public bool HideRxNumber { get; set; }
    }

    public class BridgeService
    {
        private readonly BridgeCache m_Cache;

        public BridgeService(BridgeCache cache)
        {
            m_Cache = cache;
            Settings = new BridgeSettings();
        }

        public string Server { get; set; }

        public BridgeSettings Settings { get; private set; }

        /// <summary>Sends a request document to the bridge server and returns its answer.</summary>
        public XmlDocument SendRequest(XmlDocument request)
        {
            throw new WebException("The LDM bridge server " + (Server ?? "(not set)") + " could not be reached.", WebExceptionStatus.ConnectFailure);
        }

        /// <summary>Refreshes the local image cache from the cache server: the cache folder is made, the download fails.</summary>
        public void ProcessCacheImagesRequest(bool force, XmlDocument request)
        {
            if (!string.IsNullOrEmpty(m_Cache.CachePath))
                Directory.CreateDirectory(m_Cache.CachePath);
            throw new WebException("The LDM cache server " + (m_Cache.Server ?? "(not set)") + " could not be reached.", WebExceptionStatus.ConnectFailure);
        }
    }
}

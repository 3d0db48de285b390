using System;
using System.Xml.Linq;
using System.Xml.XPath;

namespace GalraNo.Hie.Configuration.Versioning
{
    /// <summary>
    /// Handles reading and writing the attributes on the node in the rosetta version->FileMetadata.xml that contains
    /// the exact version of the agents that were published
    /// <code>&lt;runtimeModules defaultAgentVersion="5.9.0">
    ///    &lt;runtimeModule name="CDA_AGENT" version="5.9.0" /&gt;
    ///    &lt;runtimeModule name="STRUCTURED_LOCALHOST_FILE_DRIVER" version="5.7.31" /&gt;
    ///    &lt;runtimeModule name="WAREHOUSE_AGENT_DRIVER" version="5.9.0" /&gt;
    ///    &lt;runtimeModule name="HL7_V3_AGENT" version="5.9.0" /&gt;
    ///    &lt;runtimeModule name="OPEN_ENTITY_AGENT" version="5.9.0" /&gt;
    ///    &lt;runtimeModule name="HTTP_SERVER" version="5.8.11" /&gt;</code>
    ///<code>&lt;/runtimeModules&gt;
    ///&lt;doyennePackageInfo minorVersion="31" /&gt;
    /// </code>
    /// </summary>
    public class AgentsFileVersionRepository : IVersionedDocumentRepository
    {
        /// <summary>
        /// backing variables.
        /// </summary>
        private double version;

        /// <summary>
        /// The code base
        /// </summary>
        private Version codeBase = new Version();

        /// <summary>
        /// Initializes a new instance of the <see cref="AgentsFileVersionRepository"/> class.
        /// </summary>
        /// <param name="doc">The doc.</param>
        public AgentsFileVersionRepository(XDocument doc)
        {
            
        }

        /// <summary>
        /// Gets the version.
        /// </summary>
        /// <returns></returns>
        public double GetVersion()
        {
            return this.version;
        }

        /// <summary>
        /// Gets the codebase version.
        /// </summary>
        /// <returns></returns>
        public Version GetCodebaseVersion()
        {
            return this.codeBase;
        }

        /// <summary>
        /// Sets the version.
        /// </summary>
        /// <param name="version">The version.</param>
        public void SetVersion(double version)
        {
            this.version = version;

        }

        /// <summary>
        /// Sets the codebase version.
        /// </summary>
        /// <param name="version">The version.</param>
        public void SetCodebaseVersion(Version version)
        {
            this.codeBase = version;
        }
    }
}

using System;
using System.Xml.Linq;
using System.Xml.XPath;

namespace GalraNo.Hie.Configuration.Versioning
{
    /// <summary>
    /// Handles reading and writing the attributes on the node in the rosetta web.config where the agentversion is stored
    /// this applies to both the published and not published zips individually based on the document passed in.
    /// <code>&lt;configuration&gt;</code>
    ///    <code>&lt;rosettaSection version="..." minorVersion="..." minorCodeBase="..."&gt;</code>
    ///        <code>&lt;agentConfigSection agentVersion="..." /&gt;</code>
    ///        <code>&lt;!-- other webconfig stuff--&gt;</code>
    ///    <code>&lt;/rosettaSection&gt;</code>
    /// <code>&lt;/configuration&gt;</code>
    /// </summary>
    public class AgentsConfigVersionRepository : IVersionedDocumentRepository
    {
        /// <summary>
        /// The path is relative, so it selects from the document root to the rosettaSection child
        /// of configuration.
        /// </summary>
        private const string versionPath = "configuration/rosettaSection";

        private XDocument doc;

        /// <summary>
        /// Initializes a new instance of the <see cref="AgentsConfigVersionRepository"/> class.
        /// </summary>
        /// <param name="doc">The doc.</param>
        public AgentsConfigVersionRepository(XDocument doc)
        {
            
            if (doc == null) throw new ArgumentNullException("doc");
            this.doc = doc;
        }
        /// <summary>
        /// Gets the version.
        /// </summary>
        /// <returns></returns>
        public double GetVersion()
        {
            var returnVal = 0.0;
            var node = doc.XPathSelectElement(versionPath);
            // If rosettaSection is absent, node is null and this throws NullReferenceException.
            var versionAttribute = node.Attribute("minorVersion");
            if (versionAttribute == null || string.IsNullOrEmpty(versionAttribute.Value))
                return returnVal;

            // A missing, empty or unparsable minorVersion gives 0.0; TryParse uses the current
            // culture.
            double.TryParse(versionAttribute.Value, out returnVal);
            return returnVal;
            
        }

        /// <summary>
        /// Gets the codebase version.
        /// </summary>
        /// <returns></returns>
        public Version GetCodebaseVersion()
        {
            var node = doc.XPathSelectElement(versionPath);
            var codeBaseVersion = node.Attribute("version");
            if (codeBaseVersion == null || string.IsNullOrEmpty(codeBaseVersion.Value))
                return new Version(5,7);

            return new Version(codeBaseVersion.Value);
        }

        /// <summary>
        /// Sets the version.
        /// </summary>
        /// <param name="version">The version.</param>
        public void SetVersion(double version)
        {
            var node = doc.XPathSelectElement(versionPath);
            // The double is written with the current culture, so a comma decimal separator would
            // not read back with an invariant parser.
            node.SetAttributeValue("minorVersion", version.ToString());

        }

        /// <summary>
        /// Sets the codebase version.
        /// </summary>
        /// <param name="version">The version.</param>
        public void SetCodebaseVersion(Version version)
        {
            var node = doc.XPathSelectElement(versionPath);
            node.SetAttributeValue("version", version.ToString());
        }
    }
}

using System;
using System.Globalization;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration.Versioning
{
    /// <summary>
    /// Handles reading and writing the version node in the running config. For now this is in the HIE_ADMIN web.config file
    /// </summary>
    public class HieAdminWebConfigVersionRepository : IVersionedDocumentRepository
    {
        private const string HieAdminVersionPath = "/configuration/appSettings/add[@key=\"HieAdminConfigVersion\"]";
        private const string CodeBaseVersionPath = "/configuration/appSettings/add[@key=\"CodebaseVersion\"]";
        
        private readonly XDocument doc;

        /// <summary>
        /// Initializes a new instance of the <see cref="HieAdminWebConfigVersionRepository"/> class.
        /// </summary>
        /// <param name="doc">The doc.</param>
        /// <exception cref="System.ArgumentNullException">doc</exception>
        public HieAdminWebConfigVersionRepository(XDocument doc)
        {
            if (doc == null) throw new ArgumentNullException("doc");
            this.doc = doc;
        }

        /// <summary>
        /// Gets the version.
        /// </summary>
        /// <returns></returns>
        /// <exception cref="System.Exception"></exception>
        public double GetVersion()
        {
            var versionNode = doc.XPathSelectElement(HieAdminVersionPath);
            if (versionNode == null)
            {
                throw new Exception(ErrorMessages.VersionNodeNotPresent);
            }

            var valueAttribute = versionNode.Attribute("value");
            // A missing or empty value attribute both mean the base version 1.31; only a missing
            // node throws.
            var version = valueAttribute == null ? "1.31" : valueAttribute.Value;
            if (string.IsNullOrEmpty(version))
            {
                return 1.31; // base version!
            }

            double outVersion;
            // A value that does not parse as a double in the invariant culture throws instead of
            // defaulting.
            if (!double.TryParse(version, NumberStyles.Float, CultureInfo.InvariantCulture, out outVersion))
            {
                throw new Exception(string.Format(ErrorMessages.UnableToFormatVersion, version));
            }

            return outVersion;
        }

        /// <summary>
        /// Gets the codebase version.
        /// </summary>
        /// <returns></returns>
        public Version GetCodebaseVersion()
        {
            var versionNode = doc.XPathSelectElement(CodeBaseVersionPath);
            if (versionNode == null)
            {
                // A missing node, missing value or unparsable value all fall back to 5.8.2, the
                // same default LoadAdminConfig writes.
                return new Version(5, 8, 2); 
            }

            var valueAttribute = versionNode.Attribute("value");

            if (valueAttribute == null || valueAttribute.Value.IsNullOrEmpty())
            {
                return new Version(5, 8, 2);
            }

            try
            {
                return new Version(valueAttribute.Value);
            }
            catch (Exception)
            {
                return new Version(5, 8, 2);
            }
            
        }
        /// <summary>
        /// Sets the version.
        /// </summary>
        /// <param name="version">The version.</param>
        public void SetVersion(double version)
        {
            var versionNode = doc.XPathSelectElement(HieAdminVersionPath);
            if (versionNode == null)
            {
                // A missing node is silently skipped, so the version is never created here;
                // LoadAdminConfig seeds it.
                return;
            }

            // The double is written through XAttribute conversion, which uses invariant
            // formatting, matching the invariant read in GetVersion.
            versionNode.SetAttributeValue("value", version);

        }

        /// <summary>
        /// Sets the codebase version.
        /// </summary>
        /// <param name="version">The version.</param>
        public void SetCodebaseVersion(Version version)
        {
            var versionNode = doc.XPathSelectElement(CodeBaseVersionPath);
            if (versionNode == null)
            {
                return;
            }
            versionNode.SetAttributeValue("value", version);
        }
    }
}

using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Core.Debugging;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits
{
    /// <summary>
    /// Can't go into Configuration.CommonXml because heavy on HieGateway stuff
    /// </summary>
    public class HieConfigHelper
    {
        /// <summary>
        /// Queries on this helper only read the document; nothing here changes it.
        /// </summary>
        readonly XDocument hieConfig;

        /// <summary>
        /// Initializes a new instance of the <see cref="HieConfigHelper"/> class.
        /// </summary>
        /// <param name="hieConfig">The hie config document.</param>
        public HieConfigHelper(XDocument hieConfig)
        {
            this.hieConfig = hieConfig;
        }

        /// <summary>
        /// Gets the rhio.
        /// </summary>
        /// <param name="rhioName">Name of the rhio.</param>
        /// <returns></returns>
        public XElement GetRhio(string rhioName)
        {
            // The name is inserted between double quotes unescaped, so a name containing a double
            // quote breaks the XPath expression. Returns null when no Rhio matches.
            return hieConfig.XPathSelectElement("/HieConfiguration/Rhios/Rhio[Id=\"{0}\"]".FormatStr(rhioName));
        }

        /// <summary>
        /// Gets the default rhio.
        /// </summary>
        /// <returns></returns>
        public XElement GetDefaultRhio()
        {
            // Matches only the exact text "true". Returns the first match, or null when none is
            // marked default.
            return hieConfig.XPathSelectElement("/HieConfiguration/Rhios/Rhio[IsDefault=\"true\"]");
        }

        /// <summary>
        /// Gets the first rhio.
        /// </summary>
        /// <returns></returns>
        public XElement GetFirstRhio()
        {
            // XPath positions start at 1, so this is the first Rhio, or null if there are none.
            return hieConfig.XPathSelectElement("/HieConfiguration/Rhios/Rhio[1]");
        }

        /// <summary>
        /// Gets all rhios.
        /// </summary>
        /// <returns></returns>
        public IEnumerable<XElement> GetAllRhios()
        {
            // Returns only Rhio elements directly under /HieConfiguration/Rhios; Rhios anywhere
            // else are ignored.
            return hieConfig.XPathSelectElements("/HieConfiguration/Rhios/Rhio");
        }
    }
}

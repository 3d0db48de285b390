/*
 * Upgrades an HIE configuration XML document by placing a default CustomSoapHeader element after
 * each XDS CrossCommunity node and each PIX V3 ApplicationInfo node, and reports one
 * UpgradeActivity per element changed. Both the public method and ProcessNode are iterators, so
 * the document changes only as the caller enumerates the result, and all activities share the
 * start time taken when enumeration begins.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.Shared
{
    public static class CustomSoapConfigHelper
    {
        public static IEnumerable<UpgradeActivity> AddCustomSoapHeaderConfig(DocumentWithMetadata config, double configVersion, string codebase)
        {
            var started = DateTime.Now;
            foreach (var upgradeActivity in ProcessNode(config, configVersion, codebase, started, "/HieConfiguration/Rhios/Rhio/Xds/CrossCommunity",
                                                        "Adding custom SOAP header configuration for the XDS."))
                yield return upgradeActivity;

            foreach (var upgradeActivity in ProcessNode(config, configVersion, codebase, started, "/HieConfiguration/Rhios/Rhio/Pix/V3/ApplicationInfo",
                                                        "Adding custom SOAP header configuration for the PIX V3."))
                yield return upgradeActivity;
        }

        /// <summary>
        /// Changes and reports one matching element at a time; no match yields no activity. Each
        /// activity is marked Commit and gets its own end time.
        /// </summary>
        private static IEnumerable<UpgradeActivity> ProcessNode(DocumentWithMetadata config, double configVersion, string codebase, DateTime started, string xpath, string message)
        {
            var nodes = config.Document.XPathSelectElements(xpath).AsEnumerable();
            foreach (var node in nodes)
            {
                AddCustomSoapHaderConfig(node);
                yield return new UpgradeActivity(ActivityIndicator.Commit, configVersion, codebase, message) { DateStarted = started, DateEnded = DateTime.Now };
            }
        }

        /// <summary>
        /// Inserts the new element as the next sibling, not a child, with an empty FromAddress and
        /// UseToAddress set to the text false. It does not look for an existing CustomSoapHeader,
        /// so running the upgrade twice adds a second one.
        /// </summary>
        private static void AddCustomSoapHaderConfig(XElement element)
        {
            var customSoaperHeaderElement = new XElement("CustomSoapHeader");
            customSoaperHeaderElement.Add(new XElement("FromAddress", ""));
            customSoaperHeaderElement.Add(new XElement("UseToAddress", "false"));
            element.AddAfterSelf(customSoaperHeaderElement);
        }
    }
}

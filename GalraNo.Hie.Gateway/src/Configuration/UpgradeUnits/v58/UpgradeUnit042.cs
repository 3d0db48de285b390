/*
 * Replaces the top-level XdsRecipient section of the HIE configuration with a new InboundService
 * section inserted just before Logger. The UseAudit and UserId values are carried over from the
 * old section, and the new PdqSupplier part always gets UseAudit "false".
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration.ExtensibilityPoints;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Core.Extensions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    /// <summary>
    /// The from-version 1.2 is numerically equal to 1.20, so this unit follows the one that moves
    /// to 1.20.
    /// </summary>
    [Upgrade("5.8.0", 1.2, "5.8.0", 1.21, "78ECE2B1-2066-45FE-B9B3-45AC02FACFE4"
           , Description = "Adding Inbound Service.")]
    public class UpgradeUnit042 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments,
            IProgressReporter progressReporter)
        {
            // Reads the HIE configuration document, not the gateway configuration, even though the
            // variable name says gateway.
            var gatewayConfigDoc = GetConfig(configDocuments,
                GalraNo.Hie.Configuration.Versioning.VersionedDocumentType.HieConfiguration);
            return AddInboundService(gatewayConfigDoc.Document).AsList();
        }

        private static UpgradeActivity AddInboundService(XDocument document)
        {
            var dateStarted = DateTime.Now;
            // These defaults are used when XdsRecipient or either child element is absent, so
            // UserId also falls back to the text "false".
            var useAudit = "false";
            var userId = "false";

            var xdsrecipientEl = document.XPathSelectElement("/HieConfiguration/XdsRecipient");
            var logEl = document.XPathSelectElement("/HieConfiguration/Logger");

            if (xdsrecipientEl != null)
            {

                // Children are matched by local name only, so the lookup works whatever namespace
                // the elements are in.
                var useAuditEl = xdsrecipientEl.Elements().FirstOrDefault(e => e.Name.LocalName == "UseAudit");
                if (useAuditEl != null)
                {
                    useAudit = useAuditEl.Value;
                }

                var userIdEl = xdsrecipientEl.Elements().FirstOrDefault(e => e.Name.LocalName == "UserId");
                if (userIdEl != null)
                {
                    userId = userIdEl.Value;
                }

                // The old section is removed here, before the Logger check, so a Failure result
                // still leaves the document without XdsRecipient.
                xdsrecipientEl.Remove();

            }

            // UserId is placed directly under InboundService, next to XdsRecipient, not inside it.
            // For example, an old section with UseAudit "true" and no UserId yields
            // PdqSupplier/UseAudit=false, XdsRecipient/UseAudit=true, and UserId=false.
            var rootEl = new XElement("InboundService",
                new XElement("PdqSupplier",
                    new XElement("UseAudit", "false")),
                new XElement("XdsRecipient",
                    new XElement("UseAudit", useAudit)),
                    new XElement("UserId", userId)
                );

            if (logEl == null)
            {
                return new UpgradeActivity(ActivityIndicator.Failure, 1.21,
                    "5.8.0", "Can not locate /HieConfiguration/Logger in the HieConfig file")
                {
                    DateStarted = dateStarted,
                    DateEnded = DateTime.Now
                };
            }

            // No check is made for an existing InboundService, so each run inserts another one
            // before Logger.
            logEl.AddBeforeSelf(rootEl);

            return new UpgradeActivity(ActivityIndicator.Success, 1.21, "5.8.0", "Adding Inbound Service.")
            {
                DateStarted = dateStarted,
                DateEnded = DateTime.Now
            };

        }

    }
}

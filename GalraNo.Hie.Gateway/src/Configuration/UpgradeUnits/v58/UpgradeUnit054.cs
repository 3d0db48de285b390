/*
 * Turns on auditing for every Rhio in the global configuration. The UseAudit child of each Xds
 * section and each Pix/V3 section is set to true. Each Rhio's Audit section gets
 * EnabledAdvanceAudit set to true, created right after its Enabled child when absent, and
 * SkipConfiguration set to false when present. All edits share one try, so an exception midway
 * keeps the earlier edits in the document and yields one Error activity instead of Success.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    /// <summary>
    /// Moves the numeric version from 1.32 to 1.33 within 5.8.2.
    /// </summary>
    [UpgradeAttribute(
        "5.8.2", 1.32,
        "5.8.2", 1.33,
        "4248E314-5C5D-4347-B3D4-E3D30051F47B",
        Description = "Enabling Advance Audit By Default")]
    public class UpgradeUnit054 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {

            var started = DateTime.Now;
            try
            {
                var gtwConfig = GetConfig(configDocuments, VersionedDocumentType.GlobalConfiguration);
                // Despite its name, xdsAudits holds the Audit sections directly under each Rhio,
                // not under Xds. All three lists are gathered before any element is changed.
                var xdsAudits = gtwConfig.Document.XPathSelectElements("/HieConfiguration/Rhios/Rhio/Audit").ToList();
                var xdsList = gtwConfig.Document.XPathSelectElements("/HieConfiguration/Rhios/Rhio/Xds").ToList();
                var pixV3List = gtwConfig.Document.XPathSelectElements("/HieConfiguration/Rhios/Rhio/Pix/V3").ToList();

                // The query takes the first direct UseAudit child of each Xds section and skips
                // sections that lack one. UseAudit is only updated, never created.
                foreach (var xdsAudit in (
                           from auditSection in xdsList
                           select auditSection.XPathSelectElement("UseAudit")
                               into xdsAudit
                               where xdsAudit != null
                               select xdsAudit))
                {
                    // SetValue replaces the element's content with the text "true".
                    xdsAudit.SetValue("true");
                }

                foreach (var pixAudit in (
                            from auditSection in pixV3List
                            select auditSection.XPathSelectElement("UseAudit")
                                 into pixAudit
                                 where pixAudit != null
                                 select pixAudit))
                {
                    pixAudit.SetValue("true");
                }


                foreach (var audit in xdsAudits)
                {
                    var skipTag = audit.XPathSelectElement("SkipConfiguration");
                    var advancedAuditTag = audit.XPathSelectElement("EnabledAdvanceAudit");
                    // A missing EnabledAdvanceAudit is inserted right after the first Enabled
                    // child. If an Audit section has no Enabled child, xdsEnable is null and the
                    // call throws, which the catch reports as Error.
                    if (advancedAuditTag == null)
                    {
                        var xdsEnable = audit.XPathSelectElement("Enabled");
                        xdsEnable.AddAfterSelf(new XElement("EnabledAdvanceAudit"));
                        // No EnabledAdvanceAudit existed before the insert, so this query returns
                        // the element just added.
                        advancedAuditTag = audit.XPathSelectElement("EnabledAdvanceAudit");
                    }

                    advancedAuditTag.SetValue("true");

                    // SkipConfiguration is reset only when it already exists and is never created.
                    if (skipTag != null)
                    {
                        skipTag.SetValue("false"); //Sets Skip Audit to false if it exists
                    }
                    
                }
                // The Success activity carries the "5.8.2" version string, while the Error
                // activity below uses the overload without it.
                return new List<UpgradeActivity>() { new UpgradeActivity(ActivityIndicator.Success, 1.33, "5.8.2", "Enabled Advance Audit By Default") { DateStarted = started, DateEnded = DateTime.Now } };
            }
            catch (Exception ex)
            {
                return new List<UpgradeActivity>() { new UpgradeActivity(ActivityIndicator.Error, 1.33, string.Format("Unable to add set EnableAdvanceAudit option to true.\r\nError : {0}", ex)) { DateStarted = started, DateEnded = DateTime.Now } };
            }
        }
    }
}

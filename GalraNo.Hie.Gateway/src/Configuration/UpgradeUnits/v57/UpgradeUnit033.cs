/*
 * Upgrades the hub configuration from 1.09 to 1.10 by regrouping each non-empty Security block
 * under Rhios. Its TargetCn moves into a new RemoteCertificateDetails element, next to
 * BypassThumbprintValidation set to false and empty IssuerName and Thumprint elements, and a
 * VerifyRemoteCertificate flag set to true is appended. Security blocks without a TargetCn are
 * left unchanged.
 */
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57;
using System.Xml.XPath;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    /// <summary>
    /// Add Bypass flag, remote certificate details to security.
    /// </summary>
    [Upgrade("5.7.2", 1.09, "5.7.2", 1.10, Description = "Add Bypass flag, remote certificate details to security.")]
    public class UpgradeUnit033 : BaseUpgradeUnit
    {
        /// <summary>
        /// This would move the details of 1.09 config file to 1.10. The sections are :
        /// add BypassThumbprintValidation flag, RemoteCertificteDetails - Under /HieConfiguration/Rhios//Security tag.
        /// </summary>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            var startDate = System.DateTime.Now;
            var config = GetConfig(documents, VersionedDocumentType.Hub);
            List<XElement> securityList = config.Document.XPathSelectElements("/HieConfiguration/Rhios//Security").ToList();
            // Security elements with no child elements are skipped.
            foreach (var security in securityList.Where(security => security.HasElements))
            {
                // The existing TargetCn still has a parent, so LINQ to XML puts a copy inside
                // RemoteCertificateDetails, and the original is removed below. These element
                // names, including Thumprint, are the paths the 1.10 to 1.11 unit reads.
                var remoteCertificateDetails = new XElement("RemoteCertificateDetails",
                    new XElement("BypassThumbprintValidation", false),
                    new XElement("IssuerName"),
                    security.XPathSelectElement("TargetCn"),
                    new XElement("Thumprint")
                    );
                var targetCn = security.XPathSelectElement("TargetCn");
                if (targetCn == null)
                {
                    // Skipping here discards the details just built, so a Security without
                    // TargetCn gains neither them nor VerifyRemoteCertificate.
                    continue;
                }
                if (targetCn.Parent != null)
                {
                    // TargetCn was selected as a direct child, so its parent is this Security and
                    // the details are appended at its end.
                    targetCn.Parent.Add(remoteCertificateDetails);
                }
                targetCn.Remove();

                security.Add(new XElement("VerifyRemoteCertificate", true));
            }

             return new List<UpgradeActivity> { new UpgradeActivity(ActivityIndicator.Info, 1.10, "5.7.2", "Added Bypass flag, remote certificate details to security") { DateStarted = startDate, DateEnded = System.DateTime.Now } };
        }
    }
}

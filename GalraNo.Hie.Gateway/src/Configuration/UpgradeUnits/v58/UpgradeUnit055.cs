/*
 * Upgrades the HIE configuration so that each CertificateName element gets a CertificateThumbPrint
 * sibling, looked up by name in the certificate store. ExecuteInternal walks every CertificateName
 * and asks the repository for private-key thumbprints. When exactly one is found, ExecuteInternal
 * inserts it; an empty name gets a nil thumbprint instead. When the lookup yields none or several,
 * HandleInvalidCertificate removes or empties the enclosing Security or Saml element, marks a
 * nearby Uri value, and returns a warning that includes a path built by GetXPath. All edits are
 * made in place on the loaded document, and one start time stamps every activity.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.Remoting.Messaging;
using System.Xml.Linq;
using System.Xml.XPath;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    /// <summary>
    /// Change certificates configuration to use thumbprint instead of name in HIE configuration
    /// </summary>
    [Upgrade("5.8.2", 1.33, "5.8.2", 1.34, "5D8EBD11-C144-49C7-90A3-8905E04A65C0",
        Description = "Change certificates configuration to use thumbprint instead of name in HIE configuration")]
    public class UpgradeUnit055 : BaseUpgradeUnit
    {
        /// <summary>
        /// Source of the thumbprint lookups, set once by whichever constructor runs.
        /// </summary>
        private readonly ICertificateStoreRepository certificateStoreRepository;

        public UpgradeUnit055()
        {
            // The parameterless constructor uses a repository stored in the remoting call context
            // under this key when one is present. Otherwise it creates a
            // CertificateStoreRepository, so a store can be supplied without passing it in.
            var repository = CallContext.GetData("certificateStoreRepository");
            certificateStoreRepository = repository == null ? new CertificateStoreRepository() : repository as ICertificateStoreRepository;
        }

        /// <summary>
        /// Lets a caller hand in the repository directly instead of going through the call context.
        /// </summary>
        public UpgradeUnit055(ICertificateStoreRepository certificateStoreRepository)
        {
            this.certificateStoreRepository = certificateStoreRepository;
        }

        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            // One start time is taken here and reused as DateStarted on every activity this run
            // produces.
            var started = DateTime.Now;
            try
            {
                // also, we need to search for the Security and Saml elements that reference the cert name, and remove any child elements and fix the endpoint that uses it (in some cases the cert has not been found in the store)
                var hiegateway = GetConfig(configDocuments, VersionedDocumentType.HIEConfiguration);
                var result = new List<UpgradeActivity>();
                // The matches are copied into a list first, so the loop works on a fixed set while
                // it inserts siblings and removes parent elements.
                var certs = hiegateway.Document.XPathSelectElements("//CertificateName").ToList();
                foreach (var cert in certs)
                {
                    // An empty name cannot be looked up, so a CertificateThumbPrint marked
                    // xsi:nil="true" is placed right after it, and no activity is logged for it.
                    if (string.IsNullOrEmpty(cert.Value))
                    {
                        XNamespace xsi = "http://www.w3.org/2001/XMLSchema-instance";
                        cert.AddAfterSelf(new XElement("CertificateThumbPrint", new XAttribute(xsi + "nil", true)));
                    }
                    else
                    {
                        // Each CertificateName is looked up on its own, so a name that appears
                        // twice leads to two lookups and two inserted thumbprints.
                        var thumbPrints = certificateStoreRepository.LocatePrivateThumbPrintsByName(cert.Value);
                        // if we have zero or more than one thumprint, check if there's a security or saml tag to remove, and return a warning
                        if (thumbPrints == null || thumbPrints.Count() != 1)
                        {
                            // HandleInvalidCertificate edits the surrounding configuration and
                            // returns the warning; continue skips the insert, so no thumbprint is
                            // added for this name.
                            result.Add(HandleInvalidCertificate(thumbPrints, cert, started));
                            continue;
                        }

                        if (thumbPrints.Count() == 1)
                        {
                            var thumbPrint = thumbPrints.First();
                            // The thumbprint goes immediately after the name element, as its next
                            // sibling.
                            cert.AddAfterSelf(new XElement("CertificateThumbPrint", thumbPrint));

                            //Add a success entry for the log, showing it succeeded
                            result.Add(new UpgradeActivity(ActivityIndicator.Success, 1.34, "5.8.2",
                            "Inserted thumbprint {0} for the certificate {1}.".FormatStr(thumbPrint, cert.Value))
                            {
                                DateStarted = started,
                                DateEnded = DateTime.Now
                            });
                        }
                    }
                }

                // An empty result means there were no CertificateName elements, or every one was
                // empty and only got a nil thumbprint.
                if (result.Count == 0)
                    result.Add(new UpgradeActivity(ActivityIndicator.Warning, 1.34, "5.8.2",
                            "Not security information is available for upgrade.")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                });
                return result;
            }
            catch
                (Exception ex)
            {
                // On any exception the run reports just this Failed entry. Activities gathered so
                // far are dropped, while edits already made to the document stay.
                var result = new List<UpgradeActivity>
                {
                    new UpgradeActivity(ActivityIndicator.Failed, 1.34,
                        string.Format("Unable to add set upgrade certificates configuration.\r\nError : {0}", ex)){
                        DateStarted = started,
                        DateEnded = DateTime.Now
                    }
                };
                return result;
            }
        }

        /// <summary>
        /// Handles a name that matched zero or several thumbprints. For a Security parent, the
        /// whole element (including the name) is removed and a Uri-named sibling of it is
        /// rewritten. For a Saml parent, only its child nodes are removed, so the element stays but
        /// is emptied. Any other parent is left alone, and the returned warning records which of
        /// these happened.
        /// </summary>
        private UpgradeActivity HandleInvalidCertificate(string[] thumbPrints, XElement certElement, DateTime started)
        {
            var removed = false;
            var childrenRemoved = false;
            var uriModified = false;
            XElement uriElement = null;
            var parentName = "";

            // The parent and grandparent are read before anything is removed, so the grandparent
            // is still available for the Uri change and for the logged path.
            var parent = certElement.XPathSelectElement("..");
            var grandpa = certElement.XPathSelectElement("../..");

            if (parent != null)
            {
                parentName = parent.Name.LocalName;
                switch (parentName)
                {
                    case "Security":
                        parent.Remove();
                        removed = true;
                        // The query below takes the first child of the grandparent whose name ends
                        // in Uri by comparing the last three characters. For idpLogoutUri (length
                        // 12) the substring starts at 10 and yields Uri.
                        if (grandpa != null)
                        {
                            //Change the uri - potentially uri, idpLogoutUri, spLogoutUri
                            uriElement = grandpa.XPathSelectElement("*[substring(name(), string-length(name())-2)=\"Uri\"]");
                            if (uriElement != null)
                            {
                                var pattern = string.Format("{0}_fix_needed", uriElement.Value.ToLower().Replace("https://", "http://"));
                                uriElement.Value = pattern;
                                uriModified = true;
                            }
                        }
                        break;
                    case "Saml":
                        // Removing all child nodes also removes this CertificateName element
                        // itself.
                        parent.Nodes().Remove();
                        childrenRemoved = true;
                        break;
                }
            }

            // now log the fact that we found a problem
            var logEntry = "";
            // This is only called for a null, empty or multi-match result, so one of these two
            // messages is always chosen.
            if (thumbPrints == null || !thumbPrints.Any())
                logEntry = string.Format("Certificate {0} was not found in the certificate store.", certElement.Value);
            else if (thumbPrints.Count() > 1)
                logEntry = string.Format("More than one thumb print was found for Certificate {0}.", certElement.Value);
            // The message has four lines: the lookup problem, the grandparent's path, what
            // happened to the parent, and whether a Uri was changed.
            var upgradeActivity = new UpgradeActivity(ActivityIndicator.Warning, 1.34, "5.8.2",
                string.Format("{0}\nElement XPath: {1}\n{2}\n{3}",
                        logEntry, GetXPath(grandpa),
                        removed ? parentName + " element has been removed."
                            : parentName + (" element has not been removed." +
                                            (childrenRemoved
                                                ? "\nChild elements have been removed for " + parentName + "."
                                                : "")),
                        uriModified
                            ? "Uri element name: " + uriElement.Name + "\nUri has been changed to:" + uriElement.Value
                            : "Could not find Uri element to modify."))
            {
                DateStarted = started,
                DateEnded = DateTime.Now
            };
            return upgradeActivity;
        }

        /// <summary>
        /// Builds an absolute path by walking from the element up through its parents and putting
        /// each local name in front. A position such as [2] is added only when the parent has more
        /// than one child with that local name. For the second b in
        /// &lt;a&gt;&lt;b/&gt;&lt;b/&gt;&lt;/a&gt;, the loop gives b[2], then a/b[2], then reaches
        /// null and returns /a/b[2]. A null argument returns /.
        /// </summary>
        private string GetXPath(XElement element)
        {
            string xpath = "";
            do
            {
                if (element == null)
                    return "/" + xpath;
                var parent = element.Parent;

                Func<XElement, string> indexCalc = e =>
                {
                    if (e == null || e.Parent == null)
                        return "";
                    // Siblings are compared by local name only, so same-named elements in
                    // different namespaces share one index sequence.
                    var multipleOccurrences = e.Parent.Elements().Count(sibling => sibling.Name.LocalName == e.Name.LocalName) > 1;
                    var elementIndex = e.ElementsBeforeSelf().Count(sibling => sibling.Name.LocalName == e.Name.LocalName) + 1;
                    return multipleOccurrences ? string.Format("[{0}]", elementIndex) : "";
                };

                var current = element;
                element = parent;
                // The new step goes in front, joined with a slash only when a path already exists.
                xpath = current.Name.LocalName + indexCalc(current) + (string.IsNullOrWhiteSpace(xpath) ? "" : "/" + xpath);
            } while (true);
        }
    }
}

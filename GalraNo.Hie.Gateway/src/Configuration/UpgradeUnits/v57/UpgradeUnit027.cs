/*
 * Converts each certificate file path under the System configuration's Rhios into a certificate
 * name taken from the certificate's subject CN. Along the way it checks that the certificate is in
 * the local machine's personal store, has a private key and is currently valid. Every Security
 * element anywhere under Rhios is processed, and when no name can be obtained the whole Security
 * element is removed. Problems are collected in one StringBuilder; if any occurred the step
 * returns a single error activity listing them, otherwise a single informational one.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    [Upgrade("5.7.2", 1.03, "5.7.2", 1.04,
        Description = "Updating Rhio certificate path to certificate name.")]
    public class UpgradeUnit027 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents,
            IProgressReporter progressReporter)
        {
            var started = DateTime.Now;

            var systemConfigDocument = GetConfig(documents, VersionedDocumentType.System);

            // ToList takes a snapshot of the matches first, so removing a Security node inside the
            // loop does not disturb the iteration.
            var nodes = systemConfigDocument.Document.XPathSelectElements("/HieConfiguration/Rhios//Security").ToList();

            var error = new StringBuilder();

            for (var i = 0; i < nodes.Count; i++)
            {
                var node = nodes[i];
                // The path starts with .//, so it searches only within this Security node.
                var certPathElement = node.XPathSelectElement(".//CertificatePath");

                if (certPathElement != null)
                {
                    // Stays null unless every check passes. A null here later decides that the
                    // Security node is dropped.
                    string certName = null;
                    var certPath = certPathElement.Value;
                    // A relative path is resolved against the process's current directory. A
                    // missing file skips the store lookup and records an error.
                    if (File.Exists(certPath))
                    {
                        // The file is loaded only for its serial number, subject, private key flag
                        // and validity dates. The store is searched by serial number, but the
                        // checks below use the loaded file's properties, not the store copy's.
                        var localRhioCertificate = new X509Certificate2(certPath);
                        var localRhioStore = new X509Store(StoreName.My, StoreLocation.LocalMachine);
                        localRhioStore.Open(OpenFlags.ReadOnly);
                        // The false argument returns matches whether or not they pass chain
                        // validation.
                        var col = localRhioStore.Certificates.Find(X509FindType.FindBySerialNumber,
                            localRhioCertificate.SerialNumber, false);

                        if (col.Count > 0)
                        {
                            // Both bounds are inclusive and compared in local time, which is also
                            // how NotBefore and NotAfter are returned.
                            if (localRhioCertificate.HasPrivateKey &&
                                DateTime.Now >= localRhioCertificate.NotBefore &&
                                DateTime.Now <= localRhioCertificate.NotAfter)
                            {                               
                                // Worked case: the subject name "CN=gateway, O=Example" splits
                                // into "CN=gateway" and " O=Example". The first part containing
                                // CN= then gives certName "gateway".
                                var parts = localRhioCertificate.SubjectName.Name.Split(',');
                                certName = parts.Where(c => c.Contains("CN=")).Select(p => p).FirstOrDefault().Replace("CN=", string.Empty);
                            }
                            else
                            {
                                error.AppendLine(string.Format(
                                    "The certificate specified '{0}' was found in certificate store, but has no associated private key or not active now.  Turning off TLS security settings for Audit",
                                    localRhioCertificate.Subject.Replace("CN=", string.Empty)));
                            }
                        }
                        else
                        {
                            error.AppendLine(string.Format(
                                "The certificate specified '{0}' could not be found in the certificate store.  Turning off TLS security settings for Audit",
                                certPath));
                        }

                        // Reached after both the found and not-found branches, so an opened store
                        // is always closed here.
                        localRhioStore.Close();
                    }
                    else
                    {
                        error.AppendLine(string.Format(
                            "Turning off TLS security settings for Audit, no certificate was found at certificate path '{0}'",
                            certPath));
                    }

                    // A null name removes the whole Security block, not just the path. Otherwise
                    // CertificatePath is replaced by a CertificateName element at the same
                    // position.
                    if (certName == null)
                    {
                        node.Remove();
                    }
                    else
                    {
                        certPathElement.ReplaceWith(new XElement("CertificateName", certName));
                    }
                }
            }

            // One failed certificate makes the whole step report Error, though the conversions and
            // removals already made to the document stay in place.
            if (error.Length != 0)
            {
                return new List<UpgradeActivity>
                {
                    new UpgradeActivity(ActivityIndicator.Error, 1.04, "5.7.2",
                        string.Format("Update Rhio certificate path to certificate name failed.{0}", error))
                    {
                        DateStarted = started,
                        DateEnded = DateTime.Now
                    }
                };
            }
            else
            {
                return new List<UpgradeActivity>
                {
                    new UpgradeActivity(ActivityIndicator.Informational, 1.04, "5.7.2",
                        "Updated Rhio certificate path to certificate name.")
                    {
                        DateStarted = started,
                        DateEnded = DateTime.Now
                    }
                };
            }
        }
    }
}

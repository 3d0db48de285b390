/*
 * Upgrades the hub configuration from 1.08 to 1.09 by wrapping each Pix V3 and Xds endpoint URI
 * element in a container element named after it. It then moves the endpoint's CertificateName into
 * a Security block inside each container whose URI has text. Pix V3 nodes under Rhios are
 * processed first, then Xds nodes. Each node is wrapped before its certificate is handled, because
 * the certificate step looks up the new containers by name. The document is changed in place, and
 * one Info activity with start and end times is returned.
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
    /// Move the Pix-V3, Xds certificate information under Security.
    /// </summary>
    [Upgrade("5.7.2", 1.08, "5.7.2", 1.09, Description = "Move the Pix-V3, Xds certificate information under Security.")]
    public class UpgradeUnit032 : BaseUpgradeUnit
    {
        /// <summary>
        /// This would move the details of 1.08 config file to 1.09. The sections are :
        /// Security/CertificateName for Pix-V3 end points - Under /HieConfiguration/Rhios//Pix/V3 tag.
        /// Security/CertificateName for Xds end points - Under /HieConfiguration/Rhios//Xds tag.
        /// </summary>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            var startDate = System.DateTime.Now;
            var config = GetConfig(documents, VersionedDocumentType.Hub);

            // Move Pix-V3 certificate name under Security
            List<XElement> pixV3 = config.Document.XPathSelectElements("/HieConfiguration/Rhios//Pix/V3").ToList();
            // The query was materialised with ToList, so inserting and removing children inside a
            // V3 node does not disturb this iteration.
            foreach (XElement pix in pixV3)
            {
                XElement patientFeed = pix.XPathSelectElement("PatientFeedUri");
                if (patientFeed != null)
                {
                    // Wrapping takes three steps: an empty PatientFeed is inserted right after the
                    // URI, the URI is added into it, and the original is removed. The URI still
                    // has a parent when it is added, so LINQ to XML adds a copy, and the old node
                    // has to be deleted. Example: <V3><PatientFeedUri>x</PatientFeedUri></V3>
                    // becomes
                    // <V3><PatientFeed><PatientFeedUri>x</PatientFeedUri></PatientFeed></V3> and
                    // keeps its place among its siblings.
                    patientFeed.AddAfterSelf(new XElement("PatientFeed"));                           
                    pix.XPathSelectElement("PatientFeed").Add(patientFeed);
                    patientFeed.Remove();
                }
                // The same variable is reused for the Pdq and PixQuery URIs, and each is wrapped
                // only if it is present.
                patientFeed = pix.XPathSelectElement("PdqUri");
                if (patientFeed != null)
                {
                    patientFeed.AddAfterSelf(new XElement("Pdq"));
                    pix.XPathSelectElement("Pdq").Add(patientFeed);
                    patientFeed.Remove();
                }
                patientFeed = pix.XPathSelectElement("PixQueryUri");
                if (patientFeed != null)
                {
                    patientFeed.AddAfterSelf(new XElement("PixQuery"));
                    pix.XPathSelectElement("PixQuery").Add(patientFeed);
                    patientFeed.Remove();
                }

                // CertificateName is read from the V3 node itself, so it must be there. An empty
                // value creates no Security block, but the element is still removed below.
                XElement certificateName = pix.XPathSelectElement("CertificateName");
                if (!string.IsNullOrEmpty(certificateName.Value))
                {
                    // TargetCn is created empty here; the 1.09 to 1.10 unit later moves it into
                    // RemoteCertificateDetails.
                    XElement securityElement = new XElement("Security",
                                                            new XElement("CertificateName", certificateName.Value),
                                                            new XElement("TargetCn")
                        );

                    // The parent is the V3 node, so the lookups below search the containers just
                    // created by the wrapping steps.
                    if (certificateName.Parent != null)
                    {
                        XElement uri = certificateName.Parent.XPathSelectElement("PatientFeed");
                        // Security is added only where the wrapped URI exists and has text, so an
                        // endpoint with an empty URI gets none. The same securityElement object
                        // goes to up to three containers. After the first Add it has a parent, so
                        // later Adds attach copies and each container ends up with its own
                        // Security.
                        if(uri != null && uri.XPathSelectElement("PatientFeedUri")!=null && !string.IsNullOrEmpty(uri.XPathSelectElement("PatientFeedUri").Value))
                        {
                            uri.Add(securityElement); 
                        }
                        
                        uri = certificateName.Parent.XPathSelectElement("Pdq");
                        if (uri != null && uri.XPathSelectElement("PdqUri") != null && !string.IsNullOrEmpty(uri.XPathSelectElement("PdqUri").Value))
                        {
                            uri.Add(securityElement);
                        }

                        uri = certificateName.Parent.XPathSelectElement("PixQuery");
                        if (uri != null && uri.XPathSelectElement("PixQueryUri") != null && !string.IsNullOrEmpty(uri.XPathSelectElement("PixQueryUri").Value))
                        {
                            uri.Add(securityElement);
                        }
                    }
                }
                // Removing the original leaves the certificate name only inside the Security
                // copies.
                certificateName.Remove();
            }

            // Move Xds certificate name under Security
            List<XElement> xdsEndPoints = config.Document.XPathSelectElements("/HieConfiguration/Rhios//Xds").ToList();
            foreach (XElement xds in xdsEndPoints)
            {
                // Unlike the Pix URIs, PublishingRepositoryUri is wrapped without a presence
                // check, so it must exist in every Xds node.
                XElement patientFeed = xds.XPathSelectElement("PublishingRepositoryUri");
                patientFeed.AddAfterSelf(new XElement("PublishingRepository"));
                xds.XPathSelectElement("PublishingRepository").Add(patientFeed);
                patientFeed.Remove();

                // The cross-community URIs sit under CrossCommunity, so their containers are
                // created there and looked up with the CrossCommunity prefix.
                patientFeed = xds.XPathSelectElement("CrossCommunity/InitiatingGatewayQueryUri");
                if (patientFeed != null)
                {
                    patientFeed.AddAfterSelf(new XElement("InitiatingGatewayQuery"));
                    xds.XPathSelectElement("CrossCommunity/InitiatingGatewayQuery").Add(patientFeed);
                    patientFeed.Remove();
                }
                
                patientFeed = xds.XPathSelectElement("CrossCommunity/InitiatingGatewayRetrieveUri");
                if (patientFeed != null)
                {
                    patientFeed.AddAfterSelf(new XElement("InitiatingGatewayRetrieve"));
                    xds.XPathSelectElement("CrossCommunity/InitiatingGatewayRetrieve").Add(patientFeed);
                    patientFeed.Remove();
                }

                // This follows the Pix V3 handling: an empty name creates no Security, but the
                // element is still removed.
                XElement certificateName = xds.XPathSelectElement("CertificateName");
                if (!string.IsNullOrEmpty(certificateName.Value))
                {
                    XElement securityElement = new XElement("Security",
                                                           new XElement("CertificateName", certificateName.Value),
                                                           new XElement("TargetCn")
                        );

                    if (certificateName.Parent != null)
                    {
                        XElement uri = certificateName.Parent.XPathSelectElement("PublishingRepository");
                        if (uri != null && uri.XPathSelectElement("PublishingRepositoryUri") != null && !string.IsNullOrEmpty(uri.XPathSelectElement("PublishingRepositoryUri").Value))
                        {
                            uri.Add(securityElement);
                        }
                        
                        uri = certificateName.Parent.XPathSelectElement("CrossCommunity/InitiatingGatewayQuery");
                      if (uri != null && uri.XPathSelectElement("InitiatingGatewayQueryUri") != null && !string.IsNullOrEmpty(uri.XPathSelectElement("InitiatingGatewayQueryUri").Value))
                        {
                            uri.Add(securityElement);
                        }
                        
                        uri = certificateName.Parent.XPathSelectElement("CrossCommunity/InitiatingGatewayRetrieve");
                      if (uri != null && uri.XPathSelectElement("InitiatingGatewayRetrieveUri") != null && !string.IsNullOrEmpty(uri.XPathSelectElement("InitiatingGatewayRetrieveUri").Value))
                        {
                            uri.Add(securityElement);
                        }
                        
                        // LocalCommunity is not wrapped; its Security is appended to
                        // LocalCommunity itself when RegistryUri has text.
                        uri = certificateName.Parent.XPathSelectElement("LocalCommunity");
                      if (uri != null && uri.XPathSelectElement("RegistryUri") != null && !string.IsNullOrEmpty(uri.XPathSelectElement("RegistryUri").Value))
                        {
                            uri.Add(securityElement);
                        }
                    }
                    if (certificateName.Parent != null)
                    {
                        // Every Repository under LocalCommunity/Repositories gets its own copy of
                        // Security, inserted just before its Uri, which each Repository must
                        // contain.
                        List<XElement> repositories = certificateName.Parent.XPathSelectElements("LocalCommunity/Repositories/Repository").ToList();
                        foreach (XElement element in repositories)
                        {
                            element.XPathSelectElement("Uri").AddBeforeSelf(securityElement);
                        }
                    }
                }
                certificateName.Remove();
            }

            return new List<UpgradeActivity> { new UpgradeActivity(ActivityIndicator.Info, 1.09, "5.7.2", "Moved the Pix-V3, Xds certificate information under Security."){DateStarted = startDate, DateEnded = System.DateTime.Now} };
        }
    }
}

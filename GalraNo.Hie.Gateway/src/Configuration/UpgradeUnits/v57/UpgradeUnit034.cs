/*
 * Upgrades the hub configuration from 1.10 to 1.11 by filling in each Security block's
 * RemoteCertificateDetails. IssuerName and Thumprint come from a certificate in the local
 * machine's personal store whose subject matches CertificateName. An empty TargetCn is set to a
 * host name, taken either by reverse DNS from a sibling Ip or from the host of the endpoint's URI.
 * Security blocks beside an Ip are handled first, then Pix V3 containers, Xds local-community
 * entries and Xds cross-community entries; because TargetCn is filled only while empty, the first
 * host found is kept. VerifyRemoteCertificate is set to false wherever no certificate or no
 * TargetCn results.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Linq;
using System.Xml.XPath;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    /// <summary> 
    /// Fill remote certificate details under security
    /// </summary> 
    [Upgrade("5.7.2", 1.10, "5.7.2", 1.11, Description = "Fill remote certificate details under security.")] 
    public class UpgradeUnit034 : BaseUpgradeUnit, IX509Store 
    { 
 
        /// <summary> 
        /// This would move the details of 1.10 config file to 1.11. The sections are : 
        /// Fill IssuerName, Thumprint, TargetCn and VerifyRemoteCertificate under /HieConfiguration/Rhios//Security tag.
        /// </summary> 
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter) 
        { 
            var startDate = System.DateTime.Now;
            var config = GetConfig(documents, VersionedDocumentType.Hub);

            SetSecurityDetailsForIpBasedEndPoints(config);
            SetSecurityDetailsForUrlBasedEndPoints(config);
             
            // The single activity always carries the Error indicator, with a message asking for
            // the populated details to be checked.
            return new List<UpgradeActivity> { new UpgradeActivity(ActivityIndicator.Error, 1.11, "5.7.2", "Security : Remote certificate details are populated. Please verify them in HIE Gateway.") { DateStarted = startDate, DateEnded = System.DateTime.Now } }; 
        }

        private void SetSecurityDetailsForIpBasedEndPoints(DocumentWithMetadata config)
        {
            // get ip endpoints under /HieConfiguration/Rhios//Security
            List<XElement> securityList = config.Document.XPathSelectElements("/HieConfiguration/Rhios//Security").ToList();
            // Only Security elements that have children and sit beside an Ip element are handled
            // here. URL-based endpoints have no Ip sibling and are left to the later passes.
            foreach (var security in securityList.Where(security => security.HasElements))
            {
                if (security.Parent != null)
                {
                    var ip = security.Parent.XPathSelectElement("Ip");
                    if (ip != null)
                    {
                        // A failed reverse lookup yields an empty host, which leaves TargetCn as
                        // it was while the certificate details are still filled.
                        var hostName = GetHostNameFromIP(ip.Value);
                        SetRemoteCertificateDetails(security, hostName);
                    }
                }
            }
        }

        private void SetSecurityDetailsForUrlBasedEndPoints(DocumentWithMetadata config)
        {
            SetSecurityDetailsForPixV3SecureEndPoints(config);
            SetSecurityDetailsForXdsLocalCommunity(config);
            SetSecurityDetailsForXdsCrossCommunity(config);
        }

        private void SetSecurityDetailsForPixV3SecureEndPoints(DocumentWithMetadata config)
        {
            List<XElement> pixV3 = config.Document.XPathSelectElements("/HieConfiguration/Rhios//Pix/V3").ToList();
            foreach (XElement pix in pixV3)
            {
                // The 1.08 to 1.09 unit created these containers and their Security children. When
                // a Security exists, its sibling URI element is read without a null check, so that
                // element must be present.
                var patientFeed = pix.XPathSelectElement("PatientFeed");
                var patientFeedSecurity = pix.XPathSelectElement("PatientFeed/Security");
                if (patientFeedSecurity != null)
                {
                    var patientFeedEndPoint = patientFeed.XPathSelectElement("PatientFeedUri").Value;
                    var patientFeedhostName = GetHostNameFromURL(patientFeedEndPoint);
                    SetRemoteCertificateDetails(patientFeedSecurity, patientFeedhostName);
                }
                var pdq = pix.XPathSelectElement("Pdq");
                var pdqSecurity = pix.XPathSelectElement("Pdq/Security");
                if (pdqSecurity != null)
                {
                    var pdqEndPoint = pdq.XPathSelectElement("PdqUri").Value;
                    var pdqhostName = GetHostNameFromURL(pdqEndPoint);
                    SetRemoteCertificateDetails(pdqSecurity, pdqhostName);
                }
                var pixQuery = pix.XPathSelectElement("PixQuery");
                var pixQuerySecurity = pix.XPathSelectElement("PixQuery/Security");
                if (pixQuerySecurity != null)
                {
                    var pixQueryEndPoint = pixQuery.XPathSelectElement("PixQueryUri").Value;
                    var pixQueryhostName = GetHostNameFromURL(pixQueryEndPoint);
                    SetRemoteCertificateDetails(pixQuerySecurity, pixQueryhostName);
                }
            }

        }

        private void SetSecurityDetailsForXdsLocalCommunity(DocumentWithMetadata config)
        {
            List<XElement> xdsEndPoints = config.Document.XPathSelectElements("/HieConfiguration/Rhios//Xds").ToList();
            foreach (XElement xds in xdsEndPoints)
            {
                // Value joins all descendant text, so an Xds node whose elements are all empty is
                // skipped entirely.
                if (!string.IsNullOrEmpty(xds.Value))
                {
                    var publishingRepository = xds.XPathSelectElement("PublishingRepository");
                    var publishingRepositorySecurity = xds.XPathSelectElement("PublishingRepository/Security");
                    if (publishingRepositorySecurity != null)
                    {
                        var publishingRepositoryEndPoint = publishingRepository.XPathSelectElement("PublishingRepositoryUri").Value;
                        var publishingRepositoryhostName = GetHostNameFromURL(publishingRepositoryEndPoint);
                        SetRemoteCertificateDetails(publishingRepositorySecurity, publishingRepositoryhostName);
                    }
                    var localCommunity = xds.XPathSelectElement("LocalCommunity");
                    var localCommunitySecurity = xds.XPathSelectElement("LocalCommunity/Security");
                    if (localCommunitySecurity != null)
                    {
                        var localCommunityEndPoint = localCommunity.XPathSelectElement("RegistryUri").Value;
                        var localCommunityhostName = GetHostNameFromURL(localCommunityEndPoint);
                        SetRemoteCertificateDetails(localCommunitySecurity, localCommunityhostName);
                    }
                    // Repository Security blocks sit beside each Repository's Uri, and the host
                    // comes from that Uri.
                    var repositories = xds.XPathSelectElements("LocalCommunity/Repositories/Repository").ToList();
                    foreach (var repository in repositories)
                    {
                        var repositorySecurity = repository.XPathSelectElement("Security");
                        if (repositorySecurity != null)
                        {
                            var repositoryEndPoint = repository.XPathSelectElement("Uri").Value;
                            var repositoryhostName = GetHostNameFromURL(repositoryEndPoint);
                            SetRemoteCertificateDetails(repositorySecurity, repositoryhostName);
                        }
                    }
                }
            }
        }

        private void SetSecurityDetailsForXdsCrossCommunity(DocumentWithMetadata config)
        {
            List<XElement> xdsEndPoints = config.Document.XPathSelectElements("/HieConfiguration/Rhios//Xds").ToList();
            foreach (XElement xds in xdsEndPoints)
            {
                if (!string.IsNullOrEmpty(xds.Value))
                {
                    var initiatingGatewayQuery = xds.XPathSelectElement("CrossCommunity/InitiatingGatewayQuery");
                    var initiatingGatewayQuerySecurity = xds.XPathSelectElement("CrossCommunity/InitiatingGatewayQuery/Security");
                    if (initiatingGatewayQuerySecurity != null)
                    {
                        var initiatingGatewayQueryEndPoint = initiatingGatewayQuery.XPathSelectElement("InitiatingGatewayQueryUri").Value;
                        var initiatingGatewayQueryhostName = GetHostNameFromURL(initiatingGatewayQueryEndPoint);
                        SetRemoteCertificateDetails(initiatingGatewayQuerySecurity, initiatingGatewayQueryhostName);
                    }

                    var initiatingGatewayRetrieve = xds.XPathSelectElement("CrossCommunity/InitiatingGatewayRetrieve");
                    var initiatingGatewayRetrieveSecurity = xds.XPathSelectElement("CrossCommunity/InitiatingGatewayRetrieve/Security");
                    if (initiatingGatewayRetrieveSecurity != null)
                    {
                        var initiatingGatewayRetrieveEndPoint = initiatingGatewayRetrieve.XPathSelectElement("InitiatingGatewayRetrieveUri").Value;
                        var initiatingGatewayRetrievehostName = GetHostNameFromURL(initiatingGatewayRetrieveEndPoint);
                        SetRemoteCertificateDetails(initiatingGatewayRetrieveSecurity, initiatingGatewayRetrievehostName);
                    }
                }
            }
        }

        /// <summary>
        /// Fills one Security block: it looks up the certificate by CertificateName, copies the
        /// issuer CN and the thumbprint, fills an empty TargetCn with hostName, and turns
        /// verification off when the certificate or the target is missing. The
        /// RemoteCertificateDetails children it writes to must already exist, as created by the
        /// 1.09 to 1.10 unit.
        /// </summary>
        private void SetRemoteCertificateDetails(XElement security, string hostName)
        {
            X509Certificate2 certificate = null;

            var certificateName = security.XPathSelectElement("CertificateName").Value;
            // An empty CertificateName skips the store lookup, so certificate stays null and
            // verification is switched off below.
            if (!string.IsNullOrEmpty(certificateName))
            {
                certificate = GetCertificateDetails(certificateName);
            }

            if (certificate != null)
            {
                var issuerName = security.XPathSelectElement("RemoteCertificateDetails/IssuerName");
                // Example: for the issuer "CN=Test CA, O=Org", splitting on commas gives "CN=Test
                // CA", which becomes "Test CA". An issuer with no CN part keeps the full issuer
                // name.
                var X509Name = certificate.IssuerName.Name.Split(',');
                issuerName.Value = (X509Name.Where(c => c.Contains("CN=")).Select(p => p).FirstOrDefault() ?? certificate.IssuerName.Name).Replace("CN=", string.Empty).Trim();
                security.XPathSelectElement("RemoteCertificateDetails/Thumprint").Value = certificate.Thumbprint.Trim();
            }
            // An existing TargetCn is kept, and hostName only fills an empty one, so a host from
            // the IP pass, which runs first, takes precedence over one from a URL.
            if (!string.IsNullOrEmpty(hostName) && security.XPathSelectElement("RemoteCertificateDetails/TargetCn").Value == string.Empty)
            {
                security.XPathSelectElement("RemoteCertificateDetails/TargetCn").Value = hostName;
            }

            // This only ever sets the flag to false. When both the certificate and TargetCn are
            // present, the flag keeps its earlier value, which the 1.09 to 1.10 unit set to true.
            if ((security.XPathSelectElement("RemoteCertificateDetails/TargetCn").Value == string.Empty) || (certificate == null))
            {
                security.XPathSelectElement("VerifyRemoteCertificate").Value = "false";
            }
        }

        private string GetHostNameFromIP(string ipAddress)
        {
            try
            {
                // Given an IP address string, Dns.GetHostEntry performs a reverse lookup. Any
                // failure, such as an address with no reverse entry, returns an empty host instead
                // of stopping the upgrade.
                IPHostEntry hostEntry = Dns.GetHostEntry(ipAddress);
                return hostEntry.HostName;
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Because this is virtual, a derived class can supply certificates from somewhere other
        /// than the machine store.
        /// </summary>
        public virtual X509Certificate2 GetCertificateDetails(string certificateName)
        {
            return FindCertificate(certificateName);
        }

        private string GetHostNameFromURL(string url)
        {
            try
            {
                var endPoint = new Uri(url);
                return endPoint.Host;
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Each read opens a new read-only handle to the local machine's personal (My) store, and
        /// the setter discards any value assigned.
        /// </summary>
        public virtual X509Store X509Store
        {
            get
            {
                var store = new X509Store(StoreName.My, StoreLocation.LocalMachine);
                store.Open(OpenFlags.ReadOnly);
                return store;
            }
            set { }
        }

        public X509Certificate2 FindCertificate(string certificateName)
        {
            // FindBySubjectName matches any certificate whose subject name contains
            // certificateName, and passing false for validOnly includes expired or untrusted
            // certificates. The first match is returned, or null when there is none.
            return X509Store.Certificates.Find(X509FindType.FindBySubjectName, certificateName, false).Cast<X509Certificate2>().FirstOrDefault();
        }
    }
}

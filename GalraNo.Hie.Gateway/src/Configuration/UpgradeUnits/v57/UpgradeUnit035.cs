using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.Logging;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    /// <summary>
    /// Removes the security element from non secure endpoints.
    /// </summary>
    [Upgrade("5.7.2", 1.11, "5.7.2", 1.12,
        Description = "Remove the security element from non secure end points.")]
    public class UpgradeUnit035 : BaseUpgradeUnit
    {
        /// <summary>
        /// Executes the removal of the security element from non secure endpoints in config files.
        /// </summary>
        /// <param name="documents">The list of config documents.</param>
        /// <param name="progressReporter">An <see cref="IProgressReporter"/>.</param>
        /// <returns>The activity message.</returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            // Captured before any edits so the reported activity spans the whole removal pass.
            var dateStarted = DateTime.Now;
            var hieConfig = GetConfig(documents, VersionedDocumentType.HealthInformationExchangeConfiguration);
            RemoveSecurityDetailsFromNonSecureEndPoints(hieConfig);
            return new List<UpgradeActivity>
            {
                new UpgradeActivity(ActivityIndicator.Success, 1.12, "5.7.2",
                    "Removed the security element from non secure end points.") { DateStarted = dateStarted, DateEnded = DateTime.Now }
            };
        }

        /// <summary>
        /// Removes Security element from non secure endpoints.
        /// </summary>
        /// <param name="config">The config document.</param>
        private void RemoveSecurityDetailsFromNonSecureEndPoints(DocumentWithMetadata config)
        {
            // The three passes are independent and each re-queries the document, so their order
            // does not change the result.
            RemoveSecurityDetailsFromNonSecurePixV3EndPoints(config);
            RemoveSecurityDetailsFromNonSecureXdsLocalCommunityEndPoints(config);
            RemoveSecurityDetailsFromNonSecureXdsCrossCommunityEndPoints(config);
        }

        /// <summary>
        /// Removes Security element from non secure PixV3 pipeline endpoints.
        /// </summary>
        /// <param name="config">The config document.</param>
        private void RemoveSecurityDetailsFromNonSecurePixV3EndPoints(DocumentWithMetadata config)
        {
            // The descendant step "//" matches Pix/V3 at any depth under Rhios, not only directly
            // under a Rhio. ToList snapshots the matches before any Security element is removed
            // from the tree.
            var pixv3XmlElements = config.Document.XPathSelectElements("/HieConfiguration/Rhios//Pix/V3").ToList();

            foreach (var pixV3XmlElement in pixv3XmlElements)
            {
                // PatientFeed
                var patientFeedElement = pixV3XmlElement.XPathSelectElement("PatientFeed");
                // A Security element that is missing or has no child elements is left as it is.
                // Only a populated one is checked against its endpoint URI.
                var patientFeedSecurityElement = pixV3XmlElement.XPathSelectElement("PatientFeed/Security");
                if (patientFeedSecurityElement != null && patientFeedSecurityElement.HasElements)
                {
                    //Check the PatientFeed Uri for security and the Security element should be still be there in the case of https URI's.
                    var patientFeedUri = new Uri(patientFeedElement.XPathSelectElement("PatientFeedUri").Value);
                    // IsSecure is read as an HTTPS check, so an https address keeps its Security
                    // block and any other scheme loses it.
                    if (!patientFeedUri.IsSecure())
                    {
                        patientFeedSecurityElement.Remove();
                    }
                }

                // Pdq
                var pdqElement = pixV3XmlElement.XPathSelectElement("Pdq");
                var pdqSecurityElement = pixV3XmlElement.XPathSelectElement("Pdq/Security");
                if (pdqSecurityElement != null && pdqSecurityElement.HasElements)
                {
                    //Check the Pdq Uri for security and the Security element should be still be there in the case of https URI's.
                    var pdqUri = new Uri(pdqElement.XPathSelectElement("PdqUri").Value);
                    if (!pdqUri.IsSecure())
                    {
                        pdqSecurityElement.Remove();
                    }
                }

                // pixQuery
                var pixQueryElement = pixV3XmlElement.XPathSelectElement("PixQuery");
                var pixQuerySecurityElement = pixV3XmlElement.XPathSelectElement("PixQuery/Security");
                if (pixQuerySecurityElement != null && pixQuerySecurityElement.HasElements)
                {
                    //Check the PixQuery Uri for security and the Security element should be still be there in the case of https URI's.
                    var pixQueryUri = new Uri(pixQueryElement.XPathSelectElement("PixQueryUri").Value);
                    if (!pixQueryUri.IsSecure())
                    {
                        pixQuerySecurityElement.Remove();
                    }
                }
            }
        }

        /// <summary>
        /// Removes Security element from non secure Xds pipeline endpoints for local community.
        /// </summary>
        /// <param name="config">The config document.</param>
        private void RemoveSecurityDetailsFromNonSecureXdsLocalCommunityEndPoints(DocumentWithMetadata config)
        {
            // ToList fixes the set of Xds nodes before the loop starts removing child elements.
            var xdsElements = config.Document.XPathSelectElements("/HieConfiguration/Rhios//Xds").ToList();

            foreach (var xdsElement in xdsElements)
            {
                // Value joins all the descendant text. An Xds element with no text anywhere below
                // it is skipped, so an empty placeholder never reaches the Uri parsing.
                if (!string.IsNullOrEmpty(xdsElement.Value))
                {
                    // PublishingRepository
                    var publishingRepositoryElement = xdsElement.XPathSelectElement("PublishingRepository");
                    // PublishingRepository is checked separately from LocalCommunity. Each has its
                    // own URI and its own Security block.
                    var publishingRepositorySecurityElement = xdsElement.XPathSelectElement("PublishingRepository/Security");
                    if (publishingRepositorySecurityElement != null && publishingRepositorySecurityElement.HasElements)
                    {
                        //Check the PublishingRepository Uri for security and the Security element should be still be there in the case of https URI's.
                        var publishingRepositoryUri = new Uri(publishingRepositoryElement.XPathSelectElement("PublishingRepositoryUri").Value);
                        if (!publishingRepositoryUri.IsSecure())
                        {
                            publishingRepositorySecurityElement.Remove();
                        }
                    }

                    // LocalCommunity RegistryUri
                    var localCommunityElement = xdsElement.XPathSelectElement("LocalCommunity");
                    var localCommunitySecurityElement = xdsElement.XPathSelectElement("LocalCommunity/Security");
                    if (localCommunitySecurityElement != null && localCommunitySecurityElement.HasElements)
                    {
                        //Check the Registry Uri for security and the Security element should be still be there in the case of https URI's.
                        var registryUri = new Uri(localCommunityElement.XPathSelectElement("RegistryUri").Value);
                        if (!registryUri.IsSecure())
                        {
                            localCommunitySecurityElement.Remove();
                        }
                    }

                    // LocalCommunity Repositories
                    var repositoryElements = xdsElement.XPathSelectElements("LocalCommunity/Repositories/Repository").ToList();

                    foreach (var repositoryElement in repositoryElements)
                    {
                        var repositorySecurityElement = repositoryElement.XPathSelectElement("Security");
                        if (repositorySecurityElement != null && repositorySecurityElement.HasElements)
                        {
                            //Check the Repository Uri for security and the Security element should be still be there in the case of https URI's.
                            var repositoryUri = new Uri(repositoryElement.XPathSelectElement("Uri").Value);
                            if (!repositoryUri.IsSecure())
                            {
                                repositorySecurityElement.Remove();
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes Security element from non secure Xds pipeline endpoints for cross community.
        /// </summary>
        /// <param name="config">The config document.</param>
        private void RemoveSecurityDetailsFromNonSecureXdsCrossCommunityEndPoints(DocumentWithMetadata config)
        {
            // This runs the same Xds query again, so nodes already handled by the local community
            // pass are visited a second time. Only the CrossCommunity children are touched on this
            // pass.
            var xdsElements = config.Document.XPathSelectElements("/HieConfiguration/Rhios//Xds").ToList();

            foreach (var xdsElement in xdsElements)
            {
                // The same empty-text guard as the local pass, so blank Xds placeholders are
                // skipped.
                if (!string.IsNullOrEmpty(xdsElement.Value))
                {
                    // CrossCommunity InitiatingGatewayQuery
                    var initiatingGatewayQueryElement = xdsElement.XPathSelectElement("CrossCommunity/InitiatingGatewayQuery");
                    var initiatingGatewayQuerySecurityElement = xdsElement.XPathSelectElement("CrossCommunity/InitiatingGatewayQuery/Security");
                    if (initiatingGatewayQuerySecurityElement != null && initiatingGatewayQuerySecurityElement.HasElements)
                    {
                        //Check the InitiatingGatewayQuery Uri for security and the Security element should be still be there in the case of https URI's.
                        var initiatingGatewayQueryUri = new Uri(initiatingGatewayQueryElement.XPathSelectElement("InitiatingGatewayQueryUri").Value);
                        if (!initiatingGatewayQueryUri.IsSecure())
                        {
                            initiatingGatewayQuerySecurityElement.Remove();
                        }
                    }

                    // CrossCommunity InitiatingGatewayRetrieve
                    var initiatingGatewayRetrieveElement = xdsElement.XPathSelectElement("CrossCommunity/InitiatingGatewayRetrieve");
                    var initiatingGatewayRetrieveSecurityElement = xdsElement.XPathSelectElement("CrossCommunity/InitiatingGatewayRetrieve/Security");
                    if (initiatingGatewayRetrieveSecurityElement != null && initiatingGatewayRetrieveSecurityElement.HasElements)
                    {
                        //Check the InitiatingGatewayRetrieve Uri for security and the Security element should be still be there in the case of https URI's.
                        var initiatingGatewayRetrieveUri = new Uri(initiatingGatewayRetrieveElement.XPathSelectElement("InitiatingGatewayRetrieveUri").Value);
                        if (!initiatingGatewayRetrieveUri.IsSecure())
                        {
                            initiatingGatewayRetrieveSecurityElement.Remove();
                        }
                    }
                }
            }
        }
    }
}

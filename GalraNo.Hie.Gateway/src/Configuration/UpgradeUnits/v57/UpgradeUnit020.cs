/*
 * Splits each Rhio's cross-community InitiatingGatewayUri in the HIE gateway config into a query
 * URI and a retrieve URI that hold the same value. The Rhio loop stores the Rhio's id in a field
 * before handing its Xds element to UpgradeCrossCommunitySection, which uses that id in its
 * Complete activity. Activities build up in a list field, and ExecuteInternal returns that list.
 */
namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    using System;
    using System.Collections.Generic;
    using System.Xml.Linq;
    using System.Xml.XPath;

    using Hie.Core.Extensions;

    using Hie.Configuration;
    using Hie.Configuration.Attributes;
    using Hie.Configuration.ProgressReporters;
    using Hie.Configuration.Versioning;

    using GalraNo.Core.Extensions;

    [Upgrade(
        OldImplementationVersion = "5.6.6",
        OldConfigurationVersion = 0.96,
        NewImplementationVersion = "5.6.6",
        NewConfigurationVersion = 0.97,
        Description = @"Add initiating gateway URL option for document retrieval."
        )]
    public class UpgradeUnit020 : BaseUpgradeUnit
    {
        /// <summary>
        /// Created once per instance and never cleared, so a second ExecuteInternal on the same
        /// instance also returns the first run's activities.
        /// </summary>
        private List<UpgradeActivity> upgradeActivities = new List<UpgradeActivity>();

        private string currentRhioId;

        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            this.UpgradeAllCrossCommunitySectionsOfHieConfig(documents);

            return upgradeActivities;
        }

        private void UpgradeAllCrossCommunitySectionsOfHieConfig(List<DocumentWithMetadata> documents)
        {
            var config = this.GetConfig(documents, VersionedDocumentType.HieGatewayConfigDocument);
            var rhiosXmlElements = config.Document.XPathSelectElements("//Rhio");
            foreach (var rhiosXmlElement in rhiosXmlElements)
            {
                currentRhioId = rhiosXmlElement.XPathSelectElement("Id").Value;
                this.UpgradeCrossCommunitySection(rhiosXmlElement.XPathSelectElement("Xds"));
            }
        }

        private void UpgradeCrossCommunitySection(XElement xdsConfigElement)
        {
            var dateAction = DateTime.Now;

            // ?. gives null when the Rhio has no Xds child, so that case also reaches the
            // IsNullOrEmpty check, which returns without adding an activity when it holds.
            var crossCommunityElement = xdsConfigElement?.XPathSelectElement("CrossCommunity");
            if (crossCommunityElement.IsNullOrEmpty())
            {
                return;
            }

            //Migrate Query node
            var queryNode = crossCommunityElement.XPathSelectElement("InitiatingGatewayUri");
            // InitiatingGatewayUri must exist once CrossCommunity does, because its value is read
            // directly.
            var queryUri = queryNode.Value;
            // Example: <InitiatingGatewayUri>U</InitiatingGatewayUri> becomes
            // <InitiatingGatewayQueryUri>U</InitiatingGatewayQueryUri>, followed at once by
            // <InitiatingGatewayRetrieveUri>U</InitiatingGatewayRetrieveUri>.
            queryNode.Name = "InitiatingGatewayQueryUri";
            //Insert Retrieve node with the same value
            queryNode.AddAfterSelf(new XElement("InitiatingGatewayRetrieveUri", queryUri));

            this.upgradeActivities.Add(new UpgradeActivity(ActivityIndicator.Complete, 0.97, "Migrated InitiatingGatewayUri to InitiatingGatewayQueryUri and added InitiatingGatewayRetrieveUri with value [{0}] for Rhio {1}.".FormatString(queryUri, currentRhioId))
            {
                DateStarted = dateAction,
                DateEnded = DateTime.Now
            });
        }
    }
}

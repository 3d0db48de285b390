using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v56;
using GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57;
using Xunit;

namespace GalraNo.Hie.Gateway.Host.Tests
{
    /// <summary>
    /// The gateway's configuration upgrade units, each run on a configuration document as the upgrade hands it over.
    /// </summary>
    public class ConfigurationUpgradeUnitTests
    {
        private static List<DocumentWithMetadata> Documents(string xml, VersionedDocumentType type)
        {
            return new List<DocumentWithMetadata> { new DocumentWithMetadata(XDocument.Parse(xml)) { DocumentType = type } };
        }

        [Fact]
        public void AdtEventTypeIsConvertedForEveryRhio()
        {
            var documents = Documents(
                "<HieConfiguration><Rhios>" +
                "<Rhio><Id>A</Id><Pix><V2><AdtType>ADTA04</AdtType></V2></Pix></Rhio>" +
                "<Rhio><Id>B</Id><Pix><V2><AdtType>ADTA08</AdtType></V2></Pix></Rhio>" +
                "</Rhios></HieConfiguration>",
                VersionedDocumentType.HieGatewayConfigDocument);

            new UpgradeUnit018().ExecuteInternal(documents, new NullProgressReporter());

            var adtTypes = documents[0].Document.XPathSelectElements("//AdtType").Select(e => e.Value).ToList();
            Assert.Equal(new[] { "Admission", "BedTransfer" }, adtTypes);
        }

        [Fact]
        public void RestBehaviorGoesIntoTheExistingEndpointBehaviors()
        {
            var documents = Documents(
                "<configuration><system.serviceModel>" +
                "<behaviors><endpointBehaviors><behavior name=\"soap\" /></endpointBehaviors></behaviors>" +
                "<services><service name=\"GalraNo.Hie.Gateway.HieGatewayDiscoveryService\" /></services>" +
                "</system.serviceModel></configuration>",
                VersionedDocumentType.WebConfig);

            new UpgradeUnit005().ExecuteInternal(documents, new NullProgressReporter());

            var endpointBehaviors = documents[0].Document.XPathSelectElements("/configuration/system.serviceModel/behaviors/endpointBehaviors").ToList();
            Assert.Single(endpointBehaviors);
            Assert.Equal(new[] { "soap", "restBehavior" }, endpointBehaviors[0].Elements("behavior").Select(b => (string)b.Attribute("name")));
        }

        [Fact]
        public void RhioWithoutXdsDoesNotStopTheCrossCommunityUpgrade()
        {
            var documents = Documents(
                "<HieConfiguration><Rhios>" +
                "<Rhio><Id>A</Id></Rhio>" +
                "<Rhio><Id>B</Id><Xds><CrossCommunity><InitiatingGatewayUri>http://ig/query</InitiatingGatewayUri></CrossCommunity></Xds></Rhio>" +
                "</Rhios></HieConfiguration>",
                VersionedDocumentType.HieGatewayConfigDocument);

            new UpgradeUnit020().ExecuteInternal(documents, new NullProgressReporter());

            var crossCommunity = documents[0].Document.XPathSelectElement("//Rhio[Id='B']/Xds/CrossCommunity");
            Assert.Equal("http://ig/query", crossCommunity.Element("InitiatingGatewayQueryUri").Value);
            Assert.Equal("http://ig/query", crossCommunity.Element("InitiatingGatewayRetrieveUri").Value);
        }
    }
}

/*
 * Checks the error text that LocationIdOptionAckError.GetLocationIdNotResolvedErrorMessage builds
 * for each Location_ID_Option value: external id, NPI, GUID and Ignore. Each test writes the
 * option into a fresh AgentInfo, reads it back as a string, and passes it to the static method
 * together with the node name and an id. It then compares the whole message. Init runs before
 * every test, so an option set in one test never leaks into the next.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Common
{  
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.UnitTest;
    using GalraNo.Core;
    using NUnit.Framework;

    [TestFixture]
    public class TestLocationIdOptionAckError
    {
        private LocationIdOptionAckError sut;

        private AgentInfo agentInfo;

        /// <summary>
        /// Node name that every expected message embeds; the method under test receives it
        /// unchanged as its second argument.
        /// </summary>
        private const string node = "AIL.3";

        [SetUp]
        public void Init()
        {
            this.sut = new LocationIdOptionAckError();
            this.agentInfo = Helpers.CreateTestAgentInfo();
        }

        [Test]
        public void TestExternal_Location_ID_Option()
        {
            this.agentInfo.Options["Location_ID_Option"] = new NGValue("External Location ID");

            string expectedMessage = string.Format("{0} location external id {1} does not exist in cross reference table.", node, "externalId");
            // The option is read back through GetString, so this test also relies on NGValue
            // returning the same text it was built with.
            var result = LocationIdOptionAckError.GetLocationIdNotResolvedErrorMessage(this.agentInfo.Options["Location_ID_Option"].GetString(), node, "externalId");
            Assert.AreEqual(result, expectedMessage);
        }

        [Test]
        public void Test_Location_NPI_Option()
        {
            this.agentInfo.Options["Location_ID_Option"] = new NGValue("Location NPI");

            string expectedMessage = string.Format("{0} location NPI {1} does not exist in location table.", node, "NPI");
            var result = LocationIdOptionAckError.GetLocationIdNotResolvedErrorMessage(this.agentInfo.Options["Location_ID_Option"].GetString(), node, "NPI");
            Assert.AreEqual(result, expectedMessage);
        }

        [Test]
        public void Test_Location_Guid_Option()
        {
            this.agentInfo.Options["Location_ID_Option"] = new NGValue("Location GUID");

            var locationId = new System.Guid().ToString();
            string expectedMessage = string.Format("{0} location id {1} is not a valid Guid, please use location cross reference.", node, locationId);
            var result = LocationIdOptionAckError.GetLocationIdNotResolvedErrorMessage(this.agentInfo.Options["Location_ID_Option"].GetString(), node, locationId);
            Assert.AreEqual(result, expectedMessage);
        }

        [Test]
        public void Test_Location_Ignore_Option()
        {
            this.agentInfo.Options["Location_ID_Option"] = new NGValue("Ignore");

            var locationId = new System.Guid().ToString();
            // Unlike the other three cases, the Ignore message carries only the node and not the
            // id, so the id passed in does not appear in the result.
            string expectedMessage = string.Format("The Ignore option for location Id processing is not a valid Option for {0} field", node);
            var result = LocationIdOptionAckError.GetLocationIdNotResolvedErrorMessage(this.agentInfo.Options["Location_ID_Option"].GetString(), node, locationId);
            Assert.AreEqual(result, expectedMessage);
        }
    }
}

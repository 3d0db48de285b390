/*
 * Checks RxNormCodeLookup using the agent UnitTests_XDSMS_Export, which must already exist. One
 * code must map to a given ingredient entry. Another code goes through GetRxNormForUniiCode. An
 * unknown code must yield null. A helper database client is opened and checked for a connection
 * before each test and disposed after it.
 */
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Common
{
    [TestFixture]
    public class TestRxNormCodeLookup
    {
        private DatabaseClient databaseClient;
        private AgentInfo agentInfo;

        [SetUp]
        public void Init()
        {
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent("UnitTests_XDSMS_Export");

            databaseClient = GalraNo.Interfaces.UnitTest.DBHelpers.CreateDBHelpersDatabaseClient();
            Assert.IsTrue(databaseClient.IsConnected);
        }


        [TearDown]
        public void TearDown()
        {
            if (databaseClient != null)
            {
                databaseClient.Dispose();
                databaseClient = null;
            }
        }
        
        [Test]
        public void ValidSingleMapping()
        {
            var rxNormLookup = new RxNormCodeLookup(agentInfo);
            // The result is keyed by MedicationType, and its Ingredient entry must carry code
            // 847628.
            var rxNormCodes = rxNormLookup.GetRxNormCode("00338011404");
            Assert.AreEqual("847628", rxNormCodes[RxNormCodeLookup.MedicationType.Ingredient].Code);  // Ingredient
        }

        [Test]
        public void ValidUniiMapping()
        {
            var rxNormLookup = new RxNormCodeLookup(agentInfo);
            var rxNormCode = rxNormLookup.GetRxNormForUniiCode("00OT1QX5U4");
            Assert.AreEqual("8604", rxNormCode.Code);  // Ingredient
        }


        [Test]
        public void InvalidMapping()
        {
            var rxNormLookup = new RxNormCodeLookup(agentInfo);
            var rxNormCodes = rxNormLookup.GetRxNormCode("ABC123");
            // An unmatched code gives null rather than an empty result, so callers have to check
            // for null before indexing by MedicationType.
            Assert.IsTrue(rxNormCodes == null);  
        }
    }
}

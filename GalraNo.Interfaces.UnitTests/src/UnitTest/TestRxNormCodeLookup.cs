/*
 * Integration tests for RxNormCodeLookup: each test builds the lookup from agent info and checks
 * the codes it returns for fixed input codes. Before each test, Init loads an existing agent by
 * name and opens a database client, and TearDown disposes that client afterwards.
 */
using GalraNo.Data;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Services;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.Configuration.Preferences;
using GalraNo.Interfaces.Common.Data;
using GalraNo.Interfaces.Controls.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Enums;
using GalraNo.Interfaces.MRI;
using GalraNo.Interfaces.MRI.Data;
using GalraNo.Interfaces.MRI.EventArg;
using GalraNo.Interfaces.MRI.Interface.Interface;
using GalraNo.Interfaces.MRI.MessageDefs;
using GalraNo.Interfaces.Tool;
using GalraNo.Interfaces.Windows.Services;

using NUnit.Framework;

using QueueManagerUI;

using DataException = GalraNo.Hie.Core.DataException;

namespace GalraNo.Interfaces.UnitTest {
    [TestFixture]
    public class TestRxNormCodeLookup {
        private DatabaseClient databaseClient;
        private AgentInfo agentInfo;

        #region setup/teardown
        [SetUp]
        public void Init() {
            agentInfo = Helpers.InitExistingAgent("UnitTests_XDSMS_Export");
            databaseClient = DBHelpers.CreateDBHelpersDatabaseClient();

            // A missing connection fails the test during setup, so a lookup result is never judged
            // without a connected database.
            Assert.IsTrue(databaseClient.IsConnected);
        }

        [TearDown]
        public void TearDown() {
            // The check matters because SetUp can throw before the client is assigned, and NUnit
            // still runs TearDown.
            if (databaseClient != null) {
                databaseClient.Dispose();
                // Clearing the field means a later TearDown after a failed SetUp finds null and
                // does not dispose the same client twice.
                databaseClient = null;
            }
        }

        #endregion

        [Test]
        public void ValidSingleMapping() {
            var target = new RxNormCodeLookup(agentInfo);

            var result = target.GetRxNormCode("00338011404");
            // The result is indexed by MedicationType, and only the Active entry's code is checked
            // here.
            Assert.AreEqual("847628", result[RxNormCodeLookup.MedicationType.Active].Code);
        }

        [Test]
        public void ValidUniiMapping() {
            var target = new RxNormCodeLookup(agentInfo);

            var result = target.GetRxNormForUniiCode("00OT1QX5U4");
            // The UNII lookup returns a single entry with a Code rather than a collection keyed by
            // medication type.
            Assert.AreEqual("8604", result.Code);

        }

        [Test]
        public void InvalidMapping() {
            var target = new RxNormCodeLookup(agentInfo);

            var result = target.GetRxNormCode("ABC123");
            // An unknown code must give null, not an empty collection, so callers have to
            // null-check before indexing.
            Assert.IsTrue(result == null);
        }

    }
}

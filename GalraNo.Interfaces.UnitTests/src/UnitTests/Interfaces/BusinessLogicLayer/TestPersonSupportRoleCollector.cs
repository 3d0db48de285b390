/*
 * NUnit tests for PersonSupportRoleCollector. Init runs before each test and builds an inbound,
 * synchronous XML AgentInfo with practice, enterprise and cross-reference options, plus an iREM
 * whose header carries a PatientAdmin purpose, active practice 0001 and enterprise 00001. Each
 * test adds a patient, an encounter and a PatientAdmin queue entry, then stores one or two
 * person-support records, each with its own SupportRoleCollection. It runs Collect on the queue
 * entry and counts the personSupportRole and nested supportRole nodes. TearDown removes patients
 * by the shared last name.
 */
using System;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using GalraNo.Interfaces.UnitTests;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    [TestFixture]
    public class TestPersonSupportRoleCollector
    {
        private AgentInfo agentInfo;
        private EZiREM iREM;
        [TearDown]
        public void TearDown()
        {
            // Both tests add their patient under Helpers.LastName, so removing by that name clears
            // the rows each test created.
            DBHelpers.RemovePatient(Helpers.LastName);
        }

        [SetUp]
        public void Init()
        {

            // A new AgentInfo is built for every test from the DSN and credentials held by
            // DBInfo.Instance, so option changes do not carry over between tests.
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(),
                    DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.inbound, AgentBehaviorInfo.DTLFormatEnum.XML, AgentBehaviorInfo.ProcessingTypeEnum.Synchronous);

            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Enterprise_Id"] = new NGValue("00001");
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            agentInfo.Options["Enable_Advanced_Audit"] = Helpers.ngNo;
            agentInfo.Options["Practice_Options"] = new NGValue("DefaultPractice");
            agentInfo.Options["Use_Mstr_List_Xref"] = Helpers.ngNo;
            agentInfo.Options["Use_Code_Xref"] = Helpers.ngNo;

            iREM = new EZiREM(agentInfo);
            // The purpose is PatientAdmin, the same purpose the tests pass to AddQueueEntry.
            iREM.SetNodeValue("/iREM/header/purpose", Purpose.PatientAdmin.ToString());
            // The practice and enterprise ids written here match the Practice_Id and Enterprise_Id
            // options set above.
            EZNode node = iREM.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", "0001");
            node.SetAttribute("active", "Y");
            iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");

        }

        [Test]
        public void TestPersonSupportRoleCollector_OneSupport_TwoRoles()
        {
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonSupportRoleCollector_OneSupport_TwoRoles");
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.PatientAdmin);
            QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
            QueueEntry qEntry = queueEntryCollection[0];

            // One Guid serves as the collection key, as each role's SupportRoleId, and as the id
            // passed to AddPersonSupportRole, which ties both roles to a single support record.
            Guid socialHistoryId = Guid.NewGuid();
            SupportRoleCollection supportRoleCollection = new SupportRoleCollection(agentInfo, socialHistoryId);

            SupportRole supportRole = supportRoleCollection.New();
            supportRole.SupportRoleId = socialHistoryId;
            supportRole.SupportRoleCode = "01";
            supportRole.CreatedBy = 0;
            supportRole.ModifiedBy = 0;

            SupportRole supportRole2 = supportRoleCollection.New();
            supportRole2.SupportRoleId = socialHistoryId;
            supportRole2.SupportRoleCode = "03";
            supportRole2.CreatedBy = 0;
            supportRole2.ModifiedBy = 0;

            // New() creates the roles, but they are added to the collection explicitly before the
            // collection is stored.
            supportRoleCollection.AddToCollection(supportRole);
            supportRoleCollection.AddToCollection(supportRole2);
            DBHelpers.AddPersonSupportRole(agentInfo, personId, "0001",
                "TestPersonSupportRoleCollector_OneSupport_TwoRoles", supportRoleCollection, socialHistoryId);

            PersonSupportRoleCollector personSupportCollector = new PersonSupportRoleCollector(agentInfo);
            personSupportCollector.Collect(iREM, qEntry);

            int personSupportCount = iREM.GetNodes("/iREM/demographics/personSupportRoles/personSupportRole").Count;
            // One support record with roles "01" and "03" should give one personSupportRole
            // holding two supportRole nodes.
            Assert.That(personSupportCount, Is.EqualTo(1));
            personSupportCount = iREM.GetNodes("/iREM/demographics/personSupportRoles/personSupportRole/supportRoles/supportRole").Count;
            Assert.That(personSupportCount, Is.EqualTo(2));
        }

        [Test]
        public void TestPersonSupportRoleCollector_TwoSupport_TwoRoles()
        {
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestPersonSupportRoleCollector_TwoSupport_TwoRoles");
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.PatientAdmin);
            QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
            QueueEntry qEntry = queueEntryCollection[0];

            Guid socialHistoryId = Guid.NewGuid();
            SupportRoleCollection supportRoleCollection = new SupportRoleCollection(agentInfo, socialHistoryId);

            SupportRole supportRole = supportRoleCollection.New();
            supportRole.SupportRoleId = socialHistoryId;
            supportRole.SupportRoleCode = "01";
            supportRole.CreatedBy = 0;
            supportRole.ModifiedBy = 0;

            SupportRole supportRole2 = supportRoleCollection.New();
            supportRole2.SupportRoleId = socialHistoryId;
            supportRole2.SupportRoleCode = "03";
            supportRole2.CreatedBy = 0;
            supportRole2.ModifiedBy = 0;

            supportRoleCollection.AddToCollection(supportRole);
            supportRoleCollection.AddToCollection(supportRole2);
            DBHelpers.AddPersonSupportRole(agentInfo, personId, "0001",
                "TestPersonSupportRoleCollector_TwoSupport_TwoRoles", supportRoleCollection, socialHistoryId);

            // A fresh Guid and collection make a second, separate support record for the same
            // person, carrying only role "02".
            socialHistoryId = Guid.NewGuid();
            supportRoleCollection = new SupportRoleCollection(agentInfo, socialHistoryId);

            SupportRole supportRole3 = supportRoleCollection.New();
            supportRole3.SupportRoleId = socialHistoryId;
            supportRole3.SupportRoleCode = "02";
            supportRole3.CreatedBy = 0;
            supportRole3.ModifiedBy = 0;

            supportRoleCollection.AddToCollection(supportRole3);

            DBHelpers.AddPersonSupportRole(agentInfo, personId, "0001",
                "TestPersonSupportRoleCollector_TwoSupport_TwoRoles", supportRoleCollection, socialHistoryId);

            PersonSupportRoleCollector personSupportCollector = new PersonSupportRoleCollector(agentInfo);
            personSupportCollector.Collect(iREM, qEntry);

            int personSupportCount = iREM.GetNodes("/iREM/demographics/personSupportRoles/personSupportRole").Count;
            // Two support records should give two personSupportRole nodes: one with two roles and
            // one with one role.
            Assert.That(personSupportCount, Is.EqualTo(2));

            // The order of the two personSupportRole nodes is not fixed, so the XPaths start as a
            // guess and are swapped below; XPath positions are 1-based.
            string supportCollectorWith2NodesXpath = "/iREM/demographics/personSupportRoles/personSupportRole[1]";
            string supportCollectorWith1NodeXpath = "/iREM/demographics/personSupportRoles/personSupportRole[2]";
            // If node [1] has only one supportRole, it must be the record holding "02", so node
            // [2] is the one with two roles.
            if (iREM.GetNodes(supportCollectorWith2NodesXpath + "/supportRoles/supportRole").Count == 1)
            {
                supportCollectorWith2NodesXpath = "/iREM/demographics/personSupportRoles/personSupportRole[2]";
                supportCollectorWith1NodeXpath = "/iREM/demographics/personSupportRoles/personSupportRole[1]";
            }

            personSupportCount = iREM.GetNodes(supportCollectorWith2NodesXpath + "/supportRoles/supportRole").Count;
            Assert.That(personSupportCount, Is.EqualTo(2));

            string supportCode1 = "01";
            string supportCode2 = "03";
            // The two roles may also appear in either order, so the expected codes are swapped
            // when the first supportRoleCode is not "01"; for example, if it reads "03", the
            // expectations become "03" then "01".
            if (iREM.GetNodeValue(supportCollectorWith2NodesXpath + "/supportRoles/supportRole[1]/supportRoleCode") != supportCode1)
            {
                supportCode1 = "03";
                supportCode2 = "01";
            }
            Assert.That(supportCode1, Is.EqualTo(iREM.GetNodeValue(supportCollectorWith2NodesXpath + "/supportRoles/supportRole[1]/supportRoleCode")));
            Assert.That(supportCode2, Is.EqualTo(iREM.GetNodeValue(supportCollectorWith2NodesXpath + "/supportRoles/supportRole[2]/supportRoleCode")));

            // The other personSupportRole must hold exactly one supportRole.
            personSupportCount = iREM.GetNodes(supportCollectorWith1NodeXpath + "/supportRoles/supportRole").Count;
            Assert.That(personSupportCount, Is.EqualTo(1));

            // Its single role must be "02", the only code in the second collection.
            Assert.That("02", Is.EqualTo(iREM.GetNodeValue(supportCollectorWith1NodeXpath + "/supportRoles/supportRole[1]/supportRoleCode")));

        }

    }
}

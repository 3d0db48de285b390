/*
 * NUnit tests for AgentLevelAlert, run against an empty subclass, covering XML reading and writing
 * of the agent list and the RemoveAgent and RenameAgent edits. SetUp creates a fresh instance per
 * test, so each test starts from the default state: empty AgentList and EmailRecipients, NoLimit
 * rate and alert type baseAlert. The deserialize tests vary only the agentList node, from absent
 * to three entries, and the serialize tests vary only AgentList, from zero to three names. The
 * edit tests start from a fixed list and check both the count and the order of what remains.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.EmailNotification
{
    using System.Collections.Generic;
    using System.Xml;

    using GalraNo.Interfaces.Common.EmailNotification;

    using NUnit.Framework;

    [TestFixture]
    public class TestAgentLevelAlert
    {
        #region Private Fields

        /// <summary>
        /// Typed as the helper subclass; every test works only through inherited AgentLevelAlert
        /// members.
        /// </summary>
        private AgentLevelAlertTestHelper sut;

        #endregion

        #region Public Methods

        [SetUp]
        public void SetUp()
        {
            this.sut = new AgentLevelAlertTestHelper();
        }

        [Test]
        public void Test_Deserialize_When_Agents_Node_DNE()
        {
            // No agentList element at all; the test expects Deserialize to leave AgentList as an
            // empty list rather than null, since Count is read below.
            string xmlString = "<alert><id>08c2d4b1-92dc-48d7-b63c-ac04328952d5</id><name>Fizzy</name><alertType>baseAlert</alertType><fireRate>0</fireRate><emails><email>user1@mail.example</email><email>user2@mail.example</email></emails></alert>";

            var document = new XmlDocument();
            document.LoadXml(xmlString);

            var root = document.FirstChild;
            this.sut.Deserialize(root);

            Assert.AreEqual(this.sut.Id.ToString(), "08c2d4b1-92dc-48d7-b63c-ac04328952d5");
            Assert.AreEqual(this.sut.Name, "Fizzy");
            // alertType is taken from the XML as written, here baseAlert.
            Assert.AreEqual(this.sut.AlertType, "baseAlert");
            // fireRate 0 reads back as NoLimit.
            Assert.AreEqual(this.sut.RateLimit, FireRateLimits.NoLimit);

            // Emails are kept in document order, as indexes 0 and 1 show.
            Assert.AreEqual(this.sut.EmailRecipients.Count, 2);
            Assert.AreEqual(this.sut.EmailRecipients[0], "user1@mail.example");
            Assert.AreEqual(this.sut.EmailRecipients[1], "user2@mail.example");

            Assert.AreEqual(this.sut.AgentList.Count, 0);
        }

        [Test]
        public void Test_Deserialize_When_Agents_Node_Is_Empty()
        {
            // An agentList element with no children must give the same empty list as the absent
            // case.
            string xmlString = "<alert><id>08c2d4b1-92dc-48d7-b63c-ac04328952d5</id><name>Fizzy</name><alertType>baseAlert</alertType><fireRate>0</fireRate><emails><email>user1@mail.example</email><email>user2@mail.example</email></emails><agentList></agentList></alert>";

            var document = new XmlDocument();
            document.LoadXml(xmlString);

            var root = document.FirstChild;
            this.sut.Deserialize(root);

            Assert.AreEqual(this.sut.Id.ToString(), "08c2d4b1-92dc-48d7-b63c-ac04328952d5");
            Assert.AreEqual(this.sut.Name, "Fizzy");
            Assert.AreEqual(this.sut.AlertType, "baseAlert");
            Assert.AreEqual(this.sut.RateLimit, FireRateLimits.NoLimit);

            Assert.AreEqual(this.sut.EmailRecipients.Count, 2);
            Assert.AreEqual(this.sut.EmailRecipients[0], "user1@mail.example");
            Assert.AreEqual(this.sut.EmailRecipients[1], "user2@mail.example");

            Assert.AreEqual(this.sut.AgentList.Count, 0);
        }

        [Test]
        public void Test_Deserialize_When_Agents_Node_Has_One_Element()
        {
            string xmlString = "<alert><id>08c2d4b1-92dc-48d7-b63c-ac04328952d5</id><name>Fizzy</name><alertType>baseAlert</alertType><fireRate>0</fireRate><emails><email>user1@mail.example</email><email>user2@mail.example</email></emails><agentList><agent>Tree1</agent></agentList></alert>";

            var document = new XmlDocument();
            document.LoadXml(xmlString);

            var root = document.FirstChild;
            this.sut.Deserialize(root);

            Assert.AreEqual(this.sut.Id.ToString(), "08c2d4b1-92dc-48d7-b63c-ac04328952d5");
            Assert.AreEqual(this.sut.Name, "Fizzy");
            Assert.AreEqual(this.sut.AlertType, "baseAlert");
            Assert.AreEqual(this.sut.RateLimit, FireRateLimits.NoLimit);

            Assert.AreEqual(this.sut.EmailRecipients.Count, 2);
            Assert.AreEqual(this.sut.EmailRecipients[0], "user1@mail.example");
            Assert.AreEqual(this.sut.EmailRecipients[1], "user2@mail.example");

            Assert.AreEqual(this.sut.AgentList.Count, 1);
            Assert.AreEqual(this.sut.AgentList[0], "Tree1");
        }

        [Test]
        public void Test_Deserialize_When_Agents_Node_Has_Three_Elements()
        {
            // Three agent elements must come back in document order.
            string xmlString = "<alert><id>08c2d4b1-92dc-48d7-b63c-ac04328952d5</id><name>Fizzy</name><alertType>baseAlert</alertType><fireRate>0</fireRate><emails><email>user1@mail.example</email><email>user2@mail.example</email></emails><agentList><agent>Tree1</agent><agent>R2</agent><agent>Fish</agent></agentList></alert>";

            var document = new XmlDocument();
            document.LoadXml(xmlString);

            var root = document.FirstChild;
            // Id is parsed from text into a Guid, so its ToString must reproduce the same
            // lowercase hyphenated form checked below.
            this.sut.Deserialize(root);

            Assert.AreEqual(this.sut.Id.ToString(), "08c2d4b1-92dc-48d7-b63c-ac04328952d5");
            Assert.AreEqual(this.sut.Name, "Fizzy");
            Assert.AreEqual(this.sut.AlertType, "baseAlert");
            Assert.AreEqual(this.sut.RateLimit, FireRateLimits.NoLimit);

            Assert.AreEqual(this.sut.EmailRecipients.Count, 2);
            Assert.AreEqual(this.sut.EmailRecipients[0], "user1@mail.example");
            Assert.AreEqual(this.sut.EmailRecipients[1], "user2@mail.example");

            Assert.AreEqual(this.sut.AgentList.Count, 3);
            Assert.AreEqual(this.sut.AgentList[0], "Tree1");
            Assert.AreEqual(this.sut.AgentList[1], "R2");
            Assert.AreEqual(this.sut.AgentList[2], "Fish");
        }

        [Test]
        public void Test_Serialize_When_Agents_List_Is_Empty()
        {
            // Only Id and Name are set; the rest stay at their defaults, which the expected string
            // shows as fireRate 0, alertType baseAlert and self-closing emails and agentList
            // elements.
            this.sut.Id = new System.Guid("08c2d4b1-92dc-48d7-b63c-ac04328952d5");
            this.sut.Name = "Quark";

            var document = new System.Xml.XmlDocument();
            var alertNode = this.sut.Serialize(document);

            // An empty list is still written as an agentList element rather than left out, and the
            // deserialize tests show that such an element reads back as an empty list.
            Assert.AreEqual(alertNode.OuterXml, "<alert><id>08c2d4b1-92dc-48d7-b63c-ac04328952d5</id><name>Quark</name><alertType>baseAlert</alertType><fireRate>0</fireRate><emails /><agentList /></alert>");
        }

        [Test]
        public void Test_Serialize_When_Agents_List_Has_One_Agent()
        {
            this.sut.Id = new System.Guid("08c2d4b1-92dc-48d7-b63c-ac04328952d5");
            this.sut.Name = "Quark";

            this.sut.AgentList = new List<string> { "Cone" };

            var document = new System.Xml.XmlDocument();
            var alertNode = this.sut.Serialize(document);

            Assert.AreEqual(alertNode.OuterXml, "<alert><id>08c2d4b1-92dc-48d7-b63c-ac04328952d5</id><name>Quark</name><alertType>baseAlert</alertType><fireRate>0</fireRate><emails /><agentList><agent>Cone</agent></agentList></alert>");
        }

        [Test]
        public void Test_Serialize_When_Agents_List_Has_Three_Agents()
        {
            this.sut.Id = new System.Guid("08c2d4b1-92dc-48d7-b63c-ac04328952d5");
            this.sut.Name = "Quark";

            // Names must be written as agent elements in list order.
            this.sut.AgentList = new List<string> { "Cone", "Waffle", "Sugar" };

            var document = new System.Xml.XmlDocument();
            var alertNode = this.sut.Serialize(document);

            Assert.AreEqual(alertNode.OuterXml, "<alert><id>08c2d4b1-92dc-48d7-b63c-ac04328952d5</id><name>Quark</name><alertType>baseAlert</alertType><fireRate>0</fireRate><emails /><agentList><agent>Cone</agent><agent>Waffle</agent><agent>Sugar</agent></agentList></alert>");
        }

        [Test]
        public void Test_Remove_Agent_With_Blank_List()
        {
            // Removing from an empty list is a no-op and must not throw.
            this.sut.RemoveAgent("agent1");

            Assert.AreEqual(this.sut.AgentList.Count, 0);
        }

        [Test]
        public void Test_Remove_Agent_When_Agent_Isnt_In_List()
        {
            this.sut.AgentList = new List<string>() { "1", "2", "3" };

            // A name not in the list leaves all three entries in place and in order.
            this.sut.RemoveAgent("4");

            Assert.AreEqual(this.sut.AgentList.Count, 3);
            Assert.AreEqual(this.sut.AgentList[0], "1");
            Assert.AreEqual(this.sut.AgentList[1], "2");
            Assert.AreEqual(this.sut.AgentList[2], "3");
        }

        [Test]
        public void Test_Remove_Agent()
        {
            this.sut.AgentList = new List<string>() { "1", "2", "3" };

            // Removing the first entry shifts the rest down: the list 1,2,3 becomes 2,3.
            this.sut.RemoveAgent("1");

            Assert.AreEqual(this.sut.AgentList.Count, 2);
            Assert.AreEqual(this.sut.AgentList[0], "2");
            Assert.AreEqual(this.sut.AgentList[1], "3");
        }

        [Test]
        public void Test_Rename_Agent_With_Blank_List()
        {
            // Renaming in an empty list adds nothing; the new name only appears when the old one
            // was present.
            this.sut.RenameAgent("agent1", "agent2");

            Assert.AreEqual(this.sut.AgentList.Count, 0);
        }

        [Test]
        public void Test_Rename_Agent_When_Agent_Isnt_In_List()
        {
            this.sut.AgentList = new List<string>() { "1", "2", "3" };

            // Neither the old nor the new name is added when the old name is missing.
            this.sut.RenameAgent("4", "5");

            Assert.AreEqual(this.sut.AgentList.Count, 3);
            Assert.AreEqual(this.sut.AgentList[0], "1");
            Assert.AreEqual(this.sut.AgentList[1], "2");
            Assert.AreEqual(this.sut.AgentList[2], "3");
        }

        [Test]
        public void Test_Rename_Agent_When_New_Name_Already_Exists()
        {
            this.sut.AgentList = new List<string>() { "1", "2", "3" };

            // Renaming 2 to the existing 3 removes 2 and does not add a second 3, so 1,2,3 becomes
            // 1,3 with no duplicate.
            this.sut.RenameAgent("2", "3");

            Assert.AreEqual(this.sut.AgentList.Count, 2);
            Assert.AreEqual(this.sut.AgentList[0], "1");
            Assert.AreEqual(this.sut.AgentList[1], "3");
        }

        [Test]
        public void Test_Rename_Agent()
        {
            this.sut.AgentList = new List<string>() { "1", "2", "3" };

            // The renamed entry is not replaced in place: 2 is removed and radio is appended at
            // the end, so 1,2,3 becomes 1,3,radio.
            this.sut.RenameAgent("2", "radio");

            Assert.AreEqual(this.sut.AgentList.Count, 3);
            Assert.AreEqual(this.sut.AgentList[0], "1");
            Assert.AreEqual(this.sut.AgentList[1], "3");
            Assert.AreEqual(this.sut.AgentList[2], "radio");
        }

        #endregion
    }
}

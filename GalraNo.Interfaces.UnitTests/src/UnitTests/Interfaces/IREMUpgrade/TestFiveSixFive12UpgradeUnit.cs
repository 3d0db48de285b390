/*
 * Runs FiveSixFive12UpgradeUnit over an embedded iREM after registering that iREM in the agent
 * queue. It then checks that the first document gained a documentHeader whose child values are
 * built from patient demographics. SetUp runs in a fixed order: load the resource, configure the
 * existing agent's options, add a queue row holding the XML text, then execute the unit with that
 * row's id. The data test rebuilds each expected header string from the upgraded document itself
 * and compares it with what the unit wrote.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.ProgressReporters;
using System.Xml.Linq;
using GalraNo.Interfaces.IREMUpgrade.UpgradeUnits.FiveSixFive;
using GalraNo.Interfaces.IREMUpgrade.UpgradeUnits;
using NUnit.Framework;
using GalraNo.Hie.Configuration.Versioning;
using System.Collections;

namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade
{
    [TestFixture]
    public class TestFiveSixFive12UpgradeUnit
    {
        private XDocument iRem;
        private List<UpgradeActivity> upgradeActivities;
        private AgentInfo agentInfo;
        private Guid queueID;

        [SetUp]
        public void Init()
        {
            iRem = IREMUpgradeHelper.LoadIREMDocumentFromResource("GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.IREM565-11.xml");

            // SetupAgentOptions must precede AddQueueEntry, which reads agentInfo. AddQueueEntry
            // must precede RunAgent, which sends queueID.
            SetupAgentOptions();
            AddQueueEntry();
            RunAgent();
        }

        private void AddQueueEntry()
        {
            // Stores the iREM's XML text as a queue entry with purpose CreateEncounterFromHL7 and
            // empty Guids for the other two ids. The returned id is later passed to Execute.
            queueID = DBHelpers.AddQueueEntry(agentInfo, Guid.Empty, Guid.Empty, Purpose.CreateEncounterFromHL7, iRem.ToString());
        }
  
        private void SetupAgentOptions()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            agentInfo.Options["Use_Doc_Xref"] = new NGValue("Yes");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");
            agentInfo.Options["Lock_New_Visit"] = new NGValue("No");

            // Document_Header_Fields takes an ArrayList of field names wrapped in a single
            // NGValue.
            ArrayList options = new ArrayList() { "NAME", "OTHERIDNUMBER", "EXTPATIENTID", "ENCOUNTERDATE", "DESCRIPTION" };
            agentInfo.Options["Document_Header_Fields"] = new NGValue(options);

            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
        }
        private void RunAgent()
        {
            SendMessage();
        }

        public void SendMessage()
        {
            FiveSixFive12UpgradeUnit upgradeUnit = new FiveSixFive12UpgradeUnit();

            List<DocumentWithMetadata> documents = new List<DocumentWithMetadata>
            {
                new DocumentWithMetadata(iRem) { DocumentType = VersionedDocumentType.iREM }
            };

            // Passing queueID ties this run to the queue row added in AddQueueEntry.
            upgradeActivities =
                upgradeUnit.Execute(documents,new NullProgressReporter(), queueID.ToString());
        }

        [TearDown]
        public void TearDown()
        {

        }

        [Test]
        public void Test_No_Failures()
        {
            Assert.IsTrue(
                upgradeActivities.TrueForAll(
                    upgradeActivity => upgradeActivity.ActivityIndicator != ActivityIndicator.Failure));
        }

        [Test]
        public void Test_Upgrade_Activities_Run()
        {
            Assert.IsTrue(upgradeActivities.Count > 0);
        }

        [Test]
        public void Test_Minor_Version_Updated_Correctly()
        {
            // Uses the same exact double comparison as the 11 fixture, here against 1.2.
            Assert.IsTrue(IREMUpgradeHelper.GetIREMVersion(iRem) == 1.2);
        }


        [Test]
        public void Test_CodeBase_Version_Updated_Correctly()
        {
            Assert.IsTrue(IREMUpgradeHelper.GetCodeBaseVersion(iRem).ToString() == "5.6.5");
        }

        [Test]
        public void Test_New_DocHeader_Node_Added_Correctly()
        {
            // Element follows only the first encounter and its first document. A missing step
            // throws NullReferenceException instead of failing the assert.
            Assert.IsNotNull(iRem.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader"));
            Assert.IsNotNull(iRem.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").Element("patientNameHeader"));
            Assert.IsNotNull(iRem.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").Element("patientDobHeader"));
            Assert.IsNotNull(iRem.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").Element("descriptionHeader"));
        }

        [Test]
        public void Test_New_DocHeader_Node_Data_Added_Correctly()
        {
            // Every expected header uses the pattern "Label: value. " with a trailing space. These
            // two defaults are replaced below before they are asserted.
            string patientOtherIdHeaderElementValue = String.Format("OtherIdNumber: {0}. ", String.Empty);
            string patientExternalIdHeaderElementValue = String.Format("ExternalPatientId: {0}. ", String.Empty);
            string middleName = String.Empty;

            // The expected date and description come straight from patientInfo/dob and the first
            // document's description. The test therefore holds for any resource values, as long as
            // the unit copies them verbatim into the label format.
            string patientDbHeaderElementValue = String.Format("DateOfBirth: {0}. ", iRem.Element("iREM").Element("demographics").Element("patientInfo").Element("dob").Value);
            string descriptionHeaderElementValue = String.Format("Description: {0}. ", iRem.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("description").Value);

            // An absent middleName leaves an empty string, so first name A and last name B give
            // "Name: A  B. " with two spaces between the names.
            if (iRem.Element("iREM").Element("demographics").Element("patientInfo").Element("name").Element("middleName") != null)
            {
                middleName = iRem.Element("iREM").Element("demographics").Element("patientInfo").Element("name").Element("middleName").Value;
            }
            string patientNameHeaderElementValue = String.Format("Name: {0} {1} {2}. ",
                iRem.Element("iREM").Element("demographics").Element("patientInfo").Element("name").Element("firstName").Value,
                middleName,
                iRem.Element("iREM").Element("demographics").Element("patientInfo").Element("name").Element("lastName").Value);

            Assert.That(iRem.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").Element("patientNameHeader").Value,
                Is.EqualTo(patientNameHeaderElementValue));
            Assert.That(iRem.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").Element("patientDobHeader").Value,
                Is.EqualTo(patientDbHeaderElementValue));
            Assert.That(iRem.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").Element("descriptionHeader").Value,
                Is.EqualTo(descriptionHeaderElementValue));

            // The other-id and external-id headers are checked only when the source has
            // ids/ngOtherID or ids/externalID/id. Otherwise their presence in documentHeader is
            // not tested.
            if (iRem.Element("iREM").Element("demographics").Element("patientInfo").Element("ids") != null)
            {
                if (iRem.Element("iREM").Element("demographics").Element("patientInfo").Element("ids").Element("ngOtherID") != null)
                {
                    patientOtherIdHeaderElementValue = String.Format("OtherIdNumber: {0}. ",
                        iRem.Element("iREM").Element("demographics").Element("patientInfo").Element("ids").Element("ngOtherID").Value);

                    Assert.That(iRem.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").Element("patientOtherIdHeader").Value,
                        Is.EqualTo(patientOtherIdHeaderElementValue));
                }

                // Both externalID and its id child must exist, since the expected value reads the
                // id text.
                if (iRem.Element("iREM").Element("demographics").Element("patientInfo").Element("ids").Element("externalID") != null &&
                    iRem.Element("iREM").Element("demographics").Element("patientInfo").Element("ids").Element("externalID").Element("id") != null)
                {
                    patientExternalIdHeaderElementValue = String.Format("ExternalPatientId: {0}. ",
                        iRem.Element("iREM").Element("demographics").Element("patientInfo").Element("ids").Element("externalID").Element("id").Value);

                    Assert.That(iRem.Element("iREM").Element("encounters").Element("encounter").Element("documents").Element("document").Element("documentHeader").Element("patientExternalIdHeader").Value,
                    Is.EqualTo(patientExternalIdHeaderElementValue));
                }
            }
        }      
    }
}

/*
 * Checks that XacmlFormatter turns a patient's consent in an iREM into an XACML policy document,
 * and that it rejects consents it cannot express. Setup runs once per fixture and builds three
 * iREMs for the same patient and practice. They differ only in the consent loaded: one permit
 * consent, one unspecified consent, or two permit consents. Each test creates its own formatter
 * and empty EZDom, calls Format, and inspects the resulting XML or the exception thrown. The iREMs
 * are shared, so a test that changed one would affect the tests after it.
 */
using System;
using System.Xml;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.Xacml;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using Helpers = GalraNo.Interfaces.UnitTest.Helpers;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestXacmlFormatter
    {
        /// <summary>
        /// Created once in Setup and shared by every test, unlike a per-test SetUp.
        /// </summary>
        private Common.AgentInfo agentInfo;

        private EZiREM ezIRemYesNo;
        private EZiREM ezIRemUnspecified;
        private EZiREM ezIRemMultiplePolicies;
        /// <summary>
        /// One person ID shared by all three iREMs; the first test expects it in the policy's
        /// resource match.
        /// </summary>
        private Guid personId;

        [TestFixtureSetUp]
        public void Setup()
        {
            // Uses the Xml DTL format and ServiceQueue processing, with connection details taken
            // from DBInfo.
            agentInfo = new Common.AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions() as IConfiguration,
                                           DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                                           AgentBehaviorInfo.DirectionEnum.Both, AgentBehaviorInfo.DTLFormatEnum.Xml, AgentBehaviorInfo.ProcessingTypeEnum.ServiceQueue);

                        agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["Export_Billable_Encounter"] = new NGValue("No");
            agentInfo.Options["Export_Clinical_Encounter"] = new NGValue("Yes");
            agentInfo.Options["External_System_Name"] = new NGValue("Roche Diagnostics ACCU-CHEK Meter");


            personId = Guid.NewGuid();
            Guid practiceId = Guid.NewGuid();
            ezIRemYesNo = new EZiREM(agentInfo);
            iREMHelpers.LoadTestPatient(ezIRemYesNo, personId, practiceId);
            // Setting the header purpose to Xacml marks the iREM for this formatter.
            ezIRemYesNo.SetNodeValue("/iREM/header/purpose", Common.Purpose.Xacml.ToString());
            

            var nodeRoot = ezIRemYesNo.GetNode("/iREM/demographics/patientInfo");
            // Writes the same personId as the person number, which is the value the first test
            // reads back.
            nodeRoot.SetNodeValue("ids/personNumber", personId.ToString());

            var practice = ezIRemYesNo.GetNode("/iREM/header/practices/practice[@active ='Y']/id");
            // Each iREM gets new random external IDs for the active practice and for the
            // enterprise; no test asserts on them.
            practice.SetAttribute("externalID", Guid.NewGuid().ToString());
            var enterprise = ezIRemYesNo.GetNode("/iREM/header/enterprise/id");
            enterprise.SetAttribute("externalID", Guid.NewGuid().ToString());
            
            
            // The consent is loaded last, after the patient, purpose and IDs are in place.
            iREMHelpers.LoadTestPermitConsent(ezIRemYesNo);

            ezIRemUnspecified = new EZiREM(agentInfo);
            iREMHelpers.LoadTestPatient(ezIRemUnspecified, personId, practiceId);
            ezIRemUnspecified.SetNodeValue("/iREM/header/purpose", Common.Purpose.Xacml.ToString());


            nodeRoot = ezIRemUnspecified.GetNode("/iREM/demographics/patientInfo");
            nodeRoot.SetNodeValue("ids/personNumber", personId.ToString());

            practice = ezIRemUnspecified.GetNode("/iREM/header/practices/practice[@active ='Y']/id");
            practice.SetAttribute("externalID", Guid.NewGuid().ToString());
            enterprise = ezIRemUnspecified.GetNode("/iREM/header/enterprise/id");
            enterprise.SetAttribute("externalID", Guid.NewGuid().ToString());
            
            // Loads a consent whose value the formatter cannot map, which triggers the "Consent
            // value is not supported" error.
            iREMHelpers.LoadTestUnspecifiedConsent(ezIRemUnspecified);

            ezIRemMultiplePolicies = new EZiREM(agentInfo);
            iREMHelpers.LoadTestPatient(ezIRemMultiplePolicies, personId, practiceId);
            ezIRemMultiplePolicies.SetNodeValue("/iREM/header/purpose", Common.Purpose.Xacml.ToString());
            

            nodeRoot = ezIRemMultiplePolicies.GetNode("/iREM/demographics/patientInfo");
            nodeRoot.SetNodeValue("ids/personNumber", personId.ToString());

            practice = ezIRemMultiplePolicies.GetNode("/iREM/header/practices/practice[@active ='Y']/id");
            practice.SetAttribute("externalID", Guid.NewGuid().ToString());
            enterprise = ezIRemMultiplePolicies.GetNode("/iREM/header/enterprise/id");
            enterprise.SetAttribute("externalID", Guid.NewGuid().ToString());
            iREMHelpers.LoadTestPermitConsent(ezIRemMultiplePolicies);
            // Loading the permit consent a second time gives this iREM two policies, which the
            // formatter must refuse.
            iREMHelpers.LoadTestPermitConsent(ezIRemMultiplePolicies);
        }

        [TestFixtureTearDown]
        public void TearDown()
        {
            if (agentInfo == null)
                return;

            agentInfo.Dispose();
            agentInfo = null;
        }

        [Test]
        public void ShouldFormatYesNoXacmlDocument()
        {
            XacmlFormatter xacFormatter = new XacmlFormatter(agentInfo);
            EZDom xacmlDoc = new EZDom();
            xacFormatter.Format(xacmlDoc, ezIRemYesNo);

            Console.Write(xacmlDoc.OuterXml);
            
            // The person number is expected as the second attribute, index 1, of the last child
            // under the resource's AttributeValue element.
            Assert.AreEqual(personId.ToString(), xacmlDoc.GetNode("/Policy/Target/Resources/Resource/ResourceMatch/AttributeValue").InnerNode.LastChild.Attributes[1].Value);
            // A single permit consent must produce exactly one Rule element.
            Assert.AreEqual(xacmlDoc.GetNodes("/Policy/Rule").Count, 1);
        }

        [Test]
        public void ShouldIgnoreIfConsentIsUnspecified()
        {
            try
            {
                XacmlFormatter xacFormatter = new XacmlFormatter(agentInfo);
                EZDom xacmlDoc = new EZDom();
                xacFormatter.Format(xacmlDoc, ezIRemUnspecified);
                // Assert.Fail throws an NUnit assertion exception, which the catch below also
                // receives. Its message does not start with the expected text, so the test still
                // fails if Format returns normally.
                Assert.Fail();
            }
            catch (Exception ex)
            {
                Assert.That(ex.Message, Is.StringStarting("Consent value is not supported"));
            }
        }

        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage = "The XacmlFormatter can only process one consent policy")]
        public void Test_ThatAnExceptionIsThrownIfIremHasMultiplePolicies()
        {
            XacmlFormatter xacFormatter = new XacmlFormatter(agentInfo);
            EZDom xacmlDoc = new EZDom();
            xacFormatter.Format(xacmlDoc, ezIRemMultiplePolicies);
        }
    }
}

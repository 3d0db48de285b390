/*
 * Tests how CDAHeaderFormatter fills parts of a CDA header: null-flavor codes for race, second
 * race, ethnicity and language, the document ID check against the active practice, the document
 * classification code, and the author email telecom. One AgentInfo is built once for the whole
 * fixture and shared by two formatters: the plain `sut`, and the `CDAHeaderFormatterTest`
 * subclass, which lets tests inject `iREM` and `ccdDom` and call protected steps. Private steps
 * are reached through reflection helpers at the bottom of the class. Because setup runs once,
 * options and injected documents carry over from one test to the next, so each test sets the
 * inputs it relies on before acting.
 */
using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Interfaces;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Core.Xml;
using System;
using System.Reflection;
using System.Xml;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestCdaHeaderFormatter
    {

        /// <summary>
        /// Created once per fixture and disposed in TearDown; both formatters below hold this same
        /// instance, so option changes made by any test are seen by both.
        /// </summary>
        private AgentInfo agentInfo;
        private CDAHeaderFormatter sut;
        /// <summary>
        /// Subclass instance used whenever a step reads the injected iREM or ccdDom, which `sut`
        /// gives no way to set.
        /// </summary>
        private CDAHeaderFormatterTest cdaHeaderFormatterTest;

        #region | SetUp & TearDown |

        [TestFixtureSetUp]
        public void Setup()
        {
            // The database connection details come from DBInfo, so these tests need a reachable
            // database; the ID lookups in the tests depend on it too.
            agentInfo = new AgentInfo(
                Helpers.agentName,
                Helpers.agentName,
                new SubClassAgentOptions(),
                DBInfo.Instance.DSN,
                DBInfo.Instance.Login,
                DBInfo.Instance.Password);

            // These cross-reference and code-set options are set before either formatter is
            // constructed, so both see them from the start.
            agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("Y");
            agentInfo.Options["Use_Code_Xref"] = new NGValue("Y");
            agentInfo.Options["Mstr_lists_External_System_Name"] = new NGValue("C32");

            // Race and ethnicity both use the CDC race/ethnicity coding system, while language
            // uses the ISO language coding system.
            agentInfo.Options["Code_Set_For_Race"] = new NGValue(CodingSystem.CdcRaceEthnicity.Identifier);

            agentInfo.Options["Code_Set_For_Language"] = new NGValue(CodingSystem.IsoLanguage.Identifier);

            agentInfo.Options["Code_Set_For_Ethnicity"] = new NGValue(CodingSystem.CdcRaceEthnicity.Identifier);

            // `sut` runs the race tests, which receive their input node directly and need no
            // injected document.
            sut = new CDAHeaderFormatter(agentInfo);
            cdaHeaderFormatterTest = new CDAHeaderFormatterTest(agentInfo);
        }

        [TestFixtureTearDown]
        public void TearDown()
        {
            // Skips disposal when setup threw before the AgentInfo was assigned, or when it was
            // already released; nulling it afterwards keeps a repeated call from disposing twice.
            if (agentInfo == null)
                return;

            agentInfo.Dispose();
            agentInfo = null;
        }

        #endregion

        [Test]
        public void TestThatIfRaceIsNull_RaceCodeNodeIsUNK()
        {
            //Arrange
            var unknownRaceID = DBHelpers.GetMstrListsID("race", "Unknown/Not Reported");
            // The race node holds only a raceID, and the patient node starts empty, so any
            // raceCode found afterwards was written by SetRace.
            var raceNode = new EZDom();
            // The ID is looked up by list name and description, so the expected UNK depends on
            // that database row existing with exactly this text.
            raceNode.LoadXml($"<race><raceID>{unknownRaceID}</raceID></race>");
            var patientNode = new EZDom();
            patientNode.LoadXml("<patient></patient>");

            //Act
            SetRace(raceNode.GetNode("/race"), patientNode.GetNode("/patient"));

            //Assert
            Assert.That(patientNode.GetNodeValue("/patient/raceCode/@nullFlavor"), Is.EqualTo("UNK"));
        }

        [Test]
        public void TestThatIfRaceIsGuidDotEmpty_RaceCodeNodeIsUNK()
        {
            //Arrange
            var raceNode = new EZDom();
            // No database lookup is used here: Guid.Empty is expected to get the same UNK null
            // flavor as the looked-up unknown entry.
            raceNode.LoadXml($"<race><raceID>{Guid.Empty}</raceID></race>");
            var patientNode = new EZDom();
            patientNode.LoadXml("<patient></patient>");

            //Act
            SetRace(raceNode.GetNode("/race"), patientNode.GetNode("/patient"));

            //Assert
            Assert.That(patientNode.GetNodeValue("/patient/raceCode/@nullFlavor"), Is.EqualTo("UNK"));
        }

        [Test]
        public void TestThatIfPatientDeclinedToSpecifyRace_RaceCodeNodeIsASKU()
        {
            //Arrange
            var declinedToSpecifyRaceID = DBHelpers.GetMstrListsID("race", "Declined to specify");
            // The declined entry is expected to give ASKU, unlike the unknown entry, which gives
            // UNK.
            var raceNode = new EZDom();
            raceNode.LoadXml($"<race><raceID>{declinedToSpecifyRaceID}</raceID></race>");
            var patientNode = new EZDom();
            patientNode.LoadXml("<patient></patient>");

            //Act
            SetRace(raceNode.GetNode("/race"), patientNode.GetNode("/patient"));

            //Assert
            Assert.That(patientNode.GetNodeValue("/patient/raceCode/@nullFlavor"), Is.EqualTo("ASKU"));
        }

        [Test]
        public void TestThatIfSecondRaceIsNull_RaceCodeNodeIsUNK()
        {
            //Arrange
            var unknownRaceID = DBHelpers.GetMstrListsID("race", "Unknown/Not Reported");
            var raceNode = new EZDom();
            raceNode.LoadXml($"<race><raceID>{unknownRaceID}</raceID></race>");
            var patientNode = new EZDom();
            // Unlike the plain race tests, the patient element declares the HL7 v3 default
            // namespace and the sdtc namespace, because SetSdtcRace writes a prefixed
            // sdtc:raceCode element.
            patientNode.LoadXml("<patient xmlns='urn:hl7-org:v3' xmlns:sdtc='urn:hl7-org:sdtc'></patient>");

            // The manager is built from the document's own NameTable and attached to the EZDom, so
            // namespaced lookups on this patient document can resolve the default prefix.
            var nsmgr = new XmlNamespaceManager(patientNode.NameTable);
            nsmgr.AddNamespace(EZDom.DEFAULT_NAMESPACE_PREFIX, "urn:hl7-org:v3");
            nsmgr.AddNamespace("xmlns:sdtc", "urn:hl7-org:sdtc");
            patientNode.NamespaceManager = nsmgr;

            //Act
            SetSdtcRace(raceNode.GetNode("/race"), patientNode.GetNode("/patient"));

            //Assert
            Assert.That(patientNode.OuterXml, Is.StringContaining("sdtc:raceCode nullFlavor=\"UNK\""));
        }

        [Test]
        public void TestThatIfPatientDeclinedToSpecifySecondRace_RaceCodeNodeIsASKU()
        {
            //Arrange
            var declinedToSpecifyRaceID = DBHelpers.GetMstrListsID("race", "Declined to specify");
            var raceNode = new EZDom();
            raceNode.LoadXml($"<race><raceID>{declinedToSpecifyRaceID}</raceID></race>");
            var patientNode = new EZDom();
            // Same namespaced setup as the previous test; only the looked-up race entry differs,
            // and the expected null flavor changes to ASKU.
            patientNode.LoadXml("<patient xmlns='urn:hl7-org:v3' xmlns:sdtc='urn:hl7-org:sdtc'></patient>");

            var nsmgr = new XmlNamespaceManager(patientNode.NameTable);
            nsmgr.AddNamespace(EZDom.DEFAULT_NAMESPACE_PREFIX, "urn:hl7-org:v3");
            nsmgr.AddNamespace("xmlns:sdtc", "urn:hl7-org:sdtc");
            patientNode.NamespaceManager = nsmgr;

            //Act
            SetSdtcRace(raceNode.GetNode("/race"), patientNode.GetNode("/patient"));

            //Assert
            Assert.That(patientNode.OuterXml, Is.StringContaining("sdtc:raceCode nullFlavor=\"ASKU\""));
        }

        [Test]
        public void TestThatIfEthnicityIsNull_EthnicityCodeNodeIsUNK()
        {
            //Arrange
            var unknownRaceID = DBHelpers.GetMstrListsID("ethnicity", "Unknown / Not Reported");
            // The ethnicity step reads from the formatter's iREM, not from a passed node, so the
            // ID is placed under demographics/patientInfo and the document is injected through
            // SetIrem before the call.
            var ethnicity = new EZiREM(agentInfo);
            ethnicity.LoadXml($"<iREM><demographics><patientInfo><ethnicityID>{unknownRaceID}</ethnicityID></patientInfo></demographics></iREM>");
            // This replaces any iREM left by an earlier test, which matters because the subclass
            // instance is shared across the fixture.
            cdaHeaderFormatterTest.SetIrem(ethnicity);

            var patientNode = new EZDom();
            patientNode.LoadXml("<patient></patient>");

            //Act
            SetPatientEthnicity(patientNode.GetNode("/patient"));

            //Assert
            Assert.That(patientNode.GetNodeValue("/patient/ethnicGroupCode/@nullFlavor"), Is.EqualTo("UNK"));
        }

        [Test]
        public void TestThatIfPatientDeclinedToSpecifyLanguage_LanguageCodeNodeIsASKU()
        {
            //Arrange
            var declinedToSpecifyLanguageID = DBHelpers.GetMstrListsID("language", "Declined to specify");
            var ethnicity = new EZiREM(agentInfo);
            // Same path as the ethnicity tests, but with a languageID element. The expected ASKU
            // lands on languageCommunication/languageCode, a nested element, rather than directly
            // under patient.
            ethnicity.LoadXml($"<iREM><demographics><patientInfo><languageID>{declinedToSpecifyLanguageID}</languageID></patientInfo></demographics></iREM>");
            cdaHeaderFormatterTest.SetIrem(ethnicity);

            var patientNode = new EZDom();
            patientNode.LoadXml("<patient></patient>");
            var patientEzNode = patientNode.GetNode("/patient");

            //Act
            SetPatientLanguage(patientEzNode);

            //Assert
            var languageNodeValue = patientNode.GetNodeValue("/patient/languageCommunication/languageCode/@nullFlavor");
            Assert.That(languageNodeValue, Is.EqualTo("ASKU"));
        }

        [Test]
        public void TestThatIfPatientDeclinedToSpecifyEthnicity_EthnicityCodeNodeIsASKU()
        {
            //Arrange
            var declinedToSpecifyEthnicityID = DBHelpers.GetMstrListsID("ethnicity", "Declined to specify");
            var ethnicity = new EZiREM(agentInfo);
            ethnicity.LoadXml($"<iREM><demographics><patientInfo><ethnicityID>{declinedToSpecifyEthnicityID}</ethnicityID></patientInfo></demographics></iREM>");
            cdaHeaderFormatterTest.SetIrem(ethnicity);

            var patientNode = new EZDom();
            patientNode.LoadXml("<patient></patient>");
            var patientEzNode = patientNode.GetNode("/patient");

            //Act
            SetPatientEthnicity(patientEzNode);

            //Assert
            var languageNodeValue = patientNode.GetNodeValue("/patient/ethnicGroupCode/@nullFlavor");
            Assert.That(languageNodeValue, Is.EqualTo("ASKU"));
        }

        [Test]
        public void TestThatIfEtthnicityIsGuidDotEmpty_EthnicityCodeNodeIsUNK()
        {
            //Arrange
            var emptyEthnicityID = Guid.Empty;
            var ethnicity = new EZiREM(agentInfo);
            // Guid.Empty is expected to map to UNK, not ASKU.
            ethnicity.LoadXml($"<iREM><demographics><patientInfo><ethnicityID>{emptyEthnicityID}</ethnicityID></patientInfo></demographics></iREM>");
            cdaHeaderFormatterTest.SetIrem(ethnicity);

            var patientNode = new EZDom();
            patientNode.LoadXml("<patient></patient>");
            var patientEzNode = patientNode.GetNode("/patient");

            //Act
            SetPatientEthnicity(patientEzNode);

            //Assert
            var languageNodeValue = patientNode.GetNodeValue("/patient/ethnicGroupCode/@nullFlavor");
            Assert.That(languageNodeValue, Is.EqualTo("UNK"));
        }

        [Test]
        public void TestSetDocumentId_FindsExternalIDActivePractice_NoException()
        {
            //Arrange
            var emptyEthnicityID = Guid.Empty;
            var ethnicity = new EZiREM(agentInfo);
            // The practice is active and its id element carries an externalID attribute. The test
            // passes if SetDocumentID throws nothing; it makes no assertion on the output.
            ethnicity.LoadXml($"<iREM><header><practices><practice active='Y'><id externalID='1234'>5</id></practice></practices></header><demographics><patientInfo><ethnicityID>{emptyEthnicityID}</ethnicityID></patientInfo></demographics></iREM>");
            var ccd = new EZDom();
            ccd.LoadXml("<patient></patient>");
            //Act
            cdaHeaderFormatterTest.SetDocumentIdTest(ethnicity, ccd);
        }

        [Test]
        [ExpectedException(ExpectedMessage="Practice 'TestName' is not active. ")]
        public void TestSetDocumentId_DoesntFindExternalIDInactivePractice_Exception()
        {
            //Arrange
            var emptyEthnicityID = Guid.Empty;
            var ethnicity = new EZiREM(agentInfo);
            ethnicity.LoadXml($"<iREM><header><practices><practice active='N'><id externalID='1234'>5</id><name>TestName</name></practice></practices></header><demographics><patientInfo><ethnicityID>{emptyEthnicityID}</ethnicityID></patientInfo></demographics></iREM>");
            var ccd = new EZDom();
            ccd.LoadXml("<patient></patient>");
            //Act
            cdaHeaderFormatterTest.SetDocumentIdTest(ethnicity, ccd);
        }

        [Test]
        [ExpectedException(ExpectedMessage = "Practice '' is not active. ")]
        public void TestSetDocumentId_DoesntFindExternalIDInactivePracticeWithNoName_Exception()
        {
            //Arrange
            var emptyEthnicityID = Guid.Empty;
            var ethnicity = new EZiREM(agentInfo);
            ethnicity.LoadXml($"<iREM><header><practices><practice active='N'><id externalID='1234'>5</id></practice></practices></header><demographics><patientInfo><ethnicityID>{emptyEthnicityID}</ethnicityID></patientInfo></demographics></iREM>");
            var ccd = new EZDom();
            ccd.LoadXml("<patient></patient>");
            //Act
            cdaHeaderFormatterTest.SetDocumentIdTest(ethnicity, ccd);
        }

        [Test]
        [ExpectedException(ExpectedMessage = "For practice '5' ('TestName'), an external ID was not found.  ")]
        public void TestSetDocumentId_NoExternalIDActivePractice_Exception()
        {
            //Arrange
            var emptyEthnicityID = Guid.Empty;
            var ethnicity = new EZiREM(agentInfo);
            ethnicity.LoadXml($"<iREM><header><practices><practice active='Y'><id>5</id><name>TestName</name></practice></practices></header><demographics><patientInfo><ethnicityID>{emptyEthnicityID}</ethnicityID></patientInfo></demographics></iREM>");
            var ccd = new EZDom();
            ccd.LoadXml("<patient></patient>");
            //Act
            cdaHeaderFormatterTest.SetDocumentIdTest(ethnicity, ccd);
        }

        [Test]
        public void Test_SetDocumentClassification_SummurizationOfEpisodeNode()
        {
            //Arrange
            var ccd = new EZDom();
            ccd.LoadXml("<patient></patient>");
            // SetDocumentClassification takes no arguments and works on the injected ccdDom, so
            // the document must be set first.
            cdaHeaderFormatterTest.SetCcdDom(ccd);

            //Act
            cdaHeaderFormatterTest.SetDocumentClassification();

            // The classification is expected to add a code child under the root patient element,
            // with a code attribute holding exactly the value asserted below.
            var canNode = ccd.GetNode("patient/code");
            Assert.IsNotNull(canNode);
            var code = canNode.GetAttributeValue("code");
            Assert.AreEqual("34133-9", code);
        }

        [Test]
        public void TestThatAgentOptionIsYes_EmailIsIncluded()
        {
            //Arrange            
            var ethnicity = new EZiREM(agentInfo);
            // The option is written to the shared AgentInfo and stays set for the tests that
            // follow; both email tests therefore set it themselves before acting.
            agentInfo.Options["Include_Email_In_CCD"] = new NGValue("Yes");
            ethnicity.LoadXml("<iREM><header><user><contactInfo><email>test@mail.example</email></contactInfo></user></header></iREM>");
            var assignedAuthorNode = new EZDom();
            assignedAuthorNode.LoadXml("<assignedAuthor></assignedAuthor>");

            cdaHeaderFormatterTest.SetIrem(ethnicity);

            //Act
            cdaHeaderFormatterTest.SetAssignedAuthorTelecom(assignedAuthorNode.GetNode("/assignedAuthor"));

            //Assert
            Assert.That(assignedAuthorNode.GetNodeValue("/assignedAuthor/telecom/@use"), Is.EqualTo("WP"));
            Assert.That(assignedAuthorNode.GetNodeValue("/assignedAuthor/telecom/@value"), Is.EqualTo("mailto:test@mail.example"));
        }

        [Test]
        public void TestThatAgentOptionIsNo_EmailIsNotInluded()
        {
            //Arrange            
            var ethnicity = new EZiREM(agentInfo);
            // With the option "No", the same email in the input must produce no telecom value; the
            // assertion accepts either a missing attribute or an empty one.
            agentInfo.Options["Include_Email_In_CCD"] = new NGValue("No");
            ethnicity.LoadXml("<iREM><header><user><contactInfo><email>test@mail.example</email></contactInfo></user></header></iREM>");
            var assignedAuthorNode = new EZDom();
            assignedAuthorNode.LoadXml("<assignedAuthor></assignedAuthor>");

            cdaHeaderFormatterTest.SetIrem(ethnicity);

            //Act
            cdaHeaderFormatterTest.SetAssignedAuthorTelecom(assignedAuthorNode.GetNode("/assignedAuthor"));

            //Assert
            Assert.IsNullOrEmpty(assignedAuthorNode.GetNodeValue("/assignedAuthor/telecom/@value"));
        }

        private void SetRace(EZNode raceNode, EZNode patientNode)
        {
            // The lookup needs a non-public instance method with exactly the parameter types
            // (EZNode, EZNode). If the method is renamed or its signature changes, GetMethod
            // returns null and the Invoke call below throws a NullReferenceException rather than
            // failing with a clear message.
            var methodInfo = typeof(CDAHeaderFormatter).GetMethod(
                "SetRace",
                BindingFlags.Instance | BindingFlags.NonPublic,
                null,
                new Type[] { typeof(EZNode), typeof(EZNode) },
                null);
            // Exceptions thrown inside the invoked method reach the caller wrapped in a
            // TargetInvocationException.
            methodInfo.Invoke(sut, new object[] { raceNode, patientNode });
        }

        private void SetSdtcRace(EZNode raceNode, EZNode patientNode)
        {
            var methodInfo = typeof(CDAHeaderFormatter).GetMethod(
                "SetSdtcRace",
                BindingFlags.Instance | BindingFlags.NonPublic,
                null,
                new Type[] { typeof(EZNode), typeof(EZNode) },
                null);
            // Also invoked on `sut`, since SetSdtcRace gets all its input from the two nodes
            // passed in.
            methodInfo.Invoke(sut, new object[] { raceNode, patientNode });
        }

        private void SetPatientLanguage(EZNode patientNode)
        {
            // The MethodInfo is taken from the base type but invoked on the subclass instance,
            // which is valid because CDAHeaderFormatterTest derives from CDAHeaderFormatter.
            var methodInfo = typeof(CDAHeaderFormatter).GetMethod(
                "SetPatientLanguage",
                BindingFlags.Instance | BindingFlags.NonPublic,
                null,
                new Type[] { typeof(EZNode) },
                null);
            // Invoked on cdaHeaderFormatterTest rather than `sut`, because the language step reads
            // the iREM that the tests inject into that instance only.
            methodInfo.Invoke(cdaHeaderFormatterTest, new object[] { patientNode });
        }

        private void SetPatientEthnicity(EZNode patientNode)
        {
            var methodInfo = typeof(CDAHeaderFormatter).GetMethod(
                "SetPatientEthnicity",
                BindingFlags.Instance | BindingFlags.NonPublic,
                null,
                new Type[] { typeof(EZNode) },
                null);
            // For the same reason as the language helper, ethnicity runs on the subclass instance
            // that holds the injected iREM.
            methodInfo.Invoke(cdaHeaderFormatterTest, new object[] { patientNode });
        }
    }

    /// <summary>
    /// Test-only subclass that assigns the protected iREM and ccdDom fields and passes calls
    /// through to protected steps. It adds no behavior of its own, so results reflect the base
    /// formatter.
    /// </summary>
    internal class CDAHeaderFormatterTest : CDAHeaderFormatter
    {
        public CDAHeaderFormatterTest(AgentInfo agentInfo) : base(agentInfo)
        { }

        public void SetIrem(EZiREM newIRem)
        {
            this.iREM = newIRem;
        }

        public void SetCcdDom(EZDom ccd)
        {
            this.ccdDom = ccd;
        }

        /// <summary>
        /// SetDocumentID is run only after both fields are assigned, because it reads the practice
        /// data from iREM and writes to ccdDom.
        /// </summary>
        public void SetDocumentIdTest(EZiREM newIRem, EZDom ccd)
        {
            this.iREM = newIRem;
            this.ccdDom = ccd;
            SetDocumentID();
        }

        /// <summary>
        /// `new` hides the base method instead of overriding it, so only calls made through this
        /// subclass type reach this public wrapper; code inside the base class still calls its own
        /// version.
        /// </summary>
        public new void SetDocumentClassification()
        {
            base.SetDocumentClassification();
        }

        /// <summary>
        /// Same hiding pattern; the author node is passed straight through, and the email is read
        /// from the injected iREM.
        /// </summary>
        public new void SetAssignedAuthorTelecom(EZNode author)
        { 
             base.SetAssignedAuthorTelecom(author);           
        }
    }


}

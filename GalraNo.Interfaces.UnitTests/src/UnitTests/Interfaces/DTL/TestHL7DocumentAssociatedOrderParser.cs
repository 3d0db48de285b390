/*
 * NUnit tests for HL7DocumentAssociatedOrderParser, which adds an associatedOrder node under the
 * document path of an EZiREM from an HL7 order observation. SetUp builds an agent with linking
 * options, a Rhino Mocks order-number resolver, and a parsed MDM^T02 message, and it caches that
 * message's first ORDER_OBSERVATION together with its OBR and ORC elements. Most tests edit fields
 * of the cached OBR, stub the resolver's three calls (GalraNo order number, external order number,
 * internal order id lookup), run Parse, and check the node's fields. Edits must come after SetUp
 * and before Parse, because SetUp rebuilds the message for each test.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using NUnit.Framework;
using Dravonix.Symphonia3;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestHL7DocumentAssociatedOrderParser
    {
        /// <summary>
        /// Built in SetUp from the shared unit-test database settings and disposed in TearDown; the
        /// Options dictionary is read by the parser, so tests can change it before calling Parse.
        /// </summary>
        private AgentInfo agentInfo;
        private Symphonia symphonia;
        /// <summary>
        /// Mock created afresh for every test; tests that stub it also call VerifyAllExpectations,
        /// so each stubbed call must actually be made by Parse.
        /// </summary>
        private IHL7OrderNumberResolver mockHL7OrderNumberResolver;
        private HL7DocumentAssociatedOrderParser associatedOrderParser;
        /// <summary>
        /// Whole parsed message; passing it to Parse instead of an order observation is what the
        /// invalid-root test relies on.
        /// </summary>
        private IMessageElement symphoniaMessage;
        /// <summary>
        /// ORDER_OBSERVATION[0] of the parsed message, the element the success-path tests pass to
        /// Parse.
        /// </summary>
        private IMessageElement orderObservation;
        /// <summary>
        /// OBR and ORC taken from orderObservation; the mock expectations name these instances, so
        /// they match only when Parse gives the resolver arguments equal to them.
        /// </summary>
        private IMessageElement observationRequest;
        private IMessageElement orderCommon;


        [SetUp]
        public void SetUp()
        {
            // The DSN, login and password come from the shared unit-test database settings.
            var instance = GalraNo.Interfaces.UnitTest.DBInfo.Instance;
            agentInfo = new AgentInfo(GalraNo.Interfaces.UnitTest.Helpers.agentName, GalraNo.Interfaces.UnitTest.Helpers.agentName, new UnitTest.SubClassAgentOptions(),
                                      instance.DSN, instance.Login, instance.Password, AgentBehaviorInfo.DirectionEnum.NA,
                                      AgentBehaviorInfo.DTLFormatEnum.HL7, AgentBehaviorInfo.ProcessingTypeEnum.Partition);

            mockHL7OrderNumberResolver = MockRepository.GenerateMock<IHL7OrderNumberResolver>();
            
            // Must be created before SetupMdmMessage, which parses through this instance's
            // SymphoniaFactory.
            symphonia = new Symphonia(agentInfo, "HL7v25.pcf");

            // The options are set before the parser is built; the option-set-to-No test shows that
            // Link_Document_To_Order is still honoured when it changes after construction.
            SetAgentOptions();
            SetupMdmMessage();

            // Uses the constructor that takes the resolver, so every order lookup goes through the
            // mock instead of the database.
            associatedOrderParser = new HL7DocumentAssociatedOrderParser(agentInfo, mockHL7OrderNumberResolver);
        }

        [TearDown]
        public void TearDown()
        {
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }

            // The message elements and the mock are replaced on the next SetUp, so no state
            // carries over between tests.
            symphonia = null;
        }

        private void SetAgentOptions()
        {
            // Link_Document_To_Order set to "Yes" is the switch the success-path tests depend on;
            // a value of "No", or an agent without these options, yields no associatedOrder node.
            agentInfo.Options["External_System_Name"] = new GalraNo.Core.NGValue("Orchard");
            agentInfo.Options["Link_Document_To_Order"] = new GalraNo.Core.NGValue("Yes");
            agentInfo.Options["Database_Query_Timeout"] = new GalraNo.Core.NGValue("60");
        }

        /// <summary>
        /// Replaces each placeholder token with a fixed value; string.Replace changes every
        /// occurrence, so &lt;Provider&gt;, which appears in both PV1 and OBR, gets the same value
        /// in both places.
        /// </summary>
        private static string InjectHl7MessageFields(string hl7Message)
        {
            hl7Message = hl7Message.Replace("<Provider>", "abcdef12-abcd-abcd-abcd-123456789abc");
            hl7Message = hl7Message.Replace("<DOB>", "01012001");
            hl7Message = hl7Message.Replace("<LastName>", "Unit_Test_Radiology");
            hl7Message = hl7Message.Replace("<LabUfoNum>", GalraNo.Interfaces.UnitTest.Helpers.LabUfoNum);
            return hl7Message;
        }

        #region Logic Supporters

        private void ClearPrimaryTestInformation()
        {
            // UniversalServiceID is OBR-4; in the test message its components are
            // testCode^testDescription^testCodingSystem^altTestCode^altTestDescription^altTestCodingSystem,
            // and Code, Text and NZCode name the first three.
            IMessageElement universalServiceId = observationRequest.GetElementAt("UniversalServiceID");
            // Blanking all three primary components leaves only the alternate triple, which the
            // alternate-information test expects the parser to use instead.
            universalServiceId.GetElementAt("Code").Value = string.Empty;
            universalServiceId.GetElementAt("Text").Value = string.Empty;
            universalServiceId.GetElementAt("NZCode").Value = string.Empty;
        }

        private void ClearPrimaryTestDescription()
        {
            IMessageElement universalServiceId = observationRequest.GetElementAt("UniversalServiceID");
            // Only the description is cleared, so the code is still "testCode" and the parser has
            // to supply a description on its own.
            universalServiceId.GetElementAt("Text").Value = string.Empty;
        }

        private void SetPrimaryTestCodingSystemToLoinc()
        {
            IMessageElement universalServiceId = observationRequest.GetElementAt("UniversalServiceID");
            // Setting the primary coding system to "LN" is what makes the parser copy the primary
            // code into testLoincCode.
            universalServiceId.GetElementAt("NZCode").Value = "LN";
        }

        private void SetAlternateTestCodingSystemToLoinc()
        {
            IMessageElement universalServiceId = observationRequest.GetElementAt("UniversalServiceID");
            // Setting only the alternate coding system to "LN" makes testLoincCode take the
            // alternate code, while testCode keeps the primary value.
            universalServiceId.GetElementAt("AltNZCode").Value = "LN";
        }


        #endregion

        private void SetupMdmMessage()
        {
            // OBR-2 gets <LabUfoNum> and OBR-3 is 67890, the same value as ORC-3 and the TXA order
            // field; OBR-5 holds the priority "R" and OBR-7 the 200701010000 that the tests expect
            // as collectionDateTime.
            string hl7Message = InjectHl7MessageFields(
                            "MSH|^~\\&|STATCONN|J|HIS|0002|20071205153258||MDM^T02|20071205152735TESTUSER|P|2.2|\r\n" +
                            "PID|||51009652|^04^00000570^00001|<LastName>^Run_MDMT02||<DOB>|F||||||||||510096527339|901000001|\r\n" +
                            "PV1|||3AB^0309^||||<Provider>|^||MED|||||||25601^Sample^Alex^M^^^MD|A||||||||||||||||||||||||||20070101000000|||\r\n" +
                            "ORC|RE|12345|67890||AStatus||^^^200607051455^^R||200607051454|||^EXAMPLE MD^JORDAN||||FIN\r\n" +
                            "OBR||<LabUfoNum>|67890|testCode^testDescription^testCodingSystem^altTestCode^altTestDescription^altTestCodingSystem|R|200007071455|200701010000|200607051455||||||||<Provider>||||||200701010000||UnitTests|DO||^^^200607051455^^R|||||PH146A2VHM4T^PLACEHOLDER^CASEY||^CSAMP|PH146A2VHM4T^CPLAC\r\n" +
                            "NTE|1||Order Comment\r\n" +
                            "TXA||UnitTests|TX|200701010000||||||||67890||||Radiology Document|DO\r\n" +
                            "OBX|1|TX|||~ .                          GALRANO HEALTHCARE LLP~ .                   100 Main Street, Springfield, ST 00000~ .                  Phone (555) 303-5555      Fax: (555) 700-5055~~ .                           - MR~ --------------------------------------------------------------------------------------~ Patient Name : TEST , TESTING , E ~ HIN (MPI) No.: 445054 ~ DOB          : 06/06/1943 ~ SEX          : F ~ Ordering MD  : UNITTEST TESTER MD ~ Referring MD : REFERING DOCTOR MD ~ Exam ID      : 550505 ~ Procedure    : MRI LUMBAR SPINE W AND WO CONTRAST ~ Service Date : 07/05/2013 ~ Visit ID     : 12785 ~ --------------------------------------------------------------------------------------~ Testing another repoprt. Hopefully this time it will make it into the patient's chart. ~ .   Dictated by    : DOC TESTER .         . 07/05/2006 14 : 57 ~ .     Transcribed by : UTESTER .         . 07/05/2006 14 : 57 ~ .     Approved by    : DOC TESTER .         . 07/05/2013 14 : 57 ||||||F\r\n");

            symphoniaMessage = symphonia.SymphoniaFactory.Parse(hl7Message);

            // Index 0 selects the single order group this message holds (its ORC, OBR and NTE).
            orderObservation = symphoniaMessage.GetElementAt("ORDER_OBSERVATION[0]");

            observationRequest = orderObservation.GetElementAt("OBR");
            orderCommon = orderObservation.GetElementAt("ORC");
        }

        [Test]
        public void ShouldSkipDocumentAssociationWithOptionMissing()
        {
            var instance = GalraNo.Interfaces.UnitTest.DBInfo.Instance;
            // A separate agent that never goes through SetAgentOptions, so Link_Document_To_Order
            // is absent, and the parser is built without a resolver.
            AgentInfo tempAgent = new AgentInfo(GalraNo.Interfaces.UnitTest.Helpers.agentName, GalraNo.Interfaces.UnitTest.Helpers.agentName, new UnitTest.SubClassAgentOptions(),
                                      instance.DSN, instance.Login, instance.Password, null, AgentBehaviorInfo.DirectionEnum.NA,
                                      AgentBehaviorInfo.DTLFormatEnum.HL7, AgentBehaviorInfo.ProcessingTypeEnum.Partition);
            HL7DocumentAssociatedOrderParser associatedOrderParser = new HL7DocumentAssociatedOrderParser(tempAgent);
            var iRemDoc = new GalraNo.Interfaces.Common.EZiREM(tempAgent);

            // The root message is passed here, yet no exception is expected, unlike the
            // invalid-root test with the option set; a missing option has to stop Parse before any
            // such error.
            associatedOrderParser.Parse(symphoniaMessage, iRemDoc);

            Assert.IsNull(iRemDoc.GetNode("/iREM/encounters/encounter/documents/document/associatedOrder"));
        }

        [ExpectedException(typeof(ArgumentException))] [Test]
        public void ThrowsExceptionForInvalidHl7RootNode()
        {
            var iRemDoc = new GalraNo.Interfaces.Common.EZiREM(agentInfo);

            // Passing the whole message instead of an ORDER_OBSERVATION element, with linking
            // enabled, is expected to raise ArgumentException from Parse.
            associatedOrderParser.Parse(symphoniaMessage, iRemDoc);

            Assert.IsNull(iRemDoc.GetNode("/iREM/encounters/encounter/documents/document/associatedOrder"));
        }
        
        [Test]
        public void ShouldCreateDocumentAssociationIRem()
        {
            var guidResult = Guid.NewGuid();
            // The two order numbers returned here are the arguments expected by
            // FindGalraNoInternalOrderId, so Parse must pass the resolver's own results into the
            // lookup.
            mockHL7OrderNumberResolver.Expect(f => f.GetGalraNoOrderNumber(observationRequest, orderCommon)).Return("1234");
            mockHL7OrderNumberResolver.Expect(f => f.GetExternalOrderNumber(observationRequest, orderCommon)).Return("5678");
            mockHL7OrderNumberResolver.Expect(f => f.FindGalraNoInternalOrderId("1234", "5678")).Return(guidResult);

            var iRemDoc = new GalraNo.Interfaces.Common.EZiREM(agentInfo);
            // The document node exists beforehand, and the association is expected to be added as
            // its child.
            iRemDoc.QueryCreateNode(null, "/iREM/encounters/encounter/documents/document");
            
            
            associatedOrderParser.Parse(orderObservation, iRemDoc);

            mockHL7OrderNumberResolver.VerifyAllExpectations();

            var docNode = iRemDoc.GetNode("/iREM/encounters/encounter/documents/document");
            Assert.IsNotNull(docNode);

            var docAssociationNode = docNode.GetNode("associatedOrder");
            Assert.IsNotNull(docAssociationNode);

            // The GUID from the mock is written as text and parsed back here; the other values are
            // the primary OBR-4 components, and testLoincCode is empty because the coding system
            // is not "LN".
            Assert.AreEqual(guidResult, new Guid(docAssociationNode.GetNodeValue("galraNoOrderID")));
            Assert.AreEqual("testCode", docAssociationNode.GetNodeValue("testCode"));
            Assert.AreEqual("testCodingSystem", docAssociationNode.GetNodeValue("testCodingSystem"));
            Assert.AreEqual("testDescription", docAssociationNode.GetNodeValue("testDescription"));
            Assert.AreEqual("R", docAssociationNode.GetNodeValue("priority"));
            Assert.AreEqual("200701010000", docAssociationNode.GetNodeValue("collectionDateTime"));
            Assert.AreEqual(string.Empty, docAssociationNode.GetNodeValue("testLoincCode"));
        }

        [Test]
        public void ShouldCreateDocumentAssociationIRemUsingAltTestInformation()
        {
            var guidResult = Guid.NewGuid();
            // With Code, Text and NZCode blank, the expected values switch to the alt* components
            // from OBR-4.
            ClearPrimaryTestInformation();

            mockHL7OrderNumberResolver.Expect(f => f.GetGalraNoOrderNumber(observationRequest, orderCommon)).Return("1234");
            mockHL7OrderNumberResolver.Expect(f => f.GetExternalOrderNumber(observationRequest, orderCommon)).Return("5678");
            mockHL7OrderNumberResolver.Expect(f => f.FindGalraNoInternalOrderId("1234", "5678")).Return(guidResult);

            var iRemDoc = new GalraNo.Interfaces.Common.EZiREM(agentInfo);
            iRemDoc.QueryCreateNode(null, "/iREM/encounters/encounter/documents/document");


            associatedOrderParser.Parse(orderObservation, iRemDoc);

            mockHL7OrderNumberResolver.VerifyAllExpectations();

            var docNode = iRemDoc.GetNode("/iREM/encounters/encounter/documents/document");
            Assert.IsNotNull(docNode);

            var docAssociationNode = docNode.GetNode("associatedOrder");
            Assert.IsNotNull(docAssociationNode);

            Assert.AreEqual(guidResult, new Guid(docAssociationNode.GetNodeValue("galraNoOrderID")));
            Assert.AreEqual("altTestCode", docAssociationNode.GetNodeValue("testCode"));
            Assert.AreEqual("altTestCodingSystem", docAssociationNode.GetNodeValue("testCodingSystem"));
            Assert.AreEqual("altTestDescription", docAssociationNode.GetNodeValue("testDescription"));
            Assert.AreEqual("R", docAssociationNode.GetNodeValue("priority"));
            Assert.AreEqual("200701010000", docAssociationNode.GetNodeValue("collectionDateTime"));
            // The alternate coding system is "altTestCodingSystem", not "LN", so testLoincCode
            // still stays empty.
            Assert.AreEqual(string.Empty, docAssociationNode.GetNodeValue("testLoincCode"));
        }



        [Test]
        public void ShouldPopulateTestLoinCode()
        {
            var guidResult = Guid.NewGuid();

            // NZCode becomes "LN", so the expected testLoincCode is the primary code "testCode".
            SetPrimaryTestCodingSystemToLoinc();

            mockHL7OrderNumberResolver.Expect(f => f.GetGalraNoOrderNumber(observationRequest, orderCommon)).Return("1234");
            mockHL7OrderNumberResolver.Expect(f => f.GetExternalOrderNumber(observationRequest, orderCommon)).Return("5678");
            mockHL7OrderNumberResolver.Expect(f => f.FindGalraNoInternalOrderId("1234", "5678")).Return(guidResult);

            var iRemDoc = new GalraNo.Interfaces.Common.EZiREM(agentInfo);
            iRemDoc.QueryCreateNode(null, "/iREM/encounters/encounter/documents/document");


            associatedOrderParser.Parse(orderObservation, iRemDoc);

            mockHL7OrderNumberResolver.VerifyAllExpectations();

            var docNode = iRemDoc.GetNode("/iREM/encounters/encounter/documents/document");
            Assert.IsNotNull(docNode);

            var docAssociationNode = docNode.GetNode("associatedOrder");
            Assert.IsNotNull(docAssociationNode);

            Assert.AreEqual("testCode", docAssociationNode.GetNodeValue("testLoincCode"));
            Assert.AreEqual("testCode", docAssociationNode.GetNodeValue("testCode"));
        }

        [Test]
        public void ShouldPopulateTestLoinCodeFromAltTestInformation()
        {
            var guidResult = Guid.NewGuid();

            // Only AltNZCode is "LN": testLoincCode is expected to be "altTestCode" while testCode
            // stays "testCode", so the LOINC code and the reported test code can come from
            // different components.
            SetAlternateTestCodingSystemToLoinc();

            mockHL7OrderNumberResolver.Expect(f => f.GetGalraNoOrderNumber(observationRequest, orderCommon)).Return("1234");
            mockHL7OrderNumberResolver.Expect(f => f.GetExternalOrderNumber(observationRequest, orderCommon)).Return("5678");
            mockHL7OrderNumberResolver.Expect(f => f.FindGalraNoInternalOrderId("1234", "5678")).Return(guidResult);

            var iRemDoc = new GalraNo.Interfaces.Common.EZiREM(agentInfo);
            iRemDoc.QueryCreateNode(null, "/iREM/encounters/encounter/documents/document");


            associatedOrderParser.Parse(orderObservation, iRemDoc);

            mockHL7OrderNumberResolver.VerifyAllExpectations();

            var docNode = iRemDoc.GetNode("/iREM/encounters/encounter/documents/document");
            Assert.IsNotNull(docNode);

            var docAssociationNode = docNode.GetNode("associatedOrder");
            Assert.IsNotNull(docAssociationNode);

            Assert.AreEqual("altTestCode", docAssociationNode.GetNodeValue("testLoincCode"));
            Assert.AreEqual("testCode", docAssociationNode.GetNodeValue("testCode"));
        }

        [Test]
        public void ShouldNotCreateOrderAssociationIRemWhenMissingOrder()
        {
            mockHL7OrderNumberResolver.Expect(f => f.GetGalraNoOrderNumber(observationRequest, orderCommon)).Return("1234");
            mockHL7OrderNumberResolver.Expect(f => f.GetExternalOrderNumber(observationRequest, orderCommon)).Return("5678");
            // Guid.Empty from the lookup means no matching order was found, and in that case no
            // associatedOrder node may be written.
            mockHL7OrderNumberResolver.Expect(f => f.FindGalraNoInternalOrderId("1234", "5678")).Return(Guid.Empty);

            var iRemDoc = new GalraNo.Interfaces.Common.EZiREM(agentInfo);
            
            associatedOrderParser.Parse(orderObservation, iRemDoc);

            mockHL7OrderNumberResolver.VerifyAllExpectations();

            Assert.IsNull(iRemDoc.GetNode("/iREM/encounters/encounter/documents/document/associatedOrder"));
        }

        [Test]
        public void ShouldNotCreateOrderAssociationIRemWhenOptionSetNo()
        {
            // Changed after the parser was built; no resolver calls are stubbed, and only the
            // missing node is checked.
            agentInfo.Options["Link_Document_To_Order"] = new GalraNo.Core.NGValue("No");

            var iRemDoc = new GalraNo.Interfaces.Common.EZiREM(agentInfo);

            associatedOrderParser.Parse(orderObservation, iRemDoc);

            Assert.IsNull(iRemDoc.GetNode("/iREM/encounters/encounter/documents/document/associatedOrder"));
        }

        [Test]
        public void ShouldNotCreateOrderAssociationIRemFromMdmWhenMissingObr()
        {
            // Emptying OBR leaves the order group without test information, and Parse is expected
            // to write nothing.
            observationRequest.SetEmpty();

            var iRemDoc = new GalraNo.Interfaces.Common.EZiREM(agentInfo);

            associatedOrderParser.Parse(orderObservation, iRemDoc);

            Assert.IsNull(iRemDoc.GetNode("/iREM/encounters/encounter/documents/document/associatedOrder"));
        }

        [Test]
        public void ShouldUseTestCodeForDescIfDescIsEmpty()
        {
            ClearPrimaryTestDescription();
           
            // A fixed GUID here instead of Guid.NewGuid; the check round-trips it through the node
            // text the same way.
            var guidResult = new Guid("E37C3198-8BF9-4418-9E78-94E68B0B51A5");
            mockHL7OrderNumberResolver.Expect(f => f.GetGalraNoOrderNumber(observationRequest, orderCommon)).Return("1234");
            mockHL7OrderNumberResolver.Expect(f => f.GetExternalOrderNumber(observationRequest, orderCommon)).Return("5678");
            mockHL7OrderNumberResolver.Expect(f => f.FindGalraNoInternalOrderId("1234", "5678")).Return(guidResult);

            var iRemDoc = new GalraNo.Interfaces.Common.EZiREM(agentInfo);
            iRemDoc.QueryCreateNode(null, "/iREM/encounters/encounter/documents/document");


            associatedOrderParser.Parse(orderObservation, iRemDoc);

            mockHL7OrderNumberResolver.VerifyAllExpectations();

            var docNode = iRemDoc.GetNode("/iREM/encounters/encounter/documents/document");
            Assert.IsNotNull(docNode);

            var docAssociationNode = docNode.GetNode("associatedOrder");
            Assert.IsNotNull(docAssociationNode);

            Assert.AreEqual(guidResult, new Guid(docAssociationNode.GetNodeValue("galraNoOrderID")));

            string code = docAssociationNode.GetNodeValue("testCode");
            string desc = docAssociationNode.GetNodeValue("testDescription");

            // With Text cleared, the description is expected to equal the code, here both
            // "testCode".
            Assert.AreEqual(code, desc);
        }
    }
}

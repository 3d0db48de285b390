/*
 * Tests HL7OrderNumberResolver in three areas. They check its constructor and null-argument
 * checks, and how it picks the GalraNo and external order numbers from the OBR and ORC placer and
 * filler fields under agent options. They also check how it turns those numbers into an internal
 * order Guid. Setup parses one fixed ORU message per test and keeps its first OBR and ORC
 * segments, which the tests then rewrite through SetMessageOrderNumbers. Each test builds its
 * resolver with one of three helpers that decide which collaborator records expectations and which
 * is a plain stub. Options are changed after the resolver is built, so these tests expect it to
 * read the shared options at call time.
 */
using System;

using NUnit.Framework;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.Common;
using Dravonix.Symphonia3;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Interfaces.UnitTest;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestHL7OrderNumberResolver
    {
        /// <summary>
        /// Recreated in every Setup and disposed in TearDown; its Options dictionary is the one
        /// handed to the resolver and edited by the tests.
        /// </summary>
        private AgentInfo agentInfo;
        private HL7OrderNumberResolver resolver;
        private Symphonia symphonia;
        private IMessageElement obrElement;
        private IMessageElement orcElement;
        /// <summary>
        /// Only the helper for the matching test assigns the mock fields, and only those tests call
        /// VerifyAllExpectations on them; the stubbed fields answer any call with default values.
        /// </summary>
        private ICrossReferenceManager mockCrossReferenceManager;
        private ICrossReferenceManager stubbedCrossReferenceManager;
        private ILookup mockLookup;
        private ILookup stubbedLookup;

        [SetUp]
        public void Setup()
        {
            // DBInfo.Instance supplies the DSN, login and password that the AgentInfo below needs.
            var dbInfo = DBInfo.Instance;

            // The agent is configured as inbound, HL7 and real time, and Symphonia parses the
            // message against it.
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), dbInfo.DSN,
                dbInfo.Login, dbInfo.Password, AgentBehaviorInfo.DirectionEnum.Inbound,
                AgentBehaviorInfo.DTLFormatEnum.HL7, AgentBehaviorInfo.ProcessingTypeEnum.RealTime);

            // The Symphonia instance is built from the agent and the named .pcf file, and its
            // factory parses the sample message below.
            symphonia = new Symphonia(agentInfo, "HL7v25.pcf");

            // The ORC and OBR order numbers in this text are overwritten by SetMessageOrderNumbers
            // in every order-number test, so those tests do not depend on the literal values here.
            var message = symphonia.SymphoniaFactory.Parse(@"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|||51009652|^04^00000570^00001|<LastName>^Run_MDMT02||<DOB>|F||||||||||510096527339|901000001|
PV1|||3AB^0309^||||<Provider>|^||MED|||||||25601^Sample^Alan^M^^^MD|A|510096527339|||||||||||||||||||||||||20070101000000|||
ORC|RE|12345|67890||AStatus||^^^200607051455^^R||200607051454|||^PROVIDER MD^ORDERING||||FIN
OBR||12345|67890|testCode^testDescription^testCodingSystem^altTestCode^altTestDescription^altTestCodingSystem|R|200007071455|200701010000|200607051455||||||||<Provider>||||||200701010000||UnitTests|DO||^^^200607051455^^R|||||PH146A2VHM4T^TECHNICIAN^SAMPLE||^TUSER|PH146A2VHM4T^STECH
NTE|1||Order Comment
OBX|1|TX|||~ .                          GALRANO HEALTHCARE LLP~ .                   100 Example Road, Sampletown, PA 00000~ .                  Phone (555) 303-5555      Fax: (555) 700-5055~~ .                           - MR~ --------------------------------------------------------------------------------------~ Patient Name : TEST , TESTING , E ~ HIN (MPI) No.: 445054 ~ DOB          : 06/06/1943 ~ SEX          : F ~ Ordering MD  : UNITTEST TESTER MD ~ Referring MD : REFERING DOCTOR MD ~ Exam ID      : 550505 ~ Procedure    : MRI LUMBAR SPINE W AND WO CONTRAST ~ Service Date : 07/05/2013 ~ Visit ID     : 12785 ~ --------------------------------------------------------------------------------------~ Testing another repoprt. Hopefully this time it will make it into the patient's chart. ~ .   Dictated by    : DOC TESTER .         . 07/05/2006 14 : 57 ~ .     Transcribed by : UTESTER .         . 07/05/2006 14 : 57 ~ .     Approved by    : DOC TESTER .         . 07/05/2013 14 : 57 ||||||F
"
            );

            // Both paths pick the first ORDER_OBSERVATION group under PATIENT_RESULT;
            // ThrowsForInvalidSegmentProvided uses the Parent of each of these elements instead.
            obrElement = message.GetElementAt("PATIENT_RESULT/ORDER_OBSERVATION[0]/OBR");
            orcElement = message.GetElementAt("PATIENT_RESULT/ORDER_OBSERVATION[0]/ORC");

            // Sets the base options before any test adds the four order-number options it needs.
            SetAgentOptions();
        }

        [TearDown]
        public void TearDown()
        {
            // The guard keeps TearDown from throwing when Setup failed before agentInfo was
            // assigned.
            if(agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }

        [ExpectedException(typeof(ArgumentNullException))]
        [Test]
        public void ThrowsForNoAgentInfoOptions()
        {
            new HL7OrderNumberResolver(null, null, null);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void ThrowsForNoCrossReferenceManager()
        {
            // Each constructor test passes valid arguments before the null one, so the
            // ArgumentNullException can only come from that argument.
            new HL7OrderNumberResolver(agentInfo.Options, null, null);
        }

        [ExpectedException(typeof(ArgumentNullException))]
        [Test]
        public void ThrowsForNoLookup()
        {
            // The agent's real CrossReferenceManager fills the second argument, so the lookup is
            // the only null one.
            new HL7OrderNumberResolver(agentInfo.Options, agentInfo.CrossReferenceManager, null);
        }

        [ExpectedException(typeof(ArgumentNullException))]
        [Test]
        public void ThrowsForInvalidSegmentProvided()
        {
            SetupResolverStubAll();
            // The parents are ORDER_OBSERVATION groups, not OBR and ORC segments, and the test
            // expects ArgumentNullException for them.
            resolver.GetGalraNoOrderNumber(obrElement.Parent, orcElement.Parent);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void ThrowsForNullObrAndOrcGettingGalraNoOrderNumber()
        {
            SetupResolverStubAll();
            resolver.GetGalraNoOrderNumber(null, null);
        }

        /// <summary>
        /// The GalraNo number is taken in the order OBR placer, ORC placer, OBR filler, ORC
        /// filler. A field is skipped when it is empty or when its option is not
        /// "GalraNoOrderNumber". With values 1, 2, 3, 4 and all options enabled the result is "1".
        /// </summary>
        [Test]
        public void GalraNoOrderNumberShouldBeObrPlacerNumber()
		{
			SetupResolverStubAll();
			agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");
			agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");
			agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");

			SetMessageOrderNumbers("1", "2", "3", "4");
			var result = resolver.GetGalraNoOrderNumber(obrElement, orcElement);
			Assert.AreEqual("1", result);

			SetMessageOrderNumbers("", "2", "3", "4");
			result = resolver.GetGalraNoOrderNumber(obrElement, orcElement);
			Assert.AreEqual("2", result);

			SetMessageOrderNumbers("1", "2", "3", "4");
			// The option changes after the resolver was built, and the expected "2" shows that the
			// new value takes effect.
			agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("X");
			result = resolver.GetGalraNoOrderNumber(obrElement, orcElement);
			Assert.AreEqual("2", result);
		}

        [Test]
        public void GalraNoOrderNumberShouldBeOrcPlacerNumber()
        {
            SetupResolverStubAll();
			agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("X");
			agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");
			agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");

            SetMessageOrderNumbers("1", "2", "3", "4");
            var result = resolver.GetGalraNoOrderNumber(obrElement, orcElement);
            Assert.AreEqual("2", result);

            // OBR placer is disabled by "X" and ORC placer is empty, so the search falls through
            // to OBR filler, giving "3".
            SetMessageOrderNumbers("1", "", "3", "4");
            result = resolver.GetGalraNoOrderNumber(obrElement, orcElement);
            Assert.AreEqual("3", result);

            SetMessageOrderNumbers("1", "2", "3", "4");
			agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("X");
            result = resolver.GetGalraNoOrderNumber(obrElement, orcElement);
            Assert.AreEqual("3", result);
        }

        [Test]
        public void GalraNoOrderNumberShouldBeObrFillerNumber()
        {
            SetupResolverStubAll();
			agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("X");
			agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("X");
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");
			agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");

            SetMessageOrderNumbers("1", "2", "3", "4");
            var result = resolver.GetGalraNoOrderNumber(obrElement, orcElement);
            Assert.AreEqual("3", result);

            // With both placers disabled and OBR filler empty, only ORC filler "4" is left.
            SetMessageOrderNumbers("1", "2", "", "4");
            result = resolver.GetGalraNoOrderNumber(obrElement, orcElement);
            Assert.AreEqual("4", result);

            SetMessageOrderNumbers("1", "2", "3", "4");
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("X");
            result = resolver.GetGalraNoOrderNumber(obrElement, orcElement);
            Assert.AreEqual("4", result);
        }

        [Test]
        public void GalraNoOrderNumberShouldBeOrcFillerNumber()
        {
            SetupResolverStubAll();
			agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("X");
			agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("X");
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("X");
			agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");

            SetMessageOrderNumbers("1", "2", "3", "4");
            var result = resolver.GetGalraNoOrderNumber(obrElement, orcElement);
            Assert.AreEqual("4", result);

            // When the only enabled field is empty, the result is an empty string rather than
            // null.
            SetMessageOrderNumbers("1", "2", "3", "");
            result = resolver.GetGalraNoOrderNumber(obrElement, orcElement);
            Assert.AreEqual("", result);

            SetMessageOrderNumbers("1", "2", "3", "4");
			// Disabling the last enabled field also yields "", the same as when nothing matches.
			agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("X");
            result = resolver.GetGalraNoOrderNumber(obrElement, orcElement);
            Assert.AreEqual("", result);
        }

        /// <summary>
        /// This test calls GetGalraNoOrderNumber, not GetExternalOrderNumber, so it duplicates the
        /// earlier null test.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void ThrowsForNullObrAndOrcGettingExternalOrderNumber()
        {
            SetupResolverStubAll();
            resolver.GetGalraNoOrderNumber(null, null);
        }

        /// <summary>
        /// The external number uses the reverse priority: OBR filler, ORC filler, OBR placer, ORC
        /// placer. The same 1, 2, 3, 4 values therefore give "3" here, compared with "1" for the
        /// GalraNo number.
        /// </summary>
        [Test]
        public void ExternalOrderNumberShouldBeObrFillerNumber()
        {
			SetupResolverStubAll();
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
			agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
			agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
			agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");

            // Trace: OBR filler "3" is first in external priority and is enabled, so it wins over
            // OBR placer "1".
            SetMessageOrderNumbers("1", "2", "3", "4");
            var result = resolver.GetExternalOrderNumber(obrElement, orcElement);
            Assert.AreEqual("3", result);

            SetMessageOrderNumbers("1", "2", "", "4");
            result = resolver.GetExternalOrderNumber(obrElement, orcElement);
            Assert.AreEqual("4", result);

            SetMessageOrderNumbers("1", "2", "3", "4");
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("X");
            result = resolver.GetExternalOrderNumber(obrElement, orcElement);
            Assert.AreEqual("4", result);
        }

        [Test]
        public void ExternalOrderNumberShouldBeOrcFillerNumber()
        {
            SetupResolverStubAll();
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("X");
			agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
			agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
			agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");

            SetMessageOrderNumbers("1", "2", "3", "4");
            var result = resolver.GetExternalOrderNumber(obrElement, orcElement);
            Assert.AreEqual("4", result);

            // OBR filler is disabled and ORC filler is empty, so the search moves on to the
            // placers and OBR placer "1" comes first.
            SetMessageOrderNumbers("1", "2", "3", "");
            result = resolver.GetExternalOrderNumber(obrElement, orcElement);
            Assert.AreEqual("1", result);

            SetMessageOrderNumbers("1", "2", "3", "4");
			agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("X");
            result = resolver.GetExternalOrderNumber(obrElement, orcElement);
            Assert.AreEqual("1", result);
        }

        [Test]
        public void ExternalOrderNumberShouldBeObrPlacerNumber()
        {
            SetupResolverStubAll();
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("X");
			agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("X");
			agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
			agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");

            SetMessageOrderNumbers("1", "2", "3", "4");
            var result = resolver.GetExternalOrderNumber(obrElement, orcElement);
            Assert.AreEqual("1", result);

            SetMessageOrderNumbers("", "2", "3", "4");
            result = resolver.GetExternalOrderNumber(obrElement, orcElement);
            Assert.AreEqual("2", result);

            SetMessageOrderNumbers("1", "2", "3", "4");
			agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("X");
            result = resolver.GetExternalOrderNumber(obrElement, orcElement);
            Assert.AreEqual("2", result);
        }

        [Test]
        public void ExternalOrderNumberShouldBeOrcPlacerNumber()
        {
            SetupResolverStubAll();
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("X");
			agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("X");
			agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("X");
			agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");

            SetMessageOrderNumbers("1", "2", "3", "4");
            var result = resolver.GetExternalOrderNumber(obrElement, orcElement);
            Assert.AreEqual("2", result);

            // Only ORC placer is enabled, so emptying it leaves no candidate and the result is "".
            SetMessageOrderNumbers("1", "", "3", "4");
            result = resolver.GetExternalOrderNumber(obrElement, orcElement);
            Assert.AreEqual("", result);

            SetMessageOrderNumbers("1", "2", "3", "4");
			agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("X");
            result = resolver.GetExternalOrderNumber(obrElement, orcElement);
            Assert.AreEqual("", result);
        }

        /// <summary>
        /// A blank GalraNo number plus an external number must resolve through the cross-reference
        /// manager with the Order type. The lookup is only a stub, so VerifyAllExpectations checks
        /// just that path.
        /// </summary>
        [Test]
        public void ShouldFindIdUsingExternalOrderNumber()
        {
            const string externalOrderNumber = "112233";
            // FindInternalID returns an NGValue, so the expected Guid is read back through
            // GetSysGuid.
            var stubbedInternalID = new NGValue(Guid.NewGuid());
            SetupResolverStubLookup();
            // Expect records this exact number and the Order cross-reference type; a call with
            // other arguments leaves the expectation unmet and VerifyAllExpectations fails.
            mockCrossReferenceManager.Expect(f => f
                .FindInternalID(externalOrderNumber, CrossReferenceManager.CrossReferenceType.Order))
                .Return(stubbedInternalID);

            var result = resolver.FindGalraNoInternalOrderId(string.Empty, externalOrderNumber);

            Assert.AreEqual(stubbedInternalID.GetSysGuid(), result);
            mockCrossReferenceManager.VerifyAllExpectations();
        }

        /// <summary>
        /// A GalraNo number with a blank external number must resolve through
        /// ILookup.GetOrderNumberFromUfoNumber; the cross-reference manager is stubbed here.
        /// </summary>
        [Test]
        public void ShouldFindIdUsingGalraNoOrderNumber()
        {
            const string galranoOrderNumber = "112233";
            var stubbedInternalID = Guid.NewGuid();
            SetupResolverStubCrossReferenceManager();
            // The lookup returns a Guid directly, unlike the cross-reference manager's NGValue.
            mockLookup.Expect(f => f.GetOrderNumberFromUfoNumber(galranoOrderNumber)).Return(stubbedInternalID);

            var result = resolver.FindGalraNoInternalOrderId(galranoOrderNumber, string.Empty);
            Assert.AreEqual(result, stubbedInternalID);
            mockLookup.VerifyAllExpectations();
        }

        [Test]
        public void ShouldReturnEmptyIdForBlankOrderNumbers()
        {
            SetupResolverStubAll();

            // Both numbers are blank, so the result must be Guid.Empty.
            var result = resolver.FindGalraNoInternalOrderId(string.Empty, string.Empty);
            Assert.AreEqual(Guid.Empty, result);
        }

        /// <summary>
        /// The argument order (OBR placer, ORC placer, OBR filler, ORC filler) matches the GalraNo
        /// priority order, which keeps the expected values in the tests easy to read.
        /// </summary>
        private void SetMessageOrderNumbers(string obrPlacerNumber, string orcPlacerNumber, string obrFillerNumber, string orcFillerNumber)
        {
            // Each write goes to the EntityIdentifier component; the tests treat an empty string
            // here as a field the resolver skips.
            obrElement.GetElementAt("PlacerOrderNumber/EntityIdentifier").Value = obrPlacerNumber;
            orcElement.GetElementAt("PlacerOrderNumber/EntityIdentifier").Value = orcPlacerNumber;
            obrElement.GetElementAt("FillerOrderNumber/EntityIdentifier").Value = obrFillerNumber;
            orcElement.GetElementAt("FillerOrderNumber/EntityIdentifier").Value = orcFillerNumber;
        }

        private void SetAgentOptions()
        {
            // These options are common to every test; the four order-number options are left to
            // each test to set.
            agentInfo.Options["ExternalSystemID"] = new NGValue("0001");
            agentInfo.Options["External_System_Name"] = new NGValue("UnitTest");
            agentInfo.Options["Provider_ID_Option"] = new NGValue("Provider GUID");
            agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("No");
        }

        private void SetupResolverStubLookup()
        {
            // The cross-reference manager is the mock that records expectations here, and the
            // lookup is only a stub.
            mockCrossReferenceManager = MockRepository.GenerateMock<ICrossReferenceManager>();
            stubbedLookup = MockRepository.GenerateStub<ILookup>();

            resolver = new HL7OrderNumberResolver(
                        agentInfo.Options,
                        mockCrossReferenceManager,
                        stubbedLookup);
        }

        private void SetupResolverStubCrossReferenceManager()
        {
            // The roles are swapped: the lookup is the mock that gets verified, and the
            // cross-reference manager is a stub.
            stubbedCrossReferenceManager = MockRepository.GenerateStub<ICrossReferenceManager>();
            mockLookup = MockRepository.GenerateMock<ILookup>();

            resolver = new HL7OrderNumberResolver(
                            agentInfo.Options,
                            stubbedCrossReferenceManager,
                            mockLookup);
        }

        private void SetupResolverStubAll()
        {
            // Both collaborators are stubs, for tests that check only argument handling or field
            // selection and verify no calls.
            stubbedCrossReferenceManager = MockRepository.GenerateStub<ICrossReferenceManager>();
            stubbedLookup = MockRepository.GenerateStub<ILookup>();

            resolver = new HL7OrderNumberResolver(
                            agentInfo.Options,
                            stubbedCrossReferenceManager,
                            stubbedLookup);
        }
    }
}

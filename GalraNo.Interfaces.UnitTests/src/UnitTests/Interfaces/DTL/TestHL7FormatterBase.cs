/*
 * Exercises how a test helper builds the PV1 segment for ADT A28/A31 and SIU S12/S14 messages
 * created by a Symphonia factory from an HL7 v2.5 definition. Each test creates a message by type
 * name, sets the Patient_Class agent option and the iREM header purpose, and hands the message and
 * iREM to the helper's SetUp. It then calls TestFormatAndReturnPV1FieldsIfAppropriate with a flag
 * that says whether an encounter is present, and checks the returned SetID and PatientClass, or
 * checks for null. NUnit's SetUp rebuilds the AgentInfo, Symphonia, helper and iREM before every
 * test, so option changes made in one test do not carry into the next, and TearDown disposes the
 * AgentInfo.
 */
using Rhino.Mocks.Constraints;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Data;
using GalraNo.Core.Extensions;
using GalraNo.Interfaces.MRI;
using GalraNo.Hie.Core.Extensions;
using System.Collections;
using Dravonix.Symphonia3;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestHL7FormatterBase
    {
        /// <summary>
        /// Wraps the formatter so its PV1 logic can be called directly; rebuilt per test around the
        /// fresh agentInfo.
        /// </summary>
        private HL7FormatterBaseTestHelper sut;
        private AgentInfo agentInfo;
        private Symphonia symphonia;
        private EZiREM iRem;

        [SetUp]
        public void SetUp()
        {
            // An export agent with TransformToSource DTL format and Symphonia processing,
            // connected through the DBInfo singleton's DSN and credentials; tests write into its
            // Options before calling the helper.
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(),
                                            DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                                            AgentBehaviorInfo.DirectionEnum.Export,
                                            AgentBehaviorInfo.DTLFormatEnum.TransformToSource,
                                            AgentBehaviorInfo.ProcessingTypeEnum.Symphonia);
            // Must come after agentInfo is assigned, because CreateSymphonia passes that field to
            // the Symphonia constructor.
            symphonia = CreateSymphonia();
            sut = new HL7FormatterBaseTestHelper(agentInfo);

            // Empty iREM document; each test writes its own header purpose before passing it to
            // the helper.
            iRem = new EZiREM();          
        }

        private Symphonia CreateSymphonia()
        {
            // Loads the HL7v25.pcf definition; its SymphoniaFactory creates message structures by
            // names such as ADTA28 or SIUS12.
            return new Symphonia(agentInfo, "HL7v25.pcf");
        }

        [TearDown]
        public void TearDown()
        {
            // Guards against SetUp having thrown before agentInfo was assigned, which would
            // otherwise turn into a second exception here.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
            }
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_With_A28_And_Blank_Option()
        {
            // An A28 message is paired with the PersonInsert purpose below, as the ADT insert
            // case.
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            // "Blank" is handled as a keyword: the test expects PatientClass to be an empty
            // string, not the literal word.
            agentInfo.Options["Patient_Class"] = new NGValue("Blank");
            iRem.SetNodeValue("/iREM/header/purpose", "PersonInsert");
            // The helper receives the message and iREM here, and the call below works on them.
            sut.SetUp(message, iRem);

            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(false);

            // SetID 1 marks the first and only PV1 in the message.
            Assert.AreEqual(actual.GetElementAt("SetID").Value, "1");
            Assert.AreEqual(actual.GetElementAt("PatientClass").Value, string.Empty);
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_With_A28_And_Non_Blank_Option()
        {
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            // Any value other than "Blank" is expected to reach PatientClass unchanged.
            agentInfo.Options["Patient_Class"] = new NGValue("BillyBob");
            iRem.SetNodeValue("/iREM/header/purpose", "PersonInsert");
            sut.SetUp(message, iRem);

            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(false);

            Assert.AreEqual(actual.GetElementAt("SetID").Value, "1");
            Assert.AreEqual(actual.GetElementAt("PatientClass").Value, "BillyBob");
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_With_A28_And_Message_Contains_No_Encounters()
        {
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            agentInfo.Options["Patient_Class"] = new NGValue("BillyBob");
            iRem.SetNodeValue("/iREM/header/purpose", "PersonInsert");
            sut.SetUp(message, iRem);

            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(false);

            Assert.AreEqual(actual.GetElementAt("SetID").Value, "1");
            Assert.AreEqual(actual.GetElementAt("PatientClass").Value, "BillyBob");
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_With_A28_And_Message_Contains_An_Encounter()
        {
            // Same setup as the A28 tests, but the flag below is true; for ADT messages the
            // expected PV1 is the same whichever way the flag is set.
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            agentInfo.Options["Patient_Class"] = new NGValue("BillyBob");
            iRem.SetNodeValue("/iREM/header/purpose", "PersonInsert");
            sut.SetUp(message, iRem);

            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(true);

            Assert.AreEqual(actual.GetElementAt("SetID").Value, "1");
            Assert.AreEqual(actual.GetElementAt("PatientClass").Value, "BillyBob");
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_With_A31_And_Blank_Option()
        {
            // An A31 message is paired with the PersonUpdate purpose, as the ADT update case.
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("ADTA31");
            agentInfo.Options["Patient_Class"] = new NGValue("Blank");
            iRem.SetNodeValue("/iREM/header/purpose", "PersonUpdate");
            sut.SetUp(message, iRem);

            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(false);

            Assert.AreEqual(actual.GetElementAt("SetID").Value, "1");
            // The "Blank" keyword gives an empty PatientClass for A31 as it does for A28.
            Assert.AreEqual(actual.GetElementAt("PatientClass").Value, string.Empty);
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_With_A31_And_Non_Blank_Option()
        {
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("ADTA31");
            agentInfo.Options["Patient_Class"] = new NGValue("BillyBob");
            iRem.SetNodeValue("/iREM/header/purpose", "PersonUpdate");
            sut.SetUp(message, iRem);

            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(false);

            Assert.AreEqual(actual.GetElementAt("SetID").Value, "1");
            Assert.AreEqual(actual.GetElementAt("PatientClass").Value, "BillyBob");
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_With_A31_And_Message_Contains_No_Encounters()
        {
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("ADTA31");
            agentInfo.Options["Patient_Class"] = new NGValue("BillyBob");
            iRem.SetNodeValue("/iREM/header/purpose", "PersonUpdate");
            sut.SetUp(message, iRem);

            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(false);

            Assert.AreEqual(actual.GetElementAt("SetID").Value, "1");
            Assert.AreEqual(actual.GetElementAt("PatientClass").Value, "BillyBob");
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_With_A31_And_Message_Contains_An_Encounter()
        {
            // A31 with an encounter gives the same PV1 as A31 without one.
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("ADTA31");
            agentInfo.Options["Patient_Class"] = new NGValue("BillyBob");
            iRem.SetNodeValue("/iREM/header/purpose", "PersonUpdate");
            sut.SetUp(message, iRem);

            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(true);

            Assert.AreEqual(actual.GetElementAt("SetID").Value, "1");
            Assert.AreEqual(actual.GetElementAt("PatientClass").Value, "BillyBob");
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_Does_Nothing_If_PV1_Segment_Is_Not_Included_In_Options()
        {
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("ADTA31");
            agentInfo.Options["Patient_Class"] = new NGValue("PostOffice");
            // An option keyed by the message type name holds a list of segment names that has no
            // PV1; with it present the test expects null, even though an encounter is flagged and
            // Patient_Class is set.
            agentInfo.Options["ADTA31"] = new NGValue(new ArrayList{"who", "what", "where"});
            iRem.SetNodeValue("/iREM/header/purpose", "PersonUpdate");
            sut.SetUp(message, iRem);

            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(true);

            // Null signals that no PV1 is produced, rather than an empty segment.
            Assert.IsNull(actual);
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_Does_Nothing_With_A_Scheduling_Insert_Message_With_No_Encounters()
        {
            // Scheduling insert: an S12 message with the SchedulingActivityInsert purpose and no
            // encounter.
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("SIUS12");
            agentInfo.Options["Patient_Class"] = new NGValue("BillyBob");
            iRem.SetNodeValue("/iREM/header/purpose", "SchedulingActivityInsert");
            sut.SetUp(message, iRem);
            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(false);

            // Unlike ADT messages, a scheduling message without an encounter gets no PV1.
            Assert.IsNull(actual);
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_With_A_Scheduling_Insert_Message_With_An_Encounter()
        {
            // The same S12 setup as above, but with an encounter flagged.
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("SIUS12");
            agentInfo.Options["Patient_Class"] = new NGValue("BillyBob");
            iRem.SetNodeValue("/iREM/header/purpose", "SchedulingActivityInsert");
            sut.SetUp(message, iRem);
            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(true);

            // Once an encounter is flagged, the scheduling PV1 is filled the same way as for ADT.
            Assert.AreEqual(actual.GetElementAt("SetID").Value, "1");
            Assert.AreEqual(actual.GetElementAt("PatientClass").Value, "BillyBob");
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_Does_Nothing_With_A_Scheduling_Update_Message_With_No_Encounters()
        {
            // Scheduling update: an S14 message with the SchedulingActivityUpdate purpose.
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("SIUS14");
            agentInfo.Options["Patient_Class"] = new NGValue("BillyBob");
            iRem.SetNodeValue("/iREM/header/purpose", "SchedulingActivityUpdate");
            sut.SetUp(message, iRem);
            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(false);

            // As with S12, no encounter means no PV1 for S14.
            Assert.IsNull(actual);
        }

        [Test]
        public void Test_Format_And_Return_PV1_Fields_If_Appropriate_With_A_Scheduling_Update_Message_With_An_Encounter()
        {
            IMessageElement message = symphonia.SymphoniaFactory.CreateMessage("SIUS14");
            agentInfo.Options["Patient_Class"] = new NGValue("BillyBob");
            iRem.SetNodeValue("/iREM/header/purpose", "SchedulingActivityUpdate");
            sut.SetUp(message, iRem);
            // Execute
            IMessageElement actual = sut.TestFormatAndReturnPV1FieldsIfAppropriate(true);

            // With an encounter flagged, S14 gets SetID 1 and the configured patient class.
            Assert.AreEqual(actual.GetElementAt("SetID").Value, "1");
            Assert.AreEqual(actual.GetElementAt("PatientClass").Value, "BillyBob");
        }
    }
}

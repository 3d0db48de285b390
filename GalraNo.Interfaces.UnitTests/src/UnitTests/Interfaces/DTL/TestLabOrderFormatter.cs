/*
 * NUnit tests that check how LabOrderFormatter fills an ORM message, and that MSH acknowledgement
 * fields set by HL7HeaderFormatter survive it. Each test builds an empty ORM message from the
 * Symphonia factory and fills the iREM with a test patient plus the nodes it needs. It then
 * appends a patient order with a PID, runs the formatter(s), and reads one field back. The single
 * AgentInfo is shared by every test: SetupAgent rewrites the default options first, and each test
 * then sets its own options afterwards so they win. The per-test SetUp gives every test a fresh
 * iREM.
 */
using System;
using System.Collections;
using System.Data.SqlClient;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using Dravonix.Symphonia3;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestLabOrderFormatter
    {
        #region Setup and Teardown
        /// <summary>
        /// Both formatters are built once in fixture setup, before any test sets options; the tests
        /// change agentInfo.Options afterwards and expect Format to reflect the new values.
        /// </summary>
        private LabOrderFormatter labOrderFormatter;
        private HL7HeaderFormatter headerFormatter;
        private AgentInfo agentInfo;
        /// <summary>
        /// Supplies SymphoniaFactory, which every test uses to create the empty ORM message tree.
        /// </summary>
        private Symphonia symphonia;
        /// <summary>
        /// Holds the current iREM; TestSetUp replaces it before each test, so tests must read IRem
        /// through the builder rather than cache it.
        /// </summary>
        private IRemBuilder iRemBuilder;

        [TestFixtureSetUp]
        public void TestFixtureSetUp()
        {
            // DBInfo.Instance provides the DSN, login and password the agent is built with.
            var dbInfo = DBInfo.Instance;
            // The agent is an export agent using the UseIREM DTL format and AlwaysSend processing;
            // all option values are filled in later, per test, by SetDefaultAgentOptions.
            this.agentInfo = new AgentInfo(Helpers.agentName, 
                Helpers.agentName, 
                new SubClassAgentOptions(), 
                dbInfo.DSN,
                dbInfo.Login,
                dbInfo.Password, 
                null, 
                AgentBehaviorInfo.DirectionEnum.Export, 
                AgentBehaviorInfo.DTLFormatEnum.UseIREM, 
                AgentBehaviorInfo.ProcessingTypeEnum.AlwaysSend);
            // Set only here, not in SetDefaultAgentOptions, so it stays in place for the whole
            // fixture. Options are never cleared between tests, so keys a test sets (such as ORM)
            // persist until overwritten.
            this.agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            // Must follow the AgentInfo construction, because the builder's Reset creates an
            // EZiREM from this.agentInfo.
            this.iRemBuilder = new IRemBuilder(this.agentInfo);
            // Also depends on this.agentInfo being assigned first, since CreateSymphonia passes it
            // to the Symphonia constructor.
            this.symphonia = CreateSymphonia();
            this.labOrderFormatter = new LabOrderFormatter(this.agentInfo);
            this.headerFormatter = new HL7HeaderFormatter(this.agentInfo);
        }

        private Symphonia CreateSymphonia()
        {
            // Builds Symphonia from the agent and the LabHL7v25.pcf file; every ORM message in
            // these tests comes from its factory.
            return new Symphonia(this.agentInfo, "LabHL7v25.pcf");
        }

        [SetUp]
        public void TestSetUp()
        {
            // Runs before each test, so iREM nodes set by one test (purpose, placer number, AOE
            // questions) never leak into the next.
            this.iRemBuilder.Reset();
        }

        [TestFixtureTearDown]
        public void TestFixtureTearDown()
        {
            // Releases the shared agent once, after all tests in the fixture have run.
            this.agentInfo.Dispose();
            this.agentInfo = null;
        }
        #endregion

        [Test]
        public void Check_That_ORC_4_Populates_Empty()
        {
            // Defaults must be written before the test-specific options below, otherwise
            // SetDefaultAgentOptions would overwrite them.
            this.SetupAgent();
            // Restricts the ORM message to MSH, PID, ORC and OBR segments.
            this.agentInfo.Options["ORM"] = new NGValue(new ArrayList { "MSH", "PID", "ORC", "OBR" });
            // IgnoreOrderNumber is also the default; it is set again here so the test does not
            // depend on the default.
            this.agentInfo.Options["Order_ORC_4_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");

            IMessageElement root = this.symphonia.SymphoniaFactory.CreateMessage("ORM");
            // Marks the iREM as an order creation before formatting.
            this.iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.OrderCreation.ToString());

            string orderingOrg = "123456abc";
            // A placer order number is present, so an empty ORC-4 proves the option suppressed it
            // rather than the data being missing.
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/labs/labOrder/placerOrderNum", orderingOrg);

            // Must run before Format: it appends PatientOrder[0], which the formatter and the
            // navigation below rely on.
            this.SetDefaultPID(root);
            this.labOrderFormatter.Format(root, this.iRemBuilder.IRem);
            // Walks to the ORC of the first common order in the first patient order.
            IMessageElement orc = root.GetElementAt("PatientOrder[0]").GetElementAt("CommonOrders[0]").GetElementAt("ORC");

            string orc4Value = orc.GetElementAt("PlacerGroupNumber/EntityIdentifier").ToString();

            // IsNullOrWhiteSpace passes for null, an empty string or spaces.
            Assert.IsTrue(string.IsNullOrWhiteSpace(orc4Value), string.Format("The ORC-4 value was expected to be empty but was {0}", orc4Value));
        }

        [Test]
        public void Check_That_ORC_4_Populates()
        {
            // Same setup as the empty-ORC-4 test; only the ORC-4 option differs.
            this.SetupAgent();
            this.agentInfo.Options["ORM"] = new NGValue(new ArrayList { "MSH", "PID", "ORC", "OBR" });
            // With GalraNoOrderNumber, the formatter is expected to copy placerOrderNum into
            // ORC-4.
            this.agentInfo.Options["Order_ORC_4_PlacerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");

            IMessageElement root = this.symphonia.SymphoniaFactory.CreateMessage("ORM");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.OrderCreation.ToString());

            string orderingOrg = "123456abc";
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/labs/labOrder/placerOrderNum", orderingOrg);

            this.SetDefaultPID(root);
            this.labOrderFormatter.Format(root, this.iRemBuilder.IRem);

            IMessageElement orc = root.GetElementAt("PatientOrder[0]").GetElementAt("CommonOrders[0]").GetElementAt("ORC");
            string orc4Value = orc.GetElementAt("PlacerGroupNumber/EntityIdentifier").ToString();

            // Passes only on an exact match: "123456abc" must appear unchanged in
            // PlacerGroupNumber/EntityIdentifier.
            Assert.IsTrue(orderingOrg == orc4Value, string.Format("The ORC-4 value was expected to be {0} but was {1}", orderingOrg, orc4Value));
        }

        [Test]
        public void Check_That_OBX_2_Populates_When_Lab_Native_Data_Type_Is_Blank()
        {
            this.SetupAgent();
            // OBX is added to the segment list so that AOE question answers can be emitted.
            this.agentInfo.Options["ORM"] = new NGValue(new ArrayList { "MSH", "PID", "ORC", "OBR", "OBX" });

            IMessageElement root = this.symphonia.SymphoniaFactory.CreateMessage("ORM");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.OrderCreation.ToString());

            // The question node is created explicitly first; the following SetNodeValue calls then
            // fill its child values.
            this.iRemBuilder.IRem.CreateNode("/iREM/encounters/encounter/labs/labOrder/panels/panel/askAtOrderEntryQuestions/askAtOrderEntryQuestion");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/labs/labOrder/panels/panel/askAtOrderEntryQuestions/askAtOrderEntryQuestion/questionCode", "UTQ");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/labs/labOrder/panels/panel/askAtOrderEntryQuestions/askAtOrderEntryQuestion/questionDescription", "Unit Test Question");
            // The galraNoDataType of "String" is the value the expected "ST" must come from when
            // the lab's native type is unusable.
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/labs/labOrder/panels/panel/askAtOrderEntryQuestions/askAtOrderEntryQuestion/galraNoDataType", "String");
            // Three spaces rather than an empty string, so a whitespace-only native type must
            // count as blank.
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/labs/labOrder/panels/panel/askAtOrderEntryQuestions/askAtOrderEntryQuestion/labNativeDataType", "   ");
          
            this.SetDefaultPID(root);
            this.labOrderFormatter.Format(root, this.iRemBuilder.IRem);

            // Reads the first OBX of the first OrderDetails group under the first common order.
            var obx = root.GetElementAt("PatientOrder[0]").GetElementAt("CommonOrders[0]").GetElementAt("OrderDetails[0]").GetElementAt("OBX[0]");
            string obx2Val = "ST";
            string obx2Val2 = obx.GetElementAt("ValueType").ToString();
            Assert.IsTrue(obx2Val == obx2Val2, string.Format("The ORC-4 value was expected to be {0} but was {1}", obx2Val, obx2Val2));
        }

        [Test]
        public void Check_That_ACK_Types_Send_Value_AL()
        {
            // Relies on the defaults for ACCEPT_ACK_TYPE and APPLICATION_ACK_TYPE, both "AL".
            this.SetupAgent();
            this.agentInfo.Options["ORM"] = new NGValue(new ArrayList { "MSH", "PID", "ORC", "OBR" });

            IMessageElement root = this.symphonia.SymphoniaFactory.CreateMessage("ORM");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.OrderCreation.ToString());

            // The header formatter fills MSH from the options; running the lab formatter
            // afterwards checks that it leaves those MSH fields as they are.
            this.headerFormatter.Format(root, this.iRemBuilder.IRem);

            this.SetDefaultPID(root);
            this.labOrderFormatter.Format(root, this.iRemBuilder.IRem);

            IMessageElement msh = root.GetElementAt("MSH");
            string ackTypeVal = "AL";

            string ackAccept = msh.GetElementAt("AcceptAcknowledgementType").ToString();
            string ackApplication = msh.GetElementAt("ApplicationAcknowledgementType").ToString();

            // For example, the default "AL" for ACCEPT_ACK_TYPE must still read "AL" in
            // AcceptAcknowledgementType after both formatters have run.
            Assert.IsTrue(ackAccept == "AL", string.Format("The Accept Acknowledgement Type in MSH value was expected to be {0}, but was {1}", ackTypeVal, ackAccept));
            Assert.IsTrue(ackApplication == "AL", string.Format("The Application Acknowledgement Type in MSH value was expected to be {0}, but was {1}", ackTypeVal, ackApplication));
        }

        [Test]
        public void Check_That_ACK_Types_Are_Not_Overriden_By_Lab_Formatter()
        {
            this.SetupAgent();
            this.agentInfo.Options["ORM"] = new NGValue(new ArrayList { "MSH", "PID", "ORC", "OBR" });
            // Set after SetupAgent, so "ER" and "SU" replace the default "AL" values.
            this.agentInfo.Options["ACCEPT_ACK_TYPE"] = new NGValue("ER");
            this.agentInfo.Options["APPLICATION_ACK_TYPE"] = new NGValue("SU");

            IMessageElement root = this.symphonia.SymphoniaFactory.CreateMessage("ORM");

            this.iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.OrderCreation.ToString());

            // The header formatter runs first, so any change the lab formatter made to MSH
            // afterwards would show in the asserts.
            this.headerFormatter.Format(root, this.iRemBuilder.IRem);

            this.SetDefaultPID(root);
            this.labOrderFormatter.Format(root, this.iRemBuilder.IRem);

            IMessageElement msh = root.GetElementAt("MSH");
            string ackTypeVal = "ER";

            string ackAccept = msh.GetElementAt("AcceptAcknowledgementType").ToString();
            Assert.IsTrue(ackAccept == ackTypeVal, string.Format("The Accept Acknowledgement Type in MSH value was expected to be {0}, but was {1}", ackTypeVal, ackAccept));

            ackTypeVal = "SU";
            string ackApplication = msh.GetElementAt("ApplicationAcknowledgementType").ToString();
            Assert.IsTrue(ackApplication == ackTypeVal, string.Format("The Application Acknowledgement Type in MSH value was expected to be {0}, but was {1}", ackTypeVal, ackApplication));
        }

        [Test]
        public void Check_That_Empty_ACK_Types_Are_Not_Overriden_By_Lab_Formatter()
        {
            this.SetupAgent();
            this.agentInfo.Options["ORM"] = new NGValue(new ArrayList { "MSH", "PID", "ORC", "OBR" });
            // DoNotSend is expected to leave both MSH acknowledgement fields empty rather than
            // carry a value through.
            this.agentInfo.Options["ACCEPT_ACK_TYPE"] = new NGValue("DoNotSend");
            this.agentInfo.Options["APPLICATION_ACK_TYPE"] = new NGValue("DoNotSend");

            IMessageElement root = this.symphonia.SymphoniaFactory.CreateMessage("ORM");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.OrderCreation.ToString());

            this.headerFormatter.Format(root, this.iRemBuilder.IRem);

            this.SetDefaultPID(root);
            this.labOrderFormatter.Format(root, this.iRemBuilder.IRem);

            IMessageElement msh = root.GetElementAt("MSH");
            // Compared with == against string.Empty, so a field holding spaces would fail the
            // test.
            string ackTypeVal = string.Empty;

            string ackAccept = msh.GetElementAt("AcceptAcknowledgementType").ToString();
            Assert.IsTrue(ackAccept == ackTypeVal, string.Format("The Accept Acknowledgement Type in MSH value was expected to be empty, but was {0}", ackAccept));

            string ackApplication = msh.GetElementAt("ApplicationAcknowledgementType").ToString();
            Assert.IsTrue(ackApplication == ackTypeVal, string.Format("The Application Acknowledgement Type in MSH value was expected to be empty, but was {0}", ackApplication));
        }

        #region Utility Methods
        /// <summary>
        /// Kept as the single entry point each test calls to restore defaults on the shared agent.
        /// </summary>
        private void SetupAgent()
        {
            this.SetDefaultAgentOptions();
        }

        /// <summary>
        /// Appends one PatientOrder repetition so index [0] exists, then sets the PID Set ID to
        /// "1".
        /// </summary>
        private void SetDefaultPID(IMessageElement hl7Root)
        {
            // Without this append, the "PatientOrder[0]" lookups here and in the tests would have
            // no repetition to address.
            hl7Root.GetElementAt("PatientOrder").AppendElement();
            IMessageElement PID = hl7Root.GetElementAt("PatientOrder[0]/PatientInformation").GetElementAt("PID");
            PID.GetElementAt("SetID").Value = "1";
        }

        /// <summary>
        /// Writes every option the formatters read, and overwrites all of them on each call.
        /// Several keys are written twice, and the later write wins. For example, HL7_Version ends
        /// as "2.5", Sending_Facility as "UnitTest", PRACTICE_ID_TYPE as "", and
        /// Practice_Id_Location as "{[MSH/SendingFacility/ID]}".
        /// </summary>
        private void SetDefaultAgentOptions()
        {
            // Set default HL7 Options
            var nameTypeCodeMap = new Hashtable
            {
                { "PatientName", "L" }, 
                { "MothersMaidenName", "M" }, 
                { "NextOfKinName", "N" }, 
                { "OrderEnteredBy", "E" }, 
                { "OrderingProvider", "P" },
                { "InsuredsName", "I" }, 
                { "GuarantorsName", "G" }
            };
            // Maps each kind of name to the one-letter name type code placed in HL7 name fields.
            this.agentInfo.Options["NAME_TYPE_CODE_STRINGS"] = new NGValue(nameTypeCodeMap);

            this.agentInfo.Options["External_System_Name"] = new NGValue("Pennsylvania");
            this.agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            this.agentInfo.Options["Export_Patient_Encounter"] = new NGValue(true);
            this.agentInfo.Options["Export_Changed_By_Interface"] = new NGValue(false);

            // Set Immunization Specific Options

            this.agentInfo.Options["Practice_Options"] = new NGValue("CrossReference");
            // Overwritten further down by "{[MSH/SendingFacility/ID]}".
            this.agentInfo.Options["Practice_Id_Location"] = new NGValue("MSH/SendingFacility/Name");
            this.agentInfo.Options["ValueToSendInFacilityNameField"] = new NGValue("LocationID");
            this.agentInfo.Options["ValueToSendInFacilityIDField"] = new NGValue("LocationName");
            this.agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            this.agentInfo.Options["Time_Zone"] = new NGValue("Pacific Standard Time");
            // Overwritten further down by "2.5".
            this.agentInfo.Options["HL7_Version"] = new NGValue("2.3");
            this.agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = new NGValue("GalraNoImmunizationNumber");
            this.agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = new NGValue("GalraNoImmunizationGuid");
            this.agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
            this.agentInfo.Options["SEND_LOCATION_IN_MSH"] = new NGValue(false);
            this.agentInfo.Options["EXPORT_MINORS_ONLY"] = new NGValue(false);
            // Replaces the LocationID and LocationName values written a few lines above with
            // PracticeId and Empty.
            this.agentInfo.Options["ValueToSendInFacilityNameField"] = new NGValue("PracticeId");
            this.agentInfo.Options["ValueToSendInFacilityIDField"] = new NGValue("Empty");
            this.agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = new NGValue(false);
            this.agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = new NGValue(false);
            this.agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = new NGValue(false);
            this.agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
            this.agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = new NGValue(false);
            this.agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
            this.agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = new NGValue(false);
            this.agentInfo.Options["IDSettings"] = new NGValue();
            this.agentInfo.Options["HL7_Phone_Format"] = new NGValue(2.5);
            this.agentInfo.Options["SEND_ACCOUNT_NBR"] = new NGValue("Yes");
            // Overwritten further down by "UnitTest".
            this.agentInfo.Options["Sending_Facility"] = new NGValue("GALRANO");
            this.agentInfo.Options["PRACTICE_ID_TYPE"] = new NGValue("ISO");
            this.agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = new NGValue("No");
            this.agentInfo.Options["Format_Phone_And_Zip_For_Export"] = new NGValue("No");
            this.agentInfo.Options["Export_Patient_Insurance"] = new NGValue(true);
            this.agentInfo.Options["Use_Payor_Code_Xref"] = new NGValue("Yes");
            this.agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("");
            this.agentInfo.Options["Use_Plan_Code"] = new NGValue("No");
            // Asks for every AOE question to be sent, which the OBX-2 test relies on to get an OBX
            // at all.
            this.agentInfo.Options["Send_All_AOE_Questions"] = new NGValue("Yes");

            var tempMap = new Hashtable
            {
                { "ImmunizationAdministeredAtLocation", "PHIS" },
                { "ProviderIdentifierAssigningAuthority", "NPI" },
                { "ProviderIdentifierTypeCode", "NPI" },
                { "ImmunizationAdministeredUnits", "UCUM" },
                { "ImmunizationManufacturer", "MVX" },
                { "Race", "HL70005" }
            };

            // Maps coded fields to the coding system names sent alongside their codes.
            this.agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(tempMap);
            this.agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue(true);
            this.agentInfo.Options["Use_Code_Xref"] = new NGValue(true);
            this.agentInfo.Options["Code_Tables_External_System_Name"] = new NGValue(string.Empty);
            this.agentInfo.Options["Send_Ext_With_Phone_Num"] = new NGValue("No");
            this.agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            this.agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            // Defaults ORC-4 to IgnoreOrderNumber; the ORC-4 tests set their own value after this
            // method runs.
            this.agentInfo.Options["Order_ORC_4_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            this.agentInfo.Options["Facility_Billing_Id"] = new NGValue("");
            this.agentInfo.Options["Sent_Other_Id_As_Billing_Id"] = new NGValue("No");
            this.agentInfo.Options["Always_Send_Insurance_Segment"] = new NGValue("No");
            this.agentInfo.Options["Send_ABN"] = new NGValue("No");
            this.agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            this.agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            this.agentInfo.Options["HL7_MSH_Security"] = new NGValue("securityname");
            this.agentInfo.Options["SEND_MSH_7_FOR_CCHIT"] = new NGValue("No");
            this.agentInfo.Options["Send_time_zone_info_MSH-7"] = new NGValue("No");
            this.agentInfo.Options["Sending_Application"] = new NGValue("UnitTest");
            this.agentInfo.Options["Sending_Application_Universal_ID"] = new NGValue("");
            this.agentInfo.Options["Sending_Facility"] = new NGValue("UnitTest");
            this.agentInfo.Options["PRACTICE_ID_TYPE"] = new NGValue("");
            this.agentInfo.Options["Receiving_Application"] = new NGValue("UnitTest");
            this.agentInfo.Options["Receiving_Application_Universal_ID"] = new NGValue("");
            this.agentInfo.Options["Receiving_Facility"] = new NGValue("UnitTest");
            this.agentInfo.Options["Receiving_Facility_Universal_ID"] = new NGValue("");
            this.agentInfo.Options["Practice_Id_Location"] = new NGValue("{[MSH/SendingFacility/ID]}");
            this.agentInfo.Options["Processing_Id"] = new NGValue("{[P]}");
            this.agentInfo.Options["HL7_Version"] = new NGValue("2.5");
            // Both acknowledgement types default to "AL", the value
            // Check_That_ACK_Types_Send_Value_AL expects in MSH.
            this.agentInfo.Options["ACCEPT_ACK_TYPE"] = new NGValue("AL");
            this.agentInfo.Options["APPLICATION_ACK_TYPE"] = new NGValue("AL");
            this.agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = new NGValue("No");
        }

        /// <summary>
        /// Owns the iREM for the current test and can rebuild it on demand from the agent it was
        /// given.
        /// </summary>
        private class IRemBuilder
        {
            private EZiREM iRem;
            private AgentInfo agentInfo;

            public IRemBuilder(AgentInfo agentInfo)
            {
                this.agentInfo = agentInfo;
                // Calling Reset here means IRem holds a loaded iREM as soon as the builder exists.
                this.Reset();
            }

            public void Reset()
            {
                this.iRem = new EZiREM(this.agentInfo);
                // Loads the test patient using two newly generated GUIDs, so every Reset yields
                // different identifiers.
                iREMHelpers.LoadTestPatient(this.iRem, Guid.NewGuid(), Guid.NewGuid());
            }

            /// <summary>
            /// Returns whichever instance the latest Reset created, so a reference kept from before
            /// a Reset points at the old iREM.
            /// </summary>
            public EZiREM IRem
            {
                get { return this.iRem; }
            }
        }
        #endregion
    }
}

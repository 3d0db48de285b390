/*
 * Runs NUnit checks that an immunization order formatter, given an iREM document holding a test
 * patient and one vaccine order, writes the expected values into a VXUV04 message built by a
 * Symphonia factory. One AgentInfo is created for the whole fixture and shared by the Symphonia,
 * both formatters and the iREM builder. Each test first calls SetupAgent to rewrite that
 * AgentInfo's options and fill the order, then formats a fresh message and reads fields back by
 * element path. The builder's iREM is replaced before each test, and again after a test's
 * assertions pass, so node values do not carry over. The PD1 tests also run the demographics
 * formatter on the same message before the immunization formatter.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
	using System;
	using System.Collections;
	using System.Globalization;
	using GalraNo.Core;
	using GalraNo.Core.Configuration;
	using GalraNo.Core.Logging;
	using GalraNo.Core.Xml;
	using GalraNo.Interfaces.Common;
	using GalraNo.Interfaces.DTL;
	using GalraNo.Interfaces.UnitTest;
	using NUnit.Framework;
	using Dravonix.Symphonia3;
	using Controls = GalraNo.Interfaces.Controls;

	/// <summary>
	/// Tests IMMUNIZATION_ORDER Symphonia Formatter
	/// </summary>
	[TestFixture]
	public class TestHL7ImmunizationOrderFormatter
	{
        /// <summary>
        /// Subject to test.
        /// </summary>
		private HL7ImmunizationOrderFormatter immunizationOrderFormatter;

        /// <summary>
        /// Used only by the two PD1 tests, which run it on the same message root before the
        /// immunization formatter.
        /// </summary>
        private HL7DemographicsFormatter demographicsFormatter;

        /// <summary>
        /// AgentInfo object from configuration
        /// </summary>
		private AgentInfo agentInfo;

        /// <summary>
        /// A Symphonia that can read the HL7 Utility settings.
        /// </summary>
		private Symphonia symphonia;

        /// <summary>
        /// Object to help build an iREM.
        /// </summary>
        private IRemBuilder iRemBuilder;

		/// <summary>
		/// Initilization necessary for all test methods.
		/// </summary>
		[TestFixtureSetUp]
		public void TestFixtureSetUp()
		{
			// DBInfo is a shared instance; its DSN and credentials become the agent's database
			// connection settings.
			DBInfo dbInfo = DBInfo.Instance;

			// The agent name fills both name arguments, and the processing type is set to Test;
			// this single AgentInfo is later handed by reference to every collaborator built
			// below.
			this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), dbInfo.DSN, dbInfo.Login, dbInfo.Password, null, AgentBehaviorInfo.DirectionEnum.None, AgentBehaviorInfo.DTLFormatEnum.None, AgentBehaviorInfo.ProcessingTypeEnum.Test);
			// Set here once for the fixture; SetupAgent never touches this key, so it persists
			// across tests.
			this.agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");

            // The builder's constructor calls Reset at once, so an iREM with a loaded test patient
            // exists from this point on.
            this.iRemBuilder = new IRemBuilder(this.agentInfo);
			// CreateSymphonia reads this.agentInfo, so it must run after the AgentInfo is assigned
			// above.
			this.symphonia = this.CreateSymphonia();
			// The formatters keep the same AgentInfo instance that SetupAgent later changes in
			// place; no new AgentInfo is built per test.
			this.immunizationOrderFormatter = new HL7ImmunizationOrderFormatter(this.agentInfo);
            this.demographicsFormatter = new HL7DemographicsFormatter(this.agentInfo);
		}

		/// <summary>
		/// Per Test Initilization
		/// </summary>
		[SetUp]
		public void TestSetUp()
		{
            // Replaces the iREM with a new one and a newly loaded test patient, so order nodes
            // written by one test's AddImmunizationDetails cannot leak into the next.
            this.iRemBuilder.Reset();
		}

		/// <summary>
		/// Create Symphonia
		/// </summary>
		/// <returns>Symphonia for test</returns>
		private Symphonia CreateSymphonia()
		{
			// Builds the Symphonia from the fixture's AgentInfo and the named configuration file;
			// its SymphoniaFactory supplies the empty message each test formats into.
			return new Symphonia(this.agentInfo, "HL7v25.pcf");
		}

		/// <summary>	
		/// Final Cleanup
		/// </summary>
		[TestFixtureTearDown]
		public void TestFixtureTearDown()
		{
			// Runs once after all tests; the Symphonia, formatters and builder still hold
			// references to this instance but are not used after this point.
			this.agentInfo.Dispose();
			this.agentInfo = null;
		}

		#region Exporter Tests

        /// <summary>
        /// Asserts if name_type_code appears for ImmunizationOrder HL7 message
        /// </summary>
		[Test]
		public void Check_For_NameTypeCode_AndAssigningAuthority_On_ImmunizationOrderType_Interface()
		{
			// Must come before Format: it sets the options the formatter reads and writes the
			// immunization order into the current iREM.
			this.SetupAgent();

			// The message type string matches the option key under which SetupAgent stores the
			// segment list.
			IMessageElement root = this.symphonia.SymphoniaFactory.CreateMessage("VXUV04");
            // This test and the PD1 tests use the Information purpose; the location and units
            // tests use Summary.
            this.iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Information.ToString());
            // Format writes into the passed root in place; the assertions below read the same
            // object.
            this.immunizationOrderFormatter.Format(root, this.iRemBuilder.IRem);

            // Checks ORC name type codes and assigning authority, then the RXA-10 repetitions in
            // the next call.
            this.AssertForORC(root);
			this.AssertForRXA_AdministeringProvider(root);

			// A second reset after the assertions; the [SetUp] reset before the next test also
			// replaces the iREM.
			this.iRemBuilder.Reset();
		}

        /// <summary>
        /// Checks that the MSH sending facility takes the encounter's location id while RXA takes
        /// the immunization order's own location id.
        /// </summary>
        [Test]
        public void Verify_ImmunizationFormatter_Correctly_Exports_Location_Ids()
        {
            this.SetupAgent();

            IMessageElement root = this.symphonia.SymphoniaFactory.CreateMessage("VXUV04");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Summary.ToString());

            // Two fresh GUIDs make the ids differ, so each assertion can tell which of the two
            // iREM locations the formatter copied.
            string encouterLocationId, orderLocationId;
            encouterLocationId = Guid.NewGuid().ToString();
            orderLocationId = Guid.NewGuid().ToString();

            // Written after SetupAgent, which does not set either location id node, so these
            // values are the only ones present.
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/location/id", encouterLocationId);
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/location/id", orderLocationId);

            this.immunizationOrderFormatter.Format(root, this.iRemBuilder.IRem);

            // SetupAgent sets SEND_LOCATION_IN_MSH to true and Location_ID_Option to "Location
            // GUID" before this check.
            this.AssertForMSH_LocationIdSource(root, encouterLocationId);
            this.AssertForRXA_LocationIdSource(root, orderLocationId);

            this.iRemBuilder.Reset();
        }

        /// <summary>
        /// Checks PD1 primary facility fields with REMOVE_UNSUPPORTED_FIELDS_FROM_PD1 left at the
        /// "No" written by SetupAgent.
        /// </summary>
        [Test]
        public void Verify_ImmunizationFormatter_Correctly_Exports_Primary_Facility_Info_No_Field_Removal()
        {
            this.SetupAgent();

            IMessageElement root = this.symphonia.SymphoniaFactory.CreateMessage("VXUV04");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Information.ToString());
            // A fresh GUID per run, so a match in PD1 can only come from this iREM value.
            string facilityId = Guid.NewGuid().ToString();
            this.iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/primaryCareFacility/id", facilityId);

            // Both formatters write into one root; the PD1 check runs only after both have
            // finished.
            this.demographicsFormatter.Format(root, this.iRemBuilder.IRem);
            this.immunizationOrderFormatter.Format(root, this.iRemBuilder.IRem);

            // The expected flag is read back from the same option the formatters see, so the
            // PD1-3.3 expectation follows whatever GetBoolean makes of the stored string.
            this.AssertForPD1Fields(root, facilityId, agentInfo.Options["REMOVE_UNSUPPORTED_FIELDS_FROM_PD1"].GetBoolean());

            this.iRemBuilder.Reset();
        }

        /// <summary>
        /// Same as the previous test except that the PD1 removal option is switched before
        /// formatting.
        /// </summary>
        [Test]
        public void Verify_ImmunizationFormatter_Correctly_Exports_Primary_Facility_Info_Fields_Removed()
        {
            this.SetupAgent();

            // Must follow SetupAgent, which writes "No" to this key; reversed, the override would
            // be lost. The next test's SetupAgent puts "No" back.
            this.agentInfo.Options["REMOVE_UNSUPPORTED_FIELDS_FROM_PD1"] = new NGValue("Yes");

            IMessageElement root = this.symphonia.SymphoniaFactory.CreateMessage("VXUV04");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Information.ToString());
            string facilityId = Guid.NewGuid().ToString();
            this.iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/primaryCareFacility/id", facilityId);

            this.demographicsFormatter.Format(root, this.iRemBuilder.IRem);
            this.immunizationOrderFormatter.Format(root, this.iRemBuilder.IRem);

            this.AssertForPD1Fields(root, facilityId, agentInfo.Options["REMOVE_UNSUPPORTED_FIELDS_FROM_PD1"].GetBoolean());

            this.iRemBuilder.Reset();
        }

        /// <summary>
        /// Asserts Units Code Type is set correctly for ImmunizationOrder HL7 message
        /// </summary>
		[Test]
		public void Check_If_UnitsCodeType_Is_Uppercase()
		{
			// The iREM gives the units code type in lower case ("ucum", from
			// AddImmunizationDetails), and this test expects upper case in the output.
			this.SetupAgent();

			IMessageElement root = this.symphonia.SymphoniaFactory.CreateMessage("VXUV04");
			this.iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Summary.ToString());
			this.immunizationOrderFormatter.Format(root, this.iRemBuilder.IRem);

			// ORDER[0] is the first order group; SetupAgent asks for vaccines to be grouped
			// individually and adds only one vaccine.
			IMessageElement segment = root.GetElementAt("ORDER[0]/RXA");
			string valueFromRoot = segment.GetElementAt("AdministeredUnits/NZCode").ToString();
			// SetupAgent also maps ImmunizationAdministeredUnits to "UCUM" in the coding system
			// table.
			Assert.IsTrue("UCUM" == valueFromRoot, string.Format("The RXA-7.3 value for Units Code Type expected to be 'UCUM' (uppercase) but was {0}", valueFromRoot));

			this.iRemBuilder.Reset();
		}
		
		/// <summary>
        /// Asserts for ORC
        /// </summary>
        /// <param name="hl7Root">Hl7 Root to Evaluate</param>
        private void AssertForORC(IMessageElement hl7Root)
        {
            // Expected values tie back to SetupAgent: "E" is the OrderEnteredBy name type code,
            // "Mine" is the UserIdentifierAssigningAuthority coding string, and "P" is the
            // OrderingProvider name type code.
            IMessageElement orc = hl7Root.GetElementAt("ORDER[0]/ORC");
            string valueFromRoot = orc.GetElementAt("EnteredBy/NameTypeCode").ToString();
            Assert.IsTrue("E" == valueFromRoot, string.Format("The ORC-10 value for the entered by user expected E but was {0}", valueFromRoot));

            valueFromRoot = orc.GetElementAt("EnteredBy/AssignAuth/Name").ToString();
            Assert.IsTrue("Mine" == valueFromRoot, string.Format("The ORC-9 value for the entered by user's Assigning Authority expected to be 'Mine' but was {0}", valueFromRoot));

            // Only the first OrderingProvider repetition is checked.
            string valueFromRootIndex1 = orc.GetElementAt("OrderingProvider[0]/NameTypeCode").ToString();
            Assert.IsTrue("P" == valueFromRootIndex1, string.Format("The ORC-10 value for the entered by user expected P but was {0}", valueFromRootIndex1));
        }

        /// <summary>
		/// Asserts for RXA
		/// </summary>
		/// <param name="hl7Root">Hl7 Root to Evaluate</param>
		private void AssertForRXA_AdministeringProvider(IMessageElement hl7Root)
		{
			// Expects NameTypeCode X, Y and Z in repetitions 0, 1 and 2, the order in which
			// BuildRxa10OptionCollection adds CompletedBy, OrderingProvider and RecordedBy. With
			// zero repetitions the loop asserts nothing, and repetitions past index 2 hit no case,
			// so they are not checked.
			IMessageElement rxa = hl7Root.GetElementAt("ORDER[0]/RXA");
			IMessageElement valueFromSymphonia;

			string valueFromRoot = string.Empty;

			// Count is read again on each pass, so the bound is the number of
			// AdministeringProvider repetitions in the formatted RXA.
			for (var loopCount = 0; loopCount < rxa.GetElementAt("AdministeringProvider").Count; loopCount ++) 
			{
                valueFromSymphonia = rxa.GetElementAt(string.Format("AdministeringProvider[{0}]/NameTypeCode", loopCount));
				// Reads the element's Value; the other helpers compare ToString() of the element
				// instead.
				valueFromRoot = valueFromSymphonia.Value;

				switch (loopCount)
				{
					case 0:
						Assert.IsTrue("X" == valueFromRoot, string.Format("The RXA-10 value for the completed user expected X but was {0}", valueFromRoot));
						break;

					case 1:
						Assert.IsTrue("Y" == valueFromRoot, string.Format("The RXA-10 value for the completed user expected Y but was {0}", valueFromRoot));
						break;

					case 2:
						Assert.IsTrue("Z" == valueFromRoot, string.Format("The RXA-10 value for the completed user expected Z but was {0}", valueFromRoot));
						break;
				}
			}
		}

        /// <summary>
        /// Both the point of care and the facility id in RXA must equal the order's location id,
        /// not the encounter's.
        /// </summary>
        private void AssertForRXA_LocationIdSource(IMessageElement hl7Root, string orderLocationId)
        {
            IMessageElement rxa = hl7Root.GetElementAt("ORDER[0]/RXA");

            string valueFromRoot = rxa.GetElementAt("AdministeredAtLocation/PointOfCare").ToString();
            Assert.IsTrue(valueFromRoot == orderLocationId, string.Format("Administered At Location/Point Of Care was expected to be same as immunization order location ID, but instead it was {0}", valueFromRoot));

            valueFromRoot = rxa.GetElementAt("AdministeredAtLocation/Facility/Id").ToString();
            Assert.IsTrue(valueFromRoot == orderLocationId, string.Format("Administered At Location/Facility ID was expected to be same as immunization order location ID, but instead it was {0}", valueFromRoot));
        }

        /// <summary>
        /// Only the sending facility id is compared with the encounter location id.
        /// </summary>
        private void AssertForMSH_LocationIdSource(IMessageElement hl7Root, string encounterLocationId)
        {
            IMessageElement msh = hl7Root.GetElementAt("MSH");

            string valueFromRoot = msh.GetElementAt("SendingFacility/id").ToString();
            Assert.IsTrue(valueFromRoot == encounterLocationId, string.Format("Sending Facility ID in MSH was expected to be same as encounter location ID, but instead it was {0}", valueFromRoot));
        }

        private void AssertForPD1Fields(IMessageElement hl7Root, string facilityId, bool removeUnsupportedFields)
        {
            // Only the first PatientPrimaryFacility repetition is examined.
            IMessageElement pd1 = hl7Root.GetElementAt("PD1/PatientPrimaryFacility[0]");
            
            // PD1-3.10 must carry the facility id whatever the removal option says.
            string valueFromRoot = pd1.GetElementAt("OrganizationIdentifier").ToString();
            Assert.IsTrue(valueFromRoot == facilityId, string.Format("PD1-3.10 value was expected to be {0}, but instead it was {1}", facilityId, valueFromRoot));

            // PD1-3.3 depends on the flag: blank or whitespace when removal is on, otherwise the
            // facility id itself.
            valueFromRoot = pd1.GetElementAt("ID").ToString();
            if (removeUnsupportedFields)
            {
                Assert.IsTrue(string.IsNullOrWhiteSpace(valueFromRoot), string.Format("PD1-3.3 value was expected to be empty, but instead it was {0}", valueFromRoot));
            }
            else
            {
                Assert.IsTrue(valueFromRoot == facilityId, string.Format("PD1-3.3 value was expected to be {0}, but instead it was {1}", facilityId, valueFromRoot));
            }

            valueFromRoot = pd1.GetElementAt("AssigningAuthority/Name").ToString();
            Assert.IsTrue(valueFromRoot == "PRINELOR", string.Format("PD1-3.6.1 value was expected to be 'PRINELOR', but instead it was {0}", valueFromRoot));

            valueFromRoot = pd1.GetElementAt("IdentifierTypeCode").ToString();
            Assert.IsTrue(valueFromRoot == "FI", string.Format("PD1-3.7 value was expected to be 'FI', but instead it was {0}", valueFromRoot));
        }

		/// <summary>
		/// Rewrites the shared AgentInfo's options on each call, which resets any option a previous
		/// test changed, and then fills the current iREM with one immunization order.
		/// </summary>
		private void SetupAgent()
		{
			// Maps each name role to a name type code; OrderEnteredBy "E" and OrderingProvider "P"
			// are the values AssertForORC expects.
			Hashtable table = new Hashtable();
			table["PatientName"] = "L";
			table["MothersMaidenName"] = "M";
			table["NextOfKinName"] = "N";
			table["OrderEnteredBy"] = "E";
			table["OrderingProvider"] = "P";
			table["InsuredsName"] = "I";
			table["GuarantorsName"] = "G";

			this.agentInfo.Options["NAME_TYPE_CODE_STRINGS"] = new NGValue(table);
			this.agentInfo.Options["External_System_Name"] = new NGValue("Pennsylvania");
			this.agentInfo.Options["Interface_User_Id"] = new NGValue(0);
			this.agentInfo.Options["Export_Patient_Encounter"] = new NGValue(true);
			this.agentInfo.Options["Export_Changed_By_Interface"] = new NGValue(false);
			this.agentInfo.Options["Practice_Options"] = new NGValue("CrossReference");
			this.agentInfo.Options["Practice_Id_Location"] = new NGValue("MSH/SendingFacility/Name");
			this.agentInfo.Options["ValueToSendInFacilityNameField"] = new NGValue("LocationName");
			this.agentInfo.Options["ValueToSendInFacilityIDField"] = new NGValue("LocationID");
			this.agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
			this.agentInfo.Options["Time_Zone"] = new NGValue("Pacific Standard Time");
			// Written as a string option alongside the Symphonia, which was built earlier from its
			// own configuration file.
			this.agentInfo.Options["HL7_Version"] = new NGValue("2.3");
			this.agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = new NGValue("GalraNoImmunizationNumber");
			this.agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = new NGValue("GalraNoImmunizationGuid");
			// With one vaccine in the iREM, individual grouping yields a single ORDER group, which
			// is why the assertions read ORDER[0].
			this.agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
			this.agentInfo.Options["SEND_LOCATION_IN_MSH"] = new NGValue(true);
			this.agentInfo.Options["EXPORT_MINORS_ONLY"] = new NGValue(false);
			this.agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = new NGValue(false);
			this.agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = new NGValue(false);
			this.agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = new NGValue(false);
			this.agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
			this.agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = new NGValue(false);
			this.agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
			this.agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = new NGValue(false);
			this.agentInfo.Options["IMM_ALWAYS_SEND_IN1"] = new NGValue(false);
			// An NGValue built with no argument is stored for IDSettings.
			this.agentInfo.Options["IDSettings"] = new NGValue();
			this.agentInfo.Options["HL7_Phone_Format"] = new NGValue(2.5);
			this.agentInfo.Options["SEND_ACCOUNT_NBR"] = new NGValue("Yes");
			this.agentInfo.Options["Sending_Facility"] = new NGValue("GALRANO");
			this.agentInfo.Options["PRACTICE_ID_TYPE"] = new NGValue("ISO");
			this.agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = new NGValue("No");
			this.agentInfo.Options["Format_Phone_And_Zip_For_Export"] = new NGValue("No");
			// The RXA-10 configuration is a typed collection rather than a string; its item order
			// drives the X, Y, Z expectations.
			this.agentInfo.Options["AdministeringProviderOption"] = new NGValue(this.BuildRxa10OptionCollection());
			this.agentInfo.Options["Export_Patient_Insurance"] = new NGValue(true);
			this.agentInfo.Options["Use_Payor_Code_Xref"] = new NGValue("Yes");
			this.agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("");
			this.agentInfo.Options["Location_ID_Option"] = new NGValue("Location GUID");
			this.agentInfo.Options["Use_Plan_Code"] = new NGValue("No");
            // Reset to "No" here on each call, so the PD1 removal test must set its override after
            // calling this method.
            this.agentInfo.Options["REMOVE_UNSUPPORTED_FIELDS_FROM_PD1"] = new NGValue("No");

			// Coding system strings keyed by purpose; "UCUM" and "Mine" here are among the values
			// the assertions expect.
			Hashtable codingSystemTable = new Hashtable();
			codingSystemTable["ImmunizationAdministeredAtLocation"] = "PHIS";
			codingSystemTable["ProviderIdentifierAssigningAuthority"] = "NPI";
			codingSystemTable["ProviderIdentifierTypeCode"] = "NPI";
			// "PRINELOR" and "FI" are the values AssertForPD1Fields expects in PD1-3.6.1 and
			// PD1-3.7.
			codingSystemTable["PatientPrimaryFacilityIdAssigningAuthority"] = "PRINELOR";
			codingSystemTable["PatientPrimaryFacilityIdTypeCode"] = "FI";
			codingSystemTable["ImmunizationAdministeredUnits"] = "UCUM";
			codingSystemTable["ImmunizationManufacturer"] = "MVX";
			codingSystemTable["Race"] = "HL70005";
			codingSystemTable["UserIdentifierAssigningAuthority"] = "Mine";

			this.agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(codingSystemTable);

			// The segment names are stored under the key "VXUV04", the same string each test
			// passes to CreateMessage.
			ArrayList al = new ArrayList();
			al.Add("MSH");
			al.Add("PID");
			al.Add("PD1");
			al.Add("ORC");
			al.Add("RXA");
			this.agentInfo.Options["VXUV04"] = new NGValue(al);

			// Writes into this.iRemBuilder.IRem, which at this point is the instance created by
			// the per-test Reset.
			this.AddImmunizationDetails();
		}

		/// <summary>
		/// Fills a single immunization order with one ordered vaccine, providers and site details;
		/// the order number and vaccine id are fresh GUIDs per call, so two runs never share them.
		/// </summary>
		private void AddImmunizationDetails()
		{
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/order_num", Guid.NewGuid().ToString());
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/ufo_num", "Test123");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/orderingProvider/name/lastName", "Willilamson");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/orderingProvider/name/firstName", "Donald");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/orderingProvider/name/middleName", "T");
            // Provider ids come from DBHelpers.ProviderId rather than a literal.
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/orderingProvider/id", DBHelpers.ProviderId.ToString());
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/location/description", "Main Office");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/id", Guid.NewGuid().ToString());
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/administeredDate", "09252011");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/cvxCode", "30");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/cvxDescription", "hepatitis B immune globulin");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/cptCode", "90371");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/cptDescription", "hepatitis B immune globulin");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/amount", "0.5");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/unitsCode", "ml");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/unitsDescription", "milliliter");
            // Lower case on purpose: Check_If_UnitsCodeType_Is_Uppercase asserts that "UCUM"
            // appears in RXA-7.3.
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/unitsCodeType", "ucum");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/strength", "A1");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/lotNumbers/lotNumber", "Lot79");
            // The literal is parsed with the invariant culture so it reads the same on any
            // machine; ToString() then formats the value with the current culture.
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/expDate", DateTime.Parse("9/25/2011 10:00:00 AM", CultureInfo.InvariantCulture).ToString());
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/manufacturerNumber", "1");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/manufacturerCdcCode", "M666");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/manufacturerName", "Merck");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/completionStatus", "Completed");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/administrationRoute", "Intramuscular");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/administrationRouteCode", "IM");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/actionSite", "Left Thigh");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/actionSiteCode", "LT");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/recordedBy/id", DBHelpers.ProviderId.ToString());
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/recordedBy/name/lastName", "Bush");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/recordedBy/name/firstName", "Tom");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/recordedBy/name/middleName", "T");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/recordedBy/id", DBHelpers.ProviderId.ToString());
            // The completedBy provider gets a name but no id node, while its RXA-10 item sets
            // AlwaysSendEmptyID.
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/completedBy/name/lastName", "Ramsey");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/completedBy/name/firstName", "Sam");
            this.iRemBuilder.IRem.SetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/completedBy/name/middleName", "T");
		}

		/// <summary>
		/// Builds three RXA-10 items whose settings are identical except for provider type and
		/// NameTypeCode; collection order CompletedBy, OrderingProvider, RecordedBy matches
		/// repetitions 0, 1 and 2 in AssertForRXA_AdministeringProvider.
		/// </summary>
		private Controls.RXA10ValuesCollection BuildRxa10OptionCollection()
		{
			Controls.RXA10ValuesCollection rxa10Values = new Controls.RXA10ValuesCollection();
			// Each item is selected, uses the HL7 default provider options, sends an empty id and
			// an empty repeat when data is missing, and has an empty assigning authority and type
			// code.
			Controls.RXA10ValueItem config = new Controls.RXA10ValueItem(Controls.RXA10ValueType.CompletedBy);
			config.IsSelected = true;
			config.ProviderOptions = GalraNo.Interfaces.Controls.ProviderOptions.HL7Default;
			config.AlwaysSendEmptyID = true;
			config.AssigningAuthority = string.Empty;
			config.IdentifierTypeCode = string.Empty;
			config.SendEmptyRepeatIfNoData = true;
			config.NameTypeCode = "X";
			rxa10Values.Add(config);

			// The config variable is reassigned to a new object, so the item already added to the
			// collection keeps its own settings.
			config = new Controls.RXA10ValueItem(Controls.RXA10ValueType.OrderingProvider);
			config.IsSelected = true;
			config.ProviderOptions = GalraNo.Interfaces.Controls.ProviderOptions.HL7Default;
			config.AlwaysSendEmptyID = true;
			config.AssigningAuthority = string.Empty;
			config.IdentifierTypeCode = string.Empty;
			config.SendEmptyRepeatIfNoData = true;
			// This RXA-10 ordering provider code "Y" is separate from the "P" that AssertForORC
			// expects for ORC ordering provider.
			config.NameTypeCode = "Y";
			rxa10Values.Add(config);

			config = new Controls.RXA10ValueItem(Controls.RXA10ValueType.RecordedBy);
			config.IsSelected = true;
			config.ProviderOptions = GalraNo.Interfaces.Controls.ProviderOptions.HL7Default;
			config.AlwaysSendEmptyID = true;
			config.AssigningAuthority = string.Empty;
			config.IdentifierTypeCode = string.Empty;
			config.SendEmptyRepeatIfNoData = true;
			config.NameTypeCode = "Z";
			rxa10Values.Add(config);

			// The caller wraps this collection in an NGValue under AdministeringProviderOption.
			return rxa10Values;
		}

		#endregion

        /// <summary>
        /// A class to help build an iREM.
        /// </summary>
        private class IRemBuilder
        {
            /// <summary>
            /// Replaced on each Reset, so the object behind IRem changes between tests.
            /// </summary>
            private EZiREM iRem;
            /// <summary>
            /// Kept so each Reset can build its new EZiREM from the same agent options.
            /// </summary>
            private AgentInfo agentInfo;

            /// <summary>
            /// Constructor
            /// </summary>
            /// <param name="agentInfo">Information about the agent (contains options)</param>
            public IRemBuilder(AgentInfo agentInfo)
            {
                // Assigned before Reset because Reset constructs the EZiREM from this field.
                this.agentInfo = agentInfo;

                this.Reset();
            }

            /// <summary>
            /// Discards the current iREM and builds a new one with a test patient loaded under two
            /// freshly generated GUIDs; called by the constructor, by the per-test [SetUp] and at
            /// the end of each test.
            /// </summary>
            public void Reset()
            {
                this.iRem = new EZiREM(this.agentInfo);
                // Populate the iREM with a patient.
                iREMHelpers.LoadTestPatient(this.iRem, Guid.NewGuid(), Guid.NewGuid());
            }

            /// <summary>
            /// Returns the current instance; since Reset swaps the object, callers read this
            /// property again rather than holding an earlier reference, as the tests do.
            /// </summary>
            public EZiREM IRem
            {
                get { return this.iRem; }
            }
        }
    }
}

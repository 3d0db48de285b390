/*
 * Runs the New York City syndromic surveillance formatter against a fixed iREM document and checks
 * the shape and values of the ORUR01 message it fills in. One AgentInfo, one Symphonia and one
 * formatter are built per fixture and shared by every test, while the nested builder loads a fresh
 * iREM before each test. The test first writes a full set of agent options onto the shared
 * AgentInfo, after the formatter was already constructed with that same instance. It then creates
 * an empty ORUR01 message, passes it with the iREM to Format, and reads OBR groups and OBX values
 * back through element paths. Fixture teardown disposes the AgentInfo once all tests are done.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    using Common = GalraNo.Interfaces.Common;
    using DTL = GalraNo.Interfaces.DTL;
    using GalraNo.Interfaces.UnitTest;
    using NUnit.Framework;
    using Dravonix.Data.DataModel.Model;
    using Dravonix.General;
    using Dravonix.Symphonia3;
    using Dravonix.Symphonia3.Enumerations;

    [TestFixture]
    public class TestNewYorkCitySyndromicSurveillanceFormatter
    {
        /// <summary>
        /// Built once in TestFixtureSetUp from the shared agentInfo and reused by every test in the
        /// fixture.
        /// </summary>
        private DTL.NewYorkCitySyndromicSurveillanceFormatter newYorkCitySyndromicSurveillanceFormatter;
        /// <summary>
        /// Shared by the builder, the Symphonia and the formatter; it lives for the whole fixture,
        /// so options written to it by one test are still set when the next test runs.
        /// </summary>
        private Common.AgentInfo agentInfo;
        /// <summary>
        /// Supplies the SymphoniaFactory that creates the empty ORUR01 message handed to the
        /// formatter.
        /// </summary>
        private DTL.Symphonia symphonia;
        private IRemBuilder iRemBuilder;

        /// <summary>
        /// Holds one EZiREM tied to the fixture's AgentInfo and loaded with a fixed
        /// syndromic-surveillance document; Reset discards the current instance and loads the same
        /// XML into a new one.
        /// </summary>
        private class IRemBuilder
        {
            private Common.EZiREM iRem;
            private Common.AgentInfo agentInfo;

            /// <summary>
            /// Calls Reset so IRem already holds a loaded document right after construction, before
            /// the first [SetUp] runs.
            /// </summary>
            public IRemBuilder(Common.AgentInfo agentInfo)
            {
                this.agentInfo = agentInfo;
                this.Reset();
            }

            /// <summary>
            /// Creates a new EZiREM instead of reloading the existing one, so an instance a
            /// previous test passed to Format is never handed to the formatter again.
            /// </summary>
            public void Reset()
            {
                this.iRem = new Common.EZiREM(this.agentInfo);

                // The document has a provider block and three encounters, one for each day from
                // startDate to endDate (numberOfDays 3), each listing the same five age ranges AG1
                // to AG5 with visits and fluVisits counts. Only the second and third encounters
                // have non-zero counts: AG1 visits 1 in both, AG2 visits 1 and fluVisits 1 in the
                // second, AG2 visits 3 in the third. The test's expected OBX values are taken from
                // these numbers, so editing the counts means updating the assertions.
                this.iRem.LoadXml(
                    @"<iREM version='5.8' minorVersion='1.3'>
	                            <header>
		                            <purpose>NycSyndromicSurveillance</purpose>
	                            </header>
	                            <NewYorkCitySyndromicInformation>
		                            <providerInfo>
			                            <id>19dc405c-ec14-4366-84b2-5891e8f7cca0</id>
			                            <name>
				                            <lastName>UnitTests</lastName>
				                            <firstName>Interfaces</firstName>
				                            <middleName>Test</middleName>
			                            </name>
			                            <npi>123456789</npi>
			                            <degree>MD</degree>
			                            <taxonomyCodeId>cd02f4a6-3745-442c-9c57-b59de6e7ffae</taxonomyCodeId>
			                            <contactInfo>
				                            <address>
					                            <addr1>1700 Market street</addr1>
					                            <city>Philadelphia</city>
					                            <state>PA</state>
					                            <zip>19020</zip>
				                            </address>
				                            <home>
					                            <number>2674567890</number>
				                            </home>
				                            <work>
					                            <number>2156780301</number>
				                            </work>
				                            <email>unittest@mail.example</email>
				                            <homeFax>
					                            <number>2153452334</number>
				                            </homeFax>
			                            </contactInfo>
		                            </providerInfo>
		                            <startDate>20150208000000</startDate>
		                            <endDate>20150210000000</endDate>
		                            <numberOfDays>3</numberOfDays>
		                            <encounters>
			                            <encounter>
				                            <date>20150208</date>
				                            <ageRanges>
					                            <ageRange>
						                            <ageRange>AG1</ageRange>
						                            <visits>0</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
					                            <ageRange>
						                            <ageRange>AG2</ageRange>
						                            <visits>0</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
					                            <ageRange>
						                            <ageRange>AG3</ageRange>
						                            <visits>0</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
					                            <ageRange>
						                            <ageRange>AG4</ageRange>
						                            <visits>0</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
					                            <ageRange>
						                            <ageRange>AG5</ageRange>
						                            <visits>0</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
				                            </ageRanges>
			                            </encounter>
			                            <encounter>
				                            <date>20150209</date>
				                            <ageRanges>
					                            <ageRange>
						                            <ageRange>AG1</ageRange>
						                            <visits>1</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
					                            <ageRange>
						                            <ageRange>AG2</ageRange>
						                            <visits>1</visits>
						                            <fluVisits>1</fluVisits>
					                            </ageRange>
					                            <ageRange>
						                            <ageRange>AG3</ageRange>
						                            <visits>0</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
					                            <ageRange>
						                            <ageRange>AG4</ageRange>
						                            <visits>0</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
					                            <ageRange>
						                            <ageRange>AG5</ageRange>
						                            <visits>0</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
				                            </ageRanges>
			                            </encounter>
			                            <encounter>
				                            <date>20150210</date>
				                            <ageRanges>
					                            <ageRange>
						                            <ageRange>AG1</ageRange>
						                            <visits>1</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
					                            <ageRange>
						                            <ageRange>AG2</ageRange>
						                            <visits>3</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
					                            <ageRange>
						                            <ageRange>AG3</ageRange>
						                            <visits>0</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
					                            <ageRange>
						                            <ageRange>AG4</ageRange>
						                            <visits>0</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
					                            <ageRange>
						                            <ageRange>AG5</ageRange>
						                            <visits>0</visits>
						                            <fluVisits>0</fluVisits>
					                            </ageRange>
				                            </ageRanges>
			                            </encounter>
		                            </encounters>
	                            </NewYorkCitySyndromicInformation>
                            </iREM>");
            }

            /// <summary>
            /// Returns whichever instance the latest Reset created; read it again after Reset
            /// rather than holding on to an earlier reference.
            /// </summary>
            public Common.EZiREM IRem
            {
                get
                {
                    return this.iRem;
                }
            }
        }

        /// <summary>
        /// Order matters here: the query timeout is set before the builder and formatter receive
        /// agentInfo, and the builder must exist before [SetUp] calls Reset on it. Connection
        /// details for the AgentInfo come from the DBInfo singleton.
        /// </summary>
        [TestFixtureSetUp]
        public void TestFixtureSetUp()
        {
            var dBInfo = DBInfo.Instance;
            this.agentInfo = new Common.AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), dBInfo.DSN, dBInfo.Login, dBInfo.Password);
            // Stored as the string "60", not as a number.
            this.agentInfo.Options["Database_Query_Timeout"] = "60";
            this.iRemBuilder = new IRemBuilder(this.agentInfo);

            this.symphonia = this.CreateSymphonia();

            this.newYorkCitySyndromicSurveillanceFormatter = new DTL.NewYorkCitySyndromicSurveillanceFormatter(this.agentInfo);
        }

        /// <summary>
        /// Runs before each test so every test formats a freshly loaded iREM.
        /// </summary>
        [SetUp]
        public void TestSetUp()
        {
            this.iRemBuilder.Reset();
        }

        /// <summary>
        /// Builds the Symphonia from the HL7v25.pcf definition; the message created by its factory
        /// is the one the test's group and segment paths navigate.
        /// </summary>
        private DTL.Symphonia CreateSymphonia()
        {
            return new DTL.Symphonia(this.agentInfo, "HL7v25.pcf");
        }

        /// <summary>
        /// The null check lets teardown run even if fixture setup threw before agentInfo was
        /// assigned, and setting it to null afterwards prevents a second disposal.
        /// </summary>
        [TestFixtureTearDown]
        public void TestFixtureTearDown()
        {
            if (this.agentInfo != null)
            {
                this.agentInfo.Dispose();
                this.agentInfo = null;
            }
        }

        [Test]
        public void Check_For_NameTypeCode_On_DemographicsType_Interface()
        {
            // Options are written here, after the formatter was constructed with the same
            // AgentInfo, and the assertions below rely on them being in place when Format runs.
            this.SetupAgent();
            // Starts from an empty ORUR01 message; the assertions below expect Format to have
            // added the result groups to it.
            var clinicalElement = this.symphonia.SymphoniaFactory.CreateMessage("ORUR01");
            this.newYorkCitySyndromicSurveillanceFormatter.Format(clinicalElement, this.iRemBuilder.IRem);

            // Six ORDER_OBSERVATION groups is twice the fixture's three encounters; the path
            // indexes are zero-based, so the valid groups are [0] to [5].
            var numberOfObrSegments = clinicalElement.GetElementAt("PATIENT_RESULT").GetElementAt(@"ORDER_OBSERVATION").Count;
            Assert.IsTrue(numberOfObrSegments == 6, string.Format("Expected there to be 6 OBR segments but there were {0}", numberOfObrSegments));

            // Five observations in group [1] match the five age ranges every encounter lists.
            var numberOfSegments = clinicalElement.GetElementAt("PATIENT_RESULT").GetElementAt(@"ORDER_OBSERVATION[1]/Observation").Count;
            Assert.IsTrue(numberOfSegments == 5, string.Format("Expected there to be 5 OBX segments but there were {0}", numberOfSegments));

            // Group [0], first observation: every count in the first encounter is 0, so the
            // expected value is "0".
            var obx5 = clinicalElement.GetElementAt("PATIENT_RESULT").GetElementAt(@"ORDER_OBSERVATION[0]/Observation[0]").GetElementAt("OBX").GetElementAt("ObservationValue").Value;
            Assert.IsTrue(obx5 == "0", string.Format("Expected OBX-5 to be 0 but was {0}", obx5));

            // Group [2], observation [1] is the second age range (AG2); the expected 1 is the AG2
            // count in the second encounter, where visits and fluVisits are both 1.
            obx5 = clinicalElement.GetElementAt("PATIENT_RESULT").GetElementAt(@"ORDER_OBSERVATION[2]/Observation[1]").GetElementAt("OBX").GetElementAt("ObservationValue").Value;
            Assert.IsTrue(obx5 == "1", string.Format("Expected OBX-5 to be 1 but was {0}", obx5));

            // Group [5], observation [1] expects 3, the AG2 visits count of the third encounter;
            // that encounter's AG2 fluVisits is 0, so the 3 can only come from visits.
            obx5 = clinicalElement.GetElementAt("PATIENT_RESULT").GetElementAt(@"ORDER_OBSERVATION[5]/Observation[1]").GetElementAt("OBX").GetElementAt("ObservationValue").Value;
            Assert.IsTrue(obx5 == "3", string.Format("Expected OBX-5 to be 3 but was {0}", obx5));
        }

        /// <summary>
        /// Delegates entirely to SetDefaultAgentOptions.
        /// </summary>
        private void SetupAgent()
        {
            this.SetDefaultAgentOptions();
        }

        /// <summary>
        /// Writes each option onto the shared AgentInfo, replacing whatever an earlier call stored
        /// under the same key, so running it at the start of each test leaves the options in the
        /// same state. Values are stored with mixed types: strings such as "Yes" and "No",
        /// booleans, an int, a double, an NGValue and Hashtables.
        /// </summary>
        private void SetDefaultAgentOptions()
        {
            // Maps each name field to a one-letter type code; the whole Hashtable is stored under
            // a single NAME_TYPE_CODE_STRINGS key.
            var NameTypeCodeStrings = new System.Collections.Hashtable
                {
                    { "PatientName", "L" },
                    { "MothersMaidenName", "M" },
                    { "NextOfKinName", "N" },
                    { "OrderEnteredBy", "E" },
                    { "OrderingProvider", "P" },
                    { "InsuredsName", "I" },
                    { "GuarantorsName", "G" }
                };

            this.agentInfo.Options["NAME_TYPE_CODE_STRINGS"] = NameTypeCodeStrings;

            this.agentInfo.Options["External_System_Name"] = "Pennsylvania";

            this.agentInfo.Options["Interface_User_Id"] = 0;

            this.agentInfo.Options["Export_Patient_Encounter"] = true;
            this.agentInfo.Options["Export_Changed_By_Interface"] = false;

            this.agentInfo.Options["Practice_Options"] = "CrossReference";
            this.agentInfo.Options["Practice_Id_Location"] = "MSH/SendingFacility/Name";
            this.agentInfo.Options["ValueToSendInFacilityNameField"] = "LocationID";
            this.agentInfo.Options["ValueToSendInFacilityIDField"] = "LocationName";

            this.agentInfo.Options["Provider_ID_Option"] = "National Provider ID";

            this.agentInfo.Options["Time_Zone"] = "Pacific Standard Time";

            this.agentInfo.Options["HL7_Version"] = "2.3";

            this.agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = "GalraNoImmunizationNumber";
            this.agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = "GalraNoImmunizationGuid";

            this.agentInfo.Options["GroupVaccinesInMessage"] = "Individually";

            this.agentInfo.Options["SEND_LOCATION_IN_MSH"] = false;
            this.agentInfo.Options["EXPORT_MINORS_ONLY"] = false;

            // These two assignments replace the LocationID and LocationName values set earlier in
            // this method, so PracticeId and Empty are the values left in place when Format runs.
            this.agentInfo.Options["ValueToSendInFacilityNameField"] = "PracticeId";
            this.agentInfo.Options["ValueToSendInFacilityIDField"] = "Empty";

            this.agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = false;

            this.agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = false;

            this.agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = false;

            this.agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = "SendAlways";
            this.agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = false;
            this.agentInfo.Options["RXR_Segment_Export_Condition"] = "OnlyWhenRouteHasValue";
            this.agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = false;
            // A new NGValue is created on every call, so each test gets a separate IDSettings
            // object.
            this.agentInfo.Options["IDSettings"] = new GalraNo.Core.NGValue();
            // Stored as the double 2.5, not as a string.
            this.agentInfo.Options["HL7_Phone_Format"] = 2.5;

            this.agentInfo.Options["SEND_ACCOUNT_NBR"] = "Yes";

            this.agentInfo.Options["Sending_Facility"] = "GALRANO";

            this.agentInfo.Options["PRACTICE_ID_TYPE"] = "ISO";

            this.agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = "No";

            this.agentInfo.Options["Format_Phone_And_Zip_For_Export"] = "No";

            this.agentInfo.Options["Export_Patient_Insurance"] = true;

            this.agentInfo.Options["Use_Payor_Code_Xref"] = "Yes";
            // The key is kept with an empty string value rather than being left unset.
            this.agentInfo.Options["Use_Ext_Id_From_System"] = "";
            this.agentInfo.Options["Use_Plan_Code"] = "No";

            // Maps element names to coding-system codes, stored as one Hashtable in the same way
            // as the name type codes above.
            var CODING_SYSTEM_STRINGS = new System.Collections.Hashtable
                {
                    { "ImmunizationAdministeredAtLocation", "PHIS" },
                    { "ProviderIdentifierAssigningAuthority", "NPI" },
                    { "ProviderIdentifierTypeCode", "NPI" },
                    { "ImmunizationAdministeredUnits", "UCUM" },
                    { "ImmunizationManufacturer", "MVX" },
                    { "Race", "HL70005" }
                };

            this.agentInfo.Options["CODING_SYSTEM_STRINGS"] = CODING_SYSTEM_STRINGS;

            this.agentInfo.Options["Use_Mstr_List_Xref"] = true;

            this.agentInfo.Options["Use_Code_Xref"] = true;

            this.agentInfo.Options["Code_Tables_External_System_Name"] = string.Empty;

            this.agentInfo.Options["Send_Ext_With_Phone_Num"] = "No";
        }
    }
}

/*
 * NUnit tests that fill a patient record through the nested builder, run the demographics and
 * insurance formatters over a freshly created "ADTA28" message, and assert on the HL7 fields they
 * write. One agent, message factory, builder and formatter pair are created for the fixture and
 * shared by the tests. Each test first calls SetupAgent to rewrite the agent's default options and
 * add mother, next-of-kin, guarantor and insurance data, then overrides the options it studies
 * before formatting. Before each test the builder is reset to a new record with a test patient
 * loaded, and the two plan-type tests also dispose the agent and rebuild every shared object. All
 * but the name-type test compare expected values ignoring case.
 */
using System;
using System.Collections;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using Dravonix.Symphonia3;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    /// <summary>
    /// HL7DemographicsFormatter Tests.
    /// </summary> 
    [TestFixture]
    public class TestHL7DemographicsFormatter
    {
        /// <summary>
        /// Created in TestFixtureSetUp from the shared agent and reused by the tests until a
        /// plan-type test rebuilds it.
        /// </summary>
        private HL7DemographicsFormatter demographicsFormatter;
        private HL7InsuranceFormatter insuranceFormatter;
        /// <summary>
        /// Its Options dictionary is written by every test and is not cleared between tests. A key
        /// that a test sets but SetupAgent does not rewrite, such as Location_ID_Option, stays set
        /// for tests that run later on the same agent.
        /// </summary>
        private AgentInfo agentInfo;
        /// <summary>
        /// Used only through its SymphoniaFactory, which creates the message each test formats.
        /// </summary>
        private Symphonia symphonia;
        /// <summary>
        /// Holds the current patient record; TestSetUp swaps in a new one before each test, so
        /// record values set by one test do not carry into the next.
        /// </summary>
        private IRemBuilder iRemBuilder;

        #region Setup
        /// <summary>
        /// Runs once for the fixture and is also called directly by the plan-type tests to rebuild
        /// everything. The agent and its timeout option are set up first because the builder, the
        /// factory and both formatters are each handed agentInfo when they are constructed.
        /// </summary>
        [TestFixtureSetUp]
        public void TestFixtureSetUp()
        {          
            // DBInfo.Instance supplies the data source, login and password the agent is built
            // with.
            DBInfo dbInfo = DBInfo.Instance;
            // Both name arguments take the same Helpers.agentName; the enums make this a sending
            // agent with DTL processing.
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), dbInfo.DSN, dbInfo.Login, dbInfo.Password, null, AgentBehaviorInfo.DirectionEnum.Send, AgentBehaviorInfo.DTLFormatEnum.Oplink, AgentBehaviorInfo.ProcessingTypeEnum.DTL);

            // Set here on the new agent rather than in SetDefaultAgentOptions, so SetupAgent never
            // rewrites it.
            agentInfo.Options["Database_Query_Timeout"] = new GalraNo.Core.NGValue("60");
            // The builder's constructor calls Reset, so a loaded test record exists as soon as the
            // builder does.
            iRemBuilder = new IRemBuilder(agentInfo);

            symphonia = CreateSymphonia();

            // The tests change agent options after these formatters are constructed and still see
            // the effect at Format time, as the 2.3 and 2.5 phone-format tests show.
            demographicsFormatter = new HL7DemographicsFormatter(agentInfo);
            insuranceFormatter = new HL7InsuranceFormatter(agentInfo);
        }

        /// <summary>
        /// Runs before every test. In the plan-type tests their own call to TestFixtureSetUp then
        /// replaces the builder again with a new one.
        /// </summary>
        [SetUp]
        public void TestSetUp()
        {
            iRemBuilder.Reset();
        }

        private Symphonia CreateSymphonia()
        {
            // Loads the "HL7v25.pcf" definition for the current agent; called from
            // TestFixtureSetUp, so a rebuild gets a factory tied to the new agent.
            return new Symphonia(agentInfo, "HL7v25.pcf");
        }

        
        /// <summary>
        /// Disposes the agent once all tests finish. The null check skips disposal when no agent
        /// was ever assigned.
        /// </summary>
        [TestFixtureTearDown]
        public void TestFixtureTearDown()
        {
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }

        #endregion

        /// <summary>
        /// Expects the name type code in each name field: PID-5 "L", PID-6 "M", NK1-2 "N", GT1-2
        /// "G" and IN1-16 "I". These match the codes SetDefaultAgentOptions stores under
        /// NAME_TYPE_CODE_STRINGS. The strings are compared with ==, so unlike the other tests the
        /// match is case-sensitive.
        /// </summary>
        [Test]
        public void Check_For_NameTypeCode_On_DemographicsType_Interface()
        {
            SetupAgent();

            // agent info options
            agentInfo.Options["ADTA28"] = new GalraNo.Core.NGValue(new ArrayList { "MSH", "PID", "NK1", "IN1", "GT1" });

            // inbound or outbound, not relevant.
            IMessageElement msg = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Admission.ToString());

            // Demographics is formatted first, then insurance, both into the same message, so the
            // checks below read the combined output of the two formatters.
            demographicsFormatter.Format(msg, iRemBuilder.IRem);
            insuranceFormatter.Format(msg, iRemBuilder.IRem);

            // PID segment
            IMessageElement pid = msg.GetElementAt("PID");
            // PatientName[0] reads the first repetition of PID-5; the mother's maiden name below
            // is read without an index.
            string nameType = pid.GetElementAt("PatientName[0]/NameTypeCode").ToString();
            Assert.IsTrue("L" == nameType, string.Format("The PID-5 value for the patient name expected L but was {0}", nameType));
            nameType = pid.GetElementAt("MothersMaidenName/NameTypeCode").ToString();
            Assert.IsTrue("M" == nameType, string.Format("The PID-6 value for the mothers maiden name expected M but was {0}", nameType));

            // NK1 segment
            IMessageElement nk1 = msg.GetElementAt("NK1[0]");
            // NK1[0] is the first next-of-kin segment in the message.
            nameType = nk1.GetElementAt("NextOfKinName/NameTypeCode").ToString();
            Assert.IsTrue("N" == nameType, string.Format("The NK1-2 value for the next of kin expected N but was {0}", nameType));

            // GT1 segment
            IMessageElement gt1 = msg.GetElementAt("GT1[0]");
            nameType = gt1.GetElementAt("GuarantorName/NameTypeCode").ToString();
            Assert.IsTrue("G" == nameType, string.Format("The GT1-2 value for the guarantor name expected G but was {0}", nameType));

            // IN1 segment
            IMessageElement in1 = msg.GetElementAt("INSURANCE[0]/IN1");
            // IN1 was reached through the first INSURANCE group, INSURANCE[0]/IN1, rather than
            // directly from the message like PID.
            nameType = in1.GetElementAt("NameOfInsured/NameTypeCode").ToString();
            Assert.IsTrue("I" == nameType, string.Format("The IN1-16 value for the insured expected I but was {0}", nameType));
        }

        /// <summary>
        /// Test_Insurance_Plan_Type_Code_Is_Cross_Referenced_By_External_System
        /// </summary>
        [Test]
        public void Test_Insurance_Plan_Type_Code_Is_Cross_Referenced_By_External_System()
        {
            // Disposes the shared agent and reruns TestFixtureSetUp, so this test gets a new
            // agent, builder, factory and formatters. Tests that run after it keep using these new
            // objects.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
            TestFixtureSetUp();

            SetupAgent();

            // SetupAgent already turns Use_Code_Xref on; it is set on again here. With it on,
            // IN1-15 is expected to hold "xy" instead of the raw claimType "OT" that
            // AddInsuranceInfo stores.
            agentInfo.Options["Use_Code_Xref"] = new GalraNo.Core.NGValue(true);

            // agent info options
            agentInfo.Options["ADTA28"] = new GalraNo.Core.NGValue(new ArrayList { "MSH", "PID", "NK1", "IN1", "GT1" });

            // inbound or outbound, not relevant.
            IMessageElement msg = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Admission.ToString());

            demographicsFormatter.Format(msg, iRemBuilder.IRem);
            insuranceFormatter.Format(msg, iRemBuilder.IRem);

            IMessageElement in1 = msg.GetElementAt("INSURANCE[0]/IN1");
            string planType = in1.GetElementAt("PlanType").ToString();

            // The compare ignores case, so "XY" would also pass.
            Assert.IsTrue(string.Equals("xy", planType, StringComparison.InvariantCultureIgnoreCase), string.Format("Expected 'xy' for IN1-15 (PlanType), but instead value was : '{0}'", planType));
        }

        /// <summary>
        /// Test_Insurance_Plan_Type_Code_Is_Not_Cross_Referenced_By_External_System
        /// </summary>
        [Test]
        public void Test_Insurance_Plan_Type_Code_Is_Not_Cross_Referenced_By_External_System()
        {
            // Same rebuild as in the cross-reference test above, so this test also starts from a
            // new agent.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
            TestFixtureSetUp();

            SetupAgent();

            // Turns cross-reference off after SetupAgent switched it on. The raw claimType "OT"
            // from AddInsuranceInfo is then expected to reach IN1-15 unchanged.
            agentInfo.Options["Use_Code_Xref"] = new GalraNo.Core.NGValue(false);

            // agent info options
            agentInfo.Options["ADTA28"] = new GalraNo.Core.NGValue(new ArrayList { "MSH", "PID", "NK1", "IN1", "GT1" });

            // inbound or outbound, not relevant.
            IMessageElement msg = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Admission.ToString());

            demographicsFormatter.Format(msg, iRemBuilder.IRem);
            insuranceFormatter.Format(msg, iRemBuilder.IRem);

            IMessageElement in1 = msg.GetElementAt("INSURANCE[0]/IN1");
            string planType = in1.GetElementAt("PlanType").ToString();

            Assert.IsTrue(string.Equals("OT", planType, StringComparison.InvariantCultureIgnoreCase), string.Format("Expected 'OT' for IN1-15 (PlanType), but instead value was : '{0}' ", planType));
        }

        #region Phone Number Tests
        [Test]
        public void Test_Pid_Home_Phone_Field_Contains_Phone_and_Email()
        {
            SetupAgent();

            // The list holds only MSH and PID here; only the PID segment is read below.
            agentInfo.Options["ADTA28"] = new GalraNo.Core.NGValue(new ArrayList { "MSH", "PID" });

            // Overrides the 2.5 default that SetDefaultAgentOptions writes. It must come after
            // SetupAgent, or the default would replace it.
            agentInfo.Options["HL7_Phone_Format"] = new GalraNo.Core.NGValue(2.3);

            // inbound or outbound, not relevant.
            IMessageElement msg = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Admission.ToString());

            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/contactInfo/home/number", "2152221212");
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/contactInfo/email", "a@a.com");

            demographicsFormatter.Format(msg, iRemBuilder.IRem);

            IMessageElement pid = msg.GetElementAt("PID");
            IMessageElement phoneHome = pid.GetElementAt("PhoneHome");

            // Count is the number of PID-13 repetitions, compared through its string form.
            Assert.IsTrue(string.Equals("1", phoneHome.Count.ToString(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '1' instance of PID-13 (homephone) but was : '{0}'", phoneHome.Count.ToString()));
            // GetEncodedValue returns the field in HL7 encoded form, where ^ separates components
            // and ~ separates repetitions.
            Assert.IsTrue(string.Equals("2152221212^^^a@a.com", phoneHome.GetEncodedValue(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '2152221212^^^a@a.com' in PID-13 (homephone) but was : '{0}'", phoneHome.GetEncodedValue()));
        }

        /// <summary>
        /// With no email the field is just the number, with no trailing component separators.
        /// </summary>
        [Test]
        public void Test_Pid_Home_Phone_Field_Contains_Phone()
        {
            SetupAgent();

            agentInfo.Options["ADTA28"] = new GalraNo.Core.NGValue(new ArrayList { "MSH", "PID" });

            agentInfo.Options["HL7_Phone_Format"] = new GalraNo.Core.NGValue(2.3);

            // inbound or outbound, not relevant.
            IMessageElement msg = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Admission.ToString());

            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/contactInfo/home/number", "2152221212");

            demographicsFormatter.Format(msg, iRemBuilder.IRem);

            IMessageElement pid = msg.GetElementAt("PID");
            IMessageElement phoneHome = pid.GetElementAt("PhoneHome");

            Assert.IsTrue(string.Equals("1", phoneHome.Count.ToString(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '1' instance of PID-13 (homephone) but was : '{0}'", phoneHome.Count.ToString()));
            Assert.IsTrue(string.Equals("2152221212", phoneHome.GetEncodedValue(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '2152221212' in PID-13 (homephone) but was : '{0}'", phoneHome.GetEncodedValue()));
        }

        [Test]
        public void Test_Pid_Home_Phone_Field_Contains_Email()
        {
            SetupAgent();

            agentInfo.Options["ADTA28"] = new GalraNo.Core.NGValue(new ArrayList { "MSH", "PID" });

            agentInfo.Options["HL7_Phone_Format"] = new GalraNo.Core.NGValue(2.3);

            // inbound or outbound, not relevant.
            IMessageElement msg = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Admission.ToString());

            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/contactInfo/email", "a@a.com");

            demographicsFormatter.Format(msg, iRemBuilder.IRem);

            IMessageElement pid = msg.GetElementAt("PID");
            IMessageElement phoneHome = pid.GetElementAt("PhoneHome");

            Assert.IsTrue(string.Equals("1", phoneHome.Count.ToString(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '1' instance of PID-13 (homephone) but was : '{0}'", phoneHome.Count.ToString()));
            Assert.IsTrue(string.Equals("^^^a@a.com", phoneHome.GetEncodedValue(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '^^^a@a.com' in PID-13 (homephone) but was : '{0}'", phoneHome.GetEncodedValue()));
        }

        /// <summary>
        /// Adds a work number, which is expected alone in PID-14 while the home field keeps the 2.3
        /// layout with number and email.
        /// </summary>
        [Test]
        public void Test_Pid_Home_Phone_Field_Contains_Phone_and_Email_and_WorkPhone()
        {
            SetupAgent();

            agentInfo.Options["ADTA28"] = new GalraNo.Core.NGValue(new ArrayList { "MSH", "PID" });

            agentInfo.Options["HL7_Phone_Format"] = new GalraNo.Core.NGValue(2.3);

            // inbound or outbound, not relevant.
            IMessageElement msg = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Admission.ToString());

            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/contactInfo/home/number", "2152221212");
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/contactInfo/email", "a@a.com");

            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/contactInfo/work/number", "2153331212");

            demographicsFormatter.Format(msg, iRemBuilder.IRem);

            IMessageElement pid = msg.GetElementAt("PID");
            IMessageElement phoneHome = pid.GetElementAt("PhoneHome");
            IMessageElement phoneWork = pid.GetElementAt("PhoneWork");

            Assert.IsTrue(string.Equals("1", phoneHome.Count.ToString(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '1' instance of PID-13 (homephone) but was : '{0}'", phoneHome.Count.ToString()));
            Assert.IsTrue(string.Equals("1", phoneWork.Count.ToString(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '1' instance of PID-14 (workphone) but was : '{0}'", phoneWork.Count.ToString()));
            Assert.IsTrue(string.Equals("2152221212^^^a@a.com", phoneHome.GetEncodedValue(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '2152221212^^^a@a.com' in PID-13 (homephone) but was : '{0}'", phoneHome.GetEncodedValue()));
            Assert.IsTrue(string.Equals("2153331212", phoneWork.GetEncodedValue(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '2153331212' in PID-14 (workphone) but was : '{0}'", phoneWork.GetEncodedValue()));
        }

        [Test]
        public void Test_Pid_Home_Phone_Field_Contains_Phone_and_Email_and_WorkPhone_25_Format()
        {
            SetupAgent();

            agentInfo.Options["ADTA28"] = new GalraNo.Core.NGValue(new ArrayList { "MSH", "PID" });

            agentInfo.Options["HL7_Phone_Format"] = new GalraNo.Core.NGValue(2.5);

            // inbound or outbound, not relevant.
            IMessageElement msg = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Admission.ToString());

            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/contactInfo/home/number", "2152221212");
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/contactInfo/email", "a@a.com");

            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/contactInfo/work/number", "2153331212");

            demographicsFormatter.Format(msg, iRemBuilder.IRem);

            IMessageElement pid = msg.GetElementAt("PID");
            IMessageElement phoneHome = pid.GetElementAt("PhoneHome");
            IMessageElement phoneWork = pid.GetElementAt("PhoneWork");

            Assert.IsTrue(string.Equals("2", phoneHome.Count.ToString(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '2' instance of PID-13 (homephone) but was : '{0}'", phoneHome.Count.ToString()));
            Assert.IsTrue(string.Equals("1", phoneWork.Count.ToString(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '1' instance of PID-14 (workphone) but was : '{0}'", phoneWork.Count.ToString()));
            Assert.IsTrue(string.Equals("^PRN^PH^^^215^2221212~^NET^Internet^a@a.com", phoneHome.GetEncodedValue(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '^PRN^PH^^^215^2221212~^NET^Internet^a@a.com' in PID-13 (homephone) but was : '{0}'", phoneHome.GetEncodedValue()));
            Assert.IsTrue(string.Equals("^WPN^PH^^^215^3331212", phoneWork.GetEncodedValue(), StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '^WPN^PH^^^215^3331212' in PID-14 (workphone) but was : '{0}'", phoneWork.GetEncodedValue()));
        }

        #endregion

        #region Birth Testing

        /// <summary>
        /// Formats the same message twice with different birth data. The second Format call is
        /// expected to replace PID-23 and PID-24 in the existing message: first "Y" and "5", then
        /// "N" and "10".
        /// </summary>
        [Test]
        public void Test_Pid_Contains_Birth_History()
        {
            SetupAgent();

            agentInfo.Options["ADTA28"] = new GalraNo.Core.NGValue(new ArrayList { "MSH", "PID" });

            agentInfo.Options["HL7_Phone_Format"] = new GalraNo.Core.NGValue(2.3);
            
            // inbound or outbound, not relevant.
            IMessageElement msg = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Admission.ToString());

            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/birthInformation/wasMultipleBirth", "Y");
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/birthInformation/birthOrder", "5");

            demographicsFormatter.Format(msg, iRemBuilder.IRem);

            IMessageElement pid = msg.GetElementAt("PID");
            // Value reads the field's plain value, not the encoded form used in the phone tests.
            String multipleBirthIndicator = pid.GetElementAt("MultipleBirthIndicator").Value;
            String multipleBirthCount = pid.GetElementAt("BirthOrder").Value;

            Assert.IsTrue(string.Equals("Y", multipleBirthIndicator, StringComparison.InvariantCultureIgnoreCase), string.Format("Expected 'Y' instance of PID-23 (multipe birth indicator) but was : '{0}'", multipleBirthIndicator));
            Assert.IsTrue(string.Equals("5", multipleBirthCount, StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '5' instance of PID-24 (multiple birth count) but was : '{0}'", multipleBirthCount));

            // setup for Boolean N, 10 (birthorder)
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/birthInformation/wasMultipleBirth", "N");
            // The record is changed in place with no Reset and the message is not recreated, so
            // only these two nodes differ for the second pass.
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/birthInformation/birthOrder", "10");

            demographicsFormatter.Format(msg, iRemBuilder.IRem);

            // PID is fetched again after the second pass before its fields are read.
            pid = msg.GetElementAt("PID");
            multipleBirthIndicator = pid.GetElementAt("MultipleBirthIndicator").Value;
            multipleBirthCount = pid.GetElementAt("BirthOrder").Value;

            Assert.IsTrue(string.Equals("N", multipleBirthIndicator, StringComparison.InvariantCultureIgnoreCase), string.Format("Expected 'N' instance of PID-23 (multipe birth indicator) but was : '{0}'", multipleBirthIndicator));
            Assert.IsTrue(string.Equals("10", multipleBirthCount, StringComparison.InvariantCultureIgnoreCase), string.Format("Expected '10' instance of PID-24 (multiple birth count) but was : '{0}'", multipleBirthCount));
        }
 
        #endregion

        #region PD1 Testing

        /// <summary>
        /// Expects PD1-3 to carry the record's primary care facility, with its id in the ID
        /// component and its name in OrganizationName, while Location_ID_Option is "Location GUID".
        /// </summary>
        [Test]
        public void Test_PD1_Contains_Location_Information()
        {

            SetupAgent();
            
            // PD1 is added to the segment list for this message; the other tests leave it out.
            agentInfo.Options["ADTA28"] = new GalraNo.Core.NGValue(new ArrayList { "MSH", "PID", "PD1" });
            agentInfo.Options["HL7_Phone_Format"] = new GalraNo.Core.NGValue(2.3);
            // SetDefaultAgentOptions does not write this key, so once set here it stays on the
            // agent for tests that run later.
            agentInfo.Options["Location_ID_Option"] = new GalraNo.Core.NGValue("Location GUID");

            // inbound or outbound, not relevant.
            IMessageElement msg = symphonia.SymphoniaFactory.CreateMessage("ADTA28");
            iRemBuilder.IRem.SetNodeValue("/iREM/header/purpose", Purpose.Admission.ToString());

            // DBHelpers.LocationId is turned into a string both here and in the assertion, so the
            // two are compared as text.
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/primaryCareFacility/id", DBHelpers.LocationId.ToString());
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/primaryCareFacility/name", "LOCATION NAME HERE");

            demographicsFormatter.Format(msg, iRemBuilder.IRem);

            IMessageElement pd1 = msg.GetElementAt("PD1");

            string patientFacilityId = string.Empty;
            string facilityName = string.Empty;
            // The fields are read only if PD1-3 has at least one repetition. Otherwise both
            // strings stay empty, and the asserts below fail with an empty value in their message.
            if (pd1.GetElementAt("PatientPrimaryFacility").Count > 0)
            {
                patientFacilityId = pd1.GetElementAt("PatientPrimaryFacility[0]/ID").Value;
                facilityName = pd1.GetElementAt("PatientPrimaryFacility[0]/OrganizationName").Value;
            }

            Assert.IsTrue(string.Equals(DBHelpers.LocationId.ToString(), patientFacilityId, StringComparison.InvariantCultureIgnoreCase), string.Format("Expected the location guid in PD1-3.3 but was : '{0}'", patientFacilityId));
            Assert.IsTrue(string.Equals("LOCATION NAME HERE", facilityName, StringComparison.InvariantCultureIgnoreCase), string.Format("Expected 'LOCATION NAME HERE' in PD1-3.1 but was : '{0}'", facilityName));
        }

        #endregion

        #region test utility
        /// <summary>
        /// Rewrites the agent's default options and adds mother, next-of-kin, guarantor and
        /// insurance data to the current record. Every test calls it first, so any option override
        /// a test needs must come after this call.
        /// </summary>
        private void SetupAgent()
        {
            SetDefaultAgentOptions();
            AddMothersMaindenInfo();
            AddNextOfKin();
            AddGuarantorInfo();
            AddInsuranceInfo();
        }

        /// <summary>
        /// Writes a fixed set of options by key onto the shared agent, replacing values that
        /// earlier tests left under the same keys. Keys it does not touch keep their old values.
        /// Values are wrapped in NGValue and hold strings, booleans, numbers, hashtables or an
        /// empty value.
        /// </summary>
        private void SetDefaultAgentOptions()
        {
            // Maps name element names to the one-letter type codes that the name-type test expects
            // to find in the message.
            var nameTypeCodeStrings = new Hashtable
                                      {
                                          { "PatientName", "L" }, 
                                          { "MothersMaidenName", "M" }, 
                                          { "NextOfKinName", "N" }, 
                                          { "OrderEnteredBy", "E" }, 
                                          { "OrderingProvider", "P" }, 
                                          { "InsuredsName", "I" }, 
                                          { "GuarantorsName", "G" }
                                      };

            agentInfo.Options["NAME_TYPE_CODE_STRINGS"] = new GalraNo.Core.NGValue(nameTypeCodeStrings);

            agentInfo.Options["External_System_Name"] = new GalraNo.Core.NGValue("Pennsylvania");

            agentInfo.Options["Interface_User_Id"] = new GalraNo.Core.NGValue(0);

            agentInfo.Options["Export_Patient_Encounter"] = new GalraNo.Core.NGValue(true);

            agentInfo.Options["Export_Changed_By_Interface"] = new GalraNo.Core.NGValue(false);

            agentInfo.Options["Practice_Options"] = new GalraNo.Core.NGValue("CrossReference");

            agentInfo.Options["Practice_Id_Location"] = new GalraNo.Core.NGValue("MSH/SendingFacility/Name");

            agentInfo.Options["ValueToSendInFacilityNameField"] = new GalraNo.Core.NGValue("LocationID");

            agentInfo.Options["ValueToSendInFacilityIDField"] = new GalraNo.Core.NGValue("LocationName");

            agentInfo.Options["Provider_ID_Option"] = new GalraNo.Core.NGValue("National Provider ID");

            agentInfo.Options["Time_Zone"] = new GalraNo.Core.NGValue("Pacific Standard Time");

            agentInfo.Options["HL7_Version"] = new GalraNo.Core.NGValue("2.3");

            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = new GalraNo.Core.NGValue("GalraNoImmunizationNumber");

            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = new GalraNo.Core.NGValue("GalraNoImmunizationGuid");

            agentInfo.Options["GroupVaccinesInMessage"] = new GalraNo.Core.NGValue("Individually");

            agentInfo.Options["SEND_LOCATION_IN_MSH"] = new GalraNo.Core.NGValue(false);

            agentInfo.Options["EXPORT_MINORS_ONLY"] = new GalraNo.Core.NGValue(false);

            agentInfo.Options["ValueToSendInFacilityNameField"] = new GalraNo.Core.NGValue("PracticeId");

            agentInfo.Options["ValueToSendInFacilityIDField"] = new GalraNo.Core.NGValue("Empty");

            agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = new GalraNo.Core.NGValue(false);

            agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = new GalraNo.Core.NGValue(false);
            
            agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = new GalraNo.Core.NGValue(false);

            agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new GalraNo.Core.NGValue("SendAlways");

            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = new GalraNo.Core.NGValue(false);

            agentInfo.Options["RXR_Segment_Export_Condition"] = new GalraNo.Core.NGValue("OnlyWhenRouteHasValue");

            agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = new GalraNo.Core.NGValue(false);
            
            agentInfo.Options["IDSettings"] = new GalraNo.Core.NGValue();

            // The default phone format is 2.5; most phone tests set 2.3 after this runs.
            agentInfo.Options["HL7_Phone_Format"] = new GalraNo.Core.NGValue(2.5);

            agentInfo.Options["SEND_ACCOUNT_NBR"] = new GalraNo.Core.NGValue("Yes");

            agentInfo.Options["Sending_Facility"] = new GalraNo.Core.NGValue("GALRANO");

            agentInfo.Options["PRACTICE_ID_TYPE"] = new GalraNo.Core.NGValue("ISO");

            agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = new GalraNo.Core.NGValue("No");

            agentInfo.Options["Format_Phone_And_Zip_For_Export"] = new GalraNo.Core.NGValue("No");

            agentInfo.Options["Export_Patient_Insurance"] = new GalraNo.Core.NGValue(true);

            agentInfo.Options["Use_Payor_Code_Xref"] = new GalraNo.Core.NGValue("Yes");

            agentInfo.Options["Use_Ext_Id_From_System"] = new GalraNo.Core.NGValue(string.Empty);

            agentInfo.Options["Use_Plan_Code"] = new GalraNo.Core.NGValue("No");


            // Pairs coded element names with coding system identifiers, such as "HL70005" for
            // Race.
            var codingSystemStrings = new Hashtable
                                      {
                                          { "ImmunizationAdministeredAtLocation", "PHIS" }, 
                                          { "ProviderIdentifierAssigningAuthority", "NPI" }, 
                                          { "ProviderIdentifierTypeCode", "NPI" }, 
                                          { "ImmunizationAdministeredUnits", "UCUM" }, 
                                          { "ImmunizationManufacturer", "MVX" }, 
                                          { "Race", "HL70005" },
                                      };

            agentInfo.Options["CODING_SYSTEM_STRINGS"] = new GalraNo.Core.NGValue(codingSystemStrings);

            agentInfo.Options["Use_Mstr_List_Xref"] = new GalraNo.Core.NGValue(true);
            // On by default; each cross-reference test sets its own value after this call.
            agentInfo.Options["Use_Code_Xref"] = new GalraNo.Core.NGValue(true);
            agentInfo.Options["Code_Tables_External_System_Name"] = new GalraNo.Core.NGValue(string.Empty);
            agentInfo.Options["Send_Ext_With_Phone_Num"] = new GalraNo.Core.NGValue("No");
        }

        /// <summary>
        /// Gives the record a mother's name; the name-type test reads PID-6 for its type code.
        /// </summary>
        private void AddMothersMaindenInfo()
        {
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/motherName/lastName", "TestMother");
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/motherName/firstName", "FirstName");
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/patientInfo/motherName/middleName", "T");
        }

        /// <summary>
        /// Adds one insurance with a new random payer id on each call, the insured last name from
        /// Helpers and claimType "OT". The plan-type tests expect "OT" in IN1-15 when
        /// cross-reference is off.
        /// </summary>
        private void AddInsuranceInfo()
        {
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/insurances/insurance/payerID", Guid.NewGuid().ToString());
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/insurances/insurance/insuredsName/lastName", Helpers.LastName);
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/insurances/insurance/insuredsName/firstName", "Test");
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/insurances/insurance/claimType", "OT");
        }

        /// <summary>
        /// Adds one guarantor of type "P" with a three-part name; the name-type test reads its
        /// GT1-2 type code.
        /// </summary>
        private void AddGuarantorInfo()
        {
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/guarantors/guarantor/type", "P");
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/guarantors/guarantor/name/lastName", "Thomas");
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/guarantors/guarantor/name/firstName", "Suzy");
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/guarantors/guarantor/name/middleName", "W");
        }

        /// <summary>
        /// Adds one next-of-kin relative with a three-part name; the name-type test reads its NK1-2
        /// type code.
        /// </summary>
        private void AddNextOfKin()
        {
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/nextOfKin/relative/name/lastName", "Tony");
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/nextOfKin/relative/name/firstName", "Des");
            iRemBuilder.IRem.SetNodeValue("/iREM/demographics/nextOfKin/relative/name/middleName", "Q");
        }
        #endregion 


        #region Helper Classes
        /// <summary>
        ///   Builds the Patient iREM.
        /// </summary>
        private class IRemBuilder
        {
            /// <summary>
            /// Replaced on each Reset. Callers go through the IRem property each time, so they
            /// always reach the current record rather than an older one.
            /// </summary>
            private EZiREM iRem;
            /// <summary>
            /// Fixed at construction; a new agent needs a new builder, which the rebuild in
            /// TestFixtureSetUp creates.
            /// </summary>
            private readonly AgentInfo agentInfo;
            /// <summary>
            /// Calls Reset so the builder holds a loaded record from the start.
            /// </summary>
            public IRemBuilder(AgentInfo agentInfo)
            {
                this.agentInfo = agentInfo;
                Reset();
            }

            /// <summary>
            /// Creates a new record for the stored agent and loads a test patient into it. Each
            /// reset passes two newly generated Guid values to LoadTestPatient.
            /// </summary>
            public void Reset()
            {
                iRem = new EZiREM((AgentInfo)agentInfo);
                iREMHelpers.LoadTestPatient(iRem, Guid.NewGuid(), Guid.NewGuid());
            }

            public EZiREM IRem { get { return iRem; } }
        }
        #endregion
    }
}

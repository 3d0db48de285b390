/*
 * Tests that drive the HL7 demographic import agent against the database. Each test initializes an
 * existing agent, sets option values on agentInfo, assigns HL7 text to the message field and calls
 * RunAgent. It then checks AgentMetrics and reads stored person values back through DBHelpers. The
 * same agentInfo is reused across several RunAgent calls within a test, so SuccessCount is
 * cumulative: the second run expects 2 and the third expects 3. Database rows the tests create or
 * change are removed in finally blocks so that later runs start from the same state.
 */
using System;
using System.Collections;

using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Besides inheriting the shared agent-running members, the fixture implements
    /// ITransportProvider, so the test class itself is the transport object of this fixture.
    /// </summary>
    [TestFixture]
    public class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// Holds the HL7 message text for the next RunAgent call and is reassigned before every
        /// run. It follows HL7 conventions: one segment per line, fields split by |, components by
        /// ^, repetitions by ~, as declared by the MSH encoding characters.
        /// </summary>
        private string message;

        /// <summary>
        /// Checks that the custom ZPD segment is mapped into user-defined and client-defined person
        /// fields, and that a second message for the same patient overwrites those fields.
        /// </summary>
        [TestAttribute]
        public void Run_ADTA28_withZPD()
        {
            // Each test starts from a freshly initialized agent, so options set by another test do
            // not carry over through agentInfo.
            this.agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // PID-3 is "4563835" plus the helper's last name, which ties the record to this test's
            // patient. The same concatenation is used below to look up personId and must stay
            // identical.
            this.message = @"

MSH|^~\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||
EVN|A28|20061120132621|
PID|||4563835" + UnitTest.Helpers.LastName + @"|123|" + UnitTest.Helpers.LastName + @"^Run_ADTA28^X||19260504|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345^^M||2153452200|||M||00000011965|123-45-6789|||
PD1||||1|
PV1||||||||2
ZPD|Street|Seasonal|UnitTest_userdefined1|UnitTest_userdefined2
";
            // These options are set after the message is built but before RunAgent, which is the
            // only point at which they must be in place.
            this.agentInfo.Options["SEND_ACCOUNT_NBR"] = NGValue_Yes;
            this.agentInfo.Options["Pad_Medical_Record_Numbers"] = NGValue_Yes;
            this.agentInfo.Options["Update_Patient_Ref_Provider"] = NGValue_Yes;
            // Maps the PID alternate id onto the person table's other_id_number column through a
            // PatientMatchData value.
            this.agentInfo.Options["PID_Patient_Alternate_Id"] = new NGValue(new PatientMatchData("person", "other_id_number", "OtherDbField"));
            // The ZPD mapping is loaded from a path relative to the test working directory, so the
            // file must be deployed next to the test binaries. From the asserts: ZPD-1 goes to
            // ud_demo1, ZPD-2 to ud_demo2, ZPD-3 to user_defined1 and ZPD-4 to user_defined2.
            this.agentInfo.ZSegXmlDoc.Load("TestFiles\\zsegmap.xml");
            this.agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            // The segment list is stored under the option named after the event type, here ADTA28.
            // It includes ZPD.
            ArrayList allowedSegments = new ArrayList() { "MSH", "EVN", "PID", "PV1", "ZPD" };
            this.agentInfo.Options["ADTA28"] = new NGValue(allowedSegments);

            this.RunAgent();
            // The person is looked up after the first run because the import creates the row.
            // personId is then used by every later assert and by the cleanup.
            Guid personId = UnitTest.DBHelpers.getPersonId("4563835" + UnitTest.Helpers.LastName);
            try
            {
                // After one message there must be exactly one success and nothing in the holding
                // tank.
                Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
                Assert.AreEqual(0, this.agentInfo.AgentMetrics.HoldingTankCount);

                Assert.AreEqual("UnitTest_userdefined1", UnitTest.DBHelpers.getCustomfieldValue(personId, "user_defined", "user_defined1"));
                Assert.AreEqual("UnitTest_userdefined2", UnitTest.DBHelpers.getCustomfieldValue(personId, "user_defined", "user_defined2"));
                Assert.AreEqual("Street", UnitTest.DBHelpers.getCustomfieldValue(personId, "client_defined", "ud_demo1"));
                Assert.AreEqual("Seasonal", UnitTest.DBHelpers.getCustomfieldValue(personId, "client_defined", "ud_demo2"));

                // This is the same patient and event with new ZPD values. ZPD-3 and ZPD-4 are
                // swapped relative to the first message, so the asserts show whether stored values
                // are replaced rather than kept.
                this.message = @"

MSH|^~\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||
EVN|A28|20061120132621|
PID|||4563835" + UnitTest.Helpers.LastName + @"|123|" + UnitTest.Helpers.LastName + @"^Run_ADTA28^X||19260504|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345^^M||2153452200|||M||00000011965|123-45-6789|||
PD1||||1|
PV1||||||||2
ZPD|Not Homeless|Not A Farmworker|UnitTest_userdefined2|UnitTest_userdefined1
";
                this.RunAgent();
                // The count is 2 rather than 1 because agentInfo was not reinitialized between the
                // two runs.
                Assert.AreEqual(2, this.agentInfo.AgentMetrics.SuccessCount);
                Assert.AreEqual(0, this.agentInfo.AgentMetrics.HoldingTankCount);

                // user_defined1 now holds what ZPD-3 carried in this second message. This proves
                // the update overwrote the first import's value.
                Assert.AreEqual("UnitTest_userdefined2", UnitTest.DBHelpers.getCustomfieldValue(personId, "user_defined", "user_defined1"));
                Assert.AreEqual("UnitTest_userdefined1", UnitTest.DBHelpers.getCustomfieldValue(personId, "user_defined", "user_defined2"));
                Assert.AreEqual("Not Homeless", UnitTest.DBHelpers.getCustomfieldValue(personId, "client_defined", "ud_demo1"));
                Assert.AreEqual("Not A Farmworker", UnitTest.DBHelpers.getCustomfieldValue(personId, "client_defined", "ud_demo2"));
            }
            finally
            {
                // Runs even when an assert fails, so the client-defined values written for this
                // person do not leak into the next run of the test.
                UnitTest.DBHelpers.DeleteClientDefinedValues(personId);
            }
        }

        /// <summary>
        /// Checks that name prefixes and suffixes in PID-5, NK1-2, GT1-3 and IN1-16 are resolved
        /// through lookup tables and master list xrefs. It covers three cases: a valid value, an
        /// invalid value, and an HL7 null.
        /// </summary>
        [TestAttribute]
        public void Run_Test_Prefix_Suffix()
        {
            this.agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // The segment list is registered under ADTA31 to match the event type in MSH-9.
            ArrayList allowedSegments = new ArrayList() { "MSH", "PID", "PD1", "EVN", "IN1", "IN2", "GT1", "NK1" };
            this.agentInfo.Options["ADTA31"] = new NGValue(allowedSegments);
            this.agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            // In each name field the components are family^given^middle^suffix^prefix, so "Sr." is
            // the suffix and "Mr." the prefix. The given names PIDFName, NK1Segment, GT1Segment
            // and IN1Segment are the keys the asserts below use to find each stored person.
            this.message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0002^D|Billing System|Billing System|20100917131137201||ADT^A31^ADT_A31|2133772199|P|2.5
EVN|A31|20100917
PID|1||test2fri2||" + UnitTest.Helpers.LastName + @"^PIDFName^^Sr.^Mr.||<DOB>|F|||46  Horsham Rd^Suite A^Horsham^PA^19044^usa1^^^mnt1~2 Main St^Suite B^Lansdale^PA^19446^usa1^^^mnt1|||||||||||||||||||N
PD1||||11306^Packer^Flint^^^^^^&&UPIN
NK1|2|" + UnitTest.Helpers.LastName + @"^NK1Segment^Anne^Sr.^Mr.|NIENEPH|100 Example Road^GalraNo Healthcare^Horsham^PA^19044^US|2155550123^^^me@clinic.example|2155550100^^^^^^^1000|N|||||242||M|F|19500101||||||||||||||||645|546||||
GT1|1|123|" + UnitTest.Helpers.LastName + @"^GT1Segment^Anne^Sr.^Mr.||210 Martingale^GalraNo Healthcare^Horsham123^PA^19043^US|8989997878|2155550100^^^^^^^1128|08081923|M||SPS|||||NXG|100 Example Road^Line2^Horsham^PA^190449876|2155550100^^^office@clinic.example^^^^1128
IN1|2||Bcca|Blue Cross Of California|4455 Rodeo Drive^^Beverly Hills^CA^91902|||Gnum|Gname||||||GP|" + UnitTest.Helpers.LastName + @"^IN1Segment^^Sr.^Mr.|PRN|19800909|22 HORSHAM RD^APT 101^HORSHAM^PA^19044|||1|||||||||||||||0||||||F||||||mi
";

            // Use_Mstr_List_Xref and Use_Code_Xref are turned on here, and the prefix and suffix
            // ids asserted below come from a master list xref lookup.
            this.agentInfo.Options["Save_Insured_Info"] = NGValue_Yes;
            this.agentInfo.Options["Use_Code_Xref"] = NGValue_Yes;
            this.agentInfo.Options["Use_Mstr_List_Xref"] = NGValue_Yes;
            this.agentInfo.Options["Use_Master_Payer_Name"] = NGValue_Yes;
            this.agentInfo.Options["Update_Patient_Ref_Provider"] = NGValue_Yes;
            this.agentInfo.Options["PID_Patient_Alternate_Id"] = new NGValue(new PatientMatchData("person", "other_id_number", "OtherDbField"));
            this.agentInfo.Options["Use_Effective_Date_Match_PersonPayer"] = NGValue_Yes;
            this.agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = NGValue_Yes;

            //Delete any existing "Patient records"
            GalraNo.Interfaces.UnitTest.DBHelpers.RemovePatient(UnitTest.Helpers.LastName);

            //Delete any existing XRef records
            GalraNo.Interfaces.UnitTest.DBHelpers.DeletePersonXref(this.agentInfo, UnitTest.Helpers.LastName);
            GalraNo.Interfaces.UnitTest.DBHelpers.DeletePersonXref(this.agentInfo, "4563835" + UnitTest.Helpers.LastName);
            GalraNo.Interfaces.UnitTest.DBHelpers.DeletePersonXref(this.agentInfo, "123");
            GalraNo.Interfaces.UnitTest.DBHelpers.DeletePersonXref(this.agentInfo, UnitTest.Helpers.LastName);

            //Delete existing prefix/suffix table entries
            GalraNo.Interfaces.UnitTest.DBHelpers.removePrefixSuffix("name_prefix", "Mr", "Mr.", "2210");
            // Removes the prefix and suffix entries before adding them, so the add calls below
            // start from a known state. The same "2210" value is passed to
            // GetMstrListXrefInternalID later on.
            GalraNo.Interfaces.UnitTest.DBHelpers.removePrefixSuffix("name_suffix", "Sr", "Sr.", "2210");

            //Setup prefix suffix lookup tables
            GalraNo.Interfaces.UnitTest.DBHelpers.addPrefixSuffix("name_prefix", "Mr", "Mr.");
            // The lookup tables map "Mr" to "Mr." and "Sr" to "Sr.". For example, the incoming
            // prefix "Mr." is expected to be stored as prefix "Mr", with prefix_id equal to the
            // xref internal id for "Mr.".
            GalraNo.Interfaces.UnitTest.DBHelpers.addPrefixSuffix("name_suffix", "Sr", "Sr.");
            // Setup runs outside the try, but the finally still removes the patient and xrefs even
            // if any of the three runs or asserts fail.
            try
            {
                //Test #1 - Testing Xref is valid
                this.RunAgent();
                Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
                Assert.AreEqual(0, this.agentInfo.AgentMetrics.HoldingTankCount);

                // The internal ids are read once after the first run and upper-cased before they
                // are compared with stored column values. Tests #2 and #3 reuse them, so all three
                // runs must resolve to the same ids.
                string prefix_id = GalraNo.Interfaces.UnitTest.DBHelpers.GetMstrListXrefInternalID("Mr.", "2210").ToUpper();
                string suffix_id = GalraNo.Interfaces.UnitTest.DBHelpers.GetMstrListXrefInternalID("Sr.", "2210").ToUpper();

                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("PIDFName", UnitTest.Helpers.LastName, "prefix_id", prefix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("PIDFName", UnitTest.Helpers.LastName, "suffix_id", suffix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("PIDFName", UnitTest.Helpers.LastName, "suffix", "Sr");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("PIDFName", UnitTest.Helpers.LastName, "prefix", "Mr");

                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "prefix_id", prefix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "suffix_id", suffix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "suffix", "Sr");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "prefix", "Mr");
                // The insured person's address comes from IN1-19, which is the address after the
                // insured's name and birth date, not from the payer address in IN1-5.
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "address_line_1", "22 HORSHAM RD");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "address_line_2", "APT 101");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "city", "HORSHAM");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "zip", "19044");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "state", "PA");

                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("NK1Segment", UnitTest.Helpers.LastName, "prefix_id", prefix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("NK1Segment", UnitTest.Helpers.LastName, "suffix_id", suffix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("NK1Segment", UnitTest.Helpers.LastName, "suffix", "Sr");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("NK1Segment", UnitTest.Helpers.LastName, "prefix", "Mr");

                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "prefix_id", prefix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "suffix_id", suffix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "suffix", "Sr");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "prefix", "Mr");
                // GT1-5 sends country "US", and the stored value is the expanded "United States".
                // City "Horsham123" and zip "19043" are taken from that same component list.
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "country", "United States");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "address_line_1", "210 Martingale");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "address_line_2", "GalraNo Healthcare");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "city", "Horsham123");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "zip", "19043");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "state", "PA");

                //Test #2 - Testing Xref is not valid but translation is valid. Xref is corrected based on translation
                this.message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0002^D|Billing System|Billing System|20100917131137201||ADT^A31^ADT_A31|2133772199|P|2.5
EVN|A31|20100917
PID|1||test2fri2||" + UnitTest.Helpers.LastName + @"^PIDFName^^WrongId^WrongId||<DOB>|F|||46  Horsham Rd^Suite A^Horsham^PA^19044^usa1^^^mnt1~2 Main St^Suite B^Lansdale^PA^19446^usa1^^^mnt1|||||||||||||||||||N
PD1||||11306^Packer^Flint^^^^^^&&UPIN
NK1|2|" + UnitTest.Helpers.LastName + @"^NK1Segment^Anne^WrongId^WrongId|NIENEPH|100 Example Road^GalraNo Healthcare^Horsham^PA^19044^US|2155550123^^^me@clinic.example|2155550100^^^^^^^1000|N|||||242||M|F|19500101||||||||||||||||645|546||||
GT1|1|123|" + UnitTest.Helpers.LastName + @"^GT1Segment^Anne^WrongId^""||210 Martingale|8989997878|2155550100^^^^^^^1128|08081923|M||SPS|||||NXG|100 Example Road^Line2^Horsham^PA^190449876|2155550100^^^office@clinic.example^^^^1128
IN1|2||Bcca|Blue Cross Of California|4455 Rodeo Drive^^Beverly Hills^CA^91902|||Gnum|Gname||||||GP|" + UnitTest.Helpers.LastName + @"^IN1Segment^^WrongId^WrongId|PRN|19800909|22 HORSHAM RD^APT 101^HORSHAM^PA^19044|||1|||||||||||||||0||||||F||||||mi
";
                // The person's xref is deleted again before this run, just as before test #3, so
                // the import cannot reuse the xref stored by the previous run.
                GalraNo.Interfaces.UnitTest.DBHelpers.DeletePersonXref(this.agentInfo, UnitTest.Helpers.LastName);
                this.RunAgent();
                // The cumulative count is now 2, because this is the second message on the same
                // agentInfo.
                Assert.AreEqual(2, this.agentInfo.AgentMetrics.SuccessCount);
                Assert.AreEqual(0, this.agentInfo.AgentMetrics.HoldingTankCount);

                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("PIDFName", UnitTest.Helpers.LastName, "prefix_id", prefix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("PIDFName", UnitTest.Helpers.LastName, "suffix_id", suffix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("PIDFName", UnitTest.Helpers.LastName, "suffix", "Sr");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("PIDFName", UnitTest.Helpers.LastName, "prefix", "Mr");

                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "prefix_id", prefix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "suffix_id", suffix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "suffix", "Sr");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "prefix", "Mr");

                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("NK1Segment", UnitTest.Helpers.LastName, "prefix_id", prefix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("NK1Segment", UnitTest.Helpers.LastName, "suffix_id", suffix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("NK1Segment", UnitTest.Helpers.LastName, "suffix", "Sr");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("NK1Segment", UnitTest.Helpers.LastName, "prefix", "Mr");

                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "prefix_id", prefix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "suffix_id", suffix_id);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "suffix", "Sr");
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "prefix", "Mr");

                //Test #3 - Testing Xref is not valid and translation is not valid.
                //          Xref is corrected based on translation with empty strings.
                this.message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0002^D|Billing System|Billing System|20100917131137201||ADT^A31^ADT_A31|2133772199|P|2.5
EVN|A31|20100917
PID|1||test2fri2||" + UnitTest.Helpers.LastName + @"^PIDFName^^""""^""""||<DOB>|F|||46  Horsham Rd^Suite A^Horsham^PA^19044^usa1^^^mnt1~2 Main St^Suite B^Lansdale^PA^19446^usa1^^^mnt1|||||||||||||||||||N
PD1||||11306^Packer^Flint^^^^^^&&UPIN
NK1|2|" + UnitTest.Helpers.LastName + @"^NK1Segment^Anne^""""^""""|NIENEPH|100 Example Road^GalraNo Healthcare^Horsham^PA^19044^US|2155550123^^^me@clinic.example|2155550100^^^^^^^1000|N|||||242||M|F|19500101||||||||||||||||645|546||||
GT1|1|123|" + UnitTest.Helpers.LastName + @"^GT1Segment^Anne^""""^""""||210 Martingale|8989997878|2155550100^^^^^^^1128|08081923|M||SPS|||||NXG|100 Example Road^Line2^Horsham^PA^190449876|2155550100^^^office@clinic.example^^^^1128
IN1|2||Bcca|Blue Cross Of California|4455 Rodeo Drive^^Beverly Hills^CA^91902|||Gnum|Gname||||||GP|" + UnitTest.Helpers.LastName + @"^IN1Segment^^""""^""""|PRN|19800909|22 HORSHAM RD^APT 101^HORSHAM^PA^19044|||1|||||||||||||||0||||||F||||||mi
";
                GalraNo.Interfaces.UnitTest.DBHelpers.DeletePersonXref(this.agentInfo, UnitTest.Helpers.LastName);

                this.RunAgent();
                // This is the third message on the same agentInfo, so the success count must be 3
                // and the holding tank must still be empty.
                Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 3);
                Assert.IsTrue(this.agentInfo.AgentMetrics.HoldingTankCount == 0);

                // After the null components, all four columns are expected to be empty for each of
                // the four people, including the ids that held xref values before.
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("PIDFName", UnitTest.Helpers.LastName, "prefix_id", string.Empty);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("PIDFName", UnitTest.Helpers.LastName, "suffix_id", string.Empty);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("PIDFName", UnitTest.Helpers.LastName, "suffix", string.Empty);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("PIDFName", UnitTest.Helpers.LastName, "prefix", string.Empty);

                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "prefix_id", string.Empty);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "suffix_id", string.Empty);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "suffix", string.Empty);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("IN1Segment", UnitTest.Helpers.LastName, "prefix", string.Empty);

                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("NK1Segment", UnitTest.Helpers.LastName, "prefix_id", string.Empty);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("NK1Segment", UnitTest.Helpers.LastName, "suffix_id", string.Empty);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("NK1Segment", UnitTest.Helpers.LastName, "suffix", string.Empty);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("NK1Segment", UnitTest.Helpers.LastName, "prefix", string.Empty);

                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "prefix_id", string.Empty);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "suffix_id", string.Empty);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "suffix", string.Empty);
                GalraNo.Interfaces.UnitTest.DBHelpers.AssertPersonValuesAreEqual("GT1Segment", UnitTest.Helpers.LastName, "prefix", string.Empty);
            }
            finally
            {
                //Remove added patient record
                GalraNo.Interfaces.UnitTest.DBHelpers.RemovePatient(UnitTest.Helpers.LastName);

                //Delete the modified XRef records
                GalraNo.Interfaces.UnitTest.DBHelpers.DeletePersonXref(this.agentInfo, UnitTest.Helpers.LastName);
                // These cleanup calls repeat the pre-test deletions so that no xref for "123", the
                // PID id or the last name survives into the next run.
                GalraNo.Interfaces.UnitTest.DBHelpers.DeletePersonXref(this.agentInfo, "123");
                GalraNo.Interfaces.UnitTest.DBHelpers.DeletePersonXref(this.agentInfo, "4563835" + UnitTest.Helpers.LastName);
                GalraNo.Interfaces.UnitTest.DBHelpers.DeletePersonXref(this.agentInfo, UnitTest.Helpers.LastName);
            }
        }

        /// <summary>
        /// Checks an A28 import with HL7 2.5 options, repeating identifiers and phones, and
        /// insurance segments. The main check is that the work phone from IN2 is stored with its
        /// extension and comment.
        /// </summary>
        [TestAttribute]
        public void Run_ADTA28v25()
        {
            this.agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // MSH-12 says 2.3, while the HL7_Version option below is set to the 2.5 value. PID-3
            // repeats identifiers with an identifier-type component, and PID-13 repeats phones in
            // the 2.5 telephone layout.
            this.message = @"
MSH|^~\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||
EVN|A28|20061120132621|
PID|||4563835" + UnitTest.Helpers.LastName + @"^^^TH^EID~000000000084^^^TH^MR~50^^^GalraNo^NG~0002^^^^OTHERID~999999999^^^^SSN||" + UnitTest.Helpers.LastName + @"^Run_ADTA28v25^||19260504|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345^^O||^PRN^CP^^^215^3452200^^home phone~^PRN^PH^^^333^3333333^3333^Alt Phone~^ORN^PH^^^444^4444444^^Sec Home~^NET^Internet^test@test.com^^^^^Email|^WPN^PH^^^555^2222222^2222^Work Phone||M||00000011965|123-45-6789|||
PD1||||2|
PV1||A|CVICU^CVICUX^CVICUX^02|R||^^|SMPP^Sample MD,Pat P.|^||CVICU||||H|||SMPP^Sample MD,Pat P.|IN||OTHER|||||||||||||||||||.||ADM IN|||200610251528||
IN1|1||1|Health Plans 44273|Po Box 5199^^Westborough^MA^01581|||001P18||||20100101|||F|" + UnitTest.Helpers.LastName + @"^Father_Run_ADTA28EmptyInsuranceID|SPS|19650101|4 Laurel Rd^^Brunswick^ME^04011|||1||||||||||||||HHP180737|||||||||
IN2||111111111|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||^PRN^PH^^^215^5555123^^home phone|^WPN^PH^^^215^5891144^12367^After 9 A.m
ZPA|1|1
";
            this.agentInfo.Options["HL7_Version"] = NGValue_2_5;
            this.agentInfo.Options["Send_HL7_25_ERR_Segment"] = NGValue_Yes;
            // With the 2.5 phone format, the area code is component 6, the local number component
            // 7, the extension component 8 and the text component 9.
            this.agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;
            this.agentInfo.Options["Import_Patient_Insurance"] = new NGValue("Yes");
            this.agentInfo.Options["Save_Insured_Info"] = new NGValue("Yes");

            // The xref for the PID id is deleted before each of the two runs, so each import
            // starts without a stored xref for that id.
            UnitTest.DBHelpers.DeletePersonXref(this.agentInfo, "4563835" + UnitTest.Helpers.LastName);
            this.RunAgent();
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount, "Success Count Validation 1 Failed");
            UnitTest.DBHelpers.DeletePersonXref(this.agentInfo, "4563835" + UnitTest.Helpers.LastName);
            this.RunAgent();
            // The second run reuses agentInfo, so the count rises to 2. The holding-tank check
            // after it covers both runs.
            Assert.AreEqual(2, this.agentInfo.AgentMetrics.SuccessCount, "Success Count Validation 2 Failed");
            Assert.AreEqual(0, this.agentInfo.AgentMetrics.HoldingTankCount, "Holding Tank Count Validation Failed");

            // GetPersonWorkPhoneInfo takes no arguments, and only the first row is checked. That
            // row must belong to the person imported here for the asserts to hold.
            SmartDataTable dt = UnitTest.DBHelpers.GetPersonWorkPhoneInfo();
            // IN2's work phone ^WPN^PH^^^215^5891144^12367^After 9 A.m joins area code 215 and
            // local number 5891144 into 2155891144.
            Assert.AreEqual("2155891144", dt[0]["day_phone"].ToString());
            // The extension and comment are only checked when the phone format option reads "2.5".
            // In that case 12367 comes from component 8 and the comment text from component 9.
            if (this.agentInfo.Options["HL7_Phone_Format"].GetString() == "2.5")
            {
                Assert.AreEqual("After 9 A.m", dt[0]["day_phone_comment"].ToString());
                Assert.AreEqual("12367", dt[0]["day_phone_ext"].ToString());
            }
        }
    }
}

/*
 * Partial NUnit fixture that drives the demographic HL7 import agent with master-file (MFN)
 * messages and one ADT message, then checks the agent metrics, the acknowledgment text or the rows
 * written to the database. Each test starts from UnitTest.Helpers.InitExistingAgent, sets the
 * agentInfo.Options it needs, assigns the shared message field and calls RunAgent. Tests that call
 * RunAgent more than once keep the same agentInfo, so SuccessCount is expected to grow by one per
 * successful run rather than reset. Tests that create employers, payers or service items remove
 * them in finally blocks so that reruns start from the same state.
 */
using System;

#region using GalraNo

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;

#endregion using GalraNo

using System.Collections;

using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests
{

    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// Sends four MFN^M02 staff messages for one provider and checks how the ZCP fields drive
        /// the two sub-grouping ids: a value sets them, an empty field leaves them alone, swapped
        /// values swap them, and the HL7 explicit null "" clears them.
        /// </summary>
        [Test]
        public void Run_MFNM02_Provider_SubGroupings()
        {
            // Deletes any provider left by an earlier run under the same name, so the query on
            // intrf_provider_mstr later sees only the record this run creates.
            UnitTest.DBHelpers.RemoveProvider( UnitTest.Helpers.LastName, "MFN_M02_SubGroupings");

            // External provider id mode makes STF-2, the fresh Guid below, the key that links the
            // four messages to one provider.
            agentInfo = UnitTest.Helpers.InitExistingAgent( HL7_DEMOGRAPHIC_IMPORT_AGENT);
            agentInfo.Options["Provider_ID_Option"] = NGValue_External_Provider_ID;
            agentInfo.Options["Use_Specialty_Xref"] = NGValue_No;

            // The segment names are wrapped in an NGValue and stored under the MFNM02 option; the
            // messages below use MSH, MFI, STF, PRA and ZCP, plus an MFE line.
            var mfnm02UpdateParams = new ArrayList()
                                     {
                                         "MSH",
                                         "MFI",
                                         "STF",
                                         "PRA",
                                         "ZCP",
                                     };
            agentInfo.Options["MFNM02"] = new NGValue(mfnm02UpdateParams);

            // Makes sure the sub-grouping rows exist before their ids are looked up by name.
            UnitTest.DBHelpers.AddProviderSubGroupings();

            // A new external id on every run means the first message adds a provider rather than
            // updating one from an earlier run.
            Guid externalProviderId = Guid.NewGuid();
            // This value is only a placeholder; it is replaced by the id read back from the
            // database after the first message.
            Guid internalProviderId = Guid.NewGuid();

            // The message carries the external ids of the sub-groupings, but the provider stores
            // the internal ids, so both are fetched and the assertions compare against the
            // internal ones.
            string subGroup1 = UnitTest.DBHelpers.GetSubGroupingId("Cardiology");
            string subGroup2 = UnitTest.DBHelpers.GetSubGroupingId("Cytology");
            string subGroup1_extId = UnitTest.DBHelpers.GetSubGroupingExtId("Cardiology");
            string subGroup2_extId = UnitTest.DBHelpers.GetSubGroupingExtId("Cytology");

            message =
                @"
MSH|^~\&|GalraNoEPM||||20030304133349||MFN^M02|1|P|2.3|||AL|AL
MFI|STF||UPD|||NE
MFE|MAD
STF|1|<EXTPROVID>|<LastName>^MFN_M02_SubGroupings|||||||2156747070^^PH^^^^^124~2156747011^^FX|8787 Playhouse Lane^^Warrington^PA^18976||||test@Testmail.com
PRA||^Test Practice|||1~2|123^DEFAULTTAXID~222334456^ssn
ZCP|<sub1>|<sub2>
";
            // Placeholders are filled in with Replace because each run needs its own provider id
            // and the sub-grouping ids come from the database.
            message = message.Replace("<EXTPROVID>", externalProviderId.ToString());
            message = message.Replace("<sub1>", subGroup1_extId);
            message = message.Replace("<sub2>", subGroup2_extId);
            // First message: ZCP-1 holds Cardiology and ZCP-2 holds Cytology, so the provider
            // should end up with those two internal ids.
            RunAgent();
            using (var dbHelpers = UnitTest.DBHelpers.CreateDBHelpersDatabaseClient())
            using (SmartDataTable dt = new SmartDataTable("SELECT internal_rec_id FROM intrf_provider_mstr WHERE external_rec_id = @extProviderId", dbHelpers, new SmartParam( "@extProviderId",externalProviderId.ToString())))
            {
                // dt[0] assumes the import produced a matching row; if it did not, the test fails
                // here instead of at an assertion.
                internalProviderId = dt[0]["internal_rec_id"].GetSysGuid();
            }
            // The ProviderCollection is rebuilt after every run so the assertions read the saved
            // values rather than a stale copy.
            ProviderCollection pc = new ProviderCollection(agentInfo, internalProviderId);
            Assert.That(pc[0].ProviderSubgrouping1Id == subGroup1, "First Message: The provider subgroup1id was not updated to " + subGroup1 + " but was " + pc[0].ProviderSubgrouping1Id);
            Assert.That(pc[0].ProviderSubgrouping2Id == subGroup2, "First Message: The provider subgroup2id was not updated to " + subGroup2 + " but was " + pc[0].ProviderSubgrouping2Id);

            message =
                @"
MSH|^~\&|GalraNoEPM||||20030304133349||MFN^M02|1|P|2.3|||AL|AL
MFI|STF||UPD|||NE
MFE|MAD
STF|1|<EXTPROVID>|<LastName>^MFN_M02_SubGroupings|||||||2156747070^^PH^^^^^124~2156747011^^FX|8787 Playhouse Lane^^Warrington^PA^18976||||test@Testmail.com
PRA||^Test Practice|||1~2|123^DEFAULTTAXID~222334456^ssn
ZCP|<sub1>|<sub2>
";
            message = message.Replace("<EXTPROVID>", externalProviderId.ToString());
            // Second message: both ZCP fields are empty, which must leave the ids from the first
            // message in place.
            message = message.Replace("<sub1>", string.Empty);
            message = message.Replace("<sub2>", string.Empty);
            RunAgent();
            pc = new ProviderCollection(agentInfo, internalProviderId);
            Assert.That(pc[0].ProviderSubgrouping1Id == subGroup1, "Second Message: The provider subgroup1id was not updated to " + pc[0].ProviderSubgrouping1Id + " but should have been " + subGroup1);
            Assert.That(pc[0].ProviderSubgrouping2Id == subGroup2, "Second Message: The provider subgroup2id was not updated to " + pc[0].ProviderSubgrouping2Id + " but should have been " + subGroup2);

            message =
                @"
MSH|^~\&|GalraNoEPM||||20030304133349||MFN^M02|1|P|2.3|||AL|AL
MFI|STF||UPD|||NE
MFE|MAD
STF|1|<EXTPROVID>|<LastName>^MFN_M02_SubGroupings|||||||2156747070^^PH^^^^^124~2156747011^^FX|8787 Playhouse Lane^^Warrington^PA^18976||||test@Testmail.com
PRA||^Test Practice|||1~2|123^DEFAULTTAXID~222334456^ssn
ZCP|<sub1>|<sub2>
";
            message = message.Replace("<EXTPROVID>", externalProviderId.ToString());
            // Third message: the two external ids are swapped, so subgrouping 1 should become
            // Cytology and subgrouping 2 Cardiology.
            message = message.Replace("<sub1>", subGroup2_extId.ToString());
            message = message.Replace("<sub2>", subGroup1_extId.ToString());
            RunAgent();
            pc = new ProviderCollection(agentInfo, internalProviderId);
            Assert.That(pc[0].ProviderSubgrouping1Id == subGroup2, "Third Message: The provider subgroup1id was not updated to " + subGroup2 + " but was " + pc[0].ProviderSubgrouping1Id);
            Assert.That(pc[0].ProviderSubgrouping2Id == subGroup1, "Third Message: The provider subgroup2id was not updated to " + subGroup1 + " but was " + pc[0].ProviderSubgrouping2Id);

            message =
                @"
MSH|^~\&|GalraNoEPM||||20030304133349||MFN^M02|1|P|2.3|||AL|AL
MFI|STF||UPD|||NE
MFE|MAD
STF|1|<EXTPROVID>|<LastName>^MFN_M02_SubGroupings|||||||2156747070^^PH^^^^^124~2156747011^^FX|8787 Playhouse Lane^^Warrington^PA^18976||||test@Testmail.com
PRA||^Test Practice|||1~2|123^DEFAULTTAXID~222334456^ssn
ZCP|<sub1>|<sub2>
";
            message = message.Replace("<EXTPROVID>", externalProviderId.ToString());
            // Fourth message: each field holds the two-character HL7 null "" (written as \"\" in
            // C#), which must clear both ids to String.Empty and not store the quotes.
            message = message.Replace("<sub1>", "\"\"");
            message = message.Replace("<sub2>", "\"\"");
            RunAgent();
            pc = new ProviderCollection(agentInfo, internalProviderId);
            Assert.That(pc[0].ProviderSubgrouping1Id == String.Empty, "Fourth Message: The provider subgroup1id was not updated to an empty string but was " + pc[0].ProviderSubgrouping1Id);
            Assert.That(pc[0].ProviderSubgrouping2Id == String.Empty, "Fourth Message: The provider subgroup2id was not updated to an empty string but was " + pc[0].ProviderSubgrouping2Id);

            // One success per RunAgent call, four in all, because agentInfo and its metrics are
            // reused across the four messages.
            Assert.That(agentInfo.AgentMetrics.SuccessCount == 4, "Expected there to be 4 successful mesages but there was only " + agentInfo.AgentMetrics.SuccessCount);
        }

        /// <summary>
        /// A single MFN^M03 message carrying an OM1 diagnosis entry should be imported without
        /// error.
        /// </summary>
        [Test]
        public void Run_MFNM03()
        {
            // No options are changed, so this runs with whatever the existing agent is already
            // configured to do.
            agentInfo = UnitTest.Helpers.InitExistingAgent( HL7_DEMOGRAPHIC_IMPORT_AGENT);

            message =
                    @"
MSH|^~\&|Kiron||||19980526093506||MFN^M03|1370||2.3|||||
MFI|DCM|||||
MFE|MAD|||
OM1||0799||||VIRAL INFECTION|079.99||||||||||||||||||||||||||||||||||||||||
";

            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        [Test]
        public void Run_MFNM03_UPDate()
        {
            //arrange
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // An MFE-1 of MUP with an ICD-10 code in OM1; the same message is sent twice below, so
            // the second run meets an entry that already exists.
            message =
                @"
MSH|^~\&|HIH|N|GALRANO|172.20.5.224|201506031504||MFN^M03|63706_2_DM36|P|2.3||||||ASCII|
MFI|DCM^ICD-CM DIAGNOSIS^IDX|36|UPD|20150603|201506031504|NE|
MFE|MUP|3|201506031504|Z00.00^Encntr general adult medical exam w/o abnormal findings-Z00.00|
OM1||Z00.00||||Encntr general adult medical exam w/o abnormal findings-Z00.00|Z00.00^Encntr general adult medical exam w/o abnormal findings-Z00.00^I10|
";

            //act
            RunAgent();

            //assert
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            //act
            RunAgent();

            //assert
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
        }

        /// <summary>
        /// MFN^M04 charge master entry with CDM and PRC segments, using the agent's default
        /// options.
        /// </summary>
        [Test]
        public void Run_MFNM04()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // The CDM segment carries a long component; the test expects it to be accepted,
            // because SuccessCount must reach 1.
            message =
                    @"
MSH|^~\&|GalraNoEPM|^PRACMED500100|||20021115161720||MFN^M04|1||2.3
MFI|CDM||UPD|||NE
MFE|MAD|1||78201^Liver Imaging; Static Only
CDM|1||Liver Imaging; Static Only||||78201^Liver Imaging; Static Only^LBRJ5S2TQ9K8^78201^^Entire CPT-4 Code Book0123456789012345678901234567890123456789
PRC|1||||0.00 
";

            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// Same M04 message with the service item master save enabled and the CDM primary key used
        /// as the key.
        /// </summary>
        [Test]
        public void Run_MFNM04_SaveServiceItemMstr()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // These two options make the import write a service_item_mstr entry, which is why
            // cleanup below is needed.
            agentInfo.Options["Save_Service_Item_Mstr"] = NGValue_Yes;
            agentInfo.Options["Use_CDM_Primary_Key"] = NGValue_Yes;

            message =
                    @"
MSH|^~\&|GalraNoEPM|^PRACMED500100|||20021115161720||MFN^M04|1||2.3
MFI|CDM||UPD|||NE
MFE|MAD|1||78201^Liver Imaging; Static Only
CDM|1||Liver Imaging; Static Only||||78201^Liver Imaging; Static Only^LBRJ5S2TQ9K8^78201^^Entire CPT-4 Code Book0123456789012345678901234567890123456789
PRC|1||||0.00 
";
            try
            {
                // Running the identical message twice tests the case where the entry with key 1
                // already exists; both runs must count as successes.
                RunAgent();
                RunAgent();
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            }
            finally
            {
                // The library id comes from the practice options of practice 0001, and the entry
                // with key 1 and empty extra keys is removed even when an assertion fails.
                Guid libId = agentInfo.PracticeOptions["0001"]["service_item_lib_id"].GetSysGuid();
                UnitTest.DBHelpers.RemoveServiceItemMstrEntry(libId, "1", string.Empty, string.Empty);
            }
        }

        /// <summary>
        /// MFN^M05 location message with a LOC segment, expected to import once with no failures.
        /// </summary>
        [Test]
        public void Run_MFNM05()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            message =
                    @"
MSH|^~\&|||||19910918060544||MFN^M05|MSGID002|P|2.3 
MFI|LOC| 
MFE|MAD|
LOC|LMQYBT4VEUKW|BEST BED IN UNIT|B||54326 SANDP0INTWAY^ ^SEATTLE^WA^98199|2066891329
";
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// Sends the same location id twice with a different description, so the second run updates
        /// an existing location instead of adding one.
        /// </summary>
        [Test]
        public void Run_MFNM05_update()
        {
            //Arrange
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // The description is put in with Replace so the two messages differ only in LOC-3.
            message =
                    @"
MSH|^~\&|||||19910918060544||MFN^M05|MSGID002|P|2.3 
MFI|LOC| 
MFE|MAD|
LOC|UnitestLocation|<location description>|B||54326 SANDP0INTWAY^ ^SEATTLE^WA^98199|2066891329
".Replace("<location description>", "BEST BED IN UNIT really long description");

            //Act
            RunAgent();

            //Assert
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            //Arrange
            message =
                    @"
MSH|^~\&|||||19910918060544||MFN^M05|MSGID002|P|2.3 
MFI|LOC| 
MFE|MAD|
LOC|UnitestLocation|<location description>|B||54326 SANDP0INTWAY^ ^SEATTLE^WA^98199|2066891329
".Replace("<location description>", "BEST BED IN UNIT really long description123");
            //Act
            RunAgent();

            //Assert
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
        }

        /// <summary>
        /// Expects a failure, not a success, and turns on the 2.5 ERR segment and MFK
        /// acknowledgment options that control how that failure is reported.
        /// </summary>
        [Test]
        public void Run_MFNM05_Long_Location_Name()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            agentInfo.Options["Send_HL7_25_ERR_Segment"] = NGValue_Yes;
            agentInfo.Options["Send_MFK_ACK"] = NGValue_Yes;

            //The location name is too long for the db field (OD-18081)
            message =
                    @"
MSH|^~\&|SIGMASTERJ750||ROSETTA|EMR|200910191444||MFN^M05|MF091019144422000087|P|2.5||||||
MFI|LOC|
MFE|MAD|MF091019144422000087|200910191444|CK||
LOC|CK|MAIN FACILITY FORTY-TWO POSITIONS LONG CK|""||^^""^""^""||||
";
            // Only FailedCount is checked; the content of the acknowledgment is not examined here.
            RunAgent();

            // The record should fail and the user should be notified.
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }

        /// <summary>
        /// MFN^ZC1 with a ZCM entry sent as an update (MUP), expected to succeed once.
        /// </summary>
        [Test]
        public void Run_MFNZC1()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            message =
                    @"
MSH|^~\&|DEMOG|01|||199906211126||MFN^ZC1|990621112623564|P|2.3|||AL|NE|
MFI|ZCM||UPD|||NE|
MFE|MUP|||01|
ZCM|01^3RD MOLAR|
";

            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// MFN^ZC2 with a ZCZ entry whose MFE-4 repeats the ZCZ values, expected to succeed once.
        /// </summary>
        [Test]
        public void Run_MFNZC2()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            message =
                    @"
MSH|^~\&|GalraNoEPM||||20040127150127||MFN^ZC2|1||2.3|||AL|AL
MFI|ZCZ||UPD|||NE
MFE|MAD|1||94536^Test, CA
ZCZ|94536|Test|CA
";
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// Imports the same employer twice, first in 2.3 phone format and then in 2.5, and checks
        /// the phone and contact_phone columns after each run.
        /// </summary>
        [Test]
        public void Run_MFNZC3()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // External employer id mode makes the ZCE-1 value the lookup key used by
            // GetEmployerColumnValue.
            agentInfo.Options["Employer_ID_Option"] = NGValue_External_Employer_ID;
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_3;

            message = @"
MSH|^~\&|GalraNoEPM||||20030306165529||MFN^ZC3|18||2.3|||AL|AL
MFI|ZCE||UPD|||NE
MFE|MAD|1||EM0U8I4LEMFP
ZCE|EM0U8I4LEMFP|Acme Feed Bags|123 Main Street|2155554444||2155554444
";
            // With 2.3 format the phone fields are plain digits and are stored unchanged, for
            // example 2155554444.
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            Assert.That(UnitTest.DBHelpers.GetEmployerColumnValue("EM0U8I4LEMFP", "phone"), Is.EqualTo("2155554444"));
            Assert.That(UnitTest.DBHelpers.GetEmployerColumnValue("EM0U8I4LEMFP", "contact_phone"), Is.EqualTo("2155554444"));

            // Switching to 2.5 format means phone fields are read as XTN components instead of one
            // string.
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;

            message = @"
MSH|^~\&|GalraNoEPM||||20030306165529||MFN^ZC3|18||2.3|||AL|AL
MFI|ZCE||UPD|||NE
MFE|MAD|1||EM0U8I4LEMFP
ZCE|EM0U8I4LEMFP|Acme Feed Bags|123 Main Street|^PRN^PH^^^215^3452200||^PRN^PH^^^215^3452200
";

            // In ^PRN^PH^^^215^3452200 the area code 215 sits in component 6 and the local number
            // 3452200 in component 7; the stored value 2153452200 is the two joined.
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            Assert.That(UnitTest.DBHelpers.GetEmployerColumnValue("EM0U8I4LEMFP", "phone"), Is.EqualTo("2153452200"));
            Assert.That(UnitTest.DBHelpers.GetEmployerColumnValue("EM0U8I4LEMFP", "contact_phone"), Is.EqualTo("2153452200"));
        }

        /// <summary>
        /// Creates a new employer twice, once per phone format, and deletes it after each block so
        /// the second block also creates it instead of updating it.
        /// </summary>
        [Test]
        public void Run_MFNZC3_NewEmp()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            message = @"
MSH|^~\&|GalraNoEPM||||20030306165529||MFN^ZC3|18||2.3|||AL|AL
MFI|ZCE||UPD|||NE
MFE|MAD|1||EM0U8I4LEMFP1
ZCE|EM0U8I4LEMFP1|Test Employer 1|123 Main Street|
"
;
            // The option is set after message but before RunAgent, so it still applies to this
            // run.
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_3;

            // try to clean up after each set of asserts that run in the middle of the test.
            try
            {
                RunAgent();
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                // ZCE-4 is empty and ZCE-6 is missing, and both phone columns are expected to hold
                // an empty string.
                Assert.That(UnitTest.DBHelpers.GetEmployerColumnValue("EM0U8I4LEMFP1", "phone"), Is.EqualTo(""));
                Assert.That(UnitTest.DBHelpers.GetEmployerColumnValue("EM0U8I4LEMFP1", "contact_phone"), Is.EqualTo(""));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteEmployerGuarantor("Test Employer 1");
            }

            message = @"
MSH|^~\&|GalraNoEPM||||20030306165529||MFN^ZC3|18||2.3|||AL|AL
MFI|ZCE||UPD|||NE
MFE|MAD|1||EM0U8I4LEMFP1
ZCE|EM0U8I4LEMFP1|Test Employer 1|123 Main Street|^PRN^PH^^^215^3452200||^PRN^PH^^^215^3452200
";
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;

            // try to clean up after each set of asserts that run in the middle of the test.
            try
            {
                // The second block checks only the phone columns, not SuccessCount.
                RunAgent();
                Assert.That(UnitTest.DBHelpers.GetEmployerColumnValue("EM0U8I4LEMFP1", "phone"), Is.EqualTo("2153452200"));
                Assert.That(UnitTest.DBHelpers.GetEmployerColumnValue("EM0U8I4LEMFP1", "contact_phone"), Is.EqualTo("2153452200"));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteEmployerGuarantor("Test Employer 1");
            }
        }

        /// <summary>
        /// Updates an existing payer's contact phone with health plan creation turned off, first in
        /// 2.3 format and then in 2.5.
        /// </summary>
        [Test]
        public void Run_MFNZQ2()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            agentInfo.Options["Add_Health_Plan"] = NGValue_No;

            message = @"
MSH|^~\&|GalraNoEPM||||20040426101432||MFN^ZQ2|1||2.3|||AL|AL
MFI|ZPL||UPD|||NE
MFE|MUP|1||PM005L3PBY98
ZPL|||||CI||2155554444||PM005L3PBY98|Oxford|MLRJ652JKELU|GP|B
";
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_3;

            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            // ZPL-8 holds the contact phone; in 2.3 format the ten digits are stored as sent.
            Assert.That(UnitTest.DBHelpers.GetPayerColumnValue("PM005L3PBY98", "contact_phone"), Is.EqualTo("2155554444"));

            message = @"
MSH|^~\&|GalraNoEPM||||20040426101432||MFN^ZQ2|1||2.3|||AL|AL
MFI|ZPL||UPD|||NE
MFE|MUP|1||PM005L3PBY98
ZPL|||||CI||^PRN^PH^^^215^3452200||PM005L3PBY98|Oxford|MLRJ652JKELU|GP|B
";
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;

            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            // In 2.5 format the XTN components 215 and 3452200 are joined into 2153452200.
            Assert.That(UnitTest.DBHelpers.GetPayerColumnValue("PM005L3PBY98", "contact_phone"), Is.EqualTo("2153452200"));
        }

        /// <summary>
        /// Health plan creation is turned on with a default financial class, so the unknown payer
        /// id in ZPL-10 is added rather than rejected.
        /// </summary>
        [Test]
        public void Run_MFNZQ2_NewPayer()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            agentInfo.Options["Add_Health_Plan"] = NGValue_Yes;
            agentInfo.Options["Default_Financial_Class"] = new NGValue("Medicare");

            message = @"
MSH|^~\&|GalraNoEPM||||20040426101432||MFN^ZQ2|1||2.3|||AL|AL
MFI|ZPL||UPD|||NE
MFE|MUP|1||PM005L3PBY981
ZPL|||||CI||||PM005L3PBY981|Oxford New||GP|B
";
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_3;

            try
            {
                RunAgent();
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                // ZPL-8 is empty in the first message, so the new payer's contact_phone is
                // expected to be an empty string.
                Assert.That(UnitTest.DBHelpers.GetPayerColumnValue("PM005L3PBY981", "contact_phone"), Is.EqualTo(""));
            }
            finally
            {
                // The payer is deleted after each block, so the second message creates it again
                // instead of updating it.
                UnitTest.DBHelpers.DeletePayer("PM005L3PBY981");
            }

            message = @"
MSH|^~\&|GalraNoEPM||||20040426101432||MFN^ZQ2|1||2.3|||AL|AL
MFI|ZPL||UPD|||NE
MFE|MUP|1||PM005L3PBY981
ZPL|||||CI||^PRN^PH^^^215^3452200||PM005L3PBY981|Oxford New||GP|B
";
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;
            try
            {
                RunAgent();
                // SuccessCount is 2 because agentInfo and its metrics carry over from the first
                // block.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
                Assert.That(UnitTest.DBHelpers.GetPayerColumnValue("PM005L3PBY981", "contact_phone"), Is.EqualTo("2153452200"));
            }
            finally
            {
                UnitTest.DBHelpers.DeletePayer("PM005L3PBY981");
            }
        }

        /// <summary>
        /// Practice options are resolved by cross reference for a ZQ4 message whose MSH declares
        /// nonstandard encoding characters.
        /// </summary>
        [Test]
        public void Run_MFNZQ4()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;

            // MSH-2 here sets the component separator to '[', which is why the message type is
            // written MFN[ZQ4 instead of MFN^ZQ4.
            message =
                    @"
MSH|[~\@|SIGMASTERV0X0||ROSETTA|EMR|200602241117||MFN[ZQ4|MF060224111750000013|P|2.5|
MFI|ZSP|
MFE|MAD||200602241117|ZZZ||
ZSP|ZZZ|DEFAULT|
";

            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// Sends an ADT^A60 message and checks that the acknowledgment reports an error.
        /// </summary>
        [Test]
        public void Run_ADT_AckErr()
        {
            agentInfo = UnitTest.Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // PID-7, the date of birth field, holds a non-date value.
            message =
                    @"
MSH|^~\&|MicroMed|^PRACMED500100|||20060912074051||ADT^A60|4354|T|2.3
EVN|A60|20000703074051
PID|||||||abcdefg|M|||827 W 14th St^^Port Angeles^WA^98363
PV1|1|O|1||||Intrf_UnitTests_1234^Sbnders RN CLSW^Dorie|2||||||||||||||||||||||||||||||||||||20061220|20061220||125|125
IAM|1|1|675^IOXAGLATE SODIUM^local|SV^^HL70128|rash on back|A^^HL70323|||AL^^HL70436| 01^Penicillins,Cephalosporins^NDDF DAC|20080127||20080131|Smith^John|^Husband||C^^HL70438|MLEE^Lee^Mark^^^MD
";

            RunAgent();
            // Only the presence of ACK and ERR in ackMessage is checked, not which field or error
            // code was reported.
            Assert.IsTrue(ackMessage.Contains("ACK"));
            Assert.IsTrue(ackMessage.Contains("ERR"));
        }
    }
}

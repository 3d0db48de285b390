/*
 * Runs HL7 v2.5 ZEQ encounter queries end to end against a test database and checks the RSPZEQ
 * replies. Init fills a fresh AgentInfo with interface options and an ID collection, then builds
 * the Symphonia engine from it. Each test either seeds patient data or skips it, writes the query
 * text into the message field and calls RunAgent. RunAgent parses that text, maps it into an
 * EZiREM, runs EncounterQueryProcessor over it and formats the reply, turning any processing
 * exception into the error text the reply carries. TearDown disposes the AgentInfo and its log
 * writer after every test.
 */
#region Using Directives

using System;
using System.Collections;
using Dravonix.Symphonia3;
using GalraNo.Core;
using NUnit.Framework;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel.Authorization;
using GalraNo.Interfaces.DataModel.Citizenship;
using GalraNo.Interfaces.DataModel.Encounter;
using GalraNo.Interfaces.DataModel.Facility;
using GalraNo.Interfaces.DataModel.Guarantor;
using GalraNo.Interfaces.DataModel.PatientInformation;
using GalraNo.Interfaces.DataModel.Payment;
using GalraNo.Interfaces.DataModel.Person;
using GalraNo.Interfaces.DataModel.Provider;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.UnitTest;

#endregion

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// NUnit uses one instance of this fixture for all its tests, so Init has to reset every field
    /// that a test may have changed.
    /// </summary>
    [TestFixture]
    public class TestEncounterQueryAgent
    {

        #region protected methods

        /// <summary>
        /// Needs agentInfo already configured, which is why Init calls this as its last step; the
        /// second argument names the .pcf file the engine is created with.
        /// </summary>
        private Symphonia CreateSymphonia()
        {
            return new Symphonia(agentInfo, "HL7v25.pcf");
        }

        #endregion protected methods

        #region Helpers

        /// <summary>
        /// Reads the message and symphonia fields, so a test must set message first. Control runs
        /// parse, then map into the EZiREM, then process; the formatter then writes the RSPZEQ
        /// reply from that same EZiREM whether processing succeeded or not.
        /// </summary>
        private IMessageElement RunAgent()
        {
            extMsg = symphonia.SymphoniaFactory.Parse(message);

            EZiREM iRem = new EZiREM(agentInfo);

            Hl7MessageParser parser = new Hl7MessageParser(agentInfo);
            EncounterQueryProcessor encQueryProc = new EncounterQueryProcessor(agentInfo);

            // An exception from mapping or processing is not rethrown: its text replaces
            // responseMessage, and the reply is still formatted so tests can assert on the ERR and
            // MSA segments.
            try
            {
                parser.ParseToIRem(extMsg, iRem);
                encQueryProc.Process(iRem);

            }
            catch (Exception e)
            {
                responseMessage = e.Message;
            }

            hl7Root = symphonia.SymphoniaFactory.CreateMessage("RSPZEQ");

            HL7EncounterQueryFormatter formatter = new HL7EncounterQueryFormatter(agentInfo);
            // The original parsed query is handed to the formatter before Format runs.
            formatter.SetOrigMsg(extMsg);

            // responseMessage stays "Success" only when no exception was caught; any other value
            // becomes the formatter's error text, while success passes an empty string.
            if (!responseMessage.Equals("Success"))
            {
                formatter.ErrorMessage = responseMessage;
            }
            else
            {
                formatter.ErrorMessage = string.Empty;
            }

            formatter.Format(hl7Root, iRem);


            return hl7Root;
        }

        #endregion Helpers

        private string message;
        /// <summary>
        /// Reset to "Success" in Init, because RunAgent overwrites it on failure and the fixture
        /// instance is shared between tests.
        /// </summary>
        private string responseMessage = "Success";

        protected Symphonia symphonia = null;
        private AgentInfo agentInfo;
        /// <summary>
        /// Parsed form of message, kept so the formatter can be given the original query.
        /// </summary>
        IMessageElement extMsg;
        private IMessageElement hl7Root;

        #region Setup/Teardown

        [SetUp]
        public void Init()
        {
            // Cleanup any existing data
            DBHelpers.RemovePatient(Helpers.LastName);
            //create defaults

            agentInfo = Helpers.CreateTestAgentInfo(AgentBehaviorInfo.ProcessingTypeEnum.HL7v25);

            agentInfo.Options["Time_Zone"] = new NGValue("Default Behavior");

            //IDOptions
            agentInfo.Options["External_System_To_Xref_Encounter_Id"] = new NGValue("");
            // These entries start empty; IDSettings is overwritten below with the serialized ID
            // collection.
            agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("");
            agentInfo.Options["IDSettings"] = new NGValue();

            // options and idColl are the same collection. Index 0 is the EID item and index 1 the
            // NGID item, following the order of the Add calls, and both are read from PID3.
            IDCollection options = new IDCollection(agentInfo.Options);
            options.Add(new IDItem(IDType.EID));
            options.Add(new IDItem(IDType.NGID));
            IDCollection idColl = options;
            idColl[0].TypeCode = "EID";
            idColl[0].ExtSystem = "Orchard";
            idColl[0].MsgLocation = "PID3";
            idColl[1].TypeCode = "NGID";
            idColl[1].MsgLocation = "PID3";

            // The collection is stored in serialized form, replacing the empty value set above.
            agentInfo.Options["IDSettings"] = new NGValue(idColl.SerializeThis());

            agentInfo.Options["CREATE_PATIENT_FOR_DEMOGRAPHICS"] = new NGValue("No");
            agentInfo.Options["SAVE_PATIENT_FOR_ALL_PRACTICES"] = new NGValue("No");
            agentInfo.Options["Update_Person"] = new NGValue("No");
            agentInfo.Options["Create_Person"] = new NGValue("No");
            agentInfo.Options["Update_Patient"] = new NGValue("No");
            agentInfo.Options["Create_Patient"] = new NGValue("No");
            agentInfo.Options["Import_Employer_From_IN2"] = new NGValue("No");
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Practice_Options"] = new NGValue("DefaultPractice");
            agentInfo.Options["Use_Payor_Code_Xref"] = new NGValue("Yes");
            agentInfo.Options["Use_Master_Payer_Name"] = new NGValue("Yes");
            agentInfo.Options["GALRANO_ID_TYPE"] = new NGValue("NGID");

            agentInfo.Options["Patient_Class"] = new NGValue("O");

            agentInfo.Options["SEND_ENC_NBR"] = new NGValue("No");
            agentInfo.Options["Enc_User_Defined1_In_Pv1"] = new NGValue("No");
            agentInfo.Options["Format_Phone_And_Zip_For_Export"] = new NGValue("No");
            agentInfo.Options["Send_Ext_With_Phone_Num"] = new NGValue("No");
            agentInfo.Options["SEND_ENC_BILLABLETIMESTAMP"] = new NGValue("Yes");
            agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = new NGValue("No");
            agentInfo.Options["Location_ID_Option"] = new NGValue("External Location ID");
            agentInfo.Options["Provider_ID_Option"] = new NGValue("External Provider ID");
            agentInfo.Options["Trim_Patient_Id_Numbers"] = new NGValue("Yes");
            agentInfo.Options["Trim_Medical_Record_Numbers"] = new NGValue("Yes");

            // Every name type code is an empty string, and the whole table is stored as a single
            // option value.
            Hashtable nameTypeCodes = new Hashtable
            {
                {"PatientName", ""},
                {"MothersMaidenName", ""},
                {"NextOfKinName", ""},
                {"OrderEnteredBy", ""},
                {"OrderingProvider", ""},
                {"InsuredsName", ""},
                {"GuarantorsName", ""}
            };

            agentInfo.Options["NAME_TYPE_CODE_STRINGS"] = new NGValue(nameTypeCodes);

            agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("Yes");
            agentInfo.Options["Use_Code_Xref"] = new NGValue("Yes");

            Hashtable codingSys = new Hashtable();
            codingSys.Add("ProviderIdentifierTypeCode", "EID");
            codingSys.Add("ProviderIdentifierAssigningAuthority", "EID");

            agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(codingSys);

            agentInfo.Options["PV1_19_Encounter_Xref"] = new NGValue("External Encounter ID");
            agentInfo.Options["PV1_50_Encounter_Xref"] = new NGValue("Internal Encounter ID");
            agentInfo.Options["HL7_Phone_Format"] = new NGValue("2.5");
            agentInfo.Options["HL7_Version"] = new NGValue("2.5");

            agentInfo.Options["Export_Ins_From_Person_Payer"] = new NGValue("No");
            agentInfo.Options["Use_Plan_Code"] = new NGValue("No");

            agentInfo.Options["PID_Patient_Internal_IdType3"] = new NGValue("NGID");
            agentInfo.Options["PID_Patient_Internal_IdAuth3"] = new NGValue("");

            agentInfo.Options["EXPORT_IDLIST_OTHER_ID_TYPE"] = new NGValue("No");
            agentInfo.Options["EXPORT_IDLIST_SSN_TYPE"] = new NGValue("No");

            agentInfo.Options["Use_PracId_As_Org_Name_For_MRN"] = new NGValue("No");

            agentInfo.Options["Employer_ID_Option"] = new NGValue("External Employer ID");

            // Reset here because an earlier test in this fixture may have left an error text.
            responseMessage = "Success";

            // Created last, after every option is in place.
            symphonia = CreateSymphonia();
        }

        [TearDown]
        public void TearDown()
        {

            if (agentInfo != null)
            {
                // essential to avoid hooking up of unwanted data provider
                agentInfo.Dispose();

                // close the log file so that we don't create gigantic log files
                if (agentInfo.LogWriter != null)
                {
                    agentInfo.LogWriter.Dispose();
                }

                // Clearing the field makes a repeated TearDown without a new Init skip the
                // disposal.
                agentInfo = null;
            }

        }

        #endregion Setup/Teardown

        /// <summary>
        /// Seeds a patient with a person cross-reference, an encounter and an insurance on that
        /// encounter, then expects at least one visit group that has PV1, GT1 and INSURANCE.
        /// </summary>
        [Test]
        public void ShouldRespondWithEncounterAndInsurance()
        {
            //arrange patient for test
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ShouldRespondWithEncounterAndInsurance", false);
            DBHelpers.AddPersonXref(agentInfo, personID, Helpers.LastName);

            Guid encId = DBHelpers.AddEncounter(agentInfo, personID);
            DBHelpers.AddInsurance(agentInfo, personID, encId);

            //get personNbr
            string personNbr = String.Empty;
            // The client is disposed when the block ends. If the query yields null, personNbr
            // stays empty and the PID.3.1 parameter goes out blank.
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                NGValue value = dbClient.ExecuteSmartValue(string.Format("SELECT person_nbr FROM person where person_id = '{0}'", personID));
                if (value != null)
                    personNbr = value.GetString();
            }

            // QPD parameters name HL7 fields by segment, field and component: the PID-3 patient
            // identifier and its type code, the PV1-7 and PV1-8 doctors, the PV1-3 location, and
            // the PV1-44 and PV1-45 admit and discharge dates. RCP asks for an immediate response
            // limited to 10 records.
            message =
                @"
MSH|^~\&|digiChartHL7||||20070516132720|NO SECURITY|QBP^ZEQ|111069|P|2.5||||AL|||
QPD|ZEQ^Find Visits|111069|@PID.3.1^<PersonNbr>~@PID.3.5^ngID~@PV1.7.1^<Provider>~@PV1.8.1^<Provider>~@PV1.3.1^<Location>~@PV1.44.1^20070101~@PV1.45.1^20070101|
RCP|I|10^RD
";
            // TrimStart with an empty char array removes leading white-space, so a padded
            // person_nbr goes into the query without its leading blanks.
            message = message.Replace("<PersonNbr>", personNbr.TrimStart(new char[0]));
            // The same provider value fills both the PV1-7 and the PV1-8 parameters.
            message = message.Replace("<Provider>", "Intrf_UnitTests_1234");

            //get the external_id for the location created in setup and put in PV1
            CrossReferenceManager xre = new CrossReferenceManager(agentInfo);
            // The test location is looked up by its GUID in the location cross-reference to get
            // the external ID for PV1-3. When that ID is empty, the <Location> placeholder stays
            // in the message as literal text.
            string externalLocationId = xre.FindExternalIDForGuid(DBHelpers.LocationId, CrossReferenceManager.CrossReferenceType.Location).GetString();

            //now put the value in the message
            if(!string.IsNullOrEmpty(externalLocationId))
                message = message.Replace("<Location>", externalLocationId);

            //act - parse the message
            IMessageElement response = RunAgent();

            // QUERY_RESPONSE is the group in the formatted reply that holds the patient and its
            // visits.
            IMessageElement queryResponse = response.GetElementAt("QUERY_RESPONSE");
            Assert.That(queryResponse != null);
            if (queryResponse != null)
            {
                // Each PATIENT_ENCOUNTER group holds one visit; at least one group must be
                // returned, and the PV1, GT1 and INSURANCE parts of the first are checked.
                IMessageElement pid = queryResponse.GetElementAt("PATIENT_ENCOUNTER");

                //assert
                Assert.That(pid.Count > 0);
                if (pid.Count > 0)
                {
                    IMessageElement pv1 = pid[0].GetElementAt("PV1");
                    Assert.That(pv1.IsPresent);
                    IMessageElement gt1 = pid[0].GetElementAt("GT1");
                    Assert.That(gt1.IsPresent);
                    IMessageElement in1 = pid[0].GetElementAt("INSURANCE");
                    Assert.That(in1.IsPresent);
                }

            }
        }

        /// <summary>
        /// Seeds a patient with no encounter. The reply must carry the MSA text "No visit match for
        /// query" and a PID without any PATIENT_ENCOUNTER group.
        /// </summary>
        [Test]
        public void ShouldRespondWithoutEncounter()
        {
            //arrange - create patient
            //arrange patient for test
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ShouldRespondWithEncounterAndInsurance", false);

            //get personNbr
            string personNbr = String.Empty;
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                NGValue value = dbClient.ExecuteSmartValue(string.Format("SELECT person_nbr FROM person where person_id = '{0}'", personID));
                if (value != null)
                {
                    personNbr = value.GetString();
                }
                    
            }

            message =
                @"
MSH|^~\&|digiChartHL7||||20070516132720|NO SECURITY|QBP^ZEQ|111069|P|2.5||||AL|||
QPD|ZEQ^Find Visits|111069|@PID.3.1^<PersonNbr>~@PID.3.5^ngID~@PV1.7.1^<Provider>~@PV1.8.1^<Provider>~@PV1.3.1^<Location>~@PV1.44.1^20070101~@PV1.45.1^20070101|
RCP|I|10^RD
";
            // Only the person number is replaced here; the <Provider> and <Location> placeholders
            // stay in the query as literal text.
            message = message.Replace("<PersonNbr>", personNbr.TrimStart(new char[0]));

            IMessageElement response = RunAgent();

            IMessageElement msa = response.GetElementAt("MSA");
            // String.Compare with true ignores case, so the text has to match apart from letter
            // case.
            string MSA_TextMessage = msa.GetElementAt("TextMessage_DEPRECATED").Value;
            //Assert
            Assert.That(String.Compare(MSA_TextMessage, "No visit match for query", true) == 0);

            // The PID and encounter checks run only when a QUERY_RESPONSE group is returned.
            IMessageElement queryResponse = response.GetElementAt("QUERY_RESPONSE");
            if (queryResponse != null)
            {
                IMessageElement pid = queryResponse.GetElementAt("PID");
                Assert.That(pid.IsPresent);
                IMessageElement encounter = queryResponse.GetElementAt("PATIENT_ENCOUNTER");
                Assert.That(!encounter.IsPresent);
            }
        }

        /// <summary>
        /// Runs the query without seeding any patient, using person number 000000000000, and
        /// expects an ERR segment plus the MSA text "No patient match for query".
        /// </summary>
        [Test]
        public void ShouldRespondWithError()
        {
            // No Match Person
            message =
                @"
MSH|^~\&|digiChartHL7||||20070516132720|NO SECURITY|QBP^ZEQ|111069|P|2.5||||AL|||
QPD|ZEQ^Find Visits|111069|@PID.3.1^<PersonNbr>~@PID.3.5^ngID~@PV1.7.1^<Provider>~@PV1.8.1^<Provider>~@PV1.3.1^<Location>~@PV1.44.1^20070101~@PV1.45.1^20070101|
RCP|I|10^RD
";
            message = message.Replace("<PersonNbr>", "000000000000");

            IMessageElement response = RunAgent();

            IMessageElement error = response.GetElementAt("ERR");
            Assert.That(error.IsPresent);
            IMessageElement msa = response.GetElementAt("MSA");
            string MSA_TextMessage = msa.GetElementAt("TextMessage_DEPRECATED").Value;
            //Assert
            Assert.That(String.Compare(MSA_TextMessage, "No patient match for query", true) == 0);
        }
    }
}

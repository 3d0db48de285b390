/*
 * Integration tests for importing patient insurance into person_payer rows. Each test seeds a
 * patient and its payer rows through DBHelpers and loads a template iREM file. It then points the
 * file at that patient and runs it through a nested CDTImport subclass that also saves on a
 * connection the test supplies. Finally it queries person_payer directly. Setup clears earlier
 * test patients and builds options that turn insurance import on, switch patient and person
 * creation and updates off, and define a single ID rule for matching external encounter ids from
 * PID3. A run counts as successful only when the reply holds "ACK".
 */
using System;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
    [TestFixture]
    public class TestInsuranceProcessor
    {
        private AgentInfo agentInfo;

        [SetUp]
        public void Init()
        {
            // Patients left from earlier runs under the shared test last name are removed before
            // anything is seeded, so each test starts from its own fresh patient.
            DBHelpers.RemovePatient(Helpers.LastName);
            agentInfo = Helpers.CreateTestAgentInfo();
            agentInfo.Options["Time_Zone"] = "Default Behavior";
            agentInfo.Options["External_System_To_Xref_Encounter_Id"] = "";
            agentInfo.Options["Use_Ext_Id_From_System"] = "";
            // IDSettings is given an empty value before the ID collection is built over the
            // options, and is then overwritten with the serialized collection.
            agentInfo.Options["IDSettings"] = new NGValue();

            //Create fake rosetta settings for ID options
            IDCollection idOptions = new IDCollection(agentInfo.Options);
            // A single ID rule: external encounter id, used as the primary match, taken from the
            // configured external system at message location PID3.
            idOptions.Add(new IDItem(IDType.ExternalEncounterID));
            idOptions[0].Match = true;
            idOptions[0].PrimaryMatch = true;
            idOptions[0].ExtSystem = agentInfo.Options["External_System_Name"].ToString();
            idOptions[0].MsgLocation = "PID3";

            // The serialized rule is stored back into the options, which is where this test places
            // the ID settings for the import.
            agentInfo.Options["IDSettings"] = idOptions.SerializeThis();

            // Initializing the information needed for the test
            agentInfo.Options["Import_Patient_Insurance"] = "Yes";
            agentInfo.Options["Update_PolicyNbr_Using_Dependent_Info"] = "Yes";
            agentInfo.Options["Save_Insured_Info"] = "Yes";

            // Effective date, policy number and plan number are all switched off as match criteria
            // for person payer rows.
            agentInfo.Options["Use_Effective_Date_Match_PersonPayer"] = "No";
            agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = "No";
            agentInfo.Options["Use_Plan_Number_Match_PersonPayer"] = "No";

            // Creating and updating patients and persons is off by default; the multi-IN1 test
            // switches patient creation and update back on.
            agentInfo.Options["CREATE_PATIENT_FOR_DEMOGRAPHICS"] = "No";
            agentInfo.Options["SAVE_PATIENT_FOR_ALL_PRACTICES"] = "No";

            agentInfo.Options["Update_Person"] = "No";
            agentInfo.Options["Create_Person"] = "No";
            agentInfo.Options["Update_Patient"] = "No";
            agentInfo.Options["Create_Patient"] = "No";

            agentInfo.Options["Import_Employer_From_IN2"] = "No";
            agentInfo.Options["Use_Payor_Code_Xref"] = "Yes";
            agentInfo.Options["Use_Master_Payer_Name"] = "Yes";
            agentInfo.Options["Database_Query_Timeout"] = "60";
            agentInfo.Options["Create_Consent"] = "Yes";
            agentInfo.Options["Update_Consent"] = "No";
            agentInfo.Options["Propagate_Consent"] = "Yes";
            agentInfo.Options["Provider_ID_Option"] = "External Provider ID";
            agentInfo.Options["Location_ID_Option"] = "External Location ID";
            agentInfo.Options["Update_Enc_Ref_Provider"] = "No";
        }

        [TearDown]
        public void TearDown()
        {
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                if (agentInfo.LogWriter != null)
                    agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }

        /// <summary>
        /// Runs the real import logic and then saves, both on the DatabaseClient the test passes
        /// in, so the results can be queried as soon as DoProcess returns.
        /// </summary>
        class TestInsuranceImport : CDTImport
        {
            /// <summary>
            /// Set by DoProcess just before Process runs; the override saves through it, so Process
            /// has to be reached through DoProcess.
            /// </summary>
            DatabaseClient db;

            public TestInsuranceImport(AgentInfo agentInfo, IImporter importer) : base(agentInfo, importer)
            {}

            protected override void Process(Purpose purpose, MessageParsedEventArgs e)
            {
                // Save comes after base.Process so that whatever the import built is written
                // before the test's assertions query the tables.
                base.Process(purpose, e);
                //Explicitly overriding to call save, it is normally called in the interface manager.
                Save(db);
            }

            public void DoProcess(EZiREM iREM, DatabaseClient db, Purpose purpose)
            {
                this.db = db;
                // A new response document receives the reply, and success is judged only from its
                // text.
                var response = new EZiREM(agentInfo);
                Process(purpose, new MessageParsedEventArgs(iREM, response));

                // SuccessCount is raised only when the reply contains "ACK"; every test asserts it
                // equals 1 after a single DoProcess.
                if (response.InnerText.Contains("ACK"))
                    agentInfo.AgentMetrics.SuccessCount++;
            }
        }

        [Test]
        public void ShouldReactivateDeletedInsurance()
        {
            var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ShouldReactivateDeletedInsurance");
            var personPayerId = DBHelpers.AddInsurance(agentInfo, patientId);
            
            // The payer row is soft-deleted directly in the table, so the import has to find the
            // deleted row and set delete_ind back to N.
            using (var client = agentInfo.CreateDBClient())
                client.ExecuteNonQuery("update person_payer set delete_ind = 'Y' where person_payer_id = @personPayerId", new SmartParam("@personPayerId", personPayerId));

            {
                EZiREM iREM = new EZiREM(agentInfo);
                EZiREM query = new EZiREM(agentInfo);
                // The template is loaded from a relative path; the identity nodes set below make
                // it point at the patient just created.
                iREM.Load(@"TestFiles\InsuranceProcessor.iREM.xml");

                iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", patientId.ToString());
                iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
                iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldReactivateDeletedInsurance");
                iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");

                // No importer is passed; DoProcess and the override never touch it.
                var test = new TestInsuranceImport(agentInfo, null);

                using (var client = agentInfo.CreateDBClient())
                    test.DoProcess(iREM, client, Purpose.ApplyInsurance);

                Assert.That(1, Is.EqualTo(agentInfo.AgentMetrics.SuccessCount));

                using (var client = agentInfo.CreateDBClient())
                {
                    var actual = client.ExecuteSmartValue("SELECT delete_ind FROM person_payer where person_payer_id = @personPayerId", new SmartParam("@personPayerId", personPayerId));
                    Assert.That("N", Is.EqualTo(actual.GetString()));
                }
            }
        }

        [Test]
        public void ShouldNotThrowIfMultiplePersonPayerRecordsFound()
        {
            var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ShouldNotThrowIfMultiplePersonPayerRecordsFound");
            // Existing payer rows are removed so the counts below see only the two rows added
            // here.
            DBHelpers.DeletePersonPayerRecords(patientId);
            // Two rows for the same payer id that differ only in the fourth argument, so a lookup
            // by person and payer finds more than one record.
            DBHelpers.AddInsurance(agentInfo, patientId, Guid.Empty, "1", "3D9B8205-22F3-477C-96C7-B27B9C28B0C9", "Cigna");
            DBHelpers.AddInsurance(agentInfo, patientId, Guid.Empty, "2", "3D9B8205-22F3-477C-96C7-B27B9C28B0C9", "Cigna");

            EZiREM iREM = new EZiREM(agentInfo);
            EZiREM query = new EZiREM(agentInfo);
            iREM.Load(@"TestFiles\InsuranceProcessor.iREM.xml");

            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", patientId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldNotThrowIfMultiplePersonPayerRecordsFound");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");

            var test = new TestInsuranceImport(agentInfo, null);

            using (var client = agentInfo.CreateDBClient())
                test.DoProcess(iREM, client, Purpose.ApplyInsurance);

            Assert.That(1, Is.EqualTo(agentInfo.AgentMetrics.SuccessCount));

            using (var client = agentInfo.CreateDBClient())
            {
                // Still exactly two rows means the import neither failed on the duplicates nor
                // added a third row.
                int actual = (int)client.ExecuteScalar("SELECT count(*) FROM person_payer where person_id = @personId and payer_id = '3D9B8205-22F3-477C-96C7-B27B9C28B0C9'", new SmartParam("@personId", patientId));
                Assert.That(2, Is.EqualTo(actual));

                // The policy number checked here is never set by this test, and exactly one of the
                // two rows must carry it after the import.
                actual = (int)client.ExecuteScalar("SELECT count(*) FROM person_payer where person_id = @personId and payer_id = '3D9B8205-22F3-477C-96C7-B27B9C28B0C9' and policy_nbr = '413303807B'", new SmartParam("@personId", patientId));
                Assert.That(1, Is.EqualTo(actual));
            }
        }

        [Test]
        public void MultipleIn1WithDifferentPersonPayerRecordsAreSuccessful()
        {
            // Patient update and creation plus encounter creation are enabled because this test
            // runs with the UpdateDemographicsAndEncounter purpose.
            agentInfo.Options["Update_Patient"] = "Yes";
            agentInfo.Options["Create_Patient"] = "Yes";
            agentInfo.Options["Interface_Creates_Encounter"] = "Yes";

            var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "MultipleIn1WithDifferentPersonPayerRecordsAreSuccessful");
            DBHelpers.DeletePersonPayerRecords(patientId);
            // The patient and a related patient each get two payer rows, with the two payers added
            // in opposite order.
            var personPayerId1 = DBHelpers.AddInsurance(agentInfo, patientId, Guid.Empty, "1", "893C993A-6B94-4420-AAD2-28188984FF8D", "Blue Cross Of Georgia");
            var personPayerId2 = DBHelpers.AddInsurance(agentInfo, patientId, Guid.Empty, "2", "3D9B8205-22F3-477C-96C7-B27B9C28B0C9", "Cigna");

            var relatedPatientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "MultipleIn1WithDifferentPersonPayerRecordsAreSuccessfulRelated");
            DBHelpers.DeletePersonPayerRecords(relatedPatientId);
            var relatedPayerId1 = DBHelpers.AddInsurance(agentInfo, relatedPatientId, Guid.Empty, "1", "3D9B8205-22F3-477C-96C7-B27B9C28B0C9", "Cigna");
            var relatedPayerId2 = DBHelpers.AddInsurance(agentInfo, relatedPatientId, Guid.Empty, "2", "893C993A-6B94-4420-AAD2-28188984FF8D", "Blue Cross Of Georgia");

            EZiREM iREM = new EZiREM(agentInfo);
            EZiREM query = new EZiREM(agentInfo);
            iREM.Load(@"TestFiles\InsuranceProcessor.iREM.xml");

            // The header purpose is set to the same purpose that is later passed to DoProcess.
            iREM.SetNodeValue("/iREM/header/purpose", Purpose.UpdateDemographicsAndEncounter.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", patientId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "MultipleIn1WithDifferentPersonPayerRecordsAreSuccessful");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");

            // For the encounter, using below code as the values don't really matter.
            var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);

            EZNode encounter = iREM.CreateNode("/iREM/encounters/encounter");
            encounter.SetNodeValue("id", encounterId.ToString());
            encounter.SetNodeValue("admitDate", "201302220200");
            // Provider and location external codes are turned into internal GUIDs through the
            // cross-reference manager, so the encounter node holds ids that exist in the system.
            encounter.SetNodeValue("provider/id",
                                   agentInfo.CrossReferenceManager.FindInternalID(
                                       "Intrf_UnitTests_1234",
                                       CrossReferenceManager.CrossReferenceType.Provider).GetSysGuid());
            encounter.SetNodeValue("location/id/@externalID", "H-NU");
            encounter.SetNodeValue("location/id",
                                   agentInfo.CrossReferenceManager.FindInternalID("H-NU",
                                                                                  CrossReferenceManager.
                                                                                      CrossReferenceType.
                                                                                      Facility).GetSysGuid());


            // Adding two In1 and explicity adding cob, because not adding them both makes it hard to actually test the complete functionality.
            EZNode insurance1 = iREM.GetNode("/iREM/demographics/insurances/insurance");
            // GetNode reuses the insurance node from the template and CreateNode adds a second
            // one, giving two IN1 entries.
            EZNode insurance2 = iREM.CreateNode("/iREM/demographics/insurances/insurance");
            insurance1.SetNodeValue("insuredsRelationshipToPatient", "01");
            insurance1.SetNodeValue("policyNumber", "Ins1Pol");
            insurance1.SetNodeValue("payerName", "Cigna");
            // The first insurance names the related patient as the insured, and the second names
            // the patient itself.
            insurance1.SetNodeValue("insuredsIDNumber/ngPersonID", relatedPatientId.ToString());
            insurance1.SetNodeValue("cob", "1");

            insurance2.SetNodeValue("insuredsRelationshipToPatient", "99");
            insurance2.SetNodeValue("policyNumber", "Ins2Pol");
            insurance2.SetNodeValue("payerName", "Blue Cross Of Georgia");
            insurance2.SetNodeValue("insuredsIDNumber/ngPersonID", patientId.ToString());
            insurance2.SetNodeValue("cob", "2");
            // Only the second insurance carries an external payer id.
            insurance2.SetNodeValue("extPayerID", "BCBS1");            

            TestInsuranceImport test = new TestInsuranceImport(agentInfo, null);

            using (var client = agentInfo.CreateDBClient())
                test.DoProcess(iREM, client, Purpose.UpdateDemographicsAndEncounter);

            Assert.That(1, Is.EqualTo(agentInfo.AgentMetrics.SuccessCount));

            using (var client = agentInfo.CreateDBClient())
            {
                // Each row's def_cob must keep the value shown; for example, the patient's row for
                // the payer that the second insurance sends with cob 2 must still read 1.
                string actual = client.ExecuteScalar("SELECT def_cob FROM person_payer where person_payer_id = @personPayerId", new SmartParam("@personPayerId", personPayerId1)).ToString();
                Assert.That("1", Is.EqualTo(actual));

                actual = client.ExecuteScalar("SELECT def_cob FROM person_payer where person_payer_id = @personPayerId", new SmartParam("@personPayerId", personPayerId2)).ToString();
                Assert.That("2", Is.EqualTo(actual));

                actual = client.ExecuteScalar("SELECT def_cob FROM person_payer where person_payer_id = @personPayerId", new SmartParam("@personPayerId", relatedPayerId1)).ToString();
                Assert.That("1", Is.EqualTo(actual));

                actual = client.ExecuteScalar("SELECT def_cob FROM person_payer where person_payer_id = @personPayerId", new SmartParam("@personPayerId", relatedPayerId2)).ToString();
                Assert.That("2", Is.EqualTo(actual));
            }
        }
    }
}

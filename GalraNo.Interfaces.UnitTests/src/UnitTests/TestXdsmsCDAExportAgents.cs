using System;
using System.IO;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Controls;
using GalraNo.Data;
using GalraNo.EMR.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Test cases for Xdsms C32 document format Export Agents
    /// </summary>
    [TestFixture]
    public class TestXdsmsCDAExportAgents : TestCDAExportAgentsBase
    {
        /// <summary>
        /// Test to validate XDSMS CCD document for Medical Summary
        /// </summary>
        [Test]
        public void Test_XDSMS_MedicalSummary()
        {
            // The check runs at the start of each test, not once per fixture, so a service that
            // goes down partway through a run skips only the tests after it.
            nistValidationServiceIsUp = DataModel.NistValidator.CheckServiceIsUp();
            // Assert.Ignore throws, so when the service is down nothing below runs and no agent,
            // patient or queue entry is created.
            if (!nistValidationServiceIsUp)
                Assert.Ignore("Test_XDSMS_MedicalSummary Test Ignored as NIST validation service is down");

            // Initialize XDSMS export agent configured with C32 options for Documents sent as text, with the style sheet options off
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            // The C32 options are applied first; the assignments below then override single
            // options, so they have to come after this call.
            Helpers.SetC32Options(agentInfo);
            // This switches the document format from the C32 defaults to XDSMS.
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            // The path is resolved against the current working directory, so the test run must
            // start where TestFiles\CCD.xsl can be found.
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;  // cross-reference system IDs to real values
            // Provider identifiers are exported using the National Provider ID option.
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");

            // Set the ID Settings option on the agent to the default values
            SetIDSettingsDefaultOption();

            // Add a test patient w/ clinical data 
            Guid person;
            EZDom clinicalData = new EZDom();
            // LoadTestPatient assigns both out parameters: the new patient's ID and the clinical
            // data used as the queue entry's content.
            DBHelpers.LoadTestPatient(agentInfo, out person, out clinicalData);

            // Add a document to the queue, multipurpose set to "Medical Summary"
            purpose = Purpose.ErasMedsPurpose;
            // No encounter is given (Guid.Empty); the document content comes from the clinical
            // data XML loaded with the patient.
            Guid queueEntry = DBHelpers.AddQueueEntry(agentInfo, person, Guid.Empty, purpose, Guid.Empty, clinicalData.InnerXml);

            // Run export agent against the patient to create document
            RunAgentAndAssertSuccess(queueEntry);
        }

        /// <summary>
        /// Test to validate XDSMS CCD document for Referrals
        /// </summary>
        [Test]
        public void Test_XDSMS_Referral()
        {
            nistValidationServiceIsUp = DataModel.NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
                Assert.Ignore("Test_XDSMS_Referral Test Ignored as NIST validation service is down");

            // Initialize XDSMS export agent configured with C32 options for Documents sent as text, with the style sheet options off
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;  // cross-reference system IDs to real values
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");

            // Set the ID Settings option on the agent to the default values
            SetIDSettingsDefaultOption();

            // Add a test patient w/ clinical data 
            Guid person;
            EZDom clinicalData = new EZDom();
            DBHelpers.LoadTestPatient(agentInfo, out person, out clinicalData);

            // Add a document to the queue, multipurpose set to "Referral"
            purpose = Purpose.ErasReferralPurpose;
            // Same queue entry as the medical summary test except for the purpose, so both tests
            // run the same patient data through a different document purpose.
            Guid queueEntry = DBHelpers.AddQueueEntry(agentInfo, person, Guid.Empty, purpose, Guid.Empty, clinicalData.InnerXml);

            // Run export agent against the patient to create document
            RunAgentAndAssertSuccess(queueEntry);
        }

        /// <summary>
        /// Test to validate XDSMS CCD document for emergency department Referrals
        /// </summary>
        [Test]
        public void Test_XDSMS_EDReferral()
        {
            nistValidationServiceIsUp = DataModel.NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
                Assert.Ignore("Test_XDSMS_EDReferral Test Ignored as NIST validation service is down");

            // Initialize XDSMS export agent configured with C32 options for Documents sent as text, with the style sheet options off
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;  // cross-reference system IDs to real values
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");

            // Set the ID Settings option on the agent to the default values
            SetIDSettingsDefaultOption();

            // Add a test patient w/ clinical data 
            Guid person;
            EZDom clinicalData = new EZDom();
            DBHelpers.LoadTestPatient(agentInfo, out person, out clinicalData);

            // Add a document to the queue, multipurpose set to "ED Referral"
            purpose = Purpose.ErasEDReferralPurpose;
            // Only the purpose differs from the other tests that load clinical data.
            Guid queueEntry = DBHelpers.AddQueueEntry(agentInfo, person, Guid.Empty, purpose, Guid.Empty, clinicalData.InnerXml);

            // Run export agent against the patient to create document
            RunAgentAndAssertSuccess(queueEntry);
        }

        /// <summary>
        /// Test to validate XDSMS CCD document for Referrals with no clinical data
        /// </summary>
        [Test]
        public void Test_CCD_XDSMS_Referral_No_Clinical_Data()
        {
            nistValidationServiceIsUp = DataModel.NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
                Assert.Ignore("Test_CCD_XDSMS_Referral_No_Clinical_Data Test Ignored as NIST validation service is down");

            // Initialize export agent configured with C32 options for Documents sent as text, with the style sheet options off
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;  // cross-reference system IDs to real values
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");

            // Set the ID Settings option on the agent to the default values
            SetIDSettingsDefaultOption();

            // Add a test patient w/o clinical data
            // Note that there is no sysID, ignoreErrors param here, since that appeared to cause issues when we ran into a bug about 
            // double posting when those xref jobs are explicitly supplied. 
            Guid person = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_XDSMS_Referral_No_Clinical_Data");

            // Add an encounter
            Guid encounter = DBHelpers.AddEncounter(agentInfo, person);
            // The cross-reference job is committed through a client that is disposed at the end of
            // this block, so the mapping is written before the queue entry is added and before the
            // agent runs.
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // Without clinical data there is no cross-reference from loading a test patient,
                // so the patient's practice ID mapping is registered here by hand. This is the
                // explicit cross-reference step the comment above sets apart from AddPatient.
                agentInfo.CrossReferenceManager.AddJob(new NGValue(person), "44357", CrossReferenceManager.CrossReferenceType.PracticeID);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }
            // Add a document to the queue, multipurpose set to "Referral"
            purpose = Purpose.ErasReferralPurpose;
            // The encounter created above is passed and the clinical data is null, so the agent
            // must build the referral from patient and encounter records alone. This is what tells
            // these tests apart from the ones that load clinical data.
            Guid queueEntry = DBHelpers.AddQueueEntry(agentInfo, person, encounter, purpose, Guid.Empty, null);

            // Run export agent against the patient to create document
            RunAgentAndAssertSuccess(queueEntry);
        }

        /// <summary>
        /// Test to validate XDSMS CCD document for emergency department Referrals with no clinical data
        /// </summary>
        [Test]
        public void Test_CCD_XDSMS_EDReferral_No_Clinical_Data()
        {
            nistValidationServiceIsUp = DataModel.NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
                Assert.Ignore("Test_CCD_XDSMS_EDReferral_No_Clinical_Data Test Ignored as NIST validation service is down");

            // Initialize export agent configured with C32 options for Documents sent as text, with the style sheet options off
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;  // cross-reference system IDs to real values
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");

            // Set the ID Settings option on the agent to the default values
            SetIDSettingsDefaultOption();

            // Add a test patient w/o clinical data
            // Note that there is no sysID, ignoreErrors param here, since that appeared to cause issues when we ran into a bug about 
            // double posting when those xref jobs are explicitly supplied. 
            Guid person = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_XDSMS_EDReferral_No_Clinical_Data");

            // Add an encounter
            Guid encounter = DBHelpers.AddEncounter(agentInfo, person);
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // The practice ID mapping is added by hand, as in the no-clinical-data referral
                // test, because AddPatient is called without it.
                agentInfo.CrossReferenceManager.AddJob(new NGValue(person), "44357", CrossReferenceManager.CrossReferenceType.PracticeID);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }
            // Add a document to the queue, multipurpose set to "ED Referral"
            purpose = Purpose.ErasEDReferralPurpose;
            // Same shape as the no-clinical-data referral entry; only the purpose differs, so a
            // failure here that does not occur there points at the ED referral path.
            Guid queueEntry = DBHelpers.AddQueueEntry(agentInfo, person, encounter, purpose, Guid.Empty, null);

            // Run export agent against the patient to create document
            RunAgentAndAssertSuccess(queueEntry);
        }
    }
}

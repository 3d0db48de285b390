/*
 * Abstract NUnit base for measure export tests: before every test it stores a patient with one
 * encounter and the codes a subclass supplies, queues an export request, runs the export agent
 * in-process, and parses the XML document the agent sends. The fixture acts as the agent's
 * transport and queue notifier itself: RunAgent builds the agent through a non-public factory
 * method with this object in both roles, SendMessage raises the events that hand over the queue
 * entry, and Send(string) captures the output into message. Act then loads message into qrdaDom,
 * which every assertion reads. Subclass properties drive storage and verification, and a null
 * array skips the step that reads it. Cleanup removes the subclass's custom data, the patient and
 * the provider relations after each test.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Reflection;
using System.Security.Permissions;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Subclasses must supply MeasureId, the active diagnosis, procedure and problem codes, and the
    /// two custom-data hooks; every other data property defaults to null or to fixed codes.
    /// </summary>
    public abstract class QRDAMeasureTester : ITransportWithAttachment, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        /// <summary>
        /// Name of an existing agent configuration that Act loads through Helpers.InitExistingAgent
        /// before overriding its options.
        /// </summary>
        protected const string UNITTESTS_XDSMS_EXPORT = "UnitTests_XDSMS_Export";
        /// <summary>
        /// Assigned to the Document_Format option in Act.
        /// </summary>
        protected readonly NGValue NgValueCCda = new NGValue("C-CDA");
        /// <summary>
        /// Assigned to the Link_Document_To_Order option in Act.
        /// </summary>
        protected readonly NGValue NGValue_Yes = new NGValue("Yes");
        #region Private members ...

        /// <summary>
        /// Created fresh in Act for every test and used by all database helpers and by Cleanup, so
        /// Cleanup depends on Act having reached that point.
        /// </summary>
        protected AgentInfo agentInfo;
        /// <summary>
        /// The first entry read back for the queued request; it is passed to the agent in
        /// SendMessage and its state is checked after the run.
        /// </summary>
        protected QueueEntry queueEntry;
        /// <summary>
        /// Set only by Send(string); if the agent sends more than once, only the last message
        /// remains, and that is what Act parses.
        /// </summary>
        private string message;
        private string documentFormat;
        /// <summary>
        /// Request XML built in SetupTestData and stored as the queue entry's payload;
        /// SetupTestData reloads it from an empty root on every run.
        /// </summary>
        protected EZDom parameters = new EZDom();
        /// <summary>
        /// Parsed agent output; every assertion reads from it.
        /// </summary>
        protected EZDom qrdaDom;
        /// <summary>
        /// Person id of the patient added in SetupTestData; it is written into the request and used
        /// by Cleanup to remove the patient.
        /// </summary>
        protected Guid patientPersonId;
        /// <summary>
        /// The only encounter created; diagnoses, procedures, allergies, medications, lab orders
        /// and insurance are all stored against it, while problems take only the patient id.
        /// </summary>
        protected Guid encounterId1;
        protected List<Guid> addedPatientDiagnosisIds = new List<Guid>();
        #endregion

        #region Setup/teardown.

        #region ITransportProvider Members...

        /// <summary>
        /// Whether or not this transport supports the Ack()ing of one or more messages by the agent.
        /// </summary>
        public bool SupportsAck
        {
            get { return true; }
        }

        /// <summary>
        /// Sends a message and (optionally) waits for a synchrounous response
        /// </summary>
        /// <remarks>
        /// The transport directive tells the provider to wait for a synchronous reply.  A synchronous
        /// transport directive is one in which, once a <paramref name="msg"/> is sent, the transport
        /// provider will block the client until a response has been sent, a time-out occurs, or the
        /// transport provider is shutdown.
        /// </remarks>
        /// <param name="msg">The message that is being sent to a partner.</param>
        /// <param name="attachments">Any attachments that need to be sent with the message</param>
        /// <returns>A response from the partner immediately upon sending the message</returns>
        public string Send(string msg, List<HttpAttachment> attachments)
        {
            // Returns no response and ignores the attachments; output is captured only by the
            // one-argument Send.
            return null;
        }

        public string Get()
        {
            // Returns an empty string, unlike Receive, which returns null.
            return string.Empty;
        }

        /// <summary>
        /// Sets the URL to be used for future transport connections.
        /// </summary>
        public string URL { set { } }

        /// <summary>
        /// Sets the HTTP SoapAction to use (if applicable) for subsequent connections.
        /// </summary>
        /// <remarks>
        ///  value will be ignored for non-SOAP transport types.
        /// </remarks>
        public string SoapAction { set { } }

        /// <summary>
        /// Sets the HTTP Authentication username and password.
        /// </summary>
        public string BasicAuthentication { set { } }

        /// <summary>
        /// Begin the process of listening for data (if applicable), sending data, and 
        /// managing transactions.  In MLLP and other types of duplex systems, this method 
        /// should listen for a connection (blocking) and when successfully connected, 
        /// dispatch a <see cref="OnConnect"/>
        /// </summary>
        public void Start() { }

        /// <summary>
        /// Stop performing what ever Start(), Connect(), or Listen() set off.
        /// </summary>
        public void Stop() { }

        /// <summary>
        /// Send a message to the partner.
        /// </summary>
        /// <param name="msg">The message to send.</param>
        public void Send(string msg)
        {
            // Keeps the outgoing document so Act can parse it after RunAgent returns; each call
            // overwrites the previous value.
            message = msg;
        }

        /// <summary>
        /// If synchronous, this method is intended to return a message as soon as it is
        /// available.  If <see cref="Start"/> was called without passing a message,
        /// <see cref="OnReceive"/> will be dispatched.
        /// </summary>
        /// <returns>
        /// If Start() was called without passing a message, this method should return null.
        /// Otherwise, it should return the message passed to Start().
        /// </returns>
        public string Receive()
        {
            return null;
        }

        #region Acknowledgement methods...

        /// <summary>
        /// The caller is in the process of sending a messsage, and needs to finalize
        /// the transaction with some action.  For example, in MLLP, the caller must
        /// periodically tell the listening system that it has flushed a batch of messages
        /// to the listener.  If this is not called on MLLP-batch based transports,
        /// messages will not be delivered to the receiver.
        /// 
        /// If Append() returns false, Commit() must be called before Append() can
        /// be called again.
        /// </summary>
        public void Commit()
        {
        }

        #endregion

        #endregion

        #region Events...

        /// <summary>
        /// These events are raised only from SendMessage, in the order connect, disconnect, queue
        /// entry available, batch complete.
        /// </summary>
        public event EventHandler<ProviderEventArgs> OnReceive;
        public event EventHandler<ConnectEventArgs> OnConnect;
        public event EventHandler<ConnectEventArgs> OnDisconnect;
        /// <summary>
        /// Carries queueEntry when raised from SendMessage.
        /// </summary>
        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;
        public event EventHandler<EventArgs> OnBatchComplete;
        #endregion

        #endregion

        /// <summary>
        /// Runs before every test, so the whole export pipeline, including the code checks inside
        /// Act, runs once per test method, and a failure in Act fails setup for every test in the
        /// fixture.
        /// </summary>
        [SetUp]
        public void Init()
        {
            // Turns off the exception handler's GUI so errors are not shown in a window during the
            // run.
            ExceptionHandling.ExceptionHandler.ShowGUI = false;
            // Clears any patient already stored under the shared test last name before a new one
            // is added.
            DBHelpers.RemovePatient(Helpers.LastName);
            // Adds one record to each of four filter tables, each pairing a code with the name of
            // its coding system.
            DBHelpers.AddExclusionRecord("intrf_medication_filter", "52959049505", "NDC");
            DBHelpers.AddExclusionRecord("intrf_diagnosis_filter", "493", "ICD-9");
            DBHelpers.AddExclusionRecord("intrf_procedure_filter", "93650", "CPT-4");
            DBHelpers.AddExclusionRecord("intrf_problems_filter", "786.4", "SNOMED-CT");
            // The string arguments include "0001", the practiceID later written into the request
            // parameters; Cleanup removes both links.
            DBHelpers.CreateUserProviderReln(0, DBHelpers.ProviderId, "0002");
            DBHelpers.CreateUserProviderReln(0, DBHelpers.ProviderId, "0001");
            documentFormat = string.Empty;
            // Builds the data, runs the agent and loads qrdaDom, so the test methods below only
            // inspect a document that has already been produced.
            Act();
        }

        [TearDown]
        public void Cleanup()
        {
            // The subclass hook runs before the patient is removed.
            RemoveCustomPatientData();
            // Removes the patient by the id captured in SetupTestData rather than by last name,
            // using a database client obtained from the agent set up in Act.
            DBHelpers.RemovePatient(agentInfo.CreateDBClient(), patientPersonId);
            DBHelpers.RemoveProviderUserReln(0, "0002");
            DBHelpers.RemoveProviderUserReln(0, "0001");
        }

        private void RunAgent()
        {

            // CreateAgent is non-public, so it is found by reflection with its exact parameter
            // list; if that signature changes, GetMethod returns null and the Invoke below throws.
            Type agentClass = typeof (AgentFactory);
            MethodInfo agentGen = agentClass.GetMethod(
                "CreateAgent", BindingFlags.NonPublic | BindingFlags.Static, null,
                new[] { typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(ITransportProvider), typeof(AgentInfo) }, null);
            //Run QRDA Export agent to generate from stored proc data
            IBusinessLogicLayer bll =
                (IBusinessLogicLayer) agentGen.Invoke(null,
                                         new object[]
                                             {
                                                 "GalraNo.Interfaces.BusinessLogicLayer.CDTExport",
                                                 "GalraNo.Interfaces.DTL.CDAExport",
                                                 this,
                                                 this,
                                                 agentInfo
                                             });
            // Both settings are changed after the agent is created and before Start.
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("120");
            agentInfo.ExternalSystemID = string.Empty;
            
            // The events are raised between Start and Stop, while the agent is running.
            bll.Start();
            SendMessage();
            bll.Stop();
        }

        /// <summary>
        /// Simulates a transport session in a fixed order: connect, disconnect, then the queue
        /// entry. OnBatchComplete is raised inside the queue-entry branch, right after the entry is
        /// handed over.
        /// </summary>
        private void SendMessage()
        {
            if (OnConnect != null)
            {
                // Null event args are passed for both connection events.
                OnConnect(this, null);
            }
            if (OnDisconnect != null)
            {
                OnDisconnect(this, null);
            }
            if (OnQueueEntryAvailable != null)
            {
                OnQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));
                OnBatchComplete(this, new EventArgs());
            }
        }

        private void SetupTestData()
        {                        
            // Must come first, because the patient id feeds the parameters and every Add* helper
            // below.
            patientPersonId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "QRDAExport", false);
            // Resets the request XML to an empty root for this run.
            parameters.LoadXml("<parameters></parameters>");
            parameters.SetNodeValue("profile", @"Longitudinal");
            parameters.SetNodeValue("userID", 0.ToString());
            parameters.SetNodeValue("practiceID", "0001");
            // The reporting period is the current calendar year: January 1 of this year, to
            // January 1 of next year minus one day, giving yyyy0101 to yyyy1231.
            parameters.SetNodeValue("QRDA/ReportingPeriodFrom", new DateTime(DateTime.Now.Year, 1, 1).ToString("yyyyMMdd"));
            parameters.SetNodeValue("QRDA/ReportingPeriodTo", new DateTime(DateTime.Now.Year+1, 1, 1).AddDays(-1).ToString("yyyyMMdd"));
            parameters.SetNodeValue("QRDA/MeasureId", MeasureId.ToString());
            // Ties the request to the patient just created.
            parameters.SetNodeValue("demographics/ngPersonId", patientPersonId.ToString());
            parameters.SetNodeValue("QRDA/MeasureId", MeasureId.ToString());

            // The encounter is stored under the agent's Practice_Id option and the shared test
            // provider.
            encounterId1 = DBHelpers.AddEncounter(agentInfo, patientPersonId,
                                                        false, agentInfo.Options["Practice_Id"].GetString(), DateTime.Parse("1/1/2007 10:00:00 AM"),
                                                        DBHelpers.ProviderId);
            // Adds an encounter node to the request that names this encounter by id, with
            // collectTemplateInformation set to true.
            EZNode encounter = parameters.CreateNode("encounters/encounter");
            encounter.SetAttribute("collectTemplateInformation", "true");
            encounter.SetNodeValue("id", encounterId1.ToString());

            // Each helper returns without storing anything when its source property is null; all
            // of them need patientPersonId and encounterId1 set above.
            AddActivePatientDiagnoses();
            AddResolvedPatientDiagnoses();
            AddPatientProcedures();
            AddActivePatientProblems();
            AddPatientAllergy();
            AddPatientMedication();
            AddPatientLabOrder();
            AddCustomPatientData();
            AddPatientPayer();
        }
            
        #region Patient data storage.
        
        #region Storage setup...

        /// <summary>
        /// Stores each procedure code against the encounter; AssertPatientProcedures later checks
        /// the same codes in the output.
        /// </summary>
        private void AddPatientProcedures()
        {
            if (PatientProcedures == null)
            {
                return;
            }
            foreach (CodingSystemCode patientProcedure in PatientProcedures)
            {
                DBHelpers.AddPatientProcedure(agentInfo, patientPersonId, encounterId1, patientProcedure);
            }
        }

        /// <summary>
        /// Stores each active diagnosis against the encounter; the same array is checked by
        /// AssertPatientDiagnoses.
        /// </summary>
        private void AddActivePatientDiagnoses()
        {
            if(ActivePatientDiagnoses == null)
            {
                return;
            }
            foreach (CodingSystemCode diagnosis in ActivePatientDiagnoses)
            {
                DBHelpers.AddActivePatientDiagnosis(agentInfo, patientPersonId, encounterId1, diagnosis);
            }
        }

        /// <summary>
        /// Resolved diagnoses default to null, so they are stored and checked only when a subclass
        /// overrides the property.
        /// </summary>
        private void AddResolvedPatientDiagnoses()
        {
            if (ResolvedPatientDiagnoses == null)
            {
                return;
            }
            foreach (CodingSystemCode diagnosis in ResolvedPatientDiagnoses)
            {
                DBHelpers.AddResolvedPatientDiagnosis(agentInfo, patientPersonId, encounterId1, diagnosis);
            }
        }

        /// <summary>
        /// Problems are stored against the patient only, without the encounter.
        /// </summary>
        private void AddActivePatientProblems()
        {
            if (ActivePatientProblems == null)
            {
                return;
            }
            foreach (CodingSystemCode problem in ActivePatientProblems)
            {
                DBHelpers.AddActivePatientProblem(agentInfo, patientPersonId, problem);
            }
        }

        /// <summary>
        /// Storage reads the AllergyIds strings, while AssertPatientAllergy checks the
        /// PatientAllergy codes, so a subclass must set both to store and to verify allergies.
        /// </summary>
        private void AddPatientAllergy()
        {
            if (AllergyIds == null)
            {
                return;
            }
            foreach (string allergyId in AllergyIds)
            {
                DBHelpers.AddPatientAllergy(agentInfo, patientPersonId, encounterId1, allergyId, true);
            }
        }

        /// <summary>
        /// Storage reads the NdcId strings, while AssertPatientMedication checks PatientMedication
        /// codes.
        /// </summary>
        private void AddPatientMedication()
        {
            if (NdcId == null)
            {
                return;
            }
            foreach (string ndc in NdcId)     
            {
                DBHelpers.AddMedication(agentInfo, Helpers.LastName,
                                                         patientPersonId, encounterId1, true, ndc);
            }
        }

        private void AddPatientLabOrder()
        {
            // Loads the encounter as a collection; its first item is the encounter each lab order
            // is attached to.
            var testEncounter = new EncounterCollection(agentInfo, encounterId1, false); 
            if (PatientLabResults == null)
            {
                return;
            }
            foreach (var result in PatientLabResults)     
            {
                // Only the Code and DisplayName of each lab result are passed to the helper.
                DBHelpers.AddLabOrderQRDA(agentInfo,
                        patientPersonId, testEncounter[0], true, string.Empty, true, result.Code, result.DisplayName); 
            }
        }

        /// <summary>
        /// Only a null Payers skips this step; otherwise one insurance row with fixed arguments is
        /// added whatever the array holds, and its "1" argument equals the default payer code that
        /// AssertPayer looks for.
        /// </summary>
        private void AddPatientPayer()
        {
            if (Payers == null)
            {
                return;
            }
            DBHelpers.AddInsurance(agentInfo, patientPersonId, encounterId1, "1", "B91B7CBE-02E0-4210-87FC-0D9B9AB109FE", "Medicare Part B Professional", "12345FOO");
        }
        
        /// <summary>
        /// AddCustomPatientData runs near the end of SetupTestData, after the standard data and
        /// before the payer; RemoveCustomPatientData runs first in Cleanup.
        /// </summary>
        public abstract void AddCustomPatientData();
        public abstract void RemoveCustomPatientData();

        #endregion

        #region Storage configuration objects.
        
        #region Diagnoses.

        /// <summary>
        /// Required; each code is stored against the encounter and each of its value set IDs is
        /// checked in the output. Returning null skips both.
        /// </summary>
        public abstract CodingSystemCode[] ActivePatientDiagnoses { get; }

        public virtual CodingSystemCode[] ResolvedPatientDiagnoses
        {
            get { return null; }
        }

        #endregion

        #region Procedure.

        public abstract CodingSystemCode[] PatientProcedures { get; }

        #endregion

        #region Problems.

        public abstract CodingSystemCode[] ActivePatientProblems { get; }

        #endregion

        #region Medication.

        /// <summary>
        /// Verification only: each code is matched by code and code system, with no value set;
        /// storage uses NdcId.
        /// </summary>
        public virtual CodingSystemCode[] PatientMedication
        {
            get { return null; }
        }
        #endregion

        #region LabResults.

        /// <summary>
        /// Drives both the lab orders that are stored and the value-set checks in AssertLabResults.
        /// </summary>
        public virtual CodingSystemCode[] PatientLabResults
        {
            get { return null; }
        }

        #endregion

        #region Allergy...

        /// <summary>
        /// Verification only; storage uses AllergyIds.
        /// </summary>
        public virtual CodingSystemCode[] PatientAllergy
        {
            get { return null; }
        }

        #endregion

        #region Race...

        /// <summary>
        /// Not virtual and not stored by this class; the output must contain a raceCode element
        /// with this code under the CdcRec coding system's identifier.
        /// </summary>
        public CodingSystemCode[] PatientRace
        {
            get 
            { 
                return new[]
                    {
                        new CodingSystemCode()
                            {
                                Code = "2028-9",
                                DisplayName = "CDC Race and Ethnicity",
                                CodingSystem = CodingSystem.CdcRec
                            }
                    }; 
            }
        }

        #endregion

        #region Ethnicity...

        /// <summary>
        /// Not virtual and not stored by this class; it is checked against ethnicGroupCode in the
        /// output.
        /// </summary>
        public CodingSystemCode[] PatientEthnicity
        {
            get 
            { 
                return new[]
                    {
                        new CodingSystemCode()
                            {
                                Code = "2186-5",
                                DisplayName = "CDC Race and Ethnicity",
                                CodingSystem = CodingSystem.CdcRec
                            }
                    }; 
            }
        }

        #endregion

        #region Payers...

        /// <summary>
        /// The default is one payer code "1" under PayerSop; returning null skips both the
        /// insurance row and the payer check.
        /// </summary>
        public virtual CodingSystemCode[] Payers
        {
            get 
            { 
                return new[]
                    {
                        new CodingSystemCode()
                            {
                                Code = "1",
                                CodingSystem = CodingSystem.PayerSop
                            }
                    };
            }
        }

        #endregion

        #region Canned data sets...

        /// <summary>
        /// Storage configuration specific to this Measure.
        /// </summary>
        public virtual CodingSystemCode[] Data
        {
            get { return null; }
        }
        #endregion

        #endregion

        #endregion

        /// <summary>
        /// Requires exactly three section elements under the structured body, so one more or one
        /// fewer fails.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Sections()
        {
            //Ensure we have only the required Sections
            Assert.That(qrdaDom.GetNodes("/ClinicalDocument/component/structuredBody/component/section").Count == 3);
        }

        #region Generate Output and General Data Assertions.
        private void Act()
        {
            // A fresh AgentInfo for each test, configured from the named agent and then overridden
            // by the options below.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetCcdaOptions(agentInfo);
            agentInfo.Options["Document_Format"] = NgValueCCda;
            agentInfo.Options["DefaultStyleSheetURI"] =
                new NGValue("http://interoperability.vendor.example/Stylesheet/Demo/ahead-blue.xsl");
            // Both options take lists; the location is the text of the shared test location.
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList { Helpers.TestLocation.ToString() });  
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList {"Orchard"});
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            agentInfo.Options["Code_Set_For_Insurance_Type"] = new NGValue("2.16.840.1.113883.3.221.5");
            
            
            // The collection is seeded from the current options with one Group ID item and stored
            // back as serialized text.
            var idSettings = new IDCollection(agentInfo.Options) {new IDItem(IDType.Group)};
            agentInfo.Options["IDSettings"] = new NGValue(idSettings.SerializeThis());

            // SetupTestData reads agentInfo and its Practice_Id option, so the agent must be
            // initialized first.
            SetupTestData();
            // Create a new QueueEntry instance...
            Guid qeId = DBHelpers.AddQueueEntry(agentInfo, patientPersonId,
                Guid.Empty, (Purpose) 151, Guid.Empty, parameters.InnerXml);
            // Assigns a provider to the queue entry just added, whose payload is the request XML.
            DBHelpers.SetQueueProviderId(qeId);

            // fetch it...
            QueueEntryCollection entries = new QueueEntryCollection(agentInfo, qeId);

            // Only the first entry returned is used.
            if (entries.Count > 0)
            {
                queueEntry = entries[0];
            }

            // After RunAgent returns, Act expects message to hold the agent's output.
            RunAgent();
            
            // Prints the entry's comments before the asserts, so they appear in the test output
            // when the state check fails.
            Console.WriteLine(queueEntry.Comments);
            string logEntry = Helpers.GetLogEntriesSummary(agentInfo);
            // The log summary is the failure message for both checks, and exactly one success must
            // be counted.
            Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State,
                logEntry);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount, logEntry);

            // load the results of the transport message...
            qrdaDom = new EZDom();
            // LoadXml receives message, which only Send(string) sets.
            qrdaDom.LoadXml(message);
            // The GenerateFiles app setting must be present, and only the exact value Yes writes
            // sample files.
            if (ConfigurationManager.AppSettings["GenerateFiles"].Equals("Yes"))
            {
                GenerateMultiplePatientFiles();
            }
            // Runs the code checks as part of setup as well, so a missing code fails every test in
            // the fixture, not only Should_Contain_Appropriate_Codes.
            Should_Contain_Appropriate_Codes();
        }

        private void GenerateMultiplePatientFiles()
        {
            if (PatientNames != null && PatientNames.Length > 0)
            {
                foreach (var patientname in PatientNames)
                {
                    // Each entry has the form 'Family,Given' and the given part is read from index
                    // 1, so an entry without a comma throws.
                    string[] splitted = patientname.Split(new[] { ',' });
                    // Overwrites the names in qrdaDom in place, so every file is the same document
                    // with a different name, and qrdaDom keeps the last name afterwards.
                    qrdaDom.SetNodeValue("/ClinicalDocument/recordTarget/patientRole/patient/name/family", splitted[0]);
                    EZNodeList nodes = qrdaDom.GetNodes("/ClinicalDocument/recordTarget/patientRole/patient/name/given");
                    nodes[0].InnerText = splitted[1];
                    // For example, MeasureMatId X and entry 'Family,Given' write
                    // C:\Measure_X\Family.xml; entries with the same family name overwrite the
                    // same file.
                    string folderName = @"C:\Measure_" + MeasureMatId;
                    if (!Directory.Exists(folderName))
                    {
                        Directory.CreateDirectory(folderName);
                    }
                    File.WriteAllText(folderName + "\\" + splitted[0] + ".xml", qrdaDom.InnerXml);
                }
            }
        }


        [Test]
        public void Should_Contain_Appropriate_Codes()
        {
            // Active and resolved diagnoses share one checker, and a null list is skipped.
            AssertPatientDiagnoses(ActivePatientDiagnoses);
            AssertPatientDiagnoses(ResolvedPatientDiagnoses);
            AssertPatientProcedures();
            AssertPatientProblems();
            AssertPatientAllergy();
            AssertPatientMedication();
            AssertLabResults();
            AssertPatientRace();
            AssertPatientEthnicity();
            AssertBirthTime();
            AssertPatientGender();
            AssertPayer();
        }

        /// <summary>
        /// For each code and each of its value set IDs, at least one element under a section entry
        /// must carry that code, the code system's identifier and an sdtc:valueSet attribute equal
        /// to the ID. A code with no value set IDs is not checked at all.
        /// </summary>
        private void AssertPatientDiagnoses(IEnumerable<CodingSystemCode> diagnosisList)
        {
            if (diagnosisList == null)
            {
                return;
            }
            // name()='sdtc:valueSet' compares the attribute's qualified name, so it matches only
            // when the document uses the sdtc prefix, and no namespace manager is needed.
            foreach(CodingSystemCode diagnosisEntry in diagnosisList)
            {
                // The "//" step matches descendants at any depth under entry, so nesting changes
                // in the output do not affect the match.
                foreach(string vsid in diagnosisEntry.ValueSetIds)                
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", 
                        diagnosisEntry.Code, 
                        diagnosisEntry.CodingSystem.Identifier, vsid)).Count, 1, 
                        string.Format("Could not locate [Code='{0}', DisplayName='{1}', CodeSystem='{2}', CodeSystemName='{3}', ValueSetId = '{4}'] in the agent's output.", 
                        diagnosisEntry.Code, 
                            diagnosisEntry.DisplayName, 
                            diagnosisEntry.CodingSystem.Identifier, 
                            diagnosisEntry.CodingSystem.Name, vsid));
            }
        }

        /// <summary>
        /// Same check as for diagnoses: code, code-system identifier and each value set ID.
        /// </summary>
        private void AssertPatientProcedures()
        {
            if (PatientProcedures == null)
            {
                return;
            }
            foreach(CodingSystemCode procedure in PatientProcedures)
            {
                foreach(string vsid in procedure.ValueSetIds)
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", procedure.Code, procedure.CodingSystem.Identifier, vsid)).Count, 1,
                        string.Format("Could not locate [Code='{0}', DisplayName='{1}', CodeSystem='{2}', CodeSystemName='{3}', ValueSetId = '{4}'] in the agent's output.", procedure.Code, procedure.DisplayName, procedure.CodingSystem.Identifier, procedure.CodingSystem.Name, vsid));
            }
        }

        /// <summary>
        /// Checks the PatientAllergy codes with their value sets; AllergyIds, which drives storage,
        /// is not read here.
        /// </summary>
        private void AssertPatientAllergy()
        {
            if(PatientAllergy == null)
            {
                return;
            }

            foreach(CodingSystemCode cs in PatientAllergy)
            {
                foreach(string vsid in cs.ValueSetIds)
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", cs.Code, cs.CodingSystem.Identifier, vsid)).Count, 1,
                        string.Format("Could not locate [Code='{0}', DisplayName='{1}', CodeSystem='{2}', CodeSystemName='{3}', ValueSetId = '{4}'] in the agent's output.",
                            cs.Code, cs.DisplayName, cs.CodingSystem.Identifier, cs.CodingSystem.Name, vsid));
            }
        }

        /// <summary>
        /// Problems get the same value-set check as diagnoses and procedures.
        /// </summary>
        private void AssertPatientProblems()
        {
            if (ActivePatientProblems == null)
            {
                return;
            }
            foreach (CodingSystemCode problemEntry in ActivePatientProblems)
            {
                foreach (string vsid in problemEntry.ValueSetIds)
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                        problemEntry.Code, problemEntry.CodingSystem.Identifier, vsid)).Count, 1,
                        string.Format("Could not locate [Code='{0}', DisplayName='{1}', CodeSystem='{2}', CodeSystemName='{3}', ValueSetId = '{4}'] in the agent's output.",
                        problemEntry.Code, problemEntry.DisplayName, problemEntry.CodingSystem.Identifier, problemEntry.CodingSystem.Name,vsid));
            }
        }

        /// <summary>
        /// Looks only at raceCode elements directly under the patient in recordTarget, matching
        /// code and code system with no value set.
        /// </summary>
        private void AssertPatientRace()
        {
            if(PatientRace == null)
            {
                return;
            }
            foreach(CodingSystemCode raceCode in PatientRace)
            {
                Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/recordTarget/patientRole/patient/raceCode[@code='{0}' and @codeSystem='{1}']", raceCode.Code, raceCode.CodingSystem.Identifier)).Count, 1, 
                    string.Format("Could not locate [Code='{0}', DisplayName='{1}', CodeSystem='{2}', CodeSystemName='{3}'] in the agent's output.", 
                        raceCode.Code, raceCode.DisplayName, raceCode.CodingSystem.Identifier, raceCode.CodingSystem.Name));
            }
        }

        /// <summary>
        /// Same match as race, against ethnicGroupCode.
        /// </summary>
        private void AssertPatientEthnicity()
        {
            if (PatientEthnicity == null)
            {
                return;
            }
            foreach (CodingSystemCode ethnicityCode in PatientEthnicity)
            {
                Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/recordTarget/patientRole/patient/ethnicGroupCode[@code='{0}' and @codeSystem='{1}']", ethnicityCode.Code, ethnicityCode.CodingSystem.Identifier)).Count, 1,
                    string.Format("Could not locate [Code='{0}', DisplayName='{1}', CodeSystem='{2}', CodeSystemName='{3}'] in the agent's output.",
                        ethnicityCode.Code, ethnicityCode.DisplayName, ethnicityCode.CodingSystem.Identifier, ethnicityCode.CodingSystem.Name));
            }
        }
 

        /// <summary>
        /// Public but not marked as a test; it runs through Should_Contain_Appropriate_Codes and
        /// requires the birthTime value attribute to equal the fixed yyyyMMdd string exactly.
        /// </summary>
        public void AssertBirthTime()
        {
            string bday = qrdaDom.GetNodeValue(string.Format("/ClinicalDocument/recordTarget/patientRole/patient/birthTime/@value"));
            Assert.AreEqual(bday, "19500101");
        }
        /// <summary>
        /// Matches code and code system only, without a value set.
        /// </summary>
        private void AssertPatientMedication()
        {
            if(PatientMedication == null)
            {
                return;
            }

            foreach(CodingSystemCode cs in PatientMedication)
            {
                Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}']", cs.Code, cs.CodingSystem.Identifier)).Count, 1,
                    string.Format("Could not locate [Code='{0}', DisplayName='{1}', CodeSystem='{2}', CodeSystemName='{3}'] in the agent's output.",
                        cs.Code, cs.DisplayName, cs.CodingSystem.Identifier, cs.CodingSystem.Name));
            }
        }

        /// <summary>
        /// Lab results get the value-set check, one assertion for each value set ID.
        /// </summary>
        private void AssertLabResults()
        {
            if (PatientLabResults == null)
            {
                return;
            }

            foreach (CodingSystemCode cs in PatientLabResults)
            {
                foreach(string vsid in cs.ValueSetIds)
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", cs.Code, cs.CodingSystem.Identifier, vsid)).Count, 1,
                    string.Format("Could not locate [Code='{0}', DisplayName='{1}', CodeSystem='{2}', CodeSystemName='{3}', ValueSetId = '{4}'] in the agent's output.",
                        cs.Code, cs.DisplayName, cs.CodingSystem.Identifier, cs.CodingSystem.Name, vsid));
            }
        }

        /// <summary>
        /// Has no null check, because PatientGender always returns one fixed code.
        /// </summary>
        private void AssertPatientGender()
        {
            foreach(CodingSystemCode gender in PatientGender)
            {
                Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/recordTarget/patientRole/patient/administrativeGenderCode[@code='{0}' and @codeSystem='{1}']", gender.Code, gender.CodingSystem.Identifier)).Count, 1,
                    string.Format("Could not locate [Code='{0}', DisplayName='{1}', CodeSystem='{2}', CodeSystemName='{3}'] in the agent's output.",
                        gender.Code, gender.DisplayName, gender.CodingSystem.Identifier, gender.CodingSystem.Name));
            }
        }

        /// <summary>
        /// A fixed male code; the property is private, so subclasses cannot change the expected
        /// gender.
        /// </summary>
        private IEnumerable<CodingSystemCode> PatientGender
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode()
                            {
                                Code = "M",
                                DisplayName = "Male",
                                CodingSystem = CodingSystem.Hl7AdministrativeGender
                            }
                    };
            }
        }

        /// <summary>
        /// Looks for the payer code anywhere below a section entry, by code and code system only.
        /// </summary>
        private void AssertPayer()
        {
            if (Payers == null)
            {
                return;
            }

            foreach (var payer in Payers)
            {
                Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}']", payer.Code, payer.CodingSystem.Identifier)).Count, 1,
                    string.Format("Could not locate [Code='{0}', CodeSystem='{1}', CodeSystemName='{2}'] in the agent's output.", payer.Code, payer.CodingSystem.Identifier, payer.CodingSystem.Name));
            }
        }

        #endregion 

        #region storage Verification methods

        /// <summary>
        /// Written into the request as QRDA/MeasureId.
        /// </summary>
        public abstract Guid MeasureId { get; }
        /// <summary>
        /// Used only to name the output folder; the empty default gives C:\Measure_.
        /// </summary>
        public virtual string MeasureMatId
        {
            get { return string.Empty; }
        }
        /// <summary>
        /// Each string is stored as a medication on the encounter; verification does not read this
        /// property.
        /// </summary>
        public virtual string[] NdcId
        {
            get { return null; }
        }
        /// <summary>
        /// Each id is stored as an allergy; verification uses PatientAllergy instead.
        /// </summary>
        public virtual string[] AllergyIds    
        {
            get { return null; }
        }

        /// <summary>
        /// Entries have the form 'Family,Given' and are read only when GenerateFiles is Yes.
        /// </summary>
        public virtual string[] PatientNames
        {
            get { return null; }
        }

        #endregion
        #region System data codes needed to be sent out during tests.

        public virtual CodingSystemCode[] CustomDataCodes
        {
            get { return null; }
        }

        #endregion

        protected DateTime Now;
    }
}

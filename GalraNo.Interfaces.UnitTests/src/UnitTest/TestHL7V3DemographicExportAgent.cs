/*
 * Tests that patient demographics taken from the database come out correctly in the HL7 V3 create
 * and update requests built by PatientServicesV3Formatter. Each test adds a patient and a queue
 * entry to the database and reloads that entry. DemographicsCollector fills an EZiREM document
 * from it, and the formatter turns the document into a request object. The test then checks names,
 * race codes, street lines, address use and, for create requests, phone and email values. SetUp
 * and TearDown clear the patient and agent between tests, and the fixture itself can act as the
 * transport and queue notifier for an export agent built by reflection.
 */
namespace GalraNo.Interfaces.UnitTest
{
   using System;
   using System.Collections.Generic;
   using System.Linq;
   using System.Reflection;
   using GalraNo.Core.Xml;
   using GalraNo.Core.Logging;
   using GalraNo.Hie.ExternalServiceTypes.Hl7;
   using GalraNo.Interfaces.BusinessLogicLayer;
   using GalraNo.Interfaces.Common;
   using GalraNo.Interfaces.DataModel;
   using GalraNo.Interfaces.DTL;
   using GalraNo.Interfaces.TransportLayer;
   using GalraNo.Core;
   using GalraNo.Core.ExceptionHandling;

   using NUnit.Framework;
   using Rhino.Mocks;
   
   [TestFixture]
   public class TestHL7V3DemographicExportAgent : ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
   {
      #region Initialize

      /// <summary>
      /// Set by each test from Helpers.InitExistingAgent; TearDown disposes it and its log writer,
      /// then nulls it.
      /// </summary>
      private AgentInfo agentInfo;
      private LogWriter defaultLogger;
      /// <summary>
      /// Expected external race codes, filled by each test from cross-reference lookups; Init
      /// replaces it so codes from an earlier test are not carried over.
      /// </summary>
      private List<string> raceList = new List<string>();
      /// <summary>
      /// Type names handed to AgentFactory.CreateExportAgent as the data-translation and
      /// business-logic layers when RunFileExportAgent builds an agent.
      /// </summary>
      private string dtl = "GalraNo.Interfaces.DTL.PatientServiceV3Export";
      private string bll = "GalraNo.Interfaces.BusinessLogicLayer.CDTExport";
      /// <summary>
      /// Holds the entry loaded by the current test; SendMessage raises it through
      /// OnQueueEntryAvailable, so it must be set before that call.
      /// </summary>
      private QueueEntry queueEntry = null;

      public TestHL7V3DemographicExportAgent()
      {
         // Logging is started only when no logger is already running, so fixtures constructed
         // later reuse the one already started instead of opening a second text log.
         if (!Logger.Logging)
         {
            ExceptionHandler.ShowGUI = false;
            this.defaultLogger = new TextLogWriter("TestHL7V3DemographicExportAgent", "TestHL7V3DemographicExportAgent.txt");
            Logger.StartLogging(this.defaultLogger);
            Helpers.SetLogLevel();
         }
      }

      /// <summary>
      /// Always reports acknowledgement support.
      /// </summary>
      public bool SupportsAck
      {
         get
         {
            return true;
         }
      }

      /// <summary>
      /// Finds the non-public static CreateExportAgent overload by its exact parameter types and
      /// invokes it, passing this fixture as the notifier. It then starts the returned layer, fires
      /// the fixture's events and stops the layer. Changing that method's signature makes GetMethod
      /// return null and the Invoke call fail.
      /// </summary>
      private void RunFileExportAgent()
      {
         MethodInfo method = typeof(AgentFactory).GetMethod("CreateExportAgent", BindingFlags.NonPublic | BindingFlags.Static, null, new Type[] { typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(string), typeof(AgentInfo) }, null);
         IBusinessLogicLayer blLayer = (IBusinessLogicLayer)method.Invoke(null, new object[] { this.bll, this.dtl, this, "GalraNo.Interfaces.TransportLayer.PatientServiceV3TransportProvider", agentInfo });

         blLayer.Start();
         SendMessage();
         blLayer.Stop();
      }

      public void Start()
      {
         this.agentInfo.Trace("Start()");
      }

      public void Stop()
      {
         this.agentInfo.Trace("Stop()");
      }

      /// <summary>
      /// No-op: nothing is sent, and Receive below always returns an empty string.
      /// </summary>
      public void Send(string message)
      { 
      }

      public string Receive()
      {
         return string.Empty;
      }

      public void Commit()
      { 
      }

      public event EventHandler<ProviderEventArgs> OnReceive;

      public event EventHandler<ConnectEventArgs> OnConnect;

      public event EventHandler<ConnectEventArgs> OnDisconnect;

      public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;

      public event EventHandler<EventArgs> OnBatchComplete;

      /// <summary>
      /// Raises connect and disconnect with null event args if anyone subscribed, then hands over
      /// the stored queue entry and signals batch completion. Batch completion is raised only
      /// inside the queue-entry branch, after the entry has been delivered.
      /// </summary>
      private void SendMessage()
      {
         if (OnConnect != null)
         {
            OnConnect(this, null);
         }

         if (OnDisconnect != null)
         {
            OnDisconnect(this, null);
         }

         if (OnQueueEntryAvailable != null)
         {
            OnQueueEntryAvailable(this, new QueueEntryEventArgs(this.queueEntry));
            OnBatchComplete(this, new EventArgs());
         }
      }

      /// <summary>
      /// Runs before each test
      /// </summary>
      [SetUp]
      public void Init()
      {
         // Deletes any patient left under the shared test last name, so each test's AddPatient
         // starts from a clean record.
         DBHelpers.RemovePatient(Helpers.LastName);
         raceList = new List<string>();
      }

      /// <summary>
      /// Rund after each test
      /// </summary>
      [TearDown]
      public void TearDown()
      {
         // Skipped when a test failed before creating its agent; nulling the field keeps a later
         // TearDown from disposing the same objects twice.
         if (agentInfo != null)
         {
            agentInfo.Dispose();
            agentInfo.LogWriter.Dispose();
            agentInfo = null;
         }
      }

      /// <summary>
      /// Stops the logger and shuts down.
      /// </summary>
      [TestFixtureTearDown]
      public void ExitTestSuite()
      {
         // Runs once after all tests in the fixture, stopping the logger the constructor may have
         // started.
         Logger.StopLogging();
      }
      #endregion Initialize

      #region V3 Demographic Tests

      /// <summary>
      /// Formats a revised patient as an HL7 V3 update request and verifies its contents.
      /// </summary>
      [Test]
      public void Run_TestHL7V3DemographicUpdateFormatter()
      {
         this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7V3Demographic_Export");

         EZiREM xmlIsDom = new EZiREM(this.agentInfo);
         Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_V3PatientRevise");
         // Queues the new patient with Purpose.Revise, which leads the formatter to build an
         // update request read from PatientUpdateRequest.
         Guid queueiD = DBHelpers.AddQueueEntry(this.agentInfo, personId, Guid.Empty, Purpose.Revise, Guid.Empty);

         // The queue entry is read while the DB client created here is in scope; the using block
         // disposes the client before collection begins.
         using (this.agentInfo.CreateDBClient())
         {
            // The collection is loaded by the new queue id, so index 0 is the entry just added.
            QueueEntryCollection queueEntries = new QueueEntryCollection(this.agentInfo, queueiD);
            this.queueEntry = queueEntries[0];
         }

         DemographicsCollector collector = new DemographicsCollector(this.agentInfo);
         collector.Collect(xmlIsDom, this.queueEntry);

         // The collector's output does not set the purpose here; the formatter reads
         // header/purpose from the document.
         xmlIsDom.SetNodeValue("header/purpose", queueEntry.Type);

         // A fresh GUID string serves as the transaction id, so each run formats a distinct
         // message.
         string trx = Guid.NewGuid().ToString();
         PatientServicesV3Formatter v3Formatter = new PatientServicesV3Formatter(this.agentInfo);
         v3Formatter.Format(xmlIsDom, trx);

         PRPA_IN201302UV02 revReq = v3Formatter.PatientUpdateRequest;

         // Internal race identifiers are mapped through the RaceCDE cross-reference to the
         // external codes that the message is expected to carry.
         this.raceList.Add(this.agentInfo.CrossReferenceManager.FindExternalID(new NGValue("B67B6384-13F3-4C59-8BA7-D2363E6F3A07"), CrossReferenceManager.CrossReferenceType.RaceCDE).GetString());
         this.raceList.Add(this.agentInfo.CrossReferenceManager.FindExternalID(new NGValue("CAA3728E-2EFE-4A5B-B29B-9EFC4FF144D0"), CrossReferenceManager.CrossReferenceType.RaceCDE).GetString());
         
         // The as cast yields null if the patient item is another type, and the checks below then
         // fail with an exception rather than an assertion.
         PRPA_MT201302UV02PatientpatientPerson revPatient = revReq.controlActProcess.subject[0].registrationEvent.subject1.patient.Item as PRPA_MT201302UV02PatientpatientPerson;

         // In the update request the first name part must be the shared last name and the second
         // the given-name text stored for this patient.
         Assert.IsTrue(((BIN)((EN)revPatient.name[0]).Items[0]).Text[0] == Helpers.LastName);
         Assert.IsTrue(((BIN)((EN)revPatient.name[0]).Items[1]).Text[0] == "Run_V3PatientRevise>Anne");

         // Every expected race code must appear somewhere in raceCode; extra codes in the message
         // are not rejected.
         foreach (var race in raceList)
         {
            Assert.That(revPatient.raceCode.Any(c => c.code == race));
         }

         // i counts only street-address-line parts: the first must be "100 Example Street", and
         // each one after it must be "GalraNo Healthcare".
         int i = 1;
         foreach (ADXP addr in revPatient.addr[0].Items)
         {
            if (addr.GetType().Equals(typeof(adxpstreetAddressLine)))
            {
               Assert.AreEqual(((BIN)addr).Text[0], i == 1 ? "100 Example Street" : "GalraNo Healthcare");
               i++;
            }
         }

         Assert.IsNotNullOrEmpty(revPatient.addr[0].use[0]);
      }

      [Test]
      public void Run_TestHL7V3DemographicInsertFormatter()
      {
         this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7V3Demographic_Export");

         EZiREM xmlIsDom = new EZiREM(this.agentInfo);
         Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_V3PatientCreate");
         // Purpose.Add leads to a create request, read from PatientCreateRequest.
         Guid queueiD = DBHelpers.AddQueueEntry(this.agentInfo, personId, Guid.Empty, Purpose.Add, Guid.Empty);

         using (this.agentInfo.CreateDBClient())
         {
            QueueEntryCollection queueEntries = new QueueEntryCollection(this.agentInfo, queueiD);
            this.queueEntry = queueEntries[0];
         }

         DemographicsCollector collector = new DemographicsCollector(this.agentInfo);
         collector.Collect(xmlIsDom, this.queueEntry);

         xmlIsDom.SetNodeValue("header/purpose", queueEntry.Type.ToString());

         string trx = Guid.NewGuid().ToString();
         PatientServicesV3Formatter v3Formatter = new PatientServicesV3Formatter(this.agentInfo);
         v3Formatter.Format(xmlIsDom, trx);

         PRPA_IN201301UV02 hl7V3Message = v3Formatter.PatientCreateRequest;

         this.raceList.Add(this.agentInfo.CrossReferenceManager.FindExternalID(new NGValue("B67B6384-13F3-4C59-8BA7-D2363E6F3A07"), CrossReferenceManager.CrossReferenceType.RaceCDE).GetString());
         this.raceList.Add(this.agentInfo.CrossReferenceManager.FindExternalID(new NGValue("CAA3728E-2EFE-4A5B-B29B-9EFC4FF144D0"), CrossReferenceManager.CrossReferenceType.RaceCDE).GetString());

         PRPA_MT201301UV02Person patient = hl7V3Message.controlActProcess.subject[0].registrationEvent.subject1.patient.Item as PRPA_MT201301UV02Person;

         // In the create request the name parts are checked in the other order from the update
         // test: the given-name text first, then the last name.
         Assert.IsTrue(((BIN)((EN)patient.name[0]).Items[0]).Text[0] == "Run_V3PatientCreate");
         Assert.IsTrue(((BIN)((EN)patient.name[0]).Items[1]).Text[0] == Helpers.LastName);

         foreach (var race in raceList)
         {
            Assert.That(patient.raceCode.Any(c => c.code == race));
         }

         int i = 1;
         foreach (ADXP addr in patient.addr[0].Items)
         {
            if (addr.GetType().Equals(typeof(adxpstreetAddressLine)))
            {
               Assert.AreEqual(((BIN)addr).Text[0], i == 1 ? "100 Example Street" : "GalraNo Healthcare");
               i++;
            }
         }

         Assert.IsNotNullOrEmpty(patient.addr[0].use[0]);

         // Phones and email are checked only for create requests, because VarifyPhone takes the
         // create-request person type.
         VarifyPhone(personId, patient);
      }
      
      [Test]
      public void Run_TestHL7V3DemographicInsertFormatter_SendMultipleRaceSetToNo()
      {
         this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7V3Demographic_Export");
         // The option is set before the formatter is constructed, and the test then expects
         // exactly one race code even though the patient maps to two.
         this.agentInfo.Options["Send_Multiple_Patient_Races"] = new NGValue("No");

         EZiREM xmlIsDom = new EZiREM(this.agentInfo);
         Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_V3PatientCreate_One_Race");
         Guid queueiD = DBHelpers.AddQueueEntry(this.agentInfo, personId, Guid.Empty, Purpose.Add, Guid.Empty);

         using (this.agentInfo.CreateDBClient())
         {
            QueueEntryCollection queueEntries = new QueueEntryCollection(this.agentInfo, queueiD);
            this.queueEntry = queueEntries[0];
         }

         DemographicsCollector collector = new DemographicsCollector(this.agentInfo);
         collector.Collect(xmlIsDom, this.queueEntry);

         xmlIsDom.SetNodeValue("header/purpose", queueEntry.Type.ToString());

         string trx = Guid.NewGuid().ToString();
         PatientServicesV3Formatter v3Formatter = new PatientServicesV3Formatter(this.agentInfo);
         v3Formatter.Format(xmlIsDom, trx);

         PRPA_IN201301UV02 hl7V3Message = v3Formatter.PatientCreateRequest;

         this.raceList.Add(this.agentInfo.CrossReferenceManager.FindExternalID(new NGValue("B67B6384-13F3-4C59-8BA7-D2363E6F3A07"), CrossReferenceManager.CrossReferenceType.RaceCDE).GetString());
         this.raceList.Add(this.agentInfo.CrossReferenceManager.FindExternalID(new NGValue("CAA3728E-2EFE-4A5B-B29B-9EFC4FF144D0"), CrossReferenceManager.CrossReferenceType.RaceCDE).GetString());

         PRPA_MT201301UV02Person patient = hl7V3Message.controlActProcess.subject[0].registrationEvent.subject1.patient.Item as PRPA_MT201301UV02Person;

         Assert.IsTrue(((BIN)((EN)patient.name[0]).Items[0]).Text[0] == "Run_V3PatientCreate_One_Race");
         Assert.IsTrue(((BIN)((EN)patient.name[0]).Items[1]).Text[0] == Helpers.LastName);
         // Exactly one code must be sent, and it must be one of the two expected codes, whichever
         // the formatter picks.
         Assert.That(patient.raceCode.Count(), Is.EqualTo(1));
         foreach (CE c in patient.raceCode)
         {
            Assert.That(this.raceList.Any(r => r == c.code));
         }

         int i = 1;
         foreach (ADXP addr in patient.addr[0].Items)
         {
            if (addr.GetType().Equals(typeof(adxpstreetAddressLine)))
            {
               Assert.AreEqual(((BIN)addr).Text[0], i == 1 ? "100 Example Street" : "GalraNo Healthcare");
               i++;
            }
         }

         Assert.IsNotNullOrEmpty(patient.addr[0].use[0]);

         VarifyPhone(personId, patient);
      }
      #endregion

      #region Private Method

      /// <summary>
      /// Verify the telecom for demographic record
      /// </summary>
      /// <param name="personId">Internal or NGL person Id</param>
      /// <param name="item">HL7 verison 3 person object</param>
      private void VarifyPhone(Guid personId, PRPA_MT201301UV02Person item)
      {
         // The person is reread from the database, so expected values come from stored data rather
         // than from the collector's document.
         Person person = DBHelpers.GetPerson(personId, this.agentInfo);
         foreach (TEL telecom in item.telecom)
         {
            if (telecom.use != null)
            {
               int extIndex = 0;
               // Only the first use code selects the phone field to compare; entries with any
               // other use code are not checked.
               switch (telecom.use[0])
               {
                  case "HP":
                     Assert.AreEqual(Util.FormatPhone(person.HomePhone), telecom.value);
                     break;
                  case "H":
                     Assert.AreEqual(Util.FormatPhone(person.SecHomePhone), telecom.value);
                     break;
                  case "WP":
                     // The work and temporary numbers may carry a suffix ";ext=" (5 characters).
                     // For example, with "5550100;ext=12" IndexOf gives 7, so the number is
                     // compared against "5550100" and the extension against "12".
                     extIndex = telecom.value.IndexOf(";ext=");
                     if (extIndex == -1)
                     {
                        Assert.AreEqual(Util.FormatPhone(person.DayPhone), telecom.value);
                     }
                     else
                     {
                        Assert.AreEqual(Util.FormatPhone(person.DayPhone), telecom.value.Substring(0, extIndex));
                        Assert.AreEqual(person.DayPhoneExt, telecom.value.Substring(extIndex + 5));
                     }

                     break;
                  case "TMP":
                     extIndex = telecom.value.IndexOf(";ext=");
                     if (extIndex == -1)
                     {
                        Assert.AreEqual(Util.FormatPhone(person.AltPhone), telecom.value);
                     }
                     else
                     {
                        Assert.AreEqual(Util.FormatPhone(person.AltPhone), telecom.value.Substring(0, extIndex));
                        Assert.AreEqual(person.AltPhoneExt, telecom.value.Substring(extIndex + 5));
                     }

                     break;
                  case "MC":
                     Assert.AreEqual(Util.FormatPhone(person.CellPhone), telecom.value);
                     break;
               }

               // Entries with a use code skip the email check below.
               continue;
            }

            // Only entries with no use code whose value contains "mailto" are treated as email.
            if (telecom.use == null && telecom.value.IndexOf("mailto") != -1)
            {
               Assert.AreEqual(person.EmailAddress, telecom.value.Substring(7));
            }
         }
      }
      #endregion
   }
}

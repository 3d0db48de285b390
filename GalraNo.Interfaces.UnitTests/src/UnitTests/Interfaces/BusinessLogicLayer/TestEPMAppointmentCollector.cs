using System;
using System.Collections;
using Galrano.Interfaces.Controls;
using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.Configuration;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;

using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
  [TestFixture]
  public class TestEPMAppointmentCollector
  {
      private AgentInfo agentInfo;
      private EZiREM iREM;
      private Guid personId;
      private Guid encounterId;
      private Guid providerId;
      private Guid clinicalId;

      [SetUp]
      public void Init()
      {
          this.agentInfo = new AgentInfo(GalraNo.Interfaces.UnitTest.Helpers.agentName, GalraNo.Interfaces.UnitTest.Helpers.agentName, new GalraNo.Interfaces.UnitTest.SubClassAgentOptions(),
                                         DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Outbound,
                                         AgentBehaviorInfo.DTLFormatEnum.CDT, AgentBehaviorInfo.ProcessingTypeEnum.Batch);

          agentInfo.Options["Practice_Id"] = "0001";
          agentInfo.Options["Interface_User_Id"] = 0;
          agentInfo.Options["External_System_Name"] = "Orchard";
          // These options are set in every test, and each test then sets Provider_To_Send itself,
          // so that option is the only thing that differs between the two tests.
          agentInfo.Options["Enable_Advanced_Audit"] = "Yes";
          // Which locations do you wish to send
          agentInfo.Options["Location_To_Send"] = new ArrayList();

          agentInfo.Options["Export_Changed_By_Interface"] = "Yes";
          agentInfo.Options["Export_Only_Appt_With_Person"] = "Yes";
          agentInfo.Options["Practice_Options"] = "DefaultPractice";
          agentInfo.Options["Appointment_Status_Type"] = new KeyValueCollection(new Hashtable() { { "BOOKED", "BOOKED" }, 
                                                                                                 { "CANCELLED", "CANCELLED" }, 
                                                                                                 { "DELETED", "DELETED" }, 
                                                                                                 { "KEPT", "KEPT" }, 
                                                                                                 { "NOSHOW", "NOSHOW" } });
          agentInfo.Options["Event_To_Send"] = new ArrayList();
          //The only practice that needs to beconcerned with, is the one set in the Agent Configuration. 
          //The following array list matters, if multiple practices could make their way into a single queue
          agentInfo.Options["Practice_To_Send"] = new ArrayList() { "0001", "0002" };

          // Creat iREM from sample
          iREM = new EZiREM(agentInfo);

          //1. Add to /iREM/header/practices 
          EZNode node = iREM.QueryCreateNode(null, "/iREM/header/practices/practice[@active='Y']");
          node.SetNodeValue("id", "0001");
          node.SetAttribute("active", "Y");

          // add to /iREM/header/enterprise/id
          iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");

          personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestEPMApointmentCollector", false);

          encounterId = DBHelpers.AddEncounter(agentInfo, personId);


          // Form an encounter node in iREM
          EZNode encounter = iREM.CreateNode(null, "/iREM/encounters/encounter");

          encounter.AddChild("id", encounterId.ToString());
          providerId = DBHelpers.ProviderId;

          // first case: provider specified
          EZNode refferringProvider = encounter.AddChild("provider");
          refferringProvider.AddChild("id", providerId.ToString());
            

      }


      [TearDown]
      public void TearDown()
      {
          // Cleanup happens here and not in SetUp, so the patient created in Init is removed after
          // every test.
          UnitTest.DBHelpers.RemovePatient(UnitTest.Helpers.LastName);
          // Perform disposal on members if they are initialized
          if (agentInfo != null)
          {
              agentInfo.Dispose();
              agentInfo = null;
          }
      }

      /// <summary>
      /// EPM-Appt-Export ignores QueueEntry when the rendering provider is not specified in the Options 'Provider To Send'
      /// </summary>
      [Test]
      public void Test_EPMAppointmentCollector_QueueEntry_ShouldBeIgnored_WhenProvidersForExport_DoesNotContain_RenderingProvider()
      {
          clinicalId = DBHelpers.AddCase(agentInfo, personId);
          // clinicalId is reused: it first holds the case id, which goes into AddAppointment, and
          // then holds the appointment id that the queue entry refers to.
          clinicalId = DBHelpers.AddAppointment(agentInfo, personId, encounterId, clinicalId);
          // Create queue entry to Insert an appointment for above particular encounter
          Guid qEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.Appointment, clinicalId, providerId: providerId);
          QueueEntryCollection qCol = new QueueEntryCollection(agentInfo, qEntryId);
          QueueEntry qEntry = qCol[0];

          // Set the Providers to Send Option to any random number, so that the rendering provider (providerId) does not match
          agentInfo.Options["Provider_To_Send"] = new ArrayList() { Guid.NewGuid().ToString() };

          // Execute EPM-Appt-Export
          EPMAppointmentCollector collector = new EPMAppointmentCollector(agentInfo);
          collector.Collect(this.iREM, qEntry);

          Assert.IsTrue(qEntry.State == QueueEntryState.State.IGNORED.ToString(), "Expected a QueueEntryState.State Equal To 'IGNORED'!");
          Assert.IsTrue(qEntry.Comments.Contains("does not match any providers in the providers to send option"));
      }

      /// <summary>
      /// EPM-Appt-Export ignores QueueEntry when the rendering provider is not specified in the Options 'Provider To Send'
      /// </summary>
      [Test]
      public void Test_EPMAppointmentCollector_QueueEntry_ShouldNotBeIgnored_WhenProvidersForExport_Contains_RenderingProvider()
      {
          clinicalId = DBHelpers.AddCase(agentInfo, personId);
          clinicalId = DBHelpers.AddAppointment(agentInfo, personId, encounterId, clinicalId);
          // Create queue entry to Insert an appointment for above particular encounter
          Guid qEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.Appointment, clinicalId, providerId: providerId);
          QueueEntryCollection qCol = new QueueEntryCollection(agentInfo, qEntryId);
          QueueEntry qEntry = qCol[0];

          // Set the Providers to Send Option to contain the rendering provider (providerId)
          agentInfo.Options["Provider_To_Send"] = new ArrayList() { providerId.ToString() };

          // Execute EPM-Appt-Export
          EPMAppointmentCollector collector = new EPMAppointmentCollector(agentInfo);
          collector.Collect(this.iREM, qEntry);

          // A matching provider leaves the entry in the NEW state with no comment, so the ignore
          // path did not run.
          Assert.IsTrue(qEntry.State == QueueEntryState.State.NEW.ToString(), "Expected a QueueEntryState.State Equal To 'NEW'!");
          Assert.IsTrue(qEntry.Comments == String.Empty);
      }
  }
}

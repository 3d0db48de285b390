/*
 * Tests that the CCD export writes the encounter ID chosen by the Encounter_Id_Xref option, by
 * letting the export agent run against this class as its own transport and queue notifier. Each
 * test configures the agent through Setup, adds a patient, an encounter and an export queue entry,
 * then calls RunAgent, which builds the agent by reflection and drives it through its events
 * between Start and Stop. The XML the agent hands to Send is kept in _message. Each test then
 * checks that the queue entry completed and that exactly one message succeeded, and reads the
 * encounter id's extension and root out of the XML.
 */
using System;
using System.Collections;
using System.Linq;
using System.Text;

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.UnitTest;

using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;

using NUnit.Framework;
using System.Data;
using GalraNo.Interfaces.RosettaMgr.IDOptions;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
  /// <summary>
  /// The agent under test is given this object as its transport and notifier, so Send, Receive and
  /// the events below replace real I/O; the IBusinessLogicLayer members here do nothing.
  /// </summary>
  public class TestCcdEncounterFormatter : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
  {
    /// <summary>
    /// Set only by Send; the tests parse it after RunAgent, so it is still null if the agent never
    /// sent anything.
    /// </summary>
    string _message;

    /// <summary>
    /// Turns off the exception GUI only when Logger.Logging is false; otherwise ShowGUI is left as
    /// it was.
    /// </summary>
    public TestCcdEncounterFormatter()
    {
      if (!Logger.Logging)
      {
        ExceptionHandler.ShowGUI = false;
      }
    }

    public void Start() { }

    public void Stop() { }

    public void Send(string message) { _message = message; }

    public string Receive() { return string.Empty; }

    public void Commit() { }

    public bool SupportsAck { get { return false; } }


    #region Events

    /// <summary>
    /// The agent created in RunAgent subscribes to these, and SendMessage raises them to push the
    /// test's queue entry through it.
    /// </summary>
    public event System.EventHandler<ProviderEventArgs> OnReceive;

    public event System.EventHandler<ConnectEventArgs> OnConnect;

    public event System.EventHandler<ConnectEventArgs> OnDisconnect;

    public event System.EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;

    public event System.EventHandler<System.EventArgs> OnBatchComplete;

    #endregion

    private void RunAgent()
    {
      Type t = typeof(AgentFactory);

      // Finds the static non-public CreateAgent by its exact parameter list; if that signature
      // changes, GetMethod returns null and the Invoke below throws.
      System.Reflection.MethodInfo mi = t.GetMethod("CreateAgent",
                                                     System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic,
                                                     null,
                                                     new Type[] { typeof(string), 
                                                                  typeof(string), 
                                                                  typeof(IQueueEntryNotifier), 
                                                                  typeof(ITransportProvider), 
                                                                  typeof(AgentInfo) },
                                                     null);
      // This object is passed twice, as notifier and as transport, so every message and event goes
      // through it.
      IBusinessLogicLayer bll = (IBusinessLogicLayer)mi.Invoke(null, new object[] { "GalraNo.Interfaces.BusinessLogicLayer.CDTExport", "GalraNo.Interfaces.DTL.CDAExport", this, this, agentInfo });

      // These two options are written after the agent is created and before Start.
      agentInfo.Options["Database_Query_Timeout"] = NGValue_60;
      agentInfo.ExternalSystemID = String.Empty;

      bll.Start();
      SendMessage();
      bll.Stop();
    }

    /// <summary>
    /// The order is connect, disconnect, then the queue entry followed by batch complete; the last
    /// two are raised only when someone listens for queue entries.
    /// </summary>
    private void SendMessage()
    {
      if (OnConnect != null)
        OnConnect(this, null);

      if (OnDisconnect != null)
        OnDisconnect(this, null);

      if (OnQueueEntryAvailable != null)
      {
        // Hands over the shared queueEntry that the test selected from its queue.
        OnQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));
        OnBatchComplete(this, new EventArgs());
      }
    }

    [SetUp]
    public void Init()
    {
      // Deletes any patient left with the test last name so AddPatient starts clean, then adds the
      // user-provider relation that TearDown removes.
      DBHelpers.RemovePatient(Helpers.LastName);
      DBHelpers.CreateUserProviderReln(0, DBHelpers.ProviderId, "0002");
    }

    [TearDown]
    public void TearDown()
    {
      // Runs only when Setup assigned agentInfo; the user-provider relation is removed only in
      // this branch.
      if (agentInfo != null)
      {
        agentInfo.Dispose();
        agentInfo.LogWriter.Dispose();
        agentInfo = null;

        DBHelpers.RemoveProviderUserReln(0, "0002");
      }
    }

    /// <summary>
    /// Must run first in each test because it assigns agentInfo, which every later database call
    /// uses. The encounterIdType becomes Encounter_Id_Xref; the tests expect the encounter number
    /// for "Encounter Number", the encounter GUID for "Internal Encounter ID", and the
    /// cross-referenced value for "External Encounter ID".
    /// </summary>
    private void Setup(out Guid personId, string encounterIdType)
    {
      agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);

      Helpers.SetC32Options(agentInfo);
      agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
      agentInfo.Options["Document_Format"] = NGValue_C32;
      agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-blue.xsl");
      agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
      agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList() { "Orchard" });
      agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
      agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
      // The ID list holds only the national provider ID and is stored in serialized form under
      // IDSettings.
      IDCollection idList = new IDCollection(agentInfo.Options);
      idList.Add(new IDItem(IDType.NATIONAL_PROVIDER_ID));
      agentInfo.Options["IDSettings"] = new NGValue(idList.SerializeThis());
      agentInfo.Options["MU2"] = NGValue_Yes;
      agentInfo.Options["Encounter_Id_Xref"] = new NGValue(encounterIdType);
      // Added last because it needs the fully configured agentInfo.
      personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "GenerateCCD_With_Different_EncounterOptions", false);
    }

    [Test]
    public void GenerateCCD_WithEncounterOption_Encounter_Number()
    {
      Guid person;
      Setup(out person, "Encounter Number");
      agentInfo.Options["Encounter_Id_Xref"] = new NGValue("Encounter Number");

      DBHelpers.SetPersonEnterpriseChart(person, "N");
      // Item1 is compared as the encounter GUID and Item2 as the encounter number in the asserts
      // below.
      Tuple<Guid,String> encounter = DBHelpers.AddEncounterAndReturnEncounterIdEncNbr(agentInfo, person, false, agentInfo.Options["Practice_Id"].GetString(), DateTime.Parse("1/1/2007 10:00:00 AM"), DBHelpers.ProviderId );

      // The practice's local-system cross-reference is the value expected in the id's root
      // attribute.
      string localSystem = agentInfo.CrossReferenceManager.FindExternalID(new GalraNo.Core.NGValue(agentInfo.Options["Practice_Id"].GetString()),
                                            CrossReferenceManager.CrossReferenceType.LocalSystem).GetString();
      Guid queueId = DBHelpers.AddQueueEntry(agentInfo, person, Guid.Empty, Purpose.EXPORT, Guid.Empty, null);
      // Only the first entry of the new queue is used; if the queue is empty, queueEntry keeps its
      // earlier value.
      QueueEntryCollection queue = new QueueEntryCollection(agentInfo, queueId);
      if (queue.Count > 0)
        queueEntry = queue[0];

      RunAgent();

      // The state is stored as a string, so it is compared with the enum member's name.
      Assert.IsTrue(queueEntry.State == Enum.GetName(typeof(QueueEntryState.State), QueueEntryState.State.COMPLETE));
      Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

      EZDom doc = new EZDom();
      doc.LoadXml(_message);

      // Locates the section by its templateId, then reads the id of an encounter entry under it;
      // extension and root are read from the same element.
      string encounterId = doc.GetNodeValue(@"//templateId[@root='2.16.840.1.113883.3.88.11.83.127']/../entry/encounter/id/@extension");
      string root = doc.GetNodeValue(@"//templateId[@root='2.16.840.1.113883.3.88.11.83.127']/../entry/encounter/id/@root");
      
      // With "Encounter Number" the extension must equal the encounter number, not the GUID.
      Assert.AreEqual(encounterId, encounter.Item2);
      Assert.AreEqual(root, localSystem);
    }

    [Test]
    public void GenerateCCD_WithEncounterOption_Interrnal_Encounter_Id()
    {
      Guid person;
      Setup(out person, "Internal Encounter ID");

      DBHelpers.SetPersonEnterpriseChart(person, "N");
      Tuple<Guid, String> encounter = DBHelpers.AddEncounterAndReturnEncounterIdEncNbr(agentInfo, person, false, agentInfo.Options["Practice_Id"].GetString(), DateTime.Parse("1/1/2007 10:00:00 AM"), DBHelpers.ProviderId);

      string localSystem = agentInfo.CrossReferenceManager.FindExternalID(new GalraNo.Core.NGValue(agentInfo.Options["Practice_Id"].GetString()),
                                            CrossReferenceManager.CrossReferenceType.LocalSystem).GetString();
      Guid queueId = DBHelpers.AddQueueEntry(agentInfo, person, Guid.Empty, Purpose.EXPORT, Guid.Empty, null);
      QueueEntryCollection queue = new QueueEntryCollection(agentInfo, queueId);
      if (queue.Count > 0)
        queueEntry = queue[0];

      RunAgent();

      Assert.IsTrue(queueEntry.State == Enum.GetName(typeof(QueueEntryState.State), QueueEntryState.State.COMPLETE));
      Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

      EZDom doc = new EZDom();
      doc.LoadXml(_message);

      string encounterId = doc.GetNodeValue(@"//templateId[@root='2.16.840.1.113883.3.88.11.83.127']/../entry/encounter/id/@extension");
      string root = doc.GetNodeValue(@"//templateId[@root='2.16.840.1.113883.3.88.11.83.127']/../entry/encounter/id/@root");
      
      // With "Internal Encounter ID" the extension is the encounter GUID in its string form.
      Assert.AreEqual(encounterId, encounter.Item1.ToString());
      Assert.AreEqual(root, localSystem);
    }

    [Test]
    public void GenerateCCD_WithEncounterOption_External_Encounter_Id()
    {
      Guid person;
      Setup(out person, "External Encounter ID");

      DBHelpers.SetPersonEnterpriseChart(person, "N");
      Tuple<Guid, String> encounter = DBHelpers.AddEncounterAndReturnEncounterIdEncNbr(agentInfo, person, false, agentInfo.Options["Practice_Id"].GetString(), DateTime.Parse("1/1/2007 10:00:00 AM"), DBHelpers.ProviderId);
      Guid queueId = DBHelpers.AddQueueEntry(agentInfo, person, Guid.Empty, Purpose.EXPORT, Guid.Empty, null);
      // The external enterprise ID for this practice is the root expected when external encounter
      // IDs are used.
      String externalEncounterId = agentInfo.Lookup.GetExternalEnterpriseId("00001", agentInfo.Options["Practice_Id"].GetString());
      // The cross-reference is added before RunAgent, so the formatter can find it while building
      // the document; its value is the expected extension.
      DBHelpers.AddEncounterXref(agentInfo, encounter.Item1, "EX250018");
      QueueEntryCollection queue = new QueueEntryCollection(agentInfo, queueId);
      if (queue.Count > 0)
        queueEntry = queue[0];

      RunAgent();

      Assert.IsTrue(queueEntry.State == Enum.GetName(typeof(QueueEntryState.State), QueueEntryState.State.COMPLETE));
      Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

      EZDom doc = new EZDom();
      doc.LoadXml(_message);

      string encounterId = doc.GetNodeValue(@"//templateId[@root='2.16.840.1.113883.3.88.11.83.127']/../entry/encounter/id/@extension");
      string root = doc.GetNodeValue(@"//templateId[@root='2.16.840.1.113883.3.88.11.83.127']/../entry/encounter/id/@root");
      Assert.AreEqual(encounterId, "EX250018");
      Assert.AreEqual(externalEncounterId, root);
    }
  }
}

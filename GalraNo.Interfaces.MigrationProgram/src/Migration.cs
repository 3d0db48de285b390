/*
 * Lists the configured agents in a checkbox grid and, on Start, upgrades the checked ones on a
 * worker thread. For each agent it ensures an intrf_interface_ids row, reads the agent's
 * properties and rewrites legacy option keys into newer ones, including the patient ID settings
 * rebuilt through IDCollection. It then moves pending rows from older export tables into
 * intrf_queue, saves the properties, and at the end writes an XML backup of every agent it
 * processed. UI work from the worker goes back to the UI thread through Invoke-based helpers, and
 * every message also goes to a log file opened lazily by Writer. Cancel sets a shared flag that is
 * polled between agents and between queue rows, and the host callback gets each finished row index
 * and then -1.
 */
using System;
using System.Data;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Threading;
using System.Reflection;
using System.Xml;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Core.Xml;
using System.Text.RegularExpressions;
using Microsoft.Win32;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.IDOptions;

namespace GalraNo.Interfaces.MigrationProgram
{
	public class Migration : UserControl
	{
		#region delegates
		/// <summary>
		/// Each delegate matches the signature of a UI helper below, so a call made on the worker
		/// thread can pass that same method to Control.Invoke and have it run on the thread that
		/// owns the controls.
		/// </summary>
		private delegate void WriteMessageCallback(string s);
		private delegate void SetListItemDoneCallback(int i);
		private delegate ListViewItem GetCheckedItem(int i);
		#endregion

		#region private members
		/// <summary>
		/// Cancellation flag read by the loop in StartThread and by the per-row loops of the queue
		/// migrations. Only Cancel writes it, setting it to true, so a stop takes effect at the
		/// next check and never in the middle of a database statement.
		/// </summary>
		private bool stop = false;
		/// <summary>
		/// Row indexes of the checked agents, copied on the UI thread by Start so that the worker
		/// walks a fixed list instead of reading CheckedItems from another thread.
		/// </summary>
		private List<int> indexList = new List<int>();
		/// <summary>
		/// Host callback, set by Start. ThreadCallback passes it the index of each finished row,
		/// then -1 once the run ends, whether the run completed, was cancelled or threw.
		/// </summary>
		private MainForm.ThreadCallBack threadCallBack;
		/// <summary>
		/// Backing stream and writer for the upgrade log. Both stay null until the Writer property
		/// first runs, and every later log write then reuses them.
		/// </summary>
		private FileStream fileStream = null;
		private StreamWriter writer = null;

        /// <summary>
        /// Agents that finished migration in the current run, in processing order. StartThread
        /// clears it at the start and passes it to ExportOptions at the end for the XML backup.
        /// </summary>
        public List<Agent> agentList = new List<Agent>();
        /// <summary>
        /// Options document that StartThread loads from an embedded resource.
        /// GetAgentProcessingType searches it, so it must be loaded before any import agent reaches
        /// ConvertImportOptions.
        /// </summary>
        public EZDom optionDoc = new EZDom();
        /// <summary>
        /// Characters trimmed from both ends of external system names before they become ID item
        /// settings. For example "{[Lab A]}" trims to "Lab A", while brackets inside the name are
        /// kept.
        /// </summary>
        char[] arrOptionTrim = { '[', ']', '{', '}' };
		#endregion

		#region properties
		/// <summary>
		/// Opens the log on first use. It creates an UpgradeLog folder beside the executing
		/// assembly if that folder is missing, then opens RosettaUpgrade.log inside it for reading
		/// and writing. AutoFlush pushes every WriteLine to the file at once, so the log holds
		/// every message up to the last one even if the process stops abruptly.
		/// </summary>
		protected StreamWriter Writer
		{
			get
			{
				if (writer == null)
				{
					string path = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + @"\UpgradeLog";
					if (!Directory.Exists(path)) Directory.CreateDirectory(path);
					
					string logFile = path + @"\RosettaUpgrade.log";

					// OpenOrCreate reuses an existing file and creates one otherwise.
					// FileShare.Read lets another program read the log while the upgrade is
					// running.
					fileStream = File.Open(logFile, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.Read);
					if (fileStream != null)
					{
						writer = new StreamWriter(fileStream);
						writer.AutoFlush = true;
					}
				}

				return writer;
			}
		}
		
        /// <summary>
        /// Counts checked rows only. A row marked "Upgraded" never stays checked, because
        /// listView1_ItemChecked unchecks it.
        /// </summary>
        public int AgentCount
        {
            get { return listView1.CheckedItems.Count; }
        }
		#endregion

        #region events
		public Migration()
		{
			InitializeComponent();
		}
        #endregion

		#region public methods
		/// <summary>
		/// Rebuilds the grid from the configuration, one row per agent, and keeps the Agent object
		/// in the row's Tag for StartThread. A null manager leaves the current list untouched. An
		/// agent whose name is already listed is either dropped or renamed through a dialog, and
		/// each row's starting status depends on its agent class and type.
		/// </summary>
		public void LoadAgentList(ConfigManager c)
		{
			if (c == null) return;
			
			// Clearing first means a repeated load never keeps rows from an earlier configuration.
			listView1.Items.Clear();

			// Counter for the suggested rename suffix. It rises once for every agent whose name
			// finds an existing row, not once per agent, so the suffix follows the number of name
			// hits so far.
			int i = 0;
			foreach (ConfigManager.AgentInformation agent in c.Agents)
			{
				Agent a = new Agent(false, agent);
				ListViewItem item = new ListViewItem();
				bool isDup = false;

				// FindItemWithText matches the start of an item's text and ignores case, so an
				// existing "Lab2" is also found for "Lab". The String.Compare below then keeps
				// only an exact match that ignores case.
				ListViewItem dupItem = listView1.FindItemWithText(a.Information.Name);
				if (dupItem != null)
				{
					i++;
					Agent dupAgent = (Agent)dupItem.Tag;
					// A hit whose text is not the same name, ignoring case, falls through, and the
					// agent is added under its own name.
					if (String.Compare(dupItem.Text, a.Information.Name, true) == 0)
					{
						// same name, dup database, skip
						if (dupAgent.Information.Database.DSN == a.Information.Database.DSN) continue;
						
						// same name, diff database, change name
						isDup = true;
						// The suggested name is the old name plus the counter. For example, the
						// first clash on "Lab" with a different DSN proposes "Lab1". The final
						// name is whatever the user leaves in the dialog's text box.
						string name = a.Information.Name + i.ToString();
						DupAgentNameForm dupForm = new DupAgentNameForm(name);
						// ShowDialog blocks loading until the dialog closes. The name is then read
						// from its text box.
						dupForm.ShowDialog();
						a.ChangeName(dupForm.textBoxAgentName.Text);
                        string oldAgentName = a.Information.Name;
                        // The row text and Information.Name both take the chosen name, so later
                        // database work, such as the queue names and intrf_interface_ids, uses the
                        // new name.
                        item.Text = a.Information.Name = dupForm.textBoxAgentName.Text;
                        // Locked encounter rows in intrf_export_queue are keyed by
                        // export_agent_name, so they are renamed along with the agent. Otherwise
                        // MigrateLockedEncounter, which selects by the agent's current name, would
                        // find none of them.
                        if (a.Information.AgentType == "Locked Encounter TCP/IP Export Agent" || a.Information.AgentType == "Locked Encounter File Export Agent")
                        {
                            UpdateLockedEncQueue(a, oldAgentName, a.Information.Name);
                        }
					}
				}

				if (!isDup) item.Text = a.Information.Name;
				item.SubItems.Add(a.Information.AgentType);
				item.Tag = a;
                // Agents already on the DotNet classes start grey, unchecked and "Upgraded". The
                // four DotNet types listed are still offered, because MigrateAgent gives them new
                // type names.
                if (a.Information.AgentClass == "DotNetImportAgent" || a.Information.AgentClass == "DotNetExportAgent")
                {
                    if (!a.Information.AgentType.Equals(".Net HL7 Cardiac Data Import TCP/IP") &&
                        !a.Information.AgentType.Equals(".Net HL7 Cardiac Data Import File") &&
                        !a.Information.AgentType.Equals(".Net Leon Medication TCP/IP Export Agent") &&
                        !a.Information.AgentType.Equals(".Net Leon Medication TCP/IP Import Agent"))
                    {
                        // mark it as done
                        item.BackColor = Color.LightGray;
                        item.Checked = false;
                        // The status subitem lands at index 2, after name and type.
                        // SetListItemStatusDone, listView1_ItemChecked and StartThread all read or
                        // write SubItems[2].
                        item.SubItems.Add("Upgraded");
                    }
                    else
                    {
                        item.Checked = true;
                        item.SubItems.Add("Pending");
                    }
                }
                else
                {
                    // Every agent of any other class starts checked and "Pending".
                    item.Checked = true;
                    item.SubItems.Add("Pending");
                }

				listView1.Items.Add(item);
			}
		}

		/// <summary>
		/// Marks a row finished: grey, status "Upgraded" and unchecked. When called from the
		/// worker, it re-invokes itself through Invoke, which blocks until the UI thread has
		/// applied the change. Unchecking raises ItemChecked, so the start button is disabled once
		/// no row is left checked.
		/// </summary>
		private void SetListItemStatusDone(int i)
		{
			if (listView1.InvokeRequired)
			{
				SetListItemDoneCallback d = new SetListItemDoneCallback(SetListItemStatusDone);
				this.Invoke(d, new object[] { i });
			}
			else
			{
				listView1.Items[i].BackColor = Color.LightGray;
				listView1.Items[i].SubItems[2].Text = "Upgraded";
				listView1.Items[i].Checked = false;
			}
		}
		
		/// <summary>
		/// Returns the row at index i, fetching it on the UI thread when called from the worker;
		/// Invoke's object result is cast back to ListViewItem. An index out of range throws
		/// ArgumentOutOfRangeException, which the catch in StartThread reports.
		/// </summary>
		private ListViewItem GetCheckedListViewItem(int i)
		{
			if (listView1.InvokeRequired)
			{
				GetCheckedItem d = new GetCheckedItem(GetCheckedListViewItem);
				return (ListViewItem) this.Invoke(d, new object[] {i});
			}
			else
			{
				return listView1.Items[i];
			}
		}

		/// <summary>
		/// Keeps finished rows unchecked and drives the host's start button. Setting Checked to
		/// false inside the handler raises the event again. On that second pass the item is no
		/// longer checked, so it reaches the button logic.
		/// </summary>
		private void listView1_ItemChecked(object sender, ItemCheckedEventArgs e)
		{
			if (e.Item.SubItems[2].Text == "Upgraded") 
			{
				e.Item.Checked = false;
				return;
			}
			
			// The host is reached as Parent.Parent cast to MainForm, so this control must sit two
			// levels below a MainForm. Placed anywhere else, the cast throws InvalidCastException.
			if (e.Item.Checked)
				((MainForm)this.Parent.Parent).SetStartButton(true);
			else if (listView1.CheckedItems.Count == 0)
				((MainForm)this.Parent.Parent).SetStartButton(false);
		}

		/// <summary>
		/// Requests a stop. The worker notices at its next check of the flag, between agents or
		/// between queue rows, so the statement in progress still completes.
		/// </summary>
		public void Cancel()
		{
			stop = true;
			WriteMessage("Upgrade is stopping....");
		}
		
		/// <summary>
		/// Stores the callback and snapshots the indexes of the checked rows in display order. It
		/// then starts a new foreground thread running StartThread. Because the thread is a
		/// foreground thread, the process does not exit until the thread finishes.
		/// </summary>
		public void Start(MainForm.ThreadCallBack threadCallBack)
		{
			this.threadCallBack = threadCallBack;
			indexList.Clear();
			foreach (ListViewItem item in listView1.CheckedItems)
			{
				indexList.Add(item.Index);
			}
			
			Thread t = new Thread(new ThreadStart(StartThread));
			t.Start();
		}

		/// <summary>
		/// Worker body. It clears agentList and loads the options resource. Then, for each
		/// snapshotted row, it checks the stop flag, fetches the row and skips it if it is already
		/// "Upgraded". For a row holding an Agent, it runs CheckInterfaceIDs, ReadProperties(true),
		/// MigrateAgent and SaveProperties, then records the agent. Any exception ends the whole
		/// loop and skips ExportOptions, so no backup file is written for that run.
		/// </summary>
		public void StartThread()
		{
			try
			{
				WriteMessage("Upgrade is starting");
                agentList.Clear();
                // The resource is read by its full manifest name from the assembly that defines
                // IDBehaviorEngine. GetManifestResourceStream returns null when no resource has
                // that name.
                optionDoc.Load(Assembly.GetAssembly(typeof(Interfaces.RosettaMgr.IDOptions.IDBehaviorEngine)).GetManifestResourceStream("GalraNo.Interfaces.RosettaMgr.Options.xml"));
                
				foreach (int i in indexList)
				{
					// Cancellation is checked before each agent, so the agent in progress finishes
					// and is saved before the loop breaks. ExportOptions still runs after a
					// cancel.
					if (stop)
					{
                        WriteMessage("Upgrade is cancelled by user.");
						break;
					}

					ListViewItem item = GetCheckedListViewItem(i);

					//How can this happen?
					if (item.SubItems[2].Text == "Upgraded")
					{
						WriteMessage(String.Format("{0} upgrade is already completed.", item.Text));
						continue;
					}

					// A row with no Agent in its Tag is still marked done and reported to the
					// callback.
					Agent a = (Agent)item.Tag;
					
					if (a != null)
					{
						// check for interface_ids
						CheckInterfaceIDs(a);
						// Order matters here. The interface id row must exist before
						// MigrateNGExport reads last_exp_id. Properties must be read before
						// MigrateAgent converts them. SaveProperties writes them back only after
						// migration returns, so if MigrateAgent throws, nothing is saved for this
						// agent.
						a.ReadProperties(true);
						MigrateAgent(a);
						a.SaveProperties();
                        agentList.Add(a);
					}
					
					SetListItemStatusDone(i);
					ThreadCallback(i);
				}

                // Reached after the loop ends normally or by cancel. ExportOptions returns at once
                // when no agent was processed.
                ExportOptions(agentList.ToArray());
			}
			catch(Exception exc)
			{
				// Only the message goes to the list box; the stack trace goes to the log file
				// alone.
				WriteMessage(exc.Message);
                WriteLogMessage(exc.StackTrace);
			}
			finally
			{
				// Sent in every case, so the host can tell that the run has finished.
				ThreadCallback(-1);
			}
		}

		/// <summary>
		/// Converts one agent in place. The two rename steps come first because every later check
		/// compares the agent type against the new names. General options are converted for every
		/// agent. The agent class and the rest of the conversion then depend on whether the type
		/// contains "Import", compared case-sensitively.
		/// </summary>
		public void MigrateAgent(Agent a)
		{
			WriteMessage(String.Format("Upgrading {0}", a.Information.Name));

            if (a.Information.AgentType == ".Net Leon Medication TCP/IP Export Agent" || a.Information.AgentType == ".Net Leon Medication TCP/IP Import Agent")
            {
                ConvertLeonAgents(a);
            }

            if (a.Information.AgentType == ".Net HL7 Cardiac Data Import TCP/IP" || a.Information.AgentType == ".Net HL7 Cardiac Data Import File")
            {
                ConvertPaceArtAgents(a);
            }

            ConvertGeneralOption(a);

            // Every type without the substring "Import" takes the export path, including the
            // renamed export type from ConvertLeonAgents.
            if (a.Information.AgentType.IndexOf("Import") != -1)
            {
                a.Information.AgentClass = "DotNetImportAgent";
                // Cross-reference rows are created before the options are converted.
                // CreatePaceArtRecords itself ignores every type except its two import types.
                CreatePaceArtRecords(a);
                ConvertImportOptions(a);
            }
            else
            {
                a.Information.AgentClass = "DotNetExportAgent";
                // Export options are converted before MigrateExportQueue, which then resets the
                // event options and derives them again from the database triggers.
                ConvertExportOptions(a);
                MigrateExportQueue(a);
            }

			WriteMessage(String.Format("The agent upgrade \"{0}\" is done.", a.Information.Name));
		}

		/// <summary>
		/// Forwards to the stored callback, which Start must have set; calling this before Start
		/// throws NullReferenceException.
		/// </summary>
		private void ThreadCallback(int i)
		{
			threadCallBack(i);
		}
        #endregion

		#region private methods
        /// <summary>
        /// Writes an XML backup of the migrated agents into an XmlBackup folder relative to the
        /// current working directory, not the assembly folder used for the log. If a file with the
        /// same timestamped name exists, the user is asked. Answering No keeps the old file and
        /// skips the backup. The root element agents carries a fixed version attribute and the
        /// export time, with one child per agent from Agent.Export.
        /// </summary>
        private void ExportOptions(Agent[] agentList)
        {
            if (agentList.Length < 1)
                return;

            // The name pattern is Rosetta_Agent_Backup_ followed by month-day-year, then hour,
            // minute and second. The hh specifier is the 12-hour clock, so a morning and an
            // afternoon export at the same clock reading on the same day get the same name and
            // raise the overwrite prompt.
            string path = String.Format(@"XmlBackup\Rosetta_Agent_Backup_{0}.xml", DateTime.Now.ToString("MM-dd-yyyy-hhmmss"));

            if (!Directory.Exists("XmlBackup"))
                Directory.CreateDirectory("XmlBackup");

            if (File.Exists(path))
            {
                DialogResult dr = MessageBox.Show("Export file already exist for selected agent. Do you want to overwrite?", this.Text, MessageBoxButtons.YesNo);

                if (dr == DialogResult.No)
                    return;

                File.Delete(path);
            }

            XmlDocument doc = new XmlDocument();
            XmlElement agents = doc.CreateElement("agents");
            doc.AppendChild(agents);

            XmlAttribute version = doc.CreateAttribute("version");
            version.Value = "5.4.001";
            agents.Attributes.Append(version);

            XmlAttribute dateTime = doc.CreateAttribute("dateTime");
            dateTime.Value = DateTime.Now.ToString("MM-dd-yyyy hh:mm:ss");
            agents.Attributes.Append(dateTime);

            foreach (Agent a in agentList)
            {
                // ImportNode with deep set to true copies the node and its whole subtree into doc.
                // A node created by a different XmlDocument cannot be appended directly.
                XmlNode agent = doc.ImportNode(a.Export(), true);
                agents.AppendChild(agent);
            }

            // Save writes the file; any earlier file with this name was already deleted above when
            // the user agreed.
            doc.Save(path);
        }

        /// <summary>
        /// Called for every export agent. Device updates are turned on and person inserts turned
        /// off only when the database has the patient device update trigger and
        /// External_System_Name equals the system name tested here. No trigger is disabled here.
        /// </summary>
        private void SetPaceArtEvents(Agent a, List<string> list)
        {
            if (list.Contains("tr_intrf_patient_device_upd") &&
                a.Options["External_System_Name"].ToString() == "Medtronic")
            {
                a.Options["CardiacDeviceUpdate"] = "Yes";
                a.Options["PersonInsert"] = "No";
            }
        }

        /// <summary>
        /// Ignores the trigger list: every marker export agent gets Marker set to Yes, even when
        /// trigger detection found nothing.
        /// </summary>
        private void SetDictaPhoneEvents(Agent a, List<string> list)
        {
            a.Options["Marker"] = "Yes";
        }

        /// <summary>
        /// Handles the insert and update triggers independently, so an agent can end up with one,
        /// both or neither event. Each trigger found turns on its event and is disabled on table
        /// vital_signs_.
        /// </summary>
        private void SetVitalSignsEvents(Agent a, List<string> list)
        {
            if (list.Contains("VitalSigns_Ins_tr"))
            {
                a.Options["VitalSignInsert"] = "Yes";
                DisableTrigger(a, "vital_signs_", "VitalSigns_Ins_tr");
            }
            if (list.Contains("VitalSigns_Upd_tr"))
            {
                a.Options["VitalSignUpdate"] = "Yes";
                DisableTrigger(a, "vital_signs_", "VitalSigns_Upd_tr");
            }
        }

        /// <summary>
        /// Fills triggerList with every trigger name in the database, taken from sysobjects type
        /// 'tr'. Only SQL Server is queried. For any other database type the list stays empty, so
        /// the trigger-driven event setters leave their events at No.
        /// </summary>
        private void GetExportTriggers(Agent a, List<string> triggerList)
        {
            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                string sql = String.Empty;

                if (client.DBType == DatabaseType.SQLServer)
                    sql = "select name from sysobjects where type='tr'";
                else
                    return;

                SmartDataTable sdt = new SmartDataTable(sql, client);
                for (int j = 0; j < sdt.Count; j++)
                {
                    triggerList.Add(sdt[j]["Name"].ToString());
                }
            }
        }

        /// <summary>
        /// Walks the fixed demographic trigger table from TriggerList. For each trigger found in
        /// the database, it disables the trigger on its table and turns on the event option named
        /// by that entry's subEvent.
        /// </summary>
        private void SetDemoEvents(Agent a, List<string> list)
        {
            // demo trigger
            foreach (TriggerItem trigger in TriggerList.DemographicsTriggers())
            {
                if (list.Contains(trigger.name))
                {
                    DisableTrigger(a, trigger.table, trigger.name);
                    a.Options[trigger.subEvent] = "Yes";
                }
            }
        }

        /// <summary>
        /// Disables one trigger with ALTER TABLE ... DISABLE TRIGGER. The table and trigger names
        /// are placed into the statement text, since object names cannot be passed as SQL
        /// parameters. A null agent or an empty name makes the call do nothing. Each call opens its
        /// own client.
        /// </summary>
        private void DisableTrigger(Agent a, string table, string triggerName)
        {
            if (a == null || String.IsNullOrEmpty(table) || String.IsNullOrEmpty(triggerName)) return;

            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                client.ExecuteNonQuery(String.Format("alter table {0} disable trigger {1}", table, triggerName));
            }
        }
        
        /// <summary>
        /// One insert trigger on patient_encounter maps to the LockedEncounter option.
        /// </summary>
        private void SetLockedEncEvents(Agent a, List<string> list)
        {
            if (list.Contains("Locked_Enc_Ins_tr"))
            {
                a.Options["LockedEncounter"] = "Yes";
                DisableTrigger(a, "patient_encounter", "Locked_Enc_Ins_tr");
            }
        }

        /// <summary>
        /// A single appointment trigger stands for both the scheduling insert and update events, so
        /// both are turned on and the trigger on appointments is disabled.
        /// </summary>
        private void SetApptEvents(Agent a, List<string> list)
        {
            if (list.Contains("tr_ExportSIU"))
            {
                a.Options["SchedulingActivityInsert"] = "Yes";
                a.Options["SchedulingActivityUpdate"] = "Yes";
                DisableTrigger(a, "appointments", "tr_ExportSIU");
            }
        }

        /// <summary>
        /// Separate insert and update triggers, both on patient_medication, each turn on their own
        /// event.
        /// </summary>
        private void SetMedEvents(Agent a, List<string> list)
        {
            if (list.Contains("pat_med_export"))
            {
                a.Options["MedicationInsert"] = "Yes";
                DisableTrigger(a, "patient_medication", "pat_med_export");
            }
            if (list.Contains("pat_med_export_u"))
            {
                a.Options["MedicationUpdate"] = "Yes";
                DisableTrigger(a, "patient_medication", "pat_med_export_u");
            }
        }

        /// <summary>
        /// The generic trigger turns on the insert and update events. The second, site-specific
        /// trigger also turns on consent handling with a fixed consent table and field setting. If
        /// both triggers exist, both are disabled and the consent options stay set.
        /// </summary>
        private void SetImmEvents(Agent a, List<string> list)
        {
            if (list.Contains("imm_export"))
            {
                a.Options["ImmunizationInsert"] = "Yes";
                a.Options["ImmunizationUpdate"] = "Yes";
                DisableTrigger(a, "order_", "imm_export");
            }
            if (list.Contains("imm_export_kootenai"))
            {
                a.Options["ImmunizationInsert"] = "Yes";
                a.Options["ImmunizationUpdate"] = "Yes";
                a.Options["IMM_USE_CONSENT_OPTIONS"] = "Yes";
                a.Options["IMM_CONSENT_FIELD"] = "{[ConsetTableName=iris_sym]}{[ConsentFieldName=iris_consent]}";
                DisableTrigger(a, "order_", "imm_export_kootenai");
            }
        }

        // implemented in DotNet
        public void MigrateExportQueue(Agent a)
        {
            // check trigger presence first
            List<string> triggerList = new List<string>();
            // Converts the export queues. Trigger names are read first. Every shared (non-Local)
            // property in the Events category is then reset to No, so that only events backed by a
            // trigger found here end up on. The switch sets the events by agent type and picks the
            // exp_type list for ng_export. The agent type then routes to the lab order, lab
            // result, locked encounter or generic ng_export migration.
            GetExportTriggers(a, triggerList);

            // reset event options first
            foreach (AgentProperty property in a.PropertyTable.Properties)
            {
                // Local properties are left alone; only shared event settings are reset.
                if (!property.Local && property.Category == "Events")
                {
                    a.PropertyTable[property.Name] = "No";
                }
            }

            string sql = String.Empty;
            // The sql string is an SQL IN list of ng_export exp_type codes that MigrateNGExport
            // appends to its query as-is. Types not listed here, and the locked encounter types,
            // leave it empty, which makes MigrateNGExport return without doing anything.
            switch(a.Information.AgentType)
            {
                case "Demographics TCP/IP Export Agent":
                case "Demographics File Export Agent":
                case "GroupCast TCP/IP Export Agent":
                case "GroupCast File Export Agent":
                case "IDX File Export Agent":
                case "IDX TCP/IP Export Agent":
                case "Maimonides IDX Export Agent":
                case "Medical Manager File Export Agent":
                case "Medical Manager TCP/IP Export Agent":
                case "Medic TCP/IP Import Agent":
                case "Medic File Import Agent":
                case "MillBrook File Export Agent":
                case "MillBrook TCP/IP Export Agent":
                case "Misys File Export Agent":
                case "Misys TCP/IP Export Agent":
                case "UnitedHealth TCP/IP Export Agent":
                case "UnitedHealth File Export Agent":
                case "Hosted Interfaces Demographics Export Agent":
                    SetDemoEvents(a, triggerList);
                    // Demographic codes. The combined demographics and appointment case below uses
                    // the same list but with SCD in place of MRK.
                    sql = "('PER', 'PAT', 'ENC', 'SVC', 'MRG', 'CVG', 'PLN', 'PRV', 'PRC','ICD','LOC', 'MOD', 'MST', 'ZIP', 'EMP', 'MRK')";
                    break;
                case "Dictaphone Marker File Export Agent":
                case "Dictaphone Marker TCP/IP Export Agent":
                    SetDictaPhoneEvents(a, triggerList);
                    // Marker agents migrate only MRK rows, which GetExportType maps to encounter
                    // events.
                    sql = "('MRK')";
                    break;
                case "EPM Appointment TCP/IP Export Agent":
                case "EPM Appointment File Export Agent":
                    SetApptEvents(a, triggerList);
                    sql = "('SCD')";
                    break;
                case "Demographics and EPM Appointment TCP/IP Export Agent":
                case "Demographics and EPM Appointment File Export Agent":
                    SetDemoEvents(a, triggerList);
                    SetApptEvents(a, triggerList);
                    sql = "('PER', 'PAT', 'ENC', 'SVC', 'MRG', 'CVG', 'PLN', 'PRV', 'PRC','ICD','LOC', 'MOD', 'MST', 'ZIP', 'EMP', 'SCD')";
                    break;
                case "Medication File Export Agent":
                case "Medication TCP/IP Export Agent":
                    SetMedEvents(a, triggerList);
                    sql = "('MED')";
                    break;
                case "Immunization File Export Agent":
                case "Immunization TCP/IP Export Agent":
                case "Immunization SIIS File Export Agent":
                case "Immunization SIIS TCP/IP Export Agent":
                    SetImmEvents(a, triggerList);
                    sql = "('IMM')";
                    break;
                case "Hosted Interfaces HL7 Locked Encounter TCP/IP Export Agent":
                case "HL7 Locked Encounter TCP/IP Export Agent":
                case "HL7 Locked Encounter File Export Agent":
                    SetLockedEncEvents(a, triggerList);
                    // No exp_type list is set here: locked encounter rows come from
                    // intrf_export_queue through MigrateLockedEncounter instead.
                    break;
                case "Vital Signs TCP/IP Export Agent":
                case "Vital Signs File Export Agent":
                    SetVitalSignsEvents(a, triggerList);
                    sql = "('VIT')";
                    break;
            }

            // paceart event
            SetPaceArtEvents(a, triggerList);

            // clinical export
            if (a.Information.AgentType == "Lab TCP/IP Export Agent" ||
                a.Information.AgentType == "Lab File Export Agent" ||
                a.Information.AgentType == "LabCorp File Export Agent" ||
                a.Information.AgentType == "LabCorp TCP/IP Export Agent" ||
                a.Information.AgentType == "Quest Lab File Export Agent" ||
                a.Information.AgentType == "Quest Lab TCP/IP Export Agent" ||
                a.Information.AgentType == "Quest Web Service Export Agent" ||
                a.Information.AgentType == "Maimonides Lab Export Agent" 
                )
            {
                // Lab order agents never reach MigrateNGExport, so their empty sql is never used.
                MigrateLabOrderExportQueue(a);
            }
            else if (a.Information.AgentType == "Lab File Results Export Agent" ||
                     a.Information.AgentType == "Lab TCP/IP Results Export Agent")
            {
                MigrateLabResultExportQueue(a);
            }
            else if (a.Information.AgentType == "HL7 Locked Encounter TCP/IP Export Agent" ||
                     a.Information.AgentType == "Hosted Interfaces HL7 Locked Encounter TCP/IP Export Agent" ||
                     a.Information.AgentType == "HL7 Locked Encounter File Export Agent")
            {
                MigrateLockedEncounter(a);
            }
            else
            {   // generic migration
                // Every other export type goes here, including types whose list stayed empty.
                MigrateNGExport(a, sql);
            }
        }

        /// <summary>
        /// Moves unsent lab result rows into the interface queue through the
        /// ng_add_lab_results_to_intrf_q stored procedure. Unsent means sent_to_lab 'N',
        /// retries_left null and exp_type 'Result'. An order already in intrf_queue for this agent
        /// is skipped, so a rerun does not queue it twice. An order with no lab_nor row is also
        /// skipped. One client serves the whole loop.
        /// </summary>
        private void MigrateLabResultExportQueue(Agent a)
        {
            WriteMessage("Upgrading 5.5 Lab result export records.");

            int fail = 0;
            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                SmartDataTable sdt = new SmartDataTable("select * from lab_export_queue where sent_to_lab='N' and retries_left is null and exp_type='Result'", client);

                for (int i = 0; i < sdt.Count; i++)
                {
                    if (stop) break;

                    int cnt = client.ExecuteSmartValue("select count(*) from intrf_queue where agent_name=@agentName and order_num =@orderNum",
                        new SmartParam("@agentName", a.Information.Name), new SmartParam("@orderNum", sdt[i]["order_num"].GetSysGuid())).GetInt32Safe();
                    
                    // skip if any records has been created
                    if (cnt > 0) continue;

                    
                    SmartDataTable sdt1 = new SmartDataTable("select * from lab_nor where order_num=@orderNum", client,
                            new SmartParam("@orderNum", sdt[i]["order_num"].GetSysGuid()));
                    // Only the first lab_nor row for the order is used.
                    if (sdt1.Count <= 0) continue;

                    List<SmartParam> list = new List<SmartParam>();

                    try
                    {
                        FillLabExportParams(sdt1[0], list);
                        
                        // "Deleted" selects the deleted event; any other action value is treated
                        // as signed off.
                        if (sdt[i]["exp_action"].GetString() == "Deleted")
                            list.Add(new SmartParam("event", "LabResultsDeleted"));
                        else
                            list.Add(new SmartParam("event", "LabResultsSignedOff"));

                        // A failing call is caught for this row only, logged and counted, so one
                        // bad order does not stop the rest.
                        client.ExecuteStoredProcedure("ng_add_lab_results_to_intrf_q", list.ToArray());
                    }
                    catch (Exception exc)
                    {
                        WriteMessage(String.Format("Unable to upgrade lab result record for order number({0}).", sdt[i]["order_num"].GetString()));
                        WriteLogMessage(exc.Message);
                        fail++;
                    }
                }

                WriteMessage(String.Format("Total lab result records upgraded {0}, failed {1} for agent \"{2}\".", (sdt.Count - fail), fail, a.Information.Name));
            }
        }

        /// <summary>
        /// Same flow as the lab result migration, but for lab orders. The agent's
        /// External_System_Name is first resolved to an external_system_id. Only queue rows whose
        /// lab_id equals that id are migrated, through ng_add_lab_order_to_intrf_q.
        /// </summary>
        private void MigrateLabOrderExportQueue(Agent a)
        {
            WriteMessage("Upgrading 5.5 Lab order export records.");

            int fail = 0;
            string external_system_id = string.Empty;

            string external_system = a.PropertyTable["External_System_Name"].ToString();

            using (DatabaseClient clientTemp = CreateDBClient(a.Information.Database))
            {
                external_system_id = clientTemp.ExecuteSmartValue("SELECT external_system_id FROM external_system WHERE external_system_name = @externalSystemName",
                    new SmartParam("@externalSystemName", external_system)).GetString();

                // A missing external system throws. StartThread catches the exception, which ends
                // the whole run, not just this agent.
                if (string.IsNullOrEmpty(external_system_id))
                {
                    string msg = string.Format("External System Name '{0}' does not exist in external_system table.", external_system);
                    throw new Exception(msg);
                }
            }

            // A second client is opened for the queue work after the lookup client has been
            // disposed.
            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                SmartDataTable sdt = new SmartDataTable("select * from lab_export_queue where sent_to_lab='N' and retries_left is null and lab_id = @externalSystemID", client,
                    new SmartParam("@externalSystemID", external_system_id));

                for (int i = 0; i < sdt.Count; i++)
                {
                    if (stop) break;

                    int cnt = client.ExecuteSmartValue("select count(*) from intrf_queue where agent_name=@agentName and order_num =@orderNum",
                        new SmartParam("@agentName", a.Information.Name), new SmartParam("@orderNum", sdt[i]["order_num"].GetSysGuid())).GetInt32Safe();
                    
                    // skip if any records has been created
                    if (cnt > 0) continue;

                    SmartDataTable sdt1 = new SmartDataTable("select * from lab_nor where order_num=@orderNum", client,
                            new SmartParam("@orderNum", sdt[i]["order_num"].GetSysGuid()));
                    if (sdt1.Count <= 0) continue;

                    List<SmartParam> list = new List<SmartParam>();

                    try
                    {
                        FillLabExportParams(sdt1[0], list);
                        client.ExecuteStoredProcedure("ng_add_lab_order_to_intrf_q", list.ToArray());
                    }
                    catch (Exception exc)
                    {
                        WriteMessage(String.Format("Unable to upgrade lab record for order number({0}).", sdt[i]["order_num"].GetString()));
                        WriteLogMessage(exc.Message);
                        fail++;
                    }
                }

                WriteMessage(String.Format("Total lab order records upgraded {0}, failed {1} for agent \"{2}\".", (sdt.Count - fail), fail, a.Information.Name));
            }
        }

        /// <summary>
        /// Queues this agent's unexported locked encounter rows as LOCKENCPENDING under this agent,
        /// skipping encounters already queued for it.
        /// </summary>
        private void MigrateLockedEncounter(Agent a)
        {
            WriteMessage("Upgrading 5.5 Locked Encounter records.");

            int fail = 0;
            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                // Only unexported rows whose export_agent_name is this agent's name are read.
                SmartDataTable sdt = new SmartDataTable("select * from intrf_export_queue where is_exported_ind='N' and export_agent_name=@agentName", client,
                    new SmartParam("@agentName", a.Information.Name));

                for (int i = 0; i < sdt.Count; i++)
                {
                    if (stop) break;

                    try
                    {
                        // Rows are keyed by enc_id. If intrf_queue already holds a row for this
                        // agent and encounter, the row is skipped, so a rerun adds nothing twice.
                        int cnt = client.ExecuteSmartValue("select count(*) from intrf_queue where agent_name=@agentName and enc_id =@encID",
                            new SmartParam("@agentName", a.Information.Name), new SmartParam("@encID", sdt[i]["enc_id"].GetSysGuid())).GetInt32Safe();
                        //  no update needed
                        if (cnt > 0) continue;

                        // New rows start in state LOCKENCPENDING with type LockedEncounter. They
                        // copy enterprise, practice, person, encounter and both user columns from
                        // the source row, and newid() creates the queue id on the server.
                        client.ExecuteNonQuery("insert into intrf_queue " +
                            "(queue_id, enterprise_id, practice_id, agent_name, agent_type, state, type, person_id, enc_id, created_by, modified_by) " +
                            "values (newid(), @enterpriseID, @practiceID, @agentName, @agentType, 'LOCKENCPENDING', @type, @personID, @encID, @createdBy, @modifiedBy)",
                            new SmartParam("@enterpriseID", sdt[i]["enterprise_id"].GetString()),
                            new SmartParam("@practiceID", sdt[i]["practice_id"].GetString()),
                            new SmartParam("@agentName", a.Information.Name),
                            new SmartParam("@agentType", a.Information.AgentType),
                            new SmartParam("@type", "LockedEncounter"),
                            new SmartParam("@personID", sdt[i]["person_id"].GetSysGuid()),
                            new SmartParam("@encID", sdt[i]["enc_id"].GetSysGuid()),
                            new SmartParam("@createdBy", sdt[i]["created_by"].GetInt32Safe()),
                            new SmartParam("@modifiedBy", sdt[i]["modified_by"].GetInt32Safe()));
                    }
                    catch (Exception exc)
                    {
                        WriteMessage(String.Format("Unable to upgrade locked encounter record for enounter ID({0}).", sdt[i]["enc_id"].GetString()));
                        WriteLogMessage(exc.Message);
                        fail++;
                    }
                }

                WriteMessage(String.Format("Total locked encounter records upgraded {0}, failed {1} for agent \"{2}\".", (sdt.Count - fail), fail, a.Information.Name));
            }
        }

        /// <summary>
        /// Appends the stored procedure arguments taken from one lab_nor row. The two output
        /// parameters come first: queue_id as Guid and po_result_message as string. Then come the
        /// inputs, with user_id taken from the row's modified_by. The names carry no @ prefix,
        /// unlike the inline queries. The caller may add more parameters afterwards, as the result
        /// migration does with event.
        /// </summary>
        private void FillLabExportParams(SmartRow lab, List<SmartParam> labParams)
        {
            labParams.Add(new SmartParam("queue_id", typeof(Guid), ParameterDirection.Output));
            labParams.Add(new SmartParam("po_result_message", typeof(string), ParameterDirection.Output));
            labParams.Add(new SmartParam("enterprise_id", lab["enterprise_id"].GetString()));
            labParams.Add(new SmartParam("practice_id", lab["practice_id"].GetString()));
            labParams.Add(new SmartParam("person_id", lab["person_id"].GetSysGuid()));
            labParams.Add(new SmartParam("order_num", lab["order_num"].GetSysGuid()));
            labParams.Add(new SmartParam("enc_id", lab["enc_id"].GetSysGuid()));
            labParams.Add(new SmartParam("lab_id", lab["lab_id"].GetString()));
            labParams.Add(new SmartParam("user_id", lab["modified_by"].GetString()));
        }

        /// <summary>
        /// Generic ng_export migration. The agent's last_exp_id in intrf_interface_ids is the
        /// starting point: only ng_export rows with a higher exp_id and an exp_type in exportType
        /// are read. A last_exp_id of zero or none skips the whole migration with a log line. Each
        /// row is then checked and filled in by its type, and inserted into intrf_queue in state
        /// NEW.
        /// </summary>
        private void MigrateNGExport(Agent a, string exportType)
        {
            // An empty type list means nothing is migrated for this agent type.
            if (a == null || String.IsNullOrEmpty(exportType)) return;
            
            WriteMessage("Upgrading 5.5 ng_export records");

            int fail = 0;
            SmartDataTable sdt = null;
            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                string sql = "select last_exp_id from intrf_interface_ids where interface_name=@agentName";
                // Example: a last_exp_id of 1200 with exportType "('MED')" reads the MED rows
                // numbered 1201 and up. CheckInterfaceIDs writes 0 for an agent that had no row,
                // so such an agent stops here.
                int lastExpID = client.ExecuteSmartValue(sql, new SmartParam("@agentName", a.Information.Name)).GetInt32Safe();

                if (lastExpID == 0)
                {
                    WriteLogMessage(String.Format("No ng_export migration for {0} with 0 or null last export ID. ", a.Information.Name));
                    return;
                }
                
                sql = "select * from ng_export where exp_id > @lastExpID and exp_type in " + exportType;
                // The reading client is disposed right after the table is filled. The loop below
                // uses only the loaded rows, plus a fresh client for each lookup and each insert.
                sdt = new SmartDataTable(sql, client, new SmartParam("@lastExpID", lastExpID));
            }

            if (sdt == null) return;
            for (int i = 0; i < sdt.Count; i++)
            {
                if (stop) break;

                // Per-row defaults. Person and encounter come from the row and may be replaced
                // below; the clinical id, master file id and marker start empty.
                Guid procedureID = Guid.Empty;
                string providerID = string.Empty;
                string enterpriseID = sdt[i]["enterprise_id"].GetString();
                string practiceID = sdt[i]["practice_id"].GetString();
                // When set to true below, the row is counted as failed and is not inserted.
                bool isPersonValid = false;
                Guid personID = sdt[i]["person_id"].GetSysGuid();
                Guid encID = sdt[i]["enc_id"].GetSysGuid();
                string marker = string.Empty;

                switch (sdt[i]["exp_type"].GetString())
                {
                    // PER rows need a person id that is not empty and that exists in person, and
                    // the empty-id check comes first. A missing enterprise id is looked up from
                    // the person, even for a rejected row.
                    case "PER":
                        // skip demographics update record with empty person ID (new patient update in 5.5)
                        if (sdt[i]["person_id"].GetSysGuid() == Guid.Empty)
                        {
                            WriteMessage(String.Format("Unable to upgrade demographics ng_export record for export ID({0}) with empty person ID.",
                                sdt[i]["exp_id"].GetString()));
                            fail++;
                            isPersonValid = true;
                        }
                        else if (!ValidatePerson(a, sdt[i]["person_id"].GetSysGuid()))
                        {
                            WriteMessage(String.Format("Unable to upgrade demographics ng_export record for export ID({0}) with invalid person ID.",
                                sdt[i]["exp_id"].GetString()));
                            fail++;
                            isPersonValid = true;
                        }
                        if (String.IsNullOrEmpty(sdt[i]["enterprise_id"].GetString()))
                            enterpriseID = GetEnterpriseID(a, sdt[i]["person_id"].GetSysGuid());
                        break;
                    // ENC rows need an encounter id and an existing person. When either the
                    // enterprise or the practice column is empty, both values are taken from
                    // patient_encounter.
                    case "ENC":
                        if (sdt[i]["enc_id"].GetSysGuid() == Guid.Empty)
                        {
                            WriteMessage(String.Format("Unable to upgrade encounter ng_export record for export ID({0}) with empty encounter ID.",
                                sdt[i]["exp_id"].GetString()));
                            fail++;
                            isPersonValid = true;
                        }
                        else if (!ValidatePerson(a, sdt[i]["person_id"].GetSysGuid()))
                        {
                            WriteMessage(String.Format("Unable to upgrade encounter ng_export record for export ID({0}) with invalid person ID.",
                                sdt[i]["exp_id"].GetString()));
                            fail++;
                            isPersonValid = true;
                        }
                        else if (String.IsNullOrEmpty(sdt[i]["enterprise_id"].GetString()) || String.IsNullOrEmpty(sdt[i]["practice_id"].GetString()))
                            GetEnterprisePracticeIDs(a, sdt[i]["enc_id"].GetSysGuid(), ref enterpriseID, ref practiceID);
                        break;
                    // Marker rows carry their marker in uniq_id, which goes into the parameters
                    // column. GetExportType maps these rows to encounter events.
                    case "MRK":
                            marker = sdt[i]["uniq_id"].GetString();
                        break;
                    // For procedure rows, uniq_id is the patient_procedure key. Person and
                    // encounter come from that procedure when exactly one row matches. The row
                    // fails, with no message, if either is still empty afterwards. The same
                    // uniq_id becomes the clinical id.
                    case "SVC":
                        // procedure uniq id
                        if (sdt[i]["uniq_id"].GetSysGuid() != Guid.Empty)
                            GetPersonEncIDs(a, sdt[i]["uniq_id"].GetSysGuid(), ref personID, ref encID);
                        if (personID == Guid.Empty || encID == Guid.Empty)
                        {
                            fail++;
                            isPersonValid = true;
                        }
                        if (sdt[i]["uniq_id"].IsGUID) procedureID = sdt[i]["uniq_id"].GetSysGuid();
                        break;
                    // For master-file codes, provider_id becomes the master file id, or uniq_id
                    // when provider_id is null. For example, a PRV row with a null provider_id and
                    // a set uniq_id uses the uniq_id text.
                    case "PLN":
                    case "PRV":
                    case "PRC":
                    case "ICD":
                    case "LOC":
                    case "MOD":
                    case "MST":
                    case "ZIP":
                    case "EMP":
                        if (!sdt[i]["provider_id"].IsNull) providerID = sdt[i]["provider_id"].GetString();
                        else if (!sdt[i]["uniq_id"].IsNull) providerID = sdt[i]["uniq_id"].GetString();
                        break;
                    // Any other code, such as MRG, MED, IMM, VIT or SCD, takes procedure_id as the
                    // clinical id when it holds a GUID, and otherwise uniq_id when that holds one.
                    default:
                        if (sdt[i]["procedure_id"].IsGUID) procedureID = sdt[i]["procedure_id"].GetSysGuid();
                        else if (sdt[i]["uniq_id"].IsGUID) procedureID = sdt[i]["uniq_id"].GetSysGuid();
                        break;
                }

                // Rows not rejected above are inserted. Errors inside the try are counted as
                // failures as well.
                if (!isPersonValid)
                {
                    // if practice is empty and the record is PER, use the account default practice id.
                    // there is no effect for enterprise id. the ng_get_practice_id_from_export_queue_enterprise_id
                    // stored procedure only care about practice id or pracite xref existence.
                    if (String.IsNullOrEmpty(sdt[i]["practice_id"].GetString()) &&
                        sdt[i]["exp_type"].GetString() != "PER")
                    {
                        practiceID = a.PropertyTable["Practice_Id"].ToString();
                    }

                    // The enterprise is then derived from whichever practice id was chosen.
                    if (String.IsNullOrEmpty(sdt[i]["enterprise_id"].GetString()))
                        enterpriseID = GetEnterpriseID(a, practiceID);

                    try
                    {
                        using (DatabaseClient client = CreateDBClient(a.Information.Database))
                        {
                            // A Guid.Empty value is sent as a typed DBNull parameter, so
                            // person_id, enc_id and clinical_id are stored as NULL in that case.
                            SmartParam clinicalID = procedureID == Guid.Empty
                                                    ? new SmartParam("@clinicalID", DBNull.Value, typeof(Guid), ParameterDirection.Input)
                                                    : new SmartParam("@clinicalID", procedureID);
                            SmartParam personIDParam = personID == Guid.Empty
                                                        ? new SmartParam("@personID", DBNull.Value, typeof(Guid), ParameterDirection.Input)
                                                        : new SmartParam("@personID", personID);
                            SmartParam encIDParam = encID == Guid.Empty
                                                    ? new SmartParam("@encID", DBNull.Value, typeof(Guid), ParameterDirection.Input)
                                                    : new SmartParam("@encID", encID);
                            // The queue type comes from GetExportType. Both created_by and
                            // modified_by take the source row's created_by. master_file_id and
                            // parameters receive the provider id and the marker text, each empty
                            // when not set above.
                            client.ExecuteNonQuery("insert into intrf_queue " +
                                "(queue_id, enterprise_id, practice_id, agent_name, agent_type, state, type, person_id, enc_id, created_by, modified_by, clinical_id, master_file_id, parameters) " +
                                "values" +
                                "(newid(), @enterpriseID, @practiceID, @agentName, @agentType, 'NEW', @type, @personID, @encID, @createdBy, @modifiedBy, @clinicalID, @masterFileID, @marker)",
                                new SmartParam("@enterpriseID", enterpriseID),
                                new SmartParam("@practiceID", practiceID),
                                new SmartParam("@agentName", a.Information.Name),
                                new SmartParam("@agentType", a.Information.AgentType),
                                new SmartParam("@type", GetExportType(sdt[i]["exp_type"].GetString(), sdt[i]["exp_action"].GetString())),
                                personIDParam,
                                encIDParam,
                                new SmartParam("@createdBy", sdt[i]["created_by"].GetInt32Safe()),
                                new SmartParam("@modifiedBy", sdt[i]["created_by"].GetInt32Safe()),
                                clinicalID,
                                new SmartParam("@masterFileID",providerID),
                                new SmartParam("@marker", marker));
                        }
                    }
                    catch (Exception exc)
                    {
                        WriteMessage(String.Format("Unable to upgrade ng_export record for export ID({0}).", sdt[i]["exp_id"].GetString()));
                        WriteLogMessage(exc.Message);
                        fail++;
                    }
                }
            }

            WriteMessage(String.Format("Total ng_export records upgraded {0}, failed {1} for agent \"{2}\".", (sdt.Count - fail), fail, a.Information.Name));
        }

        /// <summary>
        /// True only for a non-empty id that has a row in person.
        /// </summary>
        private bool ValidatePerson(Agent a, Guid personID)
        {
            if (personID == Guid.Empty) return false;

            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                SmartDataTable sdt = new SmartDataTable("SELECT person_nbr FROM person WHERE person_id = @personID", client,
                                        new SmartParam("@personID", personID));
                if (sdt.Count > 0) return true;
            }

            return false;
        }

        /// <summary>
        /// Looks up the procedure's person and encounter. The ref values change only when exactly
        /// one patient_procedure row matches; otherwise the caller keeps the ids it passed in.
        /// </summary>
        private void GetPersonEncIDs(Agent a, Guid uniqID, ref Guid personID, ref Guid encID)
        {
            if (uniqID == Guid.Empty) return;

            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                SmartDataTable sdt = new SmartDataTable("SELECT person_id, enc_id FROM patient_procedure WHERE uniq_id = @uniqID", client,
                                        new SmartParam("@uniqID", uniqID));
                if (sdt.Count == 1)
                {
                    personID = sdt[0]["person_id"].GetSysGuid();
                    encID = sdt[0]["enc_id"].GetSysGuid();
                }
            }
            
        }

        /// <summary>
        /// Uses the same single-match rule, reading enterprise and practice from patient_encounter.
        /// </summary>
        private void GetEnterprisePracticeIDs(Agent a, Guid encID, ref string enterpriseID, ref string practiceID)
        {
            if (encID == Guid.Empty) return;

            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                SmartDataTable sdt = new SmartDataTable("SELECT enterprise_id, practice_id FROM patient_encounter WHERE enc_id = @encID", client,
                                        new SmartParam("@encID", encID));
                if (sdt.Count == 1)
                {
                    enterpriseID = sdt[0]["enterprise_id"].GetString();
                    practiceID = sdt[0]["practice_id"].GetString();
                }
            }
        }

        /// <summary>
        /// Returns the enterprise of a practice, read as text from the scalar result.
        /// </summary>
        private string GetEnterpriseID(Agent a, string practiceID)
        {
            string enterpriseID;

            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                enterpriseID = client.ExecuteSmartValue("SELECT enterprise_id FROM practice WHERE practice_id = @practiceID", 
                                    new SmartParam("@practiceID", practiceID)).GetString();
            }

            return enterpriseID;
        }

        /// <summary>
        /// Returns the enterprise of a person, read the same way as the practice overload.
        /// </summary>
        private string GetEnterpriseID(Agent a, Guid personID)
        {
            string enterpriseID;

            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                enterpriseID = client.ExecuteSmartValue("SELECT enterprise_id FROM person WHERE person_id = @personID", 
                                    new SmartParam("@personID", personID)).GetString();
            }

            return enterpriseID;
        }

        /// <summary>
        /// Maps an ng_export code and action to an intrf_queue type. "I" always means insert. For
        /// SVC and MED, "U" means update and anything else delete; for example ("SVC", "D") gives
        /// "ProcedureDelete". For the other two-event codes, anything but "I" is an update. MRG
        /// always gives PersonMerge, MRK shares the encounter events, and XPR or any unmapped code
        /// gives an empty string.
        /// </summary>
        private string GetExportType(string expType, string expAction)
        {
            switch (expType)
            {
                case "PER":
                    if (expAction == "I")
                        return "DemographicsInsert";
                    else
                        return "DemographicsUpdate";
                case "ENC":
                case "MRK":
                    if (expAction == "I")
                        return "EncounterInsert";
                    else
                        return "EncounterUpdate";
                case "SVC":
                    if (expAction == "I")
                        return "ProcedureInsert";
                    else if (expAction == "U")
                        return "ProcedureUpdate";
                    else
                        return "ProcedureDelete";
                case "MRG":
                    return "PersonMerge";
                case "IMM":
                    if (expAction == "I")
                        return "ImmunizationInsert";
                    else
                        return "ImmunizationUpdate";
                case "VIT":
                    if (expAction == "I")
                        return "VitalSignInsert";
                    else
                        return "VitalSignUpdate";
                case "PRV":
                    if (expAction == "I")
                        return "ProviderInsert";
                    else
                        return "ProviderUpdate";
                case "PRC":
                    if (expAction == "I")
                        return "ProcedureCodeInsert";
                    else
                        return "ProcedureCodeUpdate";
                case "ICD":
                    if (expAction == "I")
                        return "DiagnosisInsert";
                    else
                        return "DiagnosisUpdate";
                case "LOC":
                    if (expAction == "I")
                        return "LocationInsert";
                    else
                        return "LocationUpdate";
                case "MOD":
                    if (expAction == "I")
                        return "ModifierInsert";
                    else
                        return "ModifierUpdate";
                case "MED":
                    if (expAction == "I")
                        return "MedicationInsert";
                    else if (expAction == "U")
                        return "MedicationUpdate";
                    else
                        return "MedicationDelete";
                case "SCD":
                    if (expAction == "I")
                        return "SchedulingActivityInsert";
                    else
                        return "SchedulingActivityUpdate";
                case "ZIP":
                    if (expAction == "I")
                        return "ZipCodeInsert";
                    else
                        return "ZipCodeUpdate";
                case "EMP":
                    if (expAction == "I")
                        return "EmployerInsert";
                    else
                        return "EmployerUpdate";
                case "PLN":
                    if (expAction == "I")
                        return "PayerInsert";
                    else
                        return "PayerUpdate";
                case "XPR":
                default:
                    return "";
            }
        }

        /// <summary>
        /// Rewrites options shared by import and export agents. The provider ID flags are folded
        /// into one Provider_ID_Option by precedence: Use_Provider_Xref, then NPI, then UPIN, and
        /// otherwise the provider GUID. For example, Xref "No" with NPI "Yes" gives "{[National
        /// Provider ID]}".
        /// </summary>
        private void ConvertGeneralOption(Agent a)
        {
            #region Use_Provider_Xref
            // no use, but there may be customer scripts modified.
            // replace it with "Provider_ID_Option"
            if (a.PropertyTable.Hashtable.Contains("Use_Provider_Xref"))
            {
                WriteLogMessage("Replacing \"Use_Provider_Xref\", \"Use_NPI_As_Provider_Id\" and \"Use_Upin_As_Provider_Id\"  with \"Provider_ID_Option\".");
                if (a.PropertyTable["Use_Provider_Xref"].ToString() == "Yes")
                    a.PropertyTable["Provider_ID_Option"] = "{[External Provider ID]}";
                else if (a.PropertyTable["Use_NPI_As_Provider_Id"].ToString() == "Yes")
                    a.PropertyTable["Provider_ID_Option"] = "{[National Provider ID]}";
                else if (a.PropertyTable["Use_Upin_As_Provider_Id"].ToString() == "Yes")
                    a.PropertyTable["Provider_ID_Option"] = "{[UPIN]}";
                else
                    a.PropertyTable["Provider_ID_Option"] = "{[Provider GUID]}";
            }
            #endregion

            #region GalraNo_Workflow_Todo_Category
            // Lab import and export types get their workflow to-do category set to Lab; every
            // other type keeps its value.
            if (a.PropertyTable.Hashtable.Contains("GalraNo_Workflow_Todo_Category"))
            {
                if (a.Information.AgentType == "Lab TCP/IP Import Agent" ||
                    a.Information.AgentType == "Hosted Interfaces Lab TCP/IP Import Agent" ||
                    a.Information.AgentType == "Lab File Import Agent" ||
                    a.Information.AgentType == "LabCorp File Import Agent" ||
                    a.Information.AgentType == "LabCorp TCP/IP Import Agent" ||
                    a.Information.AgentType == "Quest Lab File Import Agent" ||
                    a.Information.AgentType == "Quest Lab TCP/IP Import Agent" ||
                    a.Information.AgentType == "Quest Web Service Import Agent" ||
                    a.Information.AgentType == "Maimonides Lab Import Agent" ||
                    a.Information.AgentType == "Lab TCP/IP Export Agent" ||
                    a.Information.AgentType == "Lab File Export Agent" ||
                    a.Information.AgentType == "Lab File Results Export Agent" ||
                    a.Information.AgentType == "Lab TCP/IP Results Export Agent" ||
                    a.Information.AgentType == "LabCorp File Export Agent" ||
                    a.Information.AgentType == "LabCorp TCP/IP Export Agent" ||
                    a.Information.AgentType == "Quest Lab File Export Agent" ||
                    a.Information.AgentType == "Quest Lab TCP/IP Export Agent" ||
                    a.Information.AgentType == "Quest Web Service Export Agent"
                    )
                {
                    WriteLogMessage("Setting \"GalraNo_Workflow_Todo_Category\" to \"Lab\".");
                    a.PropertyTable["GalraNo_Workflow_Todo_Category"] = "Lab";
                }
            }
            #endregion
        }

        // get processing type(regular, charge or clinical) from Options.xml
        private XmlNode GetAgentProcessingType(string agentType)
        {
            // Returns the first agent element under agents whose type text equals the agent type,
            // or null when none does. ConvertImportOptions reads processingType from the result,
            // so every import agent type must be present in the options document or its conversion
            // throws.
            XmlNodeList list = optionDoc.SelectNodes("//agents/agent");
            
            if (list != null)
                return (from agent in list.Cast<XmlNode>()
                        where agent.SelectSingleNode("type").InnerText == agentType
                        select agent).FirstOrDefault();

            return null;
        }

        /// <summary>
        /// Rewrites import-agent options. The processing type is parsed from the options document
        /// with a case-sensitive Enum.Parse, which throws on an unknown name. It decides which ID
        /// conversion runs and which PV1 encounter xref rules apply below. Each other block runs
        /// only when its legacy key exists, and writes the newer key.
        /// </summary>
        private void ConvertImportOptions(Agent a)
        {
            AgentBehaviorInfo.ProcessingTypeEnum processingType = (AgentBehaviorInfo.ProcessingTypeEnum)Enum.Parse(typeof(AgentBehaviorInfo.ProcessingTypeEnum),
                GetAgentProcessingType(a.Information.AgentType).SelectSingleNode("processingType").InnerText);

            ConvertImportIDOptions(a, processingType);
            
            #region Document_Import_Create_New_Visit
            if (a.PropertyTable.Hashtable.Contains("Document_Import_Create_New_Visit"))
            {
                WriteLogMessage("Replacing \"Document_Import_Create_New_Visit\" with \"USE_EXISTING_ENCOUNTER\".");
                
                // The meaning is inverted: create new visit "Yes" becomes use existing encounter
                // "No", and any other value becomes "Yes". String.Compare is case-sensitive here,
                // so "yes" counts as not Yes.
                a.PropertyTable["USE_EXISTING_ENCOUNTER"] = String.Compare(a.PropertyTable["Document_Import_Create_New_Visit"].ToString(), "Yes") == 0 ? "No" : "Yes";
            }
            #endregion

            #region Archive_Document
            // Only a Yes turns the document xref on; this step never turns it off.
            if (a.PropertyTable.Hashtable.Contains("Archive_Document") && String.Compare(a.PropertyTable["Archive_Document"].ToString(), "Yes") == 0)
            {
                WriteLogMessage("Setting \"Use_Doc_Xref\" to \"Yes\".");
                a.PropertyTable["Use_Doc_Xref"] = "Yes";
            }
            #endregion

            #region Use_Placer_Id
            // not a real search option, but may be used in customer scripts.
            if (a.PropertyTable.Hashtable.Contains("Use_Placer_Id"))
            {
                WriteLogMessage("Replacing \"Use_Placer_Id\" with \"Placer_AppointmentId_EntityId_Options\" and \"Filler_AppointmentId_EntityId_Options\".");
                // Yes takes the placer entity id from the external appointment id and ignores the
                // filler. Any other value does the reverse, and the filler namespace also uses the
                // external id. The placer namespace is ignored in both cases.
                if (String.Compare(a.PropertyTable["Use_Placer_Id"].ToString(), "Yes") == 0)
                {
                    a.PropertyTable["Placer_AppointmentId_EntityId_Options"] = "{[ExternalAppointmentID]}";
                    a.PropertyTable["Filler_AppointmentId_EntityId_Options"] = "{[IgnoreAppointmentID]}";
                }
                else
                {
                    a.PropertyTable["Placer_AppointmentId_EntityId_Options"] = "{[IgnoreAppointmentID]}";
                    a.PropertyTable["Filler_AppointmentId_EntityId_Options"] = "{[ExternalAppointmentID]}";
                    a.PropertyTable["Filler_AppointmentId_NameSpaceId_Options"] = "{[ExternalAppointmentID]}";
                }
                a.PropertyTable["Placer_AppointmentId_NameSpaceId_Options"] = "{[IgnoreAppointmentID]}";
            }
            #endregion

            #region SAVE_PV1_REF_PROV_IN_CHART
            if (a.PropertyTable.Hashtable.Contains("SAVE_PV1_REF_PROV_IN_CHART"))
            {
                WriteLogMessage("Replacing \"SAVE_PV1_REF_PROV_IN_CHART\" with \"Update_Patient_Ref_Provider\".");
                // The value is copied unchanged to the new key.
                a.PropertyTable["Update_Patient_Ref_Provider"] = a.PropertyTable["SAVE_PV1_REF_PROV_IN_CHART"];
            }
            #endregion

            #region X12 setting
            // Only the X12 file import type forces both payer match options to Yes, and only the
            // options that are present.
            if (a.Information.AgentType == "X12 GV File Import Agent")
            {
                if (a.PropertyTable.Hashtable.Contains("Use_Plan_Number_Match_PersonPayer"))
                {
                    WriteLogMessage("Setting \"Use_Plan_Number_Match_PersonPayer\" option to yes for \"X12 GV File Import Agent\".");
                    a.PropertyTable["Use_Plan_Number_Match_PersonPayer"] = "Yes";
                }
                if (a.PropertyTable.Hashtable.Contains("Use_Effective_Date_Match_PersonPayer"))
                {
                    WriteLogMessage("Replacing \"Use_Effective_Date_Match_PersonPayer\" option to yes for \"X12 GV File Import Agent\".");
                    a.PropertyTable["Use_Effective_Date_Match_PersonPayer"] = "Yes";
                }
            }
            #endregion

            #region Dot in Diagnosis
            // Three legacy keys feed Handle_Dot_In_Diagnosis_Code in this order, and later ones
            // overwrite earlier ones. For example, ADD_DOT_TO_DIAGNOSIS_CODE "No" gives
            // "{[LeaveAsIs]}", and a Remove_Dot_From_Diagnosis of "Yes" afterwards changes it to
            // "{[Remove]}".
            if (a.PropertyTable.Hashtable.Contains("ADD_DOT_TO_DIAGNOSIS_CODE"))
            {
                WriteLogMessage("Replacing \"ADD_DOT_TO_DIAGNOSIS_CODE\" with \"Handle_Dot_In_Diagnosis_Code\".");
                a.PropertyTable["Handle_Dot_In_Diagnosis_Code"] = String.Compare(a.PropertyTable["ADD_DOT_TO_DIAGNOSIS_CODE"].ToString(), "Yes") == 0 ? "{[Add]}" : "{[LeaveAsIs]}";
            }
            // x12/ansi diagnosis setting from europe interface
            if (a.PropertyTable.Hashtable.Contains("Add_Dot_To_Diagnosis"))
            {
                WriteLogMessage("Replacing \"Add_Dot_To_Diagnosis\" with \"Handle_Dot_In_Diagnosis_Code\".");
                if (String.Compare(a.PropertyTable["Add_Dot_To_Diagnosis"].ToString(), "Yes") == 0)
                    a.PropertyTable["Handle_Dot_In_Diagnosis_Code"] = "{[Add]}";
            }
            // x12/ansi diagnosis setting from europe interface
            if (a.PropertyTable.Hashtable.Contains("Remove_Dot_From_Diagnosis"))
            {
                WriteLogMessage("Replacing \"Remove_Dot_From_Diagnosis\" with \"Handle_Dot_In_Diagnosis_Code\".");
                if (String.Compare(a.PropertyTable["Remove_Dot_From_Diagnosis"].ToString(), "Yes") == 0)
                    a.PropertyTable["Handle_Dot_In_Diagnosis_Code"] = "{[Remove]}";
            }
            #endregion
            
            #region holding tank
            if (a.PropertyTable.Hashtable.Contains("Move_Message_With_Invalid_Provider_To_HoldingTank"))
            {
                WriteLogMessage("Setting \"Move_Message_With_Invalid_Provider_To_HoldingTank\" to \"No\".");
                // Lab import types get "No"; every other type that has the key gets "Yes".
                if (a.Information.AgentType == "Lab TCP/IP Import Agent" ||
                    a.Information.AgentType == "Hosted Interfaces Lab TCP/IP Import Agent" ||
                    a.Information.AgentType == "Lab File Import Agent" ||
                    a.Information.AgentType == "LabCorp File Import Agent" ||
                    a.Information.AgentType == "LabCorp TCP/IP Import Agent" ||
                    a.Information.AgentType == "Quest Lab File Import Agent" ||
                    a.Information.AgentType == "Quest Lab TCP/IP Import Agent" ||
                    a.Information.AgentType == "Quest Web Service Import Agent" ||
                    a.Information.AgentType == "Maimonides Lab Import Agent")
                    a.PropertyTable["Move_Message_With_Invalid_Provider_To_HoldingTank"] = "No";
                else
                    a.PropertyTable["Move_Message_With_Invalid_Provider_To_HoldingTank"] = "Yes";
            }
            if (a.PropertyTable.Hashtable.Contains("Move_Message_With_Invalid_Location_To_HoldingTank"))
            {
                WriteLogMessage("Setting \"Move_Message_With_Invalid_Location_To_HoldingTank\" to \"No\".");
                // For the location key, only lab import types are changed; every other type keeps
                // its value.
                if (a.Information.AgentType == "Lab TCP/IP Import Agent" ||
                    a.Information.AgentType == "Hosted Interfaces Lab TCP/IP Import Agent" ||
                    a.Information.AgentType == "Lab File Import Agent" ||
                    a.Information.AgentType == "LabCorp File Import Agent" ||
                    a.Information.AgentType == "LabCorp TCP/IP Import Agent" ||
                    a.Information.AgentType == "Quest Lab File Import Agent" ||
                    a.Information.AgentType == "Quest Lab TCP/IP Import Agent" ||
                    a.Information.AgentType == "Quest Web Service Import Agent" ||
                    a.Information.AgentType == "Maimonides Lab Import Agent")
                    a.PropertyTable["Move_Message_With_Invalid_Location_To_HoldingTank"] = "No";
            }
            #endregion

            #region Order_Number mapping options
            // Both legacy keys must exist. With Blank_Placer_Order_Num Yes, in any case, each of
            // the three known sources ignores the placer number in both OBR and ORC. Otherwise the
            // named segment, or both for OBRorORC, uses the internal order number as placer. The
            // filler always becomes the external number, and an unrecognised source leaves all
            // four options unchanged.
            if (a.PropertyTable.Hashtable.Contains("Blank_Placer_Order_Num") &&
                a.PropertyTable.Hashtable.Contains("Get_Order_Num_From"))
            {
                WriteLogMessage("Replacing \"Blank_Placer_Order_Num\" and \"Get_Order_Num_From\" with \"Order Number Mapping Options\".");
                if (String.Compare(a.PropertyTable["Blank_Placer_Order_Num"].ToString(), "Yes", true) == 0)
                {
                    if (a.PropertyTable["Get_Order_Num_From"].ToString() == "{[OBROnly]}" ||
                        a.PropertyTable["Get_Order_Num_From"].ToString() == "{[ORCOnly]}" ||
                        a.PropertyTable["Get_Order_Num_From"].ToString() == "{[OBRorORC]}")
                    {
                        a.PropertyTable["Order_OBR_PlacerOrderNumber_Option"] = "{[IgnoreOrderNumber]}";
                        a.PropertyTable["Order_OBR_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                        a.PropertyTable["Order_ORC_PlacerOrderNumber_Option"] = "{[IgnoreOrderNumber]}";
                        a.PropertyTable["Order_ORC_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                    }
                }
                else
                {
                    if (a.PropertyTable["Get_Order_Num_From"].ToString() == "{[OBROnly]}")
                    {
                        a.PropertyTable["Order_OBR_PlacerOrderNumber_Option"] = "{[GalraNoOrderNumber]}";
                        a.PropertyTable["Order_OBR_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                        a.PropertyTable["Order_ORC_PlacerOrderNumber_Option"] = "{[IgnoreOrderNumber]}";
                        a.PropertyTable["Order_ORC_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                    }
                    else if (a.PropertyTable["Get_Order_Num_From"].ToString() == "{[ORCOnly]}")
                    {
                        a.PropertyTable["Order_OBR_PlacerOrderNumber_Option"] = "{[IgnoreOrderNumber]}";
                        a.PropertyTable["Order_OBR_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                        a.PropertyTable["Order_ORC_PlacerOrderNumber_Option"] = "{[GalraNoOrderNumber]}";
                        a.PropertyTable["Order_ORC_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                    }
                    else if (a.PropertyTable["Get_Order_Num_From"].ToString() == "{[OBRorORC]}")
                    {
                        a.PropertyTable["Order_OBR_PlacerOrderNumber_Option"] = "{[GalraNoOrderNumber]}";
                        a.PropertyTable["Order_OBR_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                        a.PropertyTable["Order_ORC_PlacerOrderNumber_Option"] = "{[GalraNoOrderNumber]}";
                        a.PropertyTable["Order_ORC_FillerOrderNumber_Option"] = "{[ExternalOrderNumber]}";
                    }
                }
            }
            #endregion

            #region archive processed obs/res result
            // Archive is copied only when Move_Processed_ObsRes_File is Yes; otherwise
            // Processed_ObsRes_File_Archive keeps its value.
            if (a.PropertyTable.Hashtable.Contains("Processed_ObsRes_File_Archive"))
            {
                WriteLogMessage("Changing to use \"Processed_ObsRes_File_Archive\" instead of \"Archive\".");
                if (a.PropertyTable["Move_Processed_ObsRes_File"].ToString() == "Yes")
                    a.PropertyTable["Processed_ObsRes_File_Archive"] = a.PropertyTable["Archive"];
            }
            #endregion

            #region Medication Xref ORC-3
            // The filler medication number follows the xref flag, while the placer is always set
            // to the internal medication number option.
            if (a.PropertyTable.Hashtable.Contains("Use_Medication_Xref"))
            {
                WriteLogMessage("Replacing \"Use_Medication_Xref\" with \"Med_ORC_FillerOrderNumber_Option\".");
                a.PropertyTable["Med_ORC_FillerOrderNumber_Option"] = String.Compare(a.PropertyTable["Use_Medication_Xref"].ToString(), "Yes") == 0 ? 
                    "{[ExternalMedicationNumber]}" : "{[IgnoreMedicationNumber]}";
                a.PropertyTable["Med_ORC_PlacerOrderNumber_Option"] = "{[GalraNoMedicationNumber]}";
            }
            #endregion

            #region Setting Encounter_Billable_Ind to No for Lab, PaceArt & some others
            if (a.PropertyTable.Hashtable.Contains("Encounter_Billable_Ind"))
            {
                // The listed lab, document, medication and immunization types, plus the two
                // cardiac data import types, lose billable encounters when the key exists.
                if (a.Information.AgentType == "Lab File Import Agent" ||
                    a.Information.AgentType == "Lab TCP/IP Import Agent" ||
                    a.Information.AgentType == "Hosted Interfaces Lab TCP/IP Import Agent" ||
                    a.Information.AgentType == "LabCorp File Import Agent" ||
                    a.Information.AgentType == "LabCorp TCP/IP Import Agent" ||
                    a.Information.AgentType == "Quest Lab File Import Agent" ||
                    a.Information.AgentType == "Quest Lab TCP/IP Import Agent" ||
                    a.Information.AgentType == "HL7 PaceArt Data Import File" ||
                    a.Information.AgentType == "HL7 PaceArt Data Import TCP/IP" ||
                    a.Information.AgentType == "Document File Import Agent" ||
                    a.Information.AgentType == "Document TCP/IP Import Agent" ||
                    a.Information.AgentType == "Hosted Interfaces Document TCP/IP Import Agent" ||
                    a.Information.AgentType == "Medication File Import Agent" ||
                    a.Information.AgentType == "Medication TCP/IP Export Agent" ||
                    a.Information.AgentType == "Immunization File Import Agent"
                    )
                {
                    WriteLogMessage("Setting \"Encounter_Billable_Ind\" to \"No\".");
                    a.PropertyTable["Encounter_Billable_Ind"] = "No";
                }
            }
            #endregion

            #region adds pv1_19 set 'Ignore' if use encounter check box is non-checked
            // When processing is Regular, PV1-19 always maps to the external encounter id. For the
            // listed lab and document types that are not Regular, it follows Use_Encounter_Xref:
            // Yes gives the external id and anything else Ignore. All other types keep their
            // value.
            if (processingType == AgentBehaviorInfo.ProcessingTypeEnum.Regular)
            {
                if (a.PropertyTable.Hashtable.Contains("PV1_19_Encounter_Xref"))
                {
                    WriteLogMessage("Setting \"PV1_19_Encounter_Xref\" with \"External Encounter ID\".");
                    a.PropertyTable["PV1_19_Encounter_Xref"] = "External Encounter ID";
                }
            }
            else if (a.Information.AgentType == "Lab TCP/IP Import Agent" || 
                     a.Information.AgentType == "Hosted Interfaces Lab TCP/IP Import Agent" || 
                     a.Information.AgentType == "Lab File Import Agent" || 
                     a.Information.AgentType == "LabCorp File Import Agent" ||
                     a.Information.AgentType == "LabCorp TCP/IP Import Agent" ||
                     a.Information.AgentType == "Quest Lab File Import Agent" ||
                     a.Information.AgentType == "Quest Lab TCP/IP Import Agent" ||
                     a.Information.AgentType == "Quest Web Service Import Agent" ||
                     a.Information.AgentType == "Maimonides Lab Import Agent" || 
                     a.Information.AgentType == "Document File Import Agent" ||
                     a.Information.AgentType == "Document TCP/IP Import Agent" ||
                     a.Information.AgentType == "Hosted Interfaces Document TCP/IP Import Agent")
            {
                if (a.PropertyTable.Hashtable.Contains("PV1_19_Encounter_Xref") &&
                    a.PropertyTable.Hashtable.Contains("Use_Encounter_Xref"))
                {
                    if (a.PropertyTable["Use_Encounter_Xref"].ToString() == "Yes")
                    {
                        WriteLogMessage("Setting \"PV1_19_Encounter_Xref\" with \"External Encounter ID\".");
                        a.PropertyTable["PV1_19_Encounter_Xref"] = "External Encounter ID";
                    }
                    else
                    {
                        WriteLogMessage("Setting \"PV1_19_Encounter_Xref\" with \"Ignore\".");
                        a.PropertyTable["PV1_19_Encounter_Xref"] = "Ignore";
                    }
                }
            }
            
            // For Regular agents, Use_Encounter_Xref Yes gives PV1-50 the internal encounter id
            // and anything else the encounter GUID. For lab types the test is reversed: "No" gives
            // the internal id and anything else Ignore. Document types always get the internal id
            // when both keys exist.
            if (processingType == AgentBehaviorInfo.ProcessingTypeEnum.Regular)
            {
                if (a.PropertyTable.Hashtable.Contains("PV1_50_Encounter_Xref"))
                {
                    if (a.PropertyTable.Hashtable.Contains("Use_Encounter_Xref"))
                    {
                        if (a.PropertyTable["Use_Encounter_Xref"].ToString() == "Yes")
                        {
                            WriteLogMessage("Setting \"PV1_50_Encounter_Xref\" with \"Internal Encounter ID\".");
                            a.PropertyTable["PV1_50_Encounter_Xref"] = "Internal Encounter ID";
                        }
                        else
                        {
                            WriteLogMessage("Setting \"PV1_50_Encounter_Xref\" with \"Encounter GUID\".");
                            a.PropertyTable["PV1_50_Encounter_Xref"] = "Encounter GUID";
                        }
                    }
                }
            }
            else if (a.Information.AgentType == "Lab TCP/IP Import Agent" || 
                     a.Information.AgentType == "Hosted Interfaces Lab TCP/IP Import Agent" || 
                     a.Information.AgentType == "Lab File Import Agent" || 
                     a.Information.AgentType == "LabCorp File Import Agent" ||
                     a.Information.AgentType == "LabCorp TCP/IP Import Agent" ||
                     a.Information.AgentType == "Quest Lab File Import Agent" ||
                     a.Information.AgentType == "Quest Lab TCP/IP Import Agent" ||
                     a.Information.AgentType == "Quest Web Service Import Agent" ||
                     a.Information.AgentType == "Maimonides Lab Import Agent")
            {
                if (a.PropertyTable.Hashtable.Contains("PV1_50_Encounter_Xref") &&
                    a.PropertyTable.Hashtable.Contains("Use_Encounter_Xref"))
                {
                    if (a.PropertyTable["Use_Encounter_Xref"].ToString() == "No")
                    {
                        WriteLogMessage("Setting \"PV1_50_Encounter_Xref\" with \"Internal Encounter ID\".");
                        a.PropertyTable["PV1_50_Encounter_Xref"] = "Internal Encounter ID";
                    }
                    else
                    {
                        WriteLogMessage("Setting \"PV1_50_Encounter_Xref\" with \"Ignore\".");
                        a.PropertyTable["PV1_50_Encounter_Xref"] = "Ignore";
                    }
                }
            }
            else if (a.Information.AgentType == "Document File Import Agent" ||
                     a.Information.AgentType == "Document TCP/IP Import Agent" ||
                     a.Information.AgentType == "Hosted Interfaces Document TCP/IP Import Agent")
            {
                if (a.PropertyTable.Hashtable.Contains("PV1_50_Encounter_Xref") &&
                    a.PropertyTable.Hashtable.Contains("Use_Encounter_Xref"))
                {
                    WriteLogMessage("Setting \"PV1_50_Encounter_Xref\" with \"Internal Encounter ID\".");
                    a.PropertyTable["PV1_50_Encounter_Xref"] = "Internal Encounter ID";
                }
            }
            #endregion

            #region employer_id_options
            // Yes gives the external employer id; anything else gives the employer GUID.
            if (a.PropertyTable.Hashtable.Contains("Use_Employer_Xref"))
            {
                WriteLogMessage("Setting \"Use_Employer_Xref\" with \"Employer_ID_Option\".");
                if (String.Compare(a.PropertyTable["Use_Employer_Xref"].ToString(), "Yes") == 0)
                    a.PropertyTable["Employer_ID_Option"] = "External Employer ID";
                else
                    a.PropertyTable["Employer_ID_Option"] = "Employer GUID";
            }
            #endregion
            
            #region orderig provider fields checkboxes setting

            // The ordering provider list is reset to all six fields, and the notify list is
            // cleared.
            if (a.PropertyTable.Hashtable.Contains("Ordering_Provider_Fields"))
            {
                WriteLogMessage("Setting \"Ordering_Provider_Fields\" fields all checked.");
                a.PropertyTable["Ordering_Provider_Fields"] = "{[OBR-16]}{[ORC-12]}{[PV1-7]}{[PV1-8]}{[PV1-9]}{[OBR-28]}";
            }
            if (a.PropertyTable.Hashtable.Contains("Provider_To_Notify_Fields"))
            {
                WriteLogMessage("Setting \"Provider_To_Notify_Fields\" fields all unchecked.");
                a.PropertyTable["Provider_To_Notify_Fields"] = "";
            }
            #endregion
        }

        /// <summary>
        /// Rewrites export-agent options. The ID settings are converted first, followed by the
        /// message segment lists, diagnosis dots, medication ORC numbers, locked encounter message
        /// type, appointment ids, lab encounter and acknowledgement settings, PV1 encounter xrefs
        /// and employer id. The last block reads the registry and returns early when a key or value
        /// is missing, which is why it has to stay at the end.
        /// </summary>
        private void ConvertExportOptions(Agent a)
        {
            ConvertExportIDOptions(a);

            #region add IN2 to HL7 Export Message Types
            // ADT ADTA28
            if (a.PropertyTable.Hashtable.Contains("ADTA28") && !((ArrayList)a.PropertyTable["ADTA28"]).Contains("IN2"))
            {
                // These properties hold ArrayLists of segment names, and IN2 is appended in place.
                // The Contains test keeps a rerun from adding it twice. A property holding any
                // other type throws InvalidCastException at the cast.
                WriteLogMessage("Adding IN2 to \"ADTA28\".");
                ((ArrayList)a.PropertyTable["ADTA28"]).Add("IN2");
            }
            // ADT ADTA31
            if (a.PropertyTable.Hashtable.Contains("ADTA31") && !((ArrayList)a.PropertyTable["ADTA31"]).Contains("IN2"))
            {
                WriteLogMessage("Adding IN2 to \"ADTA31\".");
                ((ArrayList)a.PropertyTable["ADTA31"]).Add("IN2");
            }
            // ADT ADTA04
            if (a.PropertyTable.Hashtable.Contains("ADTA04") && !((ArrayList)a.PropertyTable["ADTA04"]).Contains("IN2"))
            {
                WriteLogMessage("Adding IN2 to \"ADTA04\".");
                ((ArrayList)a.PropertyTable["ADTA04"]).Add("IN2");
            }
            // ADT ADTA08
            if (a.PropertyTable.Hashtable.Contains("ADTA08") && !((ArrayList)a.PropertyTable["ADTA08"]).Contains("IN2"))
            {
                WriteLogMessage("Adding IN2 to \"ADTA08\".");
                ((ArrayList)a.PropertyTable["ADTA08"]).Add("IN2");
            }
            // DFT DFTP03
            if (a.PropertyTable.Hashtable.Contains("DFTP03") && !((ArrayList)a.PropertyTable["DFTP03"]).Contains("IN2"))
            {
                WriteLogMessage("Adding IN2 to \"DFTP03\".");
                ((ArrayList)a.PropertyTable["DFTP03"]).Add("IN2");
            }
            #endregion

            #region Dot in diagnosis
            // Same rule as for imports: Yes gives Add, and anything else gives LeaveAsIs.
            if (a.PropertyTable.Hashtable.Contains("ADD_DOT_TO_DIAGNOSIS_CODE"))
            {
                WriteLogMessage("Replacing \"ADD_DOT_TO_DIAGNOSIS_CODE\" with \"Handle_Dot_In_Diagnosis_Code\".");
                a.PropertyTable["Handle_Dot_In_Diagnosis_Code"] = String.Compare(a.PropertyTable["ADD_DOT_TO_DIAGNOSIS_CODE"].ToString(), "Yes") == 0 ? "{[Add]}" : "{[LeaveAsIs]}";
            }
            #endregion

            #region ORC
            // Med Export ORC Segment
            if (a.PropertyTable.Hashtable.Contains("Use_Medication_Xref"))
            {
                WriteLogMessage("Replacing \"Use_Medication_Xref\" with \"Med_ORC_FillerOrderNumber_Option\".");
                a.PropertyTable["Med_ORC_FillerOrderNumber_Option"] = String.Compare(a.PropertyTable["Use_Medication_Xref"].ToString(), "Yes") == 0 ? 
                    "{[ExternalMedicationNumber]}" : "{[IgnoreMedicationNumber]}";
                a.PropertyTable["Med_ORC_PlacerOrderNumber_Option"] = "{[GalraNoMedicationNumber]}";
            }
            #endregion

            #region Locked encounter export option
            // The value is copied under the new key, and the old key is left in place.
            if (a.PropertyTable.Hashtable.Contains("Locked_Enc_Export_Message_Type"))
            {
                WriteLogMessage("Replacing \"Locked_Enc_Export_Message_Type\" with \"HL7_Locked_Enc_Export_Message_Type\".");
                a.PropertyTable["HL7_Locked_Enc_Export_Message_Type"] = a.PropertyTable["Locked_Enc_Export_Message_Type"];
            }
            #endregion

            #region EPM Schedule
            // Every type containing "EPM Appointment" gets GalraNo appointment IDs in all four
            // slots.
            if (a.Information.AgentType.IndexOf("EPM Appointment") > -1)
            {
                a.PropertyTable["Placer_AppointmentId_EntityId_Options"] = "GalraNoAppointmentID";
                a.PropertyTable["Filler_AppointmentId_EntityId_Options"] = "GalraNoAppointmentID";
                a.PropertyTable["Placer_AppointmentId_NameSpaceId_Options"] = "GalraNoAppointmentID";
                a.PropertyTable["Filler_AppointmentId_NameSpaceId_Options"] = "GalraNoAppointmentID";
            }
            #endregion

            #region Setting encounter export options to "Ignore" for lab export agents
            if (a.PropertyTable.Hashtable.Contains("Export_Billable_Encounter") &&
                a.PropertyTable.Hashtable.Contains("Export_Clinical_Encounter"))
            {
                // Lab export types get both encounter options set to Ignore and both
                // acknowledgement types set to AL. Both encounter keys must exist for this to run.
                if (a.Information.AgentType == "Lab TCP/IP Export Agent" ||
                    a.Information.AgentType == "Lab File Export Agent" ||
                    a.Information.AgentType == "Lab File Results Export Agent" ||
                    a.Information.AgentType == "Lab TCP/IP Results Export Agent" ||
                    a.Information.AgentType == "LabCorp File Export Agent" ||
                    a.Information.AgentType == "LabCorp TCP/IP Export Agent" ||
                    a.Information.AgentType == "Quest Lab File Export Agent" ||
                    a.Information.AgentType == "Quest Lab TCP/IP Export Agent" ||
                    a.Information.AgentType == "Quest Web Service Export Agent"
                    )
                {
                    WriteLogMessage("Setting \"Export_Billable_Encounter\" to \"Ignore\".");
                    a.PropertyTable["Export_Billable_Encounter"] = "Ignore";
                    WriteLogMessage("Setting \"Export_Clinical_Encounter\" to \"Ignore\".");
                    a.PropertyTable["Export_Clinical_Encounter"] = "Ignore";
                    WriteLogMessage("Setting \"ACCEPT_ACK_TYPE\" to \"AL\".");
                    a.PropertyTable["ACCEPT_ACK_TYPE"] = "AL";
                    WriteLogMessage("Setting \"APPLICATION_ACK_TYPE\" to \"AL\".");
                    a.PropertyTable["APPLICATION_ACK_TYPE"] = "AL";
                }
            }
            #endregion

            #region PV1-19 VISIT_NUMBER_XREF
            if (a.PropertyTable.Hashtable.Contains("PV1_19_Encounter_Xref"))
            {
                WriteLogMessage("Setting \"PV1_19_Encounter_Xref\" with \"Internal Encounter ID\".");
                // Every export agent with this key gets the internal encounter id, whatever its
                // previous value.
                a.PropertyTable["PV1_19_Encounter_Xref"] = "Internal Encounter ID";
            }
            #endregion

            #region PV1-50 VISIT_NUMBER_XREF
            if (a.PropertyTable.Hashtable.Contains("PV1_50_Encounter_Xref") &&
                a.PropertyTable.Hashtable.Contains("Use_Encounter_Xref"))
            {
                // Unlike the import rule, Yes maps PV1-50 to the external encounter id and
                // anything else to Ignore.
                if (a.PropertyTable["Use_Encounter_Xref"].ToString() == "Yes")
                {
                    WriteLogMessage("Setting \"PV1_50_Encounter_Xref\" with \"External Encounter ID\".");
                    a.PropertyTable["PV1_50_Encounter_Xref"] = "External Encounter ID";
                }
                else
                {
                    WriteLogMessage("Setting \"PV1_50_Encounter_Xref\" with \"Ignore\".");
                    a.PropertyTable["PV1_50_Encounter_Xref"] = "Ignore";
                }
            }
            #endregion

            #region employer_id_options
            if (a.PropertyTable.Hashtable.Contains("Use_Employer_Xref"))
            {
                WriteLogMessage("Setting \"Use_Employer_Xref\" with \"Employer_ID_Option\".");
                // External id or GUID is chosen only when the MFNZC3 message type is checked and
                // the employer insert trigger exists. Otherwise the internal employer id is used;
                // for example, Yes with no trigger still gives "Internal Employer ID".
                if (String.Compare(a.PropertyTable["Use_Employer_Xref"].ToString(), "Yes") == 0 && IsHL7MessageTypeChecked(a, "MFNZC3") && EmployerTriggerExist(a))
                    a.PropertyTable["Employer_ID_Option"] = "External Employer ID";
                else if (String.Compare(a.PropertyTable["Use_Employer_Xref"].ToString(), "No") == 0 && IsHL7MessageTypeChecked(a, "MFNZC3") && EmployerTriggerExist(a))
                    a.PropertyTable["Employer_ID_Option"] = "Employer GUID";
                else
                    a.PropertyTable["Employer_ID_Option"] = "Internal Employer ID";
            }
            #endregion
              
            #region send person practice
            // Reads an ID value through a chain of subkeys under HKLM\SOFTWARE, and any missing
            // key or value ends the method here.
            RegistryKey HKLM = Microsoft.Win32.Registry.LocalMachine;
            RegistryKey software = HKLM.OpenSubKey("SOFTWARE");
            if(software == null)
                return;
            RegistryKey nghc = software.OpenSubKey("GalraNo Healthcare");
            if (nghc == null)
                return;
            RegistryKey ngci = nghc.OpenSubKey("Client Identifier");
            if (ngci == null)
                return;
            if (ngci.GetValue("ID") == null)
                return;

            string id = ngci.GetValue("ID").ToString();

            // The ID is compared as text with a fixed literal. For any other value, or when the
            // agent lacks the key, Send_Person_Practice is left unchanged.
            if(id == "1053" && a.PropertyTable.Hashtable.Contains("Send_Person_Practice"))
            {
                WriteLogMessage("Set \"Send_Person_Practice\" to \"Yes\" for Example Medical Group.");
                a.PropertyTable["Send_Person_Practice"] = "Yes";  
            }
            #endregion
        }

        /// <summary>
        /// Checks sysobjects for one named insert trigger, so it assumes a SQL Server database.
        /// </summary>
        private bool EmployerTriggerExist(Agent a)
        {
            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                string sql = @"select count(*) from sysobjects where type='tr' and name='Employer_Mstr_Ins_tr'";
                return client.ExecuteSmartValue(sql).GetInt32Safe() > 0 ? true : false;
            }
        }

        //rename agent type names
        private void ConvertLeonAgents(Agent a)
        {
            // Renames the type only. The first match returns, so one call changes at most one type
            // name.
            if (a.Information.AgentType == ".Net Leon Medication TCP/IP Import Agent")
            {
                a.Information.AgentType = "Leon Medication TCP/IP Import Agent";
                return;
            }

            if (a.Information.AgentType == ".Net Leon Medication TCP/IP Export Agent")
            {
                a.Information.AgentType = "Leon Medication TCP/IP Export Agent";
                return;
            }
        }

        private void ConvertPaceArtAgents(Agent a)
        {
            // Maps the two DotNet cardiac data import types to their new type names. Any other
            // type is left unchanged.
            if (a.Information.AgentType == ".Net HL7 Cardiac Data Import TCP/IP")
            {
                a.Information.AgentType = "HL7 PaceArt Data Import TCP/IP";
                return;
            }

            if (a.Information.AgentType == ".Net HL7 Cardiac Data Import File")
            {
                a.Information.AgentType = "HL7 PaceArt Data Import File";
                return;
            }
        }

        /// <summary>
        /// For its two import types, adds cross-reference rows for every device interrogation and
        /// every device not yet referenced. Each row uses the source id as internal, external and
        /// uniq id, with a fixed external_system_id literal. The NOT IN filters mean a rerun adds
        /// only records created since the last run.
        /// </summary>
        private void CreatePaceArtRecords(Agent a)
        {
            if (a.Information.AgentType == "HL7 PaceArt Data Import File" ||
                a.Information.AgentType == "HL7 PaceArt Data Import TCP/IP" )
            {
                using (DatabaseClient client = CreateDBClient(a.Information.Database))
                {
                    client.ExecuteNonQuery(@"insert into intrf_interrogation_xref (external_system_id, internal_rec_id, external_rec_id, created_by, modified_by, uniq_id) 
                                             select 6170, interrogation_id, interrogation_id, created_by, modified_by, interrogation_id from card_deviceinterrogation_ 
                                             where interrogation_id not in (select internal_rec_id from intrf_interrogation_xref)");

                    client.ExecuteNonQuery(@"insert into intrf_cardiacdevice_xref (external_system_id, internal_rec_id, external_rec_id, created_by, modified_by, uniq_id) 
                                             select 6170, device_id, device_id, created_by, modified_by, device_id from card_deviceinformation_ 
                                             where device_id not in (select internal_rec_id from intrf_cardiacdevice_xref) ");
                }
            }
        }

        /// <summary>
        /// Opens a new client for each call, registered under the RosettaUpgrade instance name. A
        /// null database description returns null.
        /// </summary>
        public DatabaseClient CreateDBClient(ConfigManager.DatabaseInfo dbInfo)
        {
            if (dbInfo == null) return null;
            return new DatabaseClient(new InstanceMgr("RosettaUpgrade"), dbInfo.DSN, dbInfo.UserID, dbInfo.Password);
        }

        /// <summary>
        /// Ensures the agent has a row in intrf_interface_ids. A new row gets last_exp_id 0 and a
        /// fresh GUID as uniq_id. MigrateNGExport treats 0 as nothing to migrate, so an agent that
        /// had no row before this run migrates no ng_export rows.
        /// </summary>
        private void CheckInterfaceIDs(Agent a)
        {
            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                int cnt = client.ExecuteSmartValue("select count(*) from intrf_interface_ids where interface_name=@agentName", new SmartParam("@agentName", a.Information.Name)).GetInt32Safe();
                if (cnt < 1)
                {
                    client.ExecuteNonQuery("insert into intrf_interface_ids (interface_name, last_exp_id, agent_type, uniq_id) values(@agentName, 0, @agentType, @agentId)",
                        new SmartParam("@agentName", a.Information.Name), new SmartParam("@agentType", a.Information.AgentType), new SmartParam("@agentId", Guid.NewGuid()));
                }
            }
        }

        /// <summary>
        /// Moves export queue rows from the old agent name to the new one.
        /// </summary>
        private void UpdateLockedEncQueue(Agent a, string oldAgentName, string newAgentName)
        {
            using (DatabaseClient client = CreateDBClient(a.Information.Database))
            {
                client.ExecuteNonQuery("update intrf_export_queue set export_agent_name=@newAgentName where export_agent_name=@oldAgentName ",
                        new SmartParam("@newAgentName", newAgentName), new SmartParam("@oldAgentName", oldAgentName));
            }
        }

		/// <summary>
		/// True when HL7_Messages exists and one of its entries equals msgType, ignoring case. The
		/// foreach casts each entry to string, so a non-string entry throws InvalidCastException.
		/// </summary>
		protected bool IsHL7MessageTypeChecked(Agent a, string msgType)
		{
			if (!a.PropertyTable.Hashtable.Contains("HL7_Messages")) return false;

			ArrayList messageList = (ArrayList)a.PropertyTable["HL7_Messages"];

			foreach(string msg in messageList)
			{
				if(String.Compare(msg, msgType, true) == 0)
					return true;
			}

			return false;
		}

		/// <summary>
		/// Adds a timestamped line to the list box and to the log file. When called from the
		/// worker, it re-invokes itself on the UI thread and waits. Setting SelectedIndex to the
		/// new item's index keeps the latest line selected and in view.
		/// </summary>
		private void WriteMessage(string msg)
		{
			if (listBox1.InvokeRequired)
			{
				WriteMessageCallback d = new WriteMessageCallback(WriteMessage);
				this.Invoke(d, new object[] { msg });
			}
			else
			{
				// The separators are quoted literals, so culture settings cannot change the
				// timestamp layout (year-month-day, 24-hour time, milliseconds).
				string s = "[" + DateTime.Now.ToString("yyyy'-'MM'-'dd HH':'mm':'ss'.'fff") + "] " + msg;
				listBox1.SelectedIndex = listBox1.Items.Add(s);

				Writer.WriteLine(s);
			}
		}

		/// <summary>
		/// Writes to the log file only, on the calling thread, using the same timestamp format as
		/// WriteMessage.
		/// </summary>
		private void WriteLogMessage(string msg)
		{
			Writer.WriteLine("[" + DateTime.Now.ToString("yyyy'-'MM'-'dd HH':'mm':'ss'.'fff") + "] " + msg);
		}
		#endregion

		#region Designer generated code
		/// <summary>
		/// Disposes the designer's components container when disposing, then the base control.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// The agent grid has Name, Type and Status columns, which is why the status is
		/// SubItems[2].
		/// </summary>
		private System.Windows.Forms.ListView listView1;
		private System.Windows.Forms.ColumnHeader colName;
		private System.Windows.Forms.ColumnHeader colType;
		private System.Windows.Forms.ColumnHeader colStatus;
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Holds the progress messages written by WriteMessage.
		/// </summary>
		private System.Windows.Forms.ListBox listBox1;

		/// <summary>
		/// Designer layout: a checkbox list view with label editing above a message list box. A
		/// label edit changes only the row's display text, not the Agent in its Tag.
		/// </summary>
		private void InitializeComponent()
		{
			this.listView1 = new System.Windows.Forms.ListView();
			this.colName = new System.Windows.Forms.ColumnHeader();
			this.colType = new System.Windows.Forms.ColumnHeader();
			this.colStatus = new System.Windows.Forms.ColumnHeader();
			this.listBox1 = new System.Windows.Forms.ListBox();
			this.SuspendLayout();
			// 
			// listView1
			// 
			this.listView1.CheckBoxes = true;
			this.listView1.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.colName,
            this.colType,
            this.colStatus});
			this.listView1.Cursor = System.Windows.Forms.Cursors.Default;
			this.listView1.FullRowSelect = true;
			this.listView1.LabelEdit = true;
			this.listView1.Location = new System.Drawing.Point(0, 0);
			this.listView1.Name = "listView1";
			this.listView1.Size = new System.Drawing.Size(658, 254);
			this.listView1.TabIndex = 5;
			this.listView1.UseCompatibleStateImageBehavior = false;
			this.listView1.View = System.Windows.Forms.View.Details;
			this.listView1.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.listView1_ItemChecked);
			// 
			// colName
			// 
			this.colName.Text = "Name";
			this.colName.Width = 190;
			// 
			// colType
			// 
			this.colType.Text = "Type";
			this.colType.Width = 225;
			// 
			// colStatus
			// 
			this.colStatus.Text = "Status";
			this.colStatus.Width = 235;
			// 
			// listBox1
			// 
			this.listBox1.FormattingEnabled = true;
			this.listBox1.HorizontalScrollbar = true;
			this.listBox1.Location = new System.Drawing.Point(0, 261);
			this.listBox1.Name = "listBox1";
			this.listBox1.Size = new System.Drawing.Size(658, 212);
			this.listBox1.TabIndex = 6;
			// 
			// Migration
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.listBox1);
			this.Controls.Add(this.listView1);
			this.Name = "Migration";
			this.Size = new System.Drawing.Size(661, 478);
			this.ResumeLayout(false);

		}

        #endregion

        #region IDOptions_Converter
        /// <summary>
        /// Rebuilds the patient ID settings of an import agent, but only when both the
        /// cross-reference system key and IDSettings exist. Regular processing uses the
        /// demographics rules, except for the two HL7 charge import types, which use the charge
        /// rules. Any other processing type uses the clinical rules.
        /// </summary>
        private void ConvertImportIDOptions(Agent a, AgentBehaviorInfo.ProcessingTypeEnum processingType)
        {
            if (!a.PropertyTable.Hashtable.Contains("External_System_Name_To_Xref_Patient_Id")) return;
            if (!a.PropertyTable.Hashtable.Contains("IDSettings")) return;

            if (processingType == AgentBehaviorInfo.ProcessingTypeEnum.Regular)
            {
                if (!IsChargeImport(a.Information.AgentType))
                {
                    ConvertDemographicsImportIDOptions(a);  // 2 places -> regular import, charge import
                }
                else
                {
                    ConvertChargeImportIDOptions(a);
                }
            }
            else
            {
                ConvertClinicalImportIDOptions(a);
            }
        }

        /// <summary>
        /// Builds the clinical import ID items. HL7_Version defaults to "2.3", and any other value
        /// takes the 2.5 path. Items are never saved, and matching is decided by GetMatch in field
        /// order PID2, PID3, PID4, so the order of the calls changes the result.
        /// </summary>
        private void ConvertClinicalImportIDOptions(Agent a)
        {
            IDCollection idColl = new IDCollection(a);
            // Clear drops every existing item, so the result depends only on the legacy options
            // read below; Update writes the new list back.
            idColl.Clear();

            // PID location
            string hl7Version = "2.3";
            if (a.PropertyTable.Hashtable.Contains("HL7_Version"))
                hl7Version = a.PropertyTable["HL7_Version"].ToString();
            if (hl7Version == "2.3")
            {
                ConvertClinicalImport23PIDOptions(a, idColl, "PID_Patient_External_Id", "PID2");
                ConvertClinicalImport23PIDOptions(a, idColl, "PID_Patient_Internal_Id", "PID3");
                ConvertClinicalImport23PIDOptions(a, idColl, "PID_Patient_Alternate_Id", "PID4");

                // PID19
                IDItem chartNo = new IDItem(IDType.SSN);
                chartNo.Match = false;
                chartNo.Save = false;
                chartNo.MsgLocation = "PID19";
                // The 2.3 path adds one SSN item at PID19 that is neither matched nor saved.
                idColl.Add(chartNo);
            }
            else
            {
                ConvertClinicalImport25PIDOptions(a, idColl, "PID_Patient_External_Id", "PID2");
                ConvertClinicalImport25PIDOptions(a, idColl, "PID_Patient_Internal_Id", "PID3");
                ConvertClinicalImport25PIDOptions(a, idColl, "PID_Patient_Alternate_Id", "PID4");
            }

            idColl.Update();
        }

        /// <summary>
        /// Converts one PID field for clinical agents on the 2.5 path. The whole option value names
        /// the ID kind, and each item takes its type code from a dedicated property. ExistInIDCol
        /// keeps one item per ID type, so the first PID field that claims a type wins.
        /// </summary>
        private void ConvertClinicalImport25PIDOptions(Agent a, IDCollection idColl, string pidOption, string pidLocation)
        {
            if (!a.PropertyTable.Hashtable.Contains(pidOption)) return;

            switch (a.PropertyTable[pidOption].ToString())
            {
                case "Person_Id":
                    // 5.6 does not has "Person_Id"
                    WriteLogMessage("Unable to convert \"Person_Id\" to new ID option.");
                    break;

                case "Person_Nbr":
                    IDItem chartNo = new IDItem(IDType.ChartNo);
                    chartNo.Match = GetMatch(pidOption, a.PropertyTable[pidOption].ToString(), idColl);
                    chartNo.Save = false;
                    chartNo.MsgLocation = pidLocation;
                    chartNo.TypeCode = a.PropertyTable["GALRANO_ID_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, chartNo.IDType)) idColl.Add(chartNo);
                    break;

                case "External_Person_Id":
                    IDItem extID = new IDItem(IDType.ExternalID);
                    extID.Match = GetMatch(pidOption, a.PropertyTable[pidOption].ToString(), idColl);
                    extID.Save = false;
                    extID.MsgLocation = pidLocation;
                    extID.ExtSystem = a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ?
                                    a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(this.arrOptionTrim) :
                                    a.PropertyTable["External_System_Name"].ToString().Trim(this.arrOptionTrim);
                    extID.TypeCode = a.PropertyTable["EXTERNAL_ID_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, extID.IDType)) idColl.Add(extID);
                    break;
                
                case "Other_Id_Number":
                    IDItem otherID = new IDItem(IDType.OtherId);
                    otherID.Match = GetMatch(pidOption, a.PropertyTable[pidOption].ToString(), idColl);
                    otherID.Save = false;
                    otherID.MsgLocation = pidLocation;
                    otherID.TypeCode = a.PropertyTable["OTHER_ID_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, otherID.IDType)) idColl.Add(otherID);
                    break;

                case "Medical_Record_Number":
                    IDItem medicalNo = new IDItem(IDType.MedicalRecordNumber);
                    medicalNo.Match = GetMatch(pidOption, a.PropertyTable[pidOption].ToString(), idColl);
                    medicalNo.Save = false;
                    medicalNo.MsgLocation = pidLocation;
                    medicalNo.TypeCode = a.PropertyTable["MEDICAL_RECORD_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, medicalNo.IDType)) idColl.Add(medicalNo);
                    break;

                default:
                    break;
            }

            // Each call that finds its option appends another SSN item at PID19 with no duplicate
            // check, so up to three such items can result.
            IDItem chartNo1 = new IDItem(IDType.SSN);
            chartNo1.Match = false;
            chartNo1.Save = false;
            chartNo1.MsgLocation = "PID19";
            idColl.Add(chartNo1);
        }

        /// <summary>
        /// Scans the collection in order for an item of the given type.
        /// </summary>
        private bool ExistInIDCol(IDCollection idColl, IDType idType)
        {
            foreach (IDItem item in idColl)
            {
                if (item.IDType == idType)
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Converts one PID field on the 2.3 path. The option may carry extra parts separated by
        /// ';', and only the first part selects the ID kind; for example "External_Person_Id;x"
        /// selects External_Person_Id. Other_Db_Field has no clinical equivalent, so it is only
        /// logged.
        /// </summary>
        private void ConvertClinicalImport23PIDOptions(Agent a, IDCollection idColl, string pidOption, string pidLocation)
        {
            if (!a.PropertyTable.Hashtable.Contains(pidOption)) return;

            string pidOptionNoType = string.Empty;
            string[] tokens = a.PropertyTable[pidOption].ToString().Split(';');
            if (tokens != null)
                pidOptionNoType = tokens[0];
            else
                pidOptionNoType = a.PropertyTable[pidOption].ToString();

            switch (pidOptionNoType)
            {
                case "Person_Id":
                    // 5.6 does not has "Person_Id"
                    WriteLogMessage("Unable to convert \"Person_Id\" to new ID option.");
                    break;

                case "Person_Nbr":
                    IDItem chartNo = new IDItem(IDType.ChartNo);
                    chartNo.Match = GetMatch(pidOption, pidOptionNoType, idColl);
                    chartNo.Save = false;
                    chartNo.MsgLocation = pidLocation;
                    if (!ExistInIDCol(idColl, chartNo.IDType)) idColl.Add(chartNo);
                    break;

                case "External_Person_Id":
                    IDItem extID = new IDItem(IDType.ExternalID);
                    extID.Match = GetMatch(pidOption, pidOptionNoType, idColl);
                    extID.Save = false;
                    extID.MsgLocation = pidLocation;
                    extID.ExtSystem = a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ?
                                    a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(this.arrOptionTrim) :
                                    a.PropertyTable["External_System_Name"].ToString().Trim(this.arrOptionTrim);
                    if (!ExistInIDCol(idColl, extID.IDType)) idColl.Add(extID);
                    break;

                case "Other_Id_Number":
                    IDItem otherID = new IDItem(IDType.OtherId);
                    otherID.Match = GetMatch(pidOption, pidOptionNoType, idColl);
                    otherID.Save = false;
                    otherID.MsgLocation = pidLocation;
                    if (!ExistInIDCol(idColl, otherID.IDType)) idColl.Add(otherID);
                    break;

                case "Medical_Record_Number":
                    IDItem medicalNo = new IDItem(IDType.MedicalRecordNumber);
                    medicalNo.Match = GetMatch(pidOption, pidOptionNoType, idColl);
                    medicalNo.Save = false;
                    medicalNo.MsgLocation = pidLocation;
                    if (!ExistInIDCol(idColl, medicalNo.IDType)) idColl.Add(medicalNo);
                    break;

                case "Other_Db_Field":
                    WriteLogMessage("Unable to convert \"Other_Db_Field\" for clinical agent.");
                    break;

                default:
                    break;
            }
        }

        /// <summary>
        /// Decides whether a converted item is used for matching; its first argument receives the
        /// option name. From PID_Patient_External_Id, chart and medical record numbers match. From
        /// PID_Patient_Internal_Id, any of four kinds matches, but only if no item already in the
        /// collection matches. Everything else, including the alternate id, never matches. Example:
        /// PID2 Person_Nbr matches, so a later PID3 External_Person_Id does not.
        /// </summary>
        private bool GetMatch(string pidLocation, string idType, IDCollection idColl)
        {
            switch (pidLocation)
            {
                case "PID_Patient_External_Id":
                    {
                        if (idType == "Person_Nbr" || idType == "Medical_Record_Number")
                            return true;
                        break;
                    }
                case "PID_Patient_Internal_Id":
                    {
                        foreach (IDItem item in idColl)
                        {
                            if (item.Match)
                                return false;
                        }
                        if (idType == "Person_Nbr" || idType == "Medical_Record_Number" ||
                            idType == "External_Person_Id" || idType == "Other_Id_Number")
                            return true;
                        break;
                    }

                default:
                    break;
            }

            return false;
        }

        /// <summary>
        /// Builds the demographic import ID items. On the 2.3 path the three PID fields are
        /// converted. An external ID item, matched and saved at PID3, is added when none came from
        /// the options, and a saved SSN item goes to PID19. The 2.5 path builds a fixed item set
        /// instead.
        /// </summary>
        private void ConvertDemographicsImportIDOptions(Agent a)
        {
            IDCollection idColl = new IDCollection(a);
            idColl.Clear();

            // PID location
            string hl7Version = "2.3";
            if (a.PropertyTable.Hashtable.Contains("HL7_Version"))
                hl7Version = a.PropertyTable["HL7_Version"].ToString();
            if (hl7Version == "2.3")
            {
                ConvertDemoImport23PIDOptions(a, idColl, "PID_Patient_External_Id", "PID2");
                ConvertDemoImport23PIDOptions(a, idColl, "PID_Patient_Internal_Id", "PID3");
                ConvertDemoImport23PIDOptions(a, idColl, "PID_Patient_Alternate_Id", "PID4");

                // Guarantees the 2.3 list holds an external ID item even when no PID option
                // selected one.
                bool haveExtID = false;
                foreach (IDItem item in idColl)
                {
                    if (item.IDType == IDType.ExternalID)
                    {
                        haveExtID = true;
                        break;
                    }
                }
                if (!haveExtID)
                {
                    IDItem extID = new IDItem(IDType.ExternalID);
                    extID.Match = true;
                    extID.Save = true;
                    extID.MsgLocation = "PID3";
                    extID.ExtSystem = a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ?
                                        a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(this.arrOptionTrim) :
                                        a.PropertyTable["External_System_Name"].ToString().Trim(this.arrOptionTrim);
                    idColl.Add(extID);
                }

                // PID19
                IDItem chartNo = new IDItem(IDType.SSN);
                chartNo.Match = false;
                chartNo.Save = true;
                chartNo.MsgLocation = "PID19";
                idColl.Add(chartNo);
            }
            else
            {
                ConvertDemoImport25PIDOptions(a, idColl, "PID_Patient_Internal_Id", "PID3");
            }

            idColl.Update();
        }

        /// <summary>
        /// Matches only the two HL7 charge import type names, exactly.
        /// </summary>
        private bool IsChargeImport(string agentType)
        {
            if (agentType == "HL7 Charge File Import Agent" ||
                agentType == "HL7 Charge TCP/IP Import Agent")
                return true;
            else
                return false;
        }

        /// <summary>
        /// Demographic 2.3 mapping with fixed flags. The external person id is the only matched
        /// item and is saved; the chart number is neither matched nor saved; the other kinds are
        /// saved only. Items are added without a duplicate check. Other_Db_Field needs two more ';'
        /// parts; for example "Other_Db_Field;person;alt_id" gives location "person.alt_id", and
        /// fewer parts throw IndexOutOfRangeException.
        /// </summary>
        private void ConvertDemoImport23PIDOptions(Agent a, IDCollection idColl, string pidOption, string pidLocation)
        {
            if (!a.PropertyTable.Hashtable.Contains(pidOption)) return;

            string pidOptionNoType = string.Empty;
            string[] tokens = a.PropertyTable[pidOption].ToString().Split(';');
            if (tokens != null)
                pidOptionNoType = tokens[0];
            else
                pidOptionNoType = a.PropertyTable[pidOption].ToString();

            switch (pidOptionNoType)
            {
                case "Person_Id":
                    // 5.6 does not has "Person_Id"
                    WriteLogMessage("Unable to convert \"Person_Id\" to new ID option.");
                    break;

                case "Person_Nbr":
                    IDItem chartNo = new IDItem(IDType.ChartNo);
                    chartNo.Match = false;
                    chartNo.Save = false;
                    chartNo.MsgLocation = pidLocation;
                    idColl.Add(chartNo);

                    break;

                case "External_Person_Id":
                    IDItem extID = new IDItem(IDType.ExternalID);
                    extID.Match = true;
                    extID.Save = true;
                    extID.MsgLocation = pidLocation;
                    extID.ExtSystem = a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ?
                                    a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(this.arrOptionTrim) :
                                    a.PropertyTable["External_System_Name"].ToString().Trim(this.arrOptionTrim);
                    idColl.Add(extID);

                    break;

                case "Other_Id_Number":
                    IDItem otherID = new IDItem(IDType.OtherId);
                    otherID.Match = false;
                    otherID.Save = true;
                    otherID.MsgLocation = pidLocation;
                    idColl.Add(otherID);

                    break;

                case "Medical_Record_Number":
                    IDItem medicalNo = new IDItem(IDType.MedicalRecordNumber);
                    medicalNo.Match = false;
                    medicalNo.Save = true;
                    medicalNo.MsgLocation = pidLocation;
                    idColl.Add(medicalNo);

                    break;

                case "Other_Db_Field":
                    IDItem otherDB = new IDItem(IDType.OtherDBLocation);
                    otherDB.Match = false;
                    otherDB.Save = true;
                    otherDB.MsgLocation = pidLocation;
                    otherDB.OtherDBLocation = tokens[1] + "." + tokens[2];
                    idColl.Add(otherDB);

                    break;

                default:
                    break;
            }
        }

		/// <summary>
		/// Builds the export ID items, requiring the same two keys as the import converter. The 2.3
		/// path converts all three PID fields. The 2.5 path builds items for the internal id only,
		/// from its type and authority keys. Both paths add an SSN item at PID19 that is not sent
		/// when empty.
		/// </summary>
		private void ConvertExportIDOptions(Agent a)
		{
            if (!a.PropertyTable.Hashtable.Contains("External_System_Name_To_Xref_Patient_Id")) return;
            if (!a.PropertyTable.Hashtable.Contains("IDSettings")) return;

            IDCollection idColl = new IDCollection(a);
            idColl.Clear();

            // PID location
            string hl7Version = "2.3";
            if (a.PropertyTable.Hashtable.Contains("HL7_Version"))
                hl7Version = a.PropertyTable["HL7_Version"].ToString();
            if (hl7Version == "2.3")
            {
                ConvertExport23PIDOptions(a, idColl, "PID_Patient_External_Id", "PID2");
                ConvertExport23PIDOptions(a, idColl, "PID_Patient_Internal_Id", "PID3");
                ConvertExport23PIDOptions(a, idColl, "PID_Patient_Alternate_Id", "PID4");
            }
            else
            {
                ConvertExport25PIDOptions(a, idColl, "PID_Patient_Internal_Id", "PID3", "PID_Patient_Internal_IdType", "PID_Patient_Internal_IdAuth");
            }

            // PID19
            IDItem chartNo = new IDItem(IDType.SSN);
            chartNo.Match = false;
            chartNo.SendEmpty = false;
            chartNo.MsgLocation = "PID19";
            idColl.Add(chartNo);
            
            idColl.Update();
		}

        /// <summary>
        /// Builds up to four items at one PID location, reading type codes and authorities from
        /// numbered keys. The external id uses the base key, then the medical record number, chart
        /// number and other id use suffixes 2, 3 and 4; for example PID_Patient_Internal_IdType2.
        /// All are sent even when empty. The other-id item is added only when
        /// EXPORT_IDLIST_OTHER_ID_TYPE is Yes, in any case.
        /// </summary>
        private void ConvertExport25PIDOptions(Agent a, IDCollection idColl, string pidOption, string pidLocation, string typeCode, string auth)
        {
            // external
            IDItem extID = new IDItem(IDType.ExternalID);
            extID.SendEmpty = true; 
            extID.MsgLocation = pidLocation;
            extID.TypeCode = a.PropertyTable[typeCode].ToString();
            extID.Authority = a.PropertyTable[auth].ToString();
            extID.ExtSystem = a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ?
                                a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(this.arrOptionTrim) :
                                a.PropertyTable["External_System_Name"].ToString().Trim(this.arrOptionTrim);
            idColl.Add(extID);

            // medical
            IDItem medicalNo = new IDItem(IDType.MedicalRecordNumber);
            medicalNo.SendEmpty = true;
            medicalNo.MsgLocation = pidLocation;
            medicalNo.TypeCode = a.PropertyTable[typeCode + "2"].ToString();
            medicalNo.Authority = a.PropertyTable[auth + "2"].ToString();
            idColl.Add(medicalNo);

            // chart
            IDItem chartNo = new IDItem(IDType.ChartNo);
            chartNo.SendEmpty = true;
            chartNo.MsgLocation = pidLocation;
            chartNo.TypeCode = a.PropertyTable[typeCode + "3"].ToString();
            chartNo.Authority = a.PropertyTable[auth + "3"].ToString();
            idColl.Add(chartNo);
            
            //other
            // other (account) id location
            if (String.Compare(a.PropertyTable["EXPORT_IDLIST_OTHER_ID_TYPE"].ToString(), "Yes", true) == 0)
            {
                IDItem otherID = new IDItem(IDType.OtherId);
                otherID.SendEmpty = true;
                otherID.MsgLocation = pidLocation;
                otherID.TypeCode = a.PropertyTable[typeCode + "4"].ToString();
                otherID.Authority = a.PropertyTable[auth + "4"].ToString();
                idColl.Add(otherID);
            }
        }

        /// <summary>
        /// Builds the 2.5 demographic import set, all at PID3: chart number, external id (the only
        /// matched item), other id and medical record number, each with its type code property. A
        /// saved SSN item at PID19 follows.
        /// </summary>
        private void ConvertDemoImport25PIDOptions(Agent a, IDCollection idColl, string pidOption, string pidLocation)
        {
            IDItem chartNo = new IDItem(IDType.ChartNo);
            chartNo.Match = false;
            chartNo.Save = false;
            chartNo.MsgLocation = "PID3";
            chartNo.TypeCode = a.PropertyTable["GALRANO_ID_TYPE"].ToString();
            idColl.Add(chartNo);

            IDItem extID = new IDItem(IDType.ExternalID);
            extID.Match = true;
            extID.Save = true;
            extID.MsgLocation = "PID3";
            extID.TypeCode = a.PropertyTable["EXTERNAL_ID_TYPE"].ToString();
            extID.ExtSystem = a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ?
                                a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(this.arrOptionTrim) :
                                a.PropertyTable["External_System_Name"].ToString().Trim(this.arrOptionTrim);
            idColl.Add(extID);

            IDItem otherID = new IDItem(IDType.OtherId);
            otherID.Match = false;
            otherID.Save = true;
            otherID.MsgLocation = "PID3";
            otherID.TypeCode = a.PropertyTable["OTHER_ID_TYPE"].ToString();
            idColl.Add(otherID);

            IDItem medicalNo = new IDItem(IDType.MedicalRecordNumber);
            medicalNo.Match = false;
            medicalNo.Save = true;
            medicalNo.MsgLocation = "PID3";
            medicalNo.TypeCode = a.PropertyTable["MEDICAL_RECORD_TYPE"].ToString();
            idColl.Add(medicalNo);

            IDItem otherDB = new IDItem(IDType.SSN);
            otherDB.Match = false;
            otherDB.Save = true;
            otherDB.MsgLocation = "PID19";
            idColl.Add(otherDB);
        }

        /// <summary>
        /// Export 2.3 mapping. It uses the same first-part selection as the import converters, and
        /// each item goes at the given field and is not sent when empty. Other_Db_Field builds a
        /// table.column location from the second and third parts.
        /// </summary>
        private void ConvertExport23PIDOptions(Agent a, IDCollection idColl, string pidOption, string pidLocation)
        {
            if (!a.PropertyTable.Hashtable.Contains(pidOption)) return;

            string pidOptionNoType = string.Empty;
            string[] tokens = a.PropertyTable[pidOption].ToString().Split(';');
            if (tokens != null)
                pidOptionNoType = tokens[0];
            else
                pidOptionNoType = a.PropertyTable[pidOption].ToString();

            switch (pidOptionNoType)
            {
                case "Person_Id":
                    // 5.6 does not has "Person_Id"
                    WriteLogMessage("Unable to convert \"Person_Id\" to new ID option.");
                    break;

                case "Person_Nbr":
                    IDItem chartNo = new IDItem(IDType.ChartNo);
                    chartNo.SendEmpty = false;
                    chartNo.MsgLocation = pidLocation;
                    idColl.Add(chartNo);

                    break;

                case "External_Person_Id":
                    IDItem extID = new IDItem(IDType.ExternalID);
                    extID.SendEmpty = false;
                    extID.MsgLocation = pidLocation;
                    extID.ExtSystem = a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ?
                                    a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(this.arrOptionTrim) :
                                    a.PropertyTable["External_System_Name"].ToString().Trim(this.arrOptionTrim);
                    idColl.Add(extID);

                    break;

                case "Other_Id_Number":
                    IDItem otherID = new IDItem(IDType.OtherId);
                    otherID.SendEmpty = false;
                    otherID.MsgLocation = pidLocation;
                    idColl.Add(otherID);

                    break;

                case "Medical_Record_Number":
                    IDItem medicalNo = new IDItem(IDType.MedicalRecordNumber);
                    medicalNo.SendEmpty = false;
                    medicalNo.MsgLocation = pidLocation;
                    idColl.Add(medicalNo);

                    break;

                case "Other_Db_Field":
                    IDItem otherDB = new IDItem(IDType.OtherDBLocation);
                    otherDB.SendEmpty = false;
                    otherDB.MsgLocation = pidLocation;
                    otherDB.OtherDBLocation = tokens[1] + "." + tokens[2];
                    idColl.Add(otherDB);

                    break;

                default:
                    break;
            }
        }

        /// <summary>
        /// Builds the charge import ID items. The structure matches the clinical conversion, except
        /// that the 2.3 SSN item at PID19 is saved.
        /// </summary>
        private void ConvertChargeImportIDOptions(Agent a)
        {
            IDCollection idColl = new IDCollection(a);
            idColl.Clear();

            // PID location
            string hl7Version = "2.3";
            if (a.PropertyTable.Hashtable.Contains("HL7_Version"))
                hl7Version = a.PropertyTable["HL7_Version"].ToString();
            if (hl7Version == "2.3")
            {
                ConvertChargeImport23PIDOptions(a, idColl, "PID_Patient_External_Id", "PID2");
                ConvertChargeImport23PIDOptions(a, idColl, "PID_Patient_Internal_Id", "PID3");
                ConvertChargeImport23PIDOptions(a, idColl, "PID_Patient_Alternate_Id", "PID4");

                // PID19
                IDItem chartNo = new IDItem(IDType.SSN);
                chartNo.Match = false;
                chartNo.Save = true;
                chartNo.MsgLocation = "PID19";
                idColl.Add(chartNo);
            }
            else
            {
                ConvertChargeImport25PIDOptions(a, idColl, "PID_Patient_External_Id", "PID2");
                ConvertChargeImport25PIDOptions(a, idColl, "PID_Patient_Internal_Id", "PID3");
                ConvertChargeImport25PIDOptions(a, idColl, "PID_Patient_Alternate_Id", "PID4");
            }

            idColl.Update();
        }

        /// <summary>
        /// Charge 2.3 mapping. Matching goes through GetMatch as for clinical agents. External,
        /// other and medical record ids are saved, and the chart number is not. Other_Db_Field is
        /// added without a duplicate check and needs three parts separated by ';'.
        /// </summary>
        private void ConvertChargeImport23PIDOptions(Agent a, IDCollection idColl, string pidOption, string pidLocation)
        {
            if (!a.PropertyTable.Hashtable.Contains(pidOption)) return;

            string pidOptionNoType = string.Empty;
            string[] tokens = a.PropertyTable[pidOption].ToString().Split(';');
            if (tokens != null)
                pidOptionNoType = tokens[0];
            else
                pidOptionNoType = a.PropertyTable[pidOption].ToString();

            switch (pidOptionNoType)
            {
                case "Person_Id":
                    // 5.6 does not has "Person_Id"
                    WriteLogMessage("Unable to convert \"Person_Id\" to new ID option.");
                    break;

                case "Person_Nbr":
                    IDItem chartNo = new IDItem(IDType.ChartNo);
                    chartNo.Match = GetMatch(pidOption, pidOptionNoType, idColl);
                    chartNo.Save = false;
                    chartNo.MsgLocation = pidLocation;
                    if (!ExistInIDCol(idColl, chartNo.IDType)) idColl.Add(chartNo);
                    break;

                case "External_Person_Id":
                    IDItem extID = new IDItem(IDType.ExternalID);
                    extID.Match = GetMatch(pidOption, pidOptionNoType, idColl);
                    extID.Save = true;  // HIA Lab charge uses peid
                    extID.MsgLocation = pidLocation;
                    extID.ExtSystem = a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ?
                                    a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(this.arrOptionTrim) :
                                    a.PropertyTable["External_System_Name"].ToString().Trim(this.arrOptionTrim);
                    if (!ExistInIDCol(idColl, extID.IDType)) idColl.Add(extID);
                    break;

                case "Other_Id_Number":
                    IDItem otherID = new IDItem(IDType.OtherId);
                    otherID.Match = GetMatch(pidOption, pidOptionNoType, idColl);
                    otherID.Save = true;
                    otherID.MsgLocation = pidLocation;
                    if (!ExistInIDCol(idColl, otherID.IDType)) idColl.Add(otherID);
                    break;

                case "Medical_Record_Number":
                    IDItem medicalNo = new IDItem(IDType.MedicalRecordNumber);
                    medicalNo.Match = GetMatch(pidOption, pidOptionNoType, idColl);
                    medicalNo.Save = true;
                    medicalNo.MsgLocation = pidLocation;
                    if (!ExistInIDCol(idColl, medicalNo.IDType)) idColl.Add(medicalNo);
                    break;

                case "Other_Db_Field":
                    IDItem otherDB = new IDItem(IDType.OtherDBLocation);
                    otherDB.Match = false;
                    otherDB.Save = true;
                    otherDB.MsgLocation = pidLocation;
                    otherDB.OtherDBLocation = tokens[1] + "." + tokens[2];
                    idColl.Add(otherDB);
                    break;

                default:
                    break;
            }
        }

        /// <summary>
        /// Charge 2.5 mapping. The whole option value selects the ID kind, and type codes come from
        /// the dedicated properties. Each call that finds its option appends a saved SSN item at
        /// PID19.
        /// </summary>
        private void ConvertChargeImport25PIDOptions(Agent a, IDCollection idColl, string pidOption, string pidLocation)
        {
            if (!a.PropertyTable.Hashtable.Contains(pidOption)) return;

            switch (a.PropertyTable[pidOption].ToString())
            {
                case "Person_Id":
                    // 5.6 does not has "Person_Id"
                    WriteLogMessage("Unable to convert \"Person_Id\" to new ID option.");
                    break;

                case "Person_Nbr":
                    IDItem chartNo = new IDItem(IDType.ChartNo);
                    chartNo.Match = GetMatch(pidOption, a.PropertyTable[pidOption].ToString(), idColl);
                    chartNo.Save = false;
                    chartNo.MsgLocation = pidLocation;
                    chartNo.TypeCode = a.PropertyTable["GALRANO_ID_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, chartNo.IDType)) idColl.Add(chartNo);
                    break;

                case "External_Person_Id":
                    IDItem extID = new IDItem(IDType.ExternalID);
                    extID.Match = GetMatch(pidOption, a.PropertyTable[pidOption].ToString(), idColl);
                    extID.Save = true;  // HIA Lab charge uses peid
                    extID.MsgLocation = pidLocation;
                    extID.ExtSystem = a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Length > 0 ?
                                    a.PropertyTable["External_System_Name_To_Xref_Patient_Id"].ToString().Trim(this.arrOptionTrim) :
                                    a.PropertyTable["External_System_Name"].ToString().Trim(this.arrOptionTrim);
                    extID.TypeCode = a.PropertyTable["EXTERNAL_ID_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, extID.IDType)) idColl.Add(extID);
                    break;

                case "Other_Id_Number":
                    IDItem otherID = new IDItem(IDType.OtherId);
                    otherID.Match = GetMatch(pidOption, a.PropertyTable[pidOption].ToString(), idColl);
                    otherID.Save = true;
                    otherID.MsgLocation = pidLocation;
                    otherID.TypeCode = a.PropertyTable["OTHER_ID_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, otherID.IDType)) idColl.Add(otherID);
                    break;

                case "Medical_Record_Number":
                    IDItem medicalNo = new IDItem(IDType.MedicalRecordNumber);
                    medicalNo.Match = GetMatch(pidOption, a.PropertyTable[pidOption].ToString(), idColl);
                    medicalNo.Save = true;
                    medicalNo.MsgLocation = pidLocation;
                    medicalNo.TypeCode = a.PropertyTable["MEDICAL_RECORD_TYPE"].ToString();
                    if (!ExistInIDCol(idColl, medicalNo.IDType)) idColl.Add(medicalNo);
                    break;

                default:
                    break;
            }

            IDItem chartNo1 = new IDItem(IDType.SSN);
            chartNo1.Match = false;
            chartNo1.Save = true;   // enc import will test this option for enc id
            chartNo1.MsgLocation = "PID19";
            idColl.Add(chartNo1);
        }
        #endregion
    }
}

/*
 * Shows one practice from a data model in a tabbed editor and writes the user's edits back to it.
 * The editor holds text boxes, check boxes, combo boxes and a grid of web modules. Setting
 * DataModel fills the controls through ReadProperties. Edits return through WriteProperties, which
 * runs on focus loss or after the text-change timer, through the check-box click handlers and
 * through the grid handlers. Most changes run through DoCmd or PushCmd, so an undo manager
 * service, when one exists, records them. Three flag properties attach and detach the controls'
 * handlers, so values the code puts into controls while reading, undoing or redoing are not taken
 * back in as new edits; each writer saves a flag, clears it and restores it. OnDataChanged raises
 * DataChanged and marks the practice dirty.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;


namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Edits the settings of a practice.
	/// </summary>
	internal class ocxPractice : ocxUserControlBase
	{
		#region Member Variables
		/// <summary>
		/// Gives access to CurrentPractice and is set only through the DataModel setter. The read,
		/// write and grid paths use it without a null check, so DataModel must be assigned before
		/// those handlers are attached and run.
		/// </summary>
		private GalraNo.GaldaRel.UI.PracticesDataModel m_DataModel;
		/// <summary>
		/// While false, ReadProperties merges the practice's default web texts into its collection
		/// before it looks up the MyAppointmentsDisclaimer entry.
		/// </summary>
		private bool m_ComboBoxInitialized;
		#endregion

		#region Constructors
		/// <summary>
		/// Builds the designer layout, loads the button and check-mark images and leaves every
		/// handler group detached until OnLoad.
		/// </summary>
		public ocxPractice()
		{
			// This call is required by the Windows Form Designer.
			InitializeComponent();

			// Only for the designer... not the debugger.
			m_TextBoxEventsEnabled = false;
			// These write the backing fields directly, not the properties, so nothing is detached
			// here. When OnLoad later sets the properties to true, the value differs from the
			// field and the handlers are attached once.
			m_TabControlEventsEnabled = false;
			m_GridEventsEnabled = false;
			Dock = DockStyle.Fill;
	
			// Index 0 of this list is the check mark. Grid cells use Images[0] to mean enabled and
			// null to mean disabled, and both CellClick and ReadProperties rely on that.
			m_ilCheckbox.Images.Add(UI.Properties.Resources.imgCheck_16x16);
			// The up arrow is added first, so it is index 0 and the down arrow is index 1. The
			// ImageIndex values below depend on this order.
			m_ilButtonArrows.Images.Add(UI.Properties.Resources.imgArrowUp_19x19);
			m_ilButtonArrows.Images.Add(UI.Properties.Resources.imgArrowDown_19x19);
			m_btnMoveDown.ImageList = m_ilButtonArrows;
			m_btnMoveDown.ImageIndex = 1;
			m_btnMoveUp.ImageList = m_ilButtonArrows;
			m_btnMoveUp.ImageIndex = 0;

			// An empty header leaves the image column showing only check marks.
			m_colEnabled.HeaderText = String.Empty;

			m_ComboBoxInitialized = false;
		}
		#endregion

		#region Events
		/// <summary>
		/// Caps the four text boxes at the MaxLength declared on the practice type's members.
		/// Outside the designer it then hooks up undo and redo and turns on change tracking.
		/// </summary>
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad (e);
		
			System.Type type = typeof(GalraNo.GaldaRel.Practice.GaldaRelPractice);

			GalraNo.GaldaRel.Attributes.MaxLengthAttribute attribute;
			// When a member has no MaxLengthAttribute the lookup returns null, and the text box
			// keeps the length the designer gave it.
			attribute = GalraNo.Util.ReflectionUtility.FindMemberAttribute<GalraNo.GaldaRel.Attributes.MaxLengthAttribute>(type, "Name");
			if (attribute != null) m_txtName.MaxLength = attribute.Value;
			attribute = GalraNo.Util.ReflectionUtility.FindMemberAttribute<GalraNo.GaldaRel.Attributes.MaxLengthAttribute>(type, "WelcomeMessage");
			if (attribute != null) m_txtText.MaxLength = attribute.Value;
			attribute = GalraNo.Util.ReflectionUtility.FindMemberAttribute<GalraNo.GaldaRel.Attributes.MaxLengthAttribute>(type, "EmailAlias");
			if (attribute != null) m_txtEmailAlias.MaxLength = attribute.Value;
			attribute = GalraNo.Util.ReflectionUtility.FindMemberAttribute<GalraNo.GaldaRel.Attributes.MaxLengthAttribute>(type, "FromEmail");
			if (attribute != null) m_txtFromEmail.MaxLength = attribute.Value;
							

			// The designer has no undo manager service and must not attach edit handlers, so all
			// of this runs only at run time.
			if (!this.DesignMode)
			{
				UndoManager undoManager = (UndoManager) GetService(typeof(UndoManager));

				if (undoManager != null)
				{
					// The Before handlers detach every event group and the After handlers reread
					// the model and attach them again. This keeps the undo manager from recording
					// the control updates that an undo or redo causes as new commands.
					undoManager.AfterUndo += new EventHandler(Undo_AfterUndo);
					undoManager.AfterRedo += new EventHandler(Undo_AfterRedo);
					undoManager.BeforeRedo += new EventHandler(Undo_BeforeRedo);
					undoManager.BeforeUndo += new EventHandler(Undo_BeforeUndo);
				}

				// Turn modification tracking on.
				TabControlEventsEnabled = true;
				TextBoxEventsEnabled = true;
				GridEventsEnabled = true;

				// For by the character validation of text box.
				m_tmrTextChanged.Tick += new EventHandler(m_tmrTextChanged_Tick);
				//
				// Since by default the DataGridView puts 4 spaces around the element inside the image, we're getting rid of it here.
				m_colEnabled.DefaultCellStyle.NullValue = null;
			}
		}

		#region DataChanged
		/// <summary>
		/// The add and remove accessors keep the local delegate and the payment provider child
		/// control's DataChanged in step, so edits made on that tab reach the same subscribers.
		/// </summary>
		public event EventHandler DataChanged
		{
			add
			{
				m_DataChanged += value;
				ocxPracticePaymenProviderConfig1.DataChanged += m_DataChanged;
			}
			remove
			{
				m_DataChanged -= value;
				ocxPracticePaymenProviderConfig1.DataChanged -= m_DataChanged;
			}
		}
		#endregion
		#endregion

		#region Commands

		/// <summary>
		/// An undoable command goes through the undo manager's Do so that it is recorded. A plain
		/// command, or any command when no manager service exists, is run with its own Do, so the
		/// change takes effect in every case.
		/// </summary>
		private void DoCmd(ICommand cmd)
		{
			if (cmd is IUndoableCommand)
			{
				UndoManager undoManager = (UndoManager) GetService(typeof(UndoManager));
				if (undoManager == null)
				{
					cmd.Do();
					return;
				}
				else undoManager.Do((IUndoableCommand)cmd);
			}
			else cmd.Do();
		}

		#region Event Control

		/// <summary>
		/// Backing field for TextBoxEventsEnabled. It records whether the text, combo and check-box
		/// handlers are currently attached.
		/// </summary>
		private bool m_TextBoxEventsEnabled;		// private - for now.
		/// <summary>
		/// Backing field for GridEventsEnabled.
		/// </summary>
		private bool m_GridEventsEnabled;			// private
		/// <summary>
		/// The setter attaches or detaches handlers only when the value changes, so repeated sets
		/// of the same value never subscribe a handler twice. Removing with a new delegate instance
		/// works because delegates compare equal by target and method.
		/// </summary>
		private bool GridEventsEnabled
		{ 
			set 
			{ 
				// If we're changing the value...
				if (value != m_GridEventsEnabled)
				{
					if (value == true)
					{
						m_grdWebModules.CellClick += new DataGridViewCellEventHandler(m_grdWebModules_CellClick);
						m_grdWebModules.CellEndEdit += new DataGridViewCellEventHandler(m_grdWebModules_CellEndEdit);			
						m_grdWebModules.SelectionChanged += new EventHandler(m_grdWebModules_SelectionChanged);
					}
					else
					{
						m_grdWebModules.CellClick -= new DataGridViewCellEventHandler(m_grdWebModules_CellClick);
						m_grdWebModules.CellEndEdit -= new DataGridViewCellEventHandler(m_grdWebModules_CellEndEdit);			
						m_grdWebModules.SelectionChanged -= new EventHandler(m_grdWebModules_SelectionChanged);
					}
					// Save the value.
					m_GridEventsEnabled = value; 
				}
			}
			get { return m_GridEventsEnabled; }
		}

		/// <summary>
		/// Records a command that has already taken effect, without calling Do. It is used where
		/// the control already shows the new state, such as a check-box click or a combo or tab
		/// switch. With no undo manager nothing is recorded.
		/// </summary>
		private void PushCmd(IUndoableCommand cmd)
		{
			UndoManager undoManager = (UndoManager) GetService(typeof(UndoManager));
			if (undoManager != null) undoManager.Push(cmd);
		}
		#endregion

		#region DataGridViews
		/// <summary>
		/// Enables the move buttons from the selected row's position. For example, with 3 rows and
		/// row 2 selected, Up is enabled (2 &gt; 0) and Down is disabled (2 &lt; 2 is false).
		/// </summary>
		private void m_grdWebModules_SelectionChanged(Object sender, EventArgs e)
		{
			if (m_grdWebModules.SelectedRows.Count == 0)
			{
				m_btnMoveDown.Enabled = false;
				m_btnMoveUp.Enabled = false;
				return;
			}

			m_btnMoveUp.Enabled = (m_grdWebModules.SelectedRows[0].Index > 0);
			m_btnMoveDown.Enabled = (m_grdWebModules.SelectedRows[0].Index < m_grdWebModules.Rows.Count - 1);
		}

		/// <summary>
		/// Swaps two adjacent web settings by moving their OrderIDs one step in opposite
		/// directions. The swap is exact when the two IDs differ by one: 3 and 4 become 4 and 3,
		/// and Undo reverses both steps.
		/// </summary>
		private sealed class ReorderWebSettingsCmd : IUndoableCommand
		{
			private GalraNo.GaldaRel.Practice.GaldaRelPracticeWebSetting m_ItemToIncrement;
			private GalraNo.GaldaRel.Practice.GaldaRelPracticeWebSetting m_ItemToDecrement;
			/// <summary>
			/// The move buttons pass the item at the earlier grid position as itemToIncrement and
			/// the later one as itemToDecrement, so Do moves the first item down and the second
			/// item up.
			/// </summary>
			public ReorderWebSettingsCmd(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebSetting itemToIncrement, GalraNo.GaldaRel.Practice.GaldaRelPracticeWebSetting itemToDecrement)
			{
				m_ItemToIncrement = itemToIncrement;
				m_ItemToDecrement = itemToDecrement;
			}

			void IUndoableCommand.Undo()
			{
				m_ItemToIncrement.OrderID--;
				m_ItemToDecrement.OrderID++;
			}
			string ICommand.Description
			{
				get { return null; }
			}
			void ICommand.Do()
			{
				m_ItemToIncrement.OrderID++;
				m_ItemToDecrement.OrderID--;
			}
		}

		/// <summary>
		/// Toggles the enabled image in a clicked cell. Header clicks (row or column index -1) and
		/// clicks on other columns are ignored. A command is issued only when the model's Enabled
		/// differs from the new cell state, so clicks that change nothing add no undo entry.
		/// </summary>
		private void m_grdWebModules_CellClick(Object sender, DataGridViewCellEventArgs e)
		{
			// Was it a checkbox?
			//
			if (e.ColumnIndex >= 0 && e.RowIndex >= 0 && 
			    m_grdWebModules.Columns[e.ColumnIndex] == m_colEnabled)
			{
				GalraNo.GaldaRel.Practice.GaldaRelPracticeWebSetting webSetting;
				DataGridViewCell cell = m_grdWebModules[e.ColumnIndex, e.RowIndex];
		
				// ReadProperties stores each row's web setting in its Tag, which ties a grid row
				// back to its model object.
				webSetting = (GalraNo.GaldaRel.Practice.GaldaRelPracticeWebSetting) m_grdWebModules.Rows[e.RowIndex].Tag;
				if (cell.Value == null)
				{
					cell.Value = m_ilCheckbox.Images[0];
					if (webSetting.Enabled == false)
					{
						DoCmd(new PropertySetCmd(webSetting, "Enabled", true));					
						OnDataChanged();
					}
				}
				else
				{
					cell.Value = null;
					if (webSetting.Enabled == true)
					{
						DoCmd(new PropertySetCmd(webSetting, "Enabled", false));					
						OnDataChanged();
					}
				}
			}
		}

		/// <summary>
		/// Writes a changed description back to the row's web setting. The edited value is compared
		/// with the model as a string, and only the description column is handled.
		/// </summary>
		private void m_grdWebModules_CellEndEdit(Object sender, DataGridViewCellEventArgs e)
		{
			GalraNo.GaldaRel.Practice.GaldaRelPracticeWebSetting webSetting;
			Object val = m_grdWebModules[e.ColumnIndex, e.RowIndex].Value;
		
			webSetting = (GalraNo.GaldaRel.Practice.GaldaRelPracticeWebSetting) m_grdWebModules.Rows[e.RowIndex].Tag;
			if (m_grdWebModules.Columns[e.ColumnIndex] == m_colDescription && val.ToString() != webSetting.Description)
			{
				DoCmd(new PropertySetCmd(webSetting, "Description", val));
				OnDataChanged();
			} 
		}

		#endregion

		#endregion

		#region Private/Internal Methods
		#region ReadProperties
		/// <summary>
		/// Copies the current practice into the controls while the text and grid handlers are
		/// detached. The finally block restores both flags, so an exception cannot leave editing
		/// disconnected. The combo lists are built only once, and later calls refresh only the
		/// values shown, so undo, redo and reordering can call this repeatedly without duplicating
		/// items.
		/// </summary>
		private void ReadProperties()
		{
			// Save the state of the _TextBoxEventsEnabled variable, turn off events and read the contents of the properties...
			bool saveTextBoxEnabled = TextBoxEventsEnabled;
			TextBoxEventsEnabled = false;
			// do the same thing with the Grids.
			bool saveGridEventsEnabled = GridEventsEnabled;
			GridEventsEnabled = false;
			try
			{
				m_txtName.Text = ((NGWebObject) m_DataModel.CurrentPractice).Name;
				m_txtEmailAlias.Text = m_DataModel.CurrentPractice.EmailAlias;
				m_txtFromEmail.Text = m_DataModel.CurrentPractice.FromEmail;
				
				// The list is filled only while it is empty, so rereading after undo or a reorder
				// does not add the interfaces again.
				if(m_DataModel.CurrentPractice.RosettaInterfaces != null && m_cboPHRExtSys.Items.Count == 0)
				{
					GalraNo.GaldaRel.UI.ocxPractice.ComboBoxItem cbi;
				
					foreach (GalraNo.GaldaRel.Practice.RosettaInterfaces ri in m_DataModel.CurrentPractice.RosettaInterfaces)
					{
						cbi = new GalraNo.GaldaRel.UI.ocxPractice.ComboBoxItem();
						// Each item pairs a target object with a property name. WriteProperties
						// sets the practice's PHRRosettaInterface to this Instance when this item
						// is chosen.
						cbi.Instance = ri;
						cbi.PropertyName = "PHRRosettaInterface";
						cbi.Text = ri.ExternalSystemName;
						cbi.ToolTipText = ri.ExternalSystemName;
						m_cboPHRExtSys.Items.Add(cbi);						
					}				
				}

				if(m_DataModel.CurrentPractice.PHRRosettaInterface != null)
				{
					// FindString matches the first item whose text starts with the given string,
					// ignoring case, and returns -1 when none does. SelectedIndex -1 clears the
					// selection.
					int index = m_cboPHRExtSys.FindString(m_DataModel.CurrentPractice.PHRRosettaInterface.ExternalSystemName);
					m_cboPHRExtSys.SelectedIndex = index;
				}		

				// SelectedItem is null only until the list has been built and selected once. After
				// that the block only refreshes the text box from the selected item.
				ocxPractice.ComboBoxItem cbItem = (ocxPractice.ComboBoxItem) m_cboDisclaimersAndMsgs.SelectedItem;
				{							
					if (cbItem == null)
					{
						#region add items to m_cboDisclaimersAndMsgs
						ocxPractice.ComboBoxItem cbi;

						// Draw the AppointmentsDisclaimer
						//
						cbi = new GalraNo.GaldaRel.UI.ocxPractice.ComboBoxItem();
						// The first four items bind directly to properties of the practice. The
						// later items bind to the Value of individual web-text entries.
						cbi.Instance = m_DataModel.CurrentPractice;
						cbi.PropertyName = "AppointmentsDisclaimer";
						cbi.Text = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_AppointmentsDisclaimer_Name;
						cbi.ToolTipText = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_AppointmentsDisclaimer_Desc;
						m_cboDisclaimersAndMsgs.Items.Add(cbi);

						// Draw the CommunicationsDisclaimer
						//
						cbi = new GalraNo.GaldaRel.UI.ocxPractice.ComboBoxItem();
						cbi.Instance = m_DataModel.CurrentPractice;
						cbi.PropertyName = "CommunicationsDisclaimer";
						cbi.Text = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_CommunicationsDisclaimer_Name;
						cbi.ToolTipText = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_CommunicationsDisclaimer_Desc;
						m_cboDisclaimersAndMsgs.Items.Add(cbi);

						// Draw the MedicationRenewalDisclaimer
						//
						cbi = new GalraNo.GaldaRel.UI.ocxPractice.ComboBoxItem();
						cbi.Instance = m_DataModel.CurrentPractice;
						cbi.PropertyName = "MedicationRenewalDisclaimer";
						cbi.Text = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_MedicationRenewalDisclaimer_Name;
						cbi.ToolTipText = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_AppointmentsDisclaimer_Desc;
						m_cboDisclaimersAndMsgs.Items.Add(cbi);

						// Draw the WelcomeMessage
						//
						cbi = new GalraNo.GaldaRel.UI.ocxPractice.ComboBoxItem();
						cbi.Instance = m_DataModel.CurrentPractice;
						cbi.PropertyName = "WelcomeMessage";
						cbi.Text = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_WelcomeMessage_Name;
						cbi.ToolTipText = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_WelcomeMessage_Desc;
						m_cboDisclaimersAndMsgs.Items.Add(cbi);

						#region GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.MyAppointmentsDisclaimer
						// Draw the MyAppointmentsDisclaimer
						//
						cbi = new GalraNo.GaldaRel.UI.ocxPractice.ComboBoxItem();
						// Defaults for this practice's id are loaded into a new collection, and
						// only item ids not yet present are added. Existing texts are kept, and
						// the GetByItemID lookups below find an entry for every default item.
						if (!m_ComboBoxInitialized)
						{
							GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextCollection ci = new GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextCollection();
							ci.LoadDefaults(((NGWebObject)this.m_DataModel.CurrentPractice).Id);
							foreach(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebText wt in ci)
							{
								if (!this.m_DataModel.CurrentPractice.WebTexts.DoesItemIdExist(wt.Item))
									this.m_DataModel.CurrentPractice.WebTexts.Add(wt);
							}
						}
						cbi.Instance = m_DataModel.CurrentPractice.WebTexts.GetByItemID(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.MyAppointmentsDisclaimer);
						cbi.PropertyName = "Value";
						cbi.Text = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_MyAppointmentsDisclaimer_Name;
						cbi.ToolTipText = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_MyAppointmentsDisclaimer_Desc;
						m_cboDisclaimersAndMsgs.Items.Add(cbi);
						#endregion

						#region GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.Statement_Disclaimer
						// Draw the Statement_Disclaimer
						//
						cbi = new GalraNo.GaldaRel.UI.ocxPractice.ComboBoxItem();
						cbi.Instance = m_DataModel.CurrentPractice.WebTexts.GetByItemID(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.Statement_Disclaimer);
						cbi.PropertyName = "Value";
						cbi.Text = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_Statement_Disclaimer_Name;
						cbi.ToolTipText = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_Statement_Disclaimer_Text;
						m_cboDisclaimersAndMsgs.Items.Add(cbi);
						#endregion

						#region GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.Statement_Recpt_Disclaimer
						// Draw the Statement_Recpt_Disclaimer
						//
						cbi = new GalraNo.GaldaRel.UI.ocxPractice.ComboBoxItem();
						cbi.Instance = m_DataModel.CurrentPractice.WebTexts.GetByItemID(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.Statement_Recpt_Disclaimer);
						cbi.PropertyName = "Value";
						cbi.Text = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_Statement_Recpt_Disclaimer_Name;
						cbi.ToolTipText = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_Statement_Recpt_Disclaimer_Text;
						m_cboDisclaimersAndMsgs.Items.Add(cbi);
						#endregion

						#region GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.PHRDisclaimer

						// Draw the PHRDisclaimer
						//
						cbi = new GalraNo.GaldaRel.UI.ocxPractice.ComboBoxItem();
						cbi.Instance = m_DataModel.CurrentPractice.WebTexts.GetByItemID(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.PHRDisclaimer);
						cbi.PropertyName = "Value";
						cbi.Text = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_PHRDisclaimer_Name;
						cbi.ToolTipText = GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelPractice_PHRDisclaimer_Desc;
						m_cboDisclaimersAndMsgs.Items.Add(cbi);

						#endregion

						#region GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.SelfEnrollDisclaimer

						// Draw the PatientInitiated Enrollment Disclaimer
						//
						cbi = new GalraNo.GaldaRel.UI.ocxPractice.ComboBoxItem();
						cbi.Instance = m_DataModel.CurrentPractice.WebTexts.GetByItemID(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.SelfEnrollDisclaimer);
						cbi.PropertyName = "Value";
						cbi.Text = GalraNo.GaldaRel.UI.Properties.Resources.NPPPractice_SelfEnrollDisclaimer_Name;
						cbi.ToolTipText = GalraNo.GaldaRel.UI.Properties.Resources.NPPPractice_SelfEnrollDisclaimer_Desc;
						m_cboDisclaimersAndMsgs.Items.Add(cbi);

						#endregion
						#endregion
						// The combo is Sorted, so Items[0] is the item whose display text comes
						// first alphabetically, not the first one added.
						m_cboDisclaimersAndMsgs.SelectedItem = m_cboDisclaimersAndMsgs.Items[0];
						if (m_cboDisclaimersAndMsgs.SelectedItem == null)
						{
							m_cboDisclaimersAndMsgs.SelectedIndex = 0;
						}

						// If no selection took effect, the code falls back to Items[0] so that
						// cbItem is not null when the text is read below.
						if (m_cboDisclaimersAndMsgs.SelectedItem == null)
						{
							cbItem = (ocxPractice.ComboBoxItem)m_cboDisclaimersAndMsgs.Items[0];
						}
						else
						{
							cbItem = (ocxPractice.ComboBoxItem) m_cboDisclaimersAndMsgs.SelectedItem;
						}
					}
					// Reads the property named by PropertyName from the bound instance through
					// reflection and shows it for editing.
					m_txtText.Text = GalraNo.Util.ReflectionUtility.ReadFieldOrProperty<string>(cbItem.Instance, cbItem.PropertyName);
					// Remembers which item the text box now shows. The combo's
					// SelectedIndexChanged handler uses it to save the text box into that item
					// before it switches.
					m_LastComboIndex = m_cboDisclaimersAndMsgs.Items.IndexOf(cbItem);
					// Filled once with every value of the chart-option enum. Each item's text and
					// tooltip are the value's description.
					if (cboDefaultChartSelection.Items.Count == 0)
					{
						foreach (GalraNo.GaldaRel.Practice.DefaultChartOption defaultChartPerference in UtilityFunctions.EnumToList<GalraNo.GaldaRel.Practice.DefaultChartOption>())
						{
							ComboBoxItem cbi = new ComboBoxItem();
							cbi.Instance = defaultChartPerference;
							cbi.PropertyName = "Value";
							cbi.Text = cbi.ToolTipText = UtilityFunctions.GetEnumDescription(defaultChartPerference);
							cboDefaultChartSelection.Items.Add(cbi);
						}
					}
					
					string webValue;
					// The stored preference may be "true" or "false", compared without case, which
					// map to the OriginalEncounter and CurrentEncounter descriptions. Any other
					// text is shown as it is, and an empty value leaves the combo unchanged.
					if (!string.IsNullOrEmpty(((GalraNo.GaldaRel.Practice.GaldaRelTemplatedText)m_DataModel.CurrentPractice.WebTexts.GetByItemID(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.ChartPreference)).Value))
					{
						webValue = ((GalraNo.GaldaRel.Practice.GaldaRelTemplatedText) m_DataModel.CurrentPractice.WebTexts.GetByItemID(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.ChartPreference)).Value;
						if (string.Compare(webValue, "true",true) == 0)
						{
							cboDefaultChartSelection.Text = UtilityFunctions.GetEnumDescription(GalraNo.GaldaRel.Practice.DefaultChartOption.OriginalEncounter);
						}
						else if (string.Compare(webValue,"false",true) == 0)
						{
							cboDefaultChartSelection.Text = UtilityFunctions.GetEnumDescription(GalraNo.GaldaRel.Practice.DefaultChartOption.CurrentEncounter);
						}
						else
						{
							cboDefaultChartSelection.Text = ((GalraNo.GaldaRel.Practice.GaldaRelTemplatedText) m_DataModel.CurrentPractice.WebTexts.GetByItemID(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.ChartPreference)).Value;
						}
					}

					chkPatientPortalEnabled.Checked = m_DataModel.CurrentPractice.GaldaRelEnabled;
					chkSelfEnrollEnabled.Checked = m_DataModel.CurrentPractice.PatientInitiatedEnrollmentEnabled;
					chkApptReqEnabled.Checked = m_DataModel.CurrentPractice.AppointmentRequestEnabled;
					m_txtPIEEnterpriseLink.Text = m_DataModel.CurrentPractice.PatientInitiatedEnterpriseLink;
					m_txtPIEPracticeLink.Text = m_DataModel.CurrentPractice.PatientInitiatedPracticeLink;

					// If any PracticeWebSettings have their Order as 0, we have a problem...
					bool hasZeroOrder = false;
					// A single setting with OrderID 0 resets the whole list to the default module
					// order before sorting.
					foreach (GalraNo.GaldaRel.Practice.GaldaRelPracticeWebSetting webSetting0 in m_DataModel.CurrentPractice.WebSettings)
					{
						if (webSetting0.OrderID == 0)
						{
							hasZeroOrder = true;
							break;
						}
					}
					if (hasZeroOrder == true)
					{
						m_DataModel.CurrentPractice.WebSettings.LoadDefaultModuleOrder();
					}
					// Now sort by the orderID...
					m_DataModel.CurrentPractice.WebSettings.SortByOrder();

					// Update the web settings grid.

					// grab the items currently selected...
					int selIndex;
					// Keeps the selected row's position, because the grid is cleared and rebuilt
					// below.
					if (m_grdWebModules.SelectedRows.Count == 0)
						selIndex = 0;
					else
						selIndex = m_grdWebModules.SelectedRows[0].Index;

					m_grdWebModules.Rows.Clear();
					for (int i = 0; i <  m_DataModel.CurrentPractice.WebSettings.Count; i++)
					{
						DataGridViewRow row;

						// Rows.Add() returns the new row's index, which is used to fetch the row
						// just created.
						row = m_grdWebModules.Rows[m_grdWebModules.Rows.Add()];
						row.Tag = m_DataModel.CurrentPractice.WebSettings[i];
						row.Cells[m_colDescription.Index].Value = m_DataModel.CurrentPractice.WebSettings[i].Description;
						// Only the grid cell is relabelled here; the web setting's Description
						// itself is left as stored.
						if (String.Compare(row.Cells[m_colDescription.Index].Value.ToString(), "INSTANT MEDICAL HISTORY", StringComparison.InvariantCultureIgnoreCase) == 0)
						{
							row.Cells[m_colDescription.Index].Value = "INTERACTIVE MEDICAL FORMS";
						}

						if (m_DataModel.CurrentPractice.WebSettings[i].Enabled)
							row.Cells[m_colEnabled.Index].Value = m_ilCheckbox.Images[0];
						else
							row.Cells[m_colEnabled.Index].Value = null;

					}
					// selIndex is the old row index, so it is limited to the last row when the
					// list has shrunk. The buttons follow the selected position.
					if (m_grdWebModules.Rows.Count > 0)
					{
						if (selIndex >= m_grdWebModules.Rows.Count) selIndex = m_grdWebModules.Rows.Count - 1;
						// Grid events are detached here, so SelectionChanged does not fire, and
						// the button states are set directly instead.
						m_grdWebModules.Rows[selIndex].Selected = true;
						m_btnMoveDown.Enabled = (selIndex < m_grdWebModules.Rows.Count - 1);
						m_btnMoveUp.Enabled = (selIndex > 0);
					}
				}
			}
			finally
			{
				// Always put the state flag back, even if there are errors.
				GridEventsEnabled = saveGridEventsEnabled;
				TextBoxEventsEnabled = saveTextBoxEnabled;
			}
		}
		/// <summary>
		/// Tool to obtain description provided for enum item
		/// </summary>
		public static string GetEnumDescription(Enum value)
		{
			System.Reflection.FieldInfo fieldInfo = value.GetType().GetField(value.ToString());

			System.ComponentModel.DescriptionAttribute[] attributes =
			  (System.ComponentModel.DescriptionAttribute[])(fieldInfo.GetCustomAttributes(
			  typeof(System.ComponentModel.DescriptionAttribute), false));

			return attributes != null && attributes.Length > 0 ?
			  attributes[0].Description : value.ToString();
		}

		#endregion

		#region WriteProperties
		/// <summary>
		/// Writes one control's value to the model, choosing the branch by sender. The timer is
		/// stopped first so a pending tick cannot write a second time. Each text branch issues a
		/// PropertySetCmd only when the text differs from the model, which keeps the undo history
		/// free of no-op entries. A sender that matches no branch changes nothing.
		/// </summary>
		private void WriteProperties(object sender, EventArgs e)
		{
			m_tmrTextChanged.Stop();

			// Save the state of the _TextBoxEventsEnabled variable, turn off events and write the contents of the properties...
			bool saveTextBoxEnabled = TextBoxEventsEnabled;
			TextBoxEventsEnabled = false;
			bool saveGridEventsEnabled = GridEventsEnabled;
			GridEventsEnabled = false;
		
			GalraNo.GaldaRel.Core.ValidationErrorsCollection _validationErrors = new GalraNo.GaldaRel.Core.ValidationErrorsCollection();

			if (sender == m_txtName)
			{
				if (((NGWebObject) m_DataModel.CurrentPractice).Name != m_txtName.Text)
				{
					DoCmd(new PropertySetCmd(m_DataModel.CurrentPractice, "Name", m_txtName.Text));
					OnDataChanged();
				}
			}
			else if (sender == m_txtText)
			{
				// The text box edits whichever disclaimer or message item is selected, so its text
				// goes to that item's bound property.
				ComboBoxItem cbItem = (ComboBoxItem) m_cboDisclaimersAndMsgs.SelectedItem;
				String oldText = GalraNo.Util.ReflectionUtility.ReadFieldOrProperty<String>(cbItem.Instance, cbItem.PropertyName);
				if (oldText != m_txtText.Text)
				{
					DoCmd(new PropertySetCmd(cbItem.Instance, cbItem.PropertyName, m_txtText.Text));
					OnDataChanged();
				}
			}
			else if (sender == m_txtEmailAlias)
			{
				if (m_DataModel.CurrentPractice.EmailAlias != m_txtEmailAlias.Text)
				{
					DoCmd(new PropertySetCmd(m_DataModel.CurrentPractice, "EmailAlias", m_txtEmailAlias.Text));
					OnDataChanged();
				}
			}
			else if (sender == m_txtFromEmail)
			{
				if (m_DataModel.CurrentPractice.FromEmail != m_txtFromEmail.Text)
				{
					DoCmd(new PropertySetCmd(m_DataModel.CurrentPractice, "FromEmail", m_txtFromEmail.Text));
					OnDataChanged();
				}
			}
			else if (sender == m_cboPHRExtSys)
			{
				// Unlike the text branches, this branch does not compare old and new values: every
				// selection change issues a command and raises DataChanged.
				GalraNo.GaldaRel.UI.ocxPractice.ComboBoxItem cbItem = (ocxPractice.ComboBoxItem) m_cboPHRExtSys.SelectedItem;
				DoCmd(new PropertySetCmd((GalraNo.GaldaRel.Practice.GaldaRelPractice)m_DataModel.CurrentPractice, cbItem.PropertyName, (GalraNo.GaldaRel.Practice.RosettaInterfaces) cbItem.Instance));			
				OnDataChanged();
			}	

			// We're finished - put things back the way they were.
			TextBoxEventsEnabled = saveTextBoxEnabled;
			GridEventsEnabled = saveGridEventsEnabled;
		}
		#endregion

		/// <summary>
		/// Before a redo, every handler group is detached so the control changes the redo causes
		/// are not recorded again.
		/// </summary>
		private void Undo_BeforeRedo(System.Object sender, System.EventArgs e)
		{
			TabControlEventsEnabled = false;
			TextBoxEventsEnabled = false;
			GridEventsEnabled = false;
		}

		private void Undo_BeforeUndo(System.Object sender, System.EventArgs e)
		{
			TabControlEventsEnabled = false;
			TextBoxEventsEnabled = false;
			GridEventsEnabled = false;
		}

		/// <summary>
		/// After a redo, the controls are rebuilt from the model and handlers are reattached.
		/// Restoring the flags in the other order would record the reread as new edits.
		/// </summary>
		private void Undo_AfterRedo(System.Object sender, System.EventArgs e)
		{
			ReadProperties();
			TabControlEventsEnabled = true;
			TextBoxEventsEnabled = true;
			GridEventsEnabled = true;
		}

		private void Undo_AfterUndo(System.Object sender, System.EventArgs e)
		{
			ReadProperties();
			TabControlEventsEnabled = true;
			TextBoxEventsEnabled = true;
			GridEventsEnabled = true;
		}

		#region Text Changed Event and Text Change Timers
		#region Text Changed Event
		/// <summary>
		/// Restarting the timer on each keystroke delays the write until typing pauses. With the
		/// 1250 ms interval, a burst of keystrokes less than a second apart leads to a single write
		/// 1250 ms after the last one.
		/// </summary>
		private void Multiple_TextChanged(object sender, EventArgs e)
		{
			if (this.DesignMode)
			{
				return;
			}

			// Stop the timer...
			m_tmrTextChanged.Stop();
			// ...and start it again...
			m_tmrTextChanged.Start();
		}

		/// <summary>
		/// Stores the selected option's display text directly in the ChartPreference web text. No
		/// command is issued and DataChanged is not raised. The value stored is the description
		/// text, which ReadProperties later shows through its last branch.
		/// </summary>
		private void SetDefaultChartOption(object sender, EventArgs e)
		{
			if (this.DesignMode)
			{
				return;
			}
			bool saveTextBoxEnabled = TextBoxEventsEnabled;
			TextBoxEventsEnabled = false;
			m_tmrTextChanged.Stop();

			try
			{
				if (sender == cboDefaultChartSelection)
				{
					// The web-text collection is indexed by item id here, while ReadProperties
					// uses GetByItemID.
					GalraNo.GaldaRel.Practice.GaldaRelTemplatedText val = (GalraNo.GaldaRel.Practice.GaldaRelTemplatedText)m_DataModel.CurrentPractice.WebTexts[GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.ChartPreference];
					val.Value = ((ComboBoxItem)cboDefaultChartSelection.SelectedItem).Text;
				}
			}
			finally
			{
				// Restore the text changed events...
				TextBoxEventsEnabled = saveTextBoxEnabled;
			}
		}

		/// <summary>
		/// Handles a click on the chart check box. Click is raised after Checked has already
		/// toggled, so the old state is the negation of the current one. The command is pushed, not
		/// done, and the combo's current text is copied into ChartPreference.
		/// </summary>
		private void SetChartPreferences(Object sender, EventArgs e)
		{
			if (this.DesignMode)
			{
				return;
			}
			bool saveTextBoxEnabled = TextBoxEventsEnabled;
			TextBoxEventsEnabled = false;
			m_tmrTextChanged.Stop();
			try
			{
				if (sender == chkAlwaysChartToOrigEncounter)
				{
					PushCmd(new CheckBoxChanged(chkAlwaysChartToOrigEncounter, !(chkAlwaysChartToOrigEncounter.Checked), chkAlwaysChartToOrigEncounter.Checked));                   
                    GalraNo.GaldaRel.Practice.GaldaRelTemplatedText val = (GalraNo.GaldaRel.Practice.GaldaRelTemplatedText)m_DataModel.CurrentPractice.WebTexts[GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.ChartPreference];
                    val.Value = cboDefaultChartSelection.Text;

				}
			}
			finally
			{
				// Restore the text changed events...
				TextBoxEventsEnabled = saveTextBoxEnabled;
			}
		}

		/// <summary>
		/// Handles clicks on the three portal check boxes. Since Checked has already toggled when
		/// Click is raised, each pushed command records the inverse as the old state before the
		/// model property is set. Unchecking the portal while the practice has portal records asks
		/// for confirmation first.
		/// </summary>
		private void SetPatientPortalPreferences(Object sender, EventArgs e)
		{
			if (this.DesignMode)
			{
				return;
			}
			bool saveTextBoxEnabled = TextBoxEventsEnabled;
			TextBoxEventsEnabled = false;
			m_tmrTextChanged.Stop();
			try
			{
				if (sender == chkPatientPortalEnabled)
				{
					//ensure that it is ok for the administrator to uncheck the checkbox.
					bool PracticePreventsTakeover = false;
					if (chkPatientPortalEnabled.CheckState == CheckState.Unchecked)
					{
						//we need to check if we are preventing a patient from taking control of their records.
						if (m_DataModel.CurrentPractice.HasPatientPortalRecords == true)
						{
							PracticePreventsTakeover = true;
						}
					}
					// Starts at Yes, so the path without a prompt goes straight through to the
					// update below.
					DialogResult result = System.Windows.Forms.DialogResult.Yes;
					if (PracticePreventsTakeover == true)
					{
						result = System.Windows.Forms.MessageBox.Show("Currently there are patients enrolled to use Patient Portal for this practice.  If you disable Patient Portal functionality for this practice, patients will not have the ability to communicate with you. Are you sure you want to disable Patient Portal functionality for this practice? ", "Patients in Patient Portal", MessageBoxButtons.YesNo);
					}
					if (result == DialogResult.Yes || PracticePreventsTakeover == false)
					{

						PushCmd(new CheckBoxChanged(chkPatientPortalEnabled, !(chkPatientPortalEnabled.Checked), chkPatientPortalEnabled.Checked));

						m_DataModel.CurrentPractice.GaldaRelEnabled = chkPatientPortalEnabled.Checked;
					}
					else
					{
						// When the user answers No, the box is put back. The model is left
						// unchanged and no command is pushed, but OnDataChanged below still runs.
						chkPatientPortalEnabled.Checked = !(chkPatientPortalEnabled.Checked);
					}
				}
				else if (sender == chkSelfEnrollEnabled)
				{
					PushCmd(new CheckBoxChanged(chkSelfEnrollEnabled, !(chkSelfEnrollEnabled.Checked), chkSelfEnrollEnabled.Checked));

					m_DataModel.CurrentPractice.PatientInitiatedEnrollmentEnabled = chkSelfEnrollEnabled.Checked;
				}
				else if (sender == chkApptReqEnabled)
				{
					PushCmd(new CheckBoxChanged(chkApptReqEnabled, !(chkApptReqEnabled.Checked), chkApptReqEnabled.Checked));

					m_DataModel.CurrentPractice.AppointmentRequestEnabled = chkApptReqEnabled.Checked;
				}

				// Runs for any of the three senders, including the case where the change was
				// declined.
				OnDataChanged();
			}
			finally
			{
				// Restore the text changed events...
				TextBoxEventsEnabled = saveTextBoxEnabled;
			}
		}

		/// <summary>
		/// Index of the combo item whose text is in m_txtText. ReadProperties sets it, and the
		/// combo's change handler updates it.
		/// </summary>
		private int m_LastComboIndex;

		/// <summary>
		/// The order of steps matters. The switch is recorded, the text box is saved into the
		/// previously shown item, and then the new item's text is loaded. Loading first would
		/// overwrite the unsaved edit or store it under the wrong item. The save is written
		/// straight through reflection, not through a command.
		/// </summary>
		private void m_cboDisclaimersAndMsgs_SelectedIndexChanged(Object sender, EventArgs e)
		{
			if (this.DesignMode)
			{
				return;
			}
			bool saveTextBoxEnabled = TextBoxEventsEnabled;
			TextBoxEventsEnabled = false;
			m_tmrTextChanged.Stop();
			try
			{
				PushCmd(new ComboItemChangeCmd(m_cboDisclaimersAndMsgs, m_LastComboIndex, m_cboDisclaimersAndMsgs.SelectedIndex));

				// Items[m_LastComboIndex] is the item that was shown before this selection change,
				// so pending text in the box goes back to it.
				ocxPractice.ComboBoxItem cbItem = (ocxPractice.ComboBoxItem)m_cboDisclaimersAndMsgs.Items[m_LastComboIndex];
				GalraNo.Util.ReflectionUtility.WriteFieldOrProperty(cbItem.Instance, cbItem.PropertyName, m_txtText.Text);

				cbItem = (ocxPractice.ComboBoxItem)m_cboDisclaimersAndMsgs.SelectedItem;
				m_ToolTips.SetToolTip(m_cboDisclaimersAndMsgs, cbItem.ToolTipText);
				m_txtText.Text = GalraNo.Util.ReflectionUtility.ReadFieldOrProperty<String>(cbItem.Instance, cbItem.PropertyName);

				m_LastComboIndex = m_cboDisclaimersAndMsgs.SelectedIndex;
			}
			finally
			{
				// Restore the text changed events...
				TextBoxEventsEnabled = saveTextBoxEnabled;
			}
		}
		#endregion
		#region Text Changed Timer Tick
		/// <summary>
		/// Stopping the timer makes each tick a single write. The write targets the control that
		/// has focus when the tick fires, so a pause in typing saves the box being typed in; a
		/// focused control that is not one of WriteProperties' senders causes no change.
		/// </summary>
		private void m_tmrTextChanged_Tick(Object sender, EventArgs e)
		{
			m_tmrTextChanged.Stop();
			Control ctrl = WinFormsUtility.FindFocusedControl(this);
			if (ctrl != null) WriteProperties(ctrl, e);
		}
		#endregion
		#endregion
		#endregion

		#region Private/Internal Properties
		/// <summary>
		/// Tab index shown before the latest switch. It is used as the old index of each
		/// TabChangeCmd.
		/// </summary>
		private int m_LastTabIndex;
		private bool m_TabControlEventsEnabled;
		/// <summary>
		/// Like the other flag properties, it subscribes or unsubscribes the tab change handler
		/// only when the value changes.
		/// </summary>
		private bool TabControlEventsEnabled
		{
			set 
			{ 
				// If we're changing the value...
				if (value != m_TabControlEventsEnabled)
				{
					if (value == true)
					{
						m_Tabs.SelectedIndexChanged += new EventHandler(m_Tabs_SelectedIndexChanged);
					}
					else
					{
						m_Tabs.SelectedIndexChanged -= new EventHandler(m_Tabs_SelectedIndexChanged);
					}
					// Save the value.
					m_TabControlEventsEnabled = value; 
				}
			}
			get { return m_TabControlEventsEnabled; }
		}
		#endregion

		#region Private/Internal Methods
		/// <summary>
		/// Records each tab switch as an undoable step, then remembers the new index for the next
		/// switch.
		/// </summary>
		private void m_Tabs_SelectedIndexChanged(object sender, EventArgs e)
		{
			PushCmd(new TabChangeCmd(m_Tabs, m_LastTabIndex, m_Tabs.SelectedIndex));
			m_LastTabIndex = m_Tabs.SelectedIndex;
		}

		/// <summary>
		/// Moves the selected module one place up. The button is enabled only when the selected row
		/// index is at least 1. The list is sorted first so its indexes match the grid rows, which
		/// were built from the sorted list. For example, with row 2 selected, the settings at 1 and
		/// 2 swap OrderIDs, ReadProperties rebuilds the grid in the new order, and row 1 is
		/// selected.
		/// </summary>
		private void m_btnMoveUp_Click(Object sender, EventArgs e)
		{
			// We don't need to trigger a RefreshView.
			bool gridEventsEnabled = GridEventsEnabled;
			
			GridEventsEnabled = false;
			try
			{
				int selIndex = m_grdWebModules.SelectedRows[0].Index;
				m_DataModel.CurrentPractice.WebSettings.SortByOrder();
				DoCmd(new ReorderWebSettingsCmd(m_DataModel.CurrentPractice.WebSettings[selIndex - 1], m_DataModel.CurrentPractice.WebSettings[selIndex]));
				ReadProperties();
				OnDataChanged();
				// Grid events are off here, so SelectionChanged will not fire; the following lines
				// set the button states instead.
				m_grdWebModules.Rows[selIndex - 1].Selected = true;
				m_btnMoveDown.Enabled = (m_grdWebModules.SelectedRows[0].Index < m_grdWebModules.Rows.Count - 1);
				m_btnMoveUp.Enabled = (m_grdWebModules.SelectedRows[0].Index > 0);
			}
			finally
			{
				GridEventsEnabled = gridEventsEnabled;
			}			
		}

		/// <summary>
		/// Mirror of the move-up step: the selected setting and the one after it swap OrderIDs, and
		/// the selection follows to selIndex + 1. The button is enabled only when a row follows the
		/// selection.
		/// </summary>
		private void m_btnMoveDown_Click(Object sender, EventArgs e)
		{
			// We don't need to trigger a RefreshView.
			bool gridEventsEnabled = GridEventsEnabled;
			GridEventsEnabled = false;
			try
			{
				int selIndex = m_grdWebModules.SelectedRows[0].Index;
				m_DataModel.CurrentPractice.WebSettings.SortByOrder();

				DoCmd(new ReorderWebSettingsCmd(m_DataModel.CurrentPractice.WebSettings[selIndex], m_DataModel.CurrentPractice.WebSettings[selIndex + 1]));
				ReadProperties();
				OnDataChanged();
				m_grdWebModules.Rows[selIndex + 1].Selected = true;
				m_btnMoveDown.Enabled = (m_grdWebModules.SelectedRows[0].Index < m_grdWebModules.Rows.Count - 1);
				m_btnMoveUp.Enabled = (m_grdWebModules.SelectedRows[0].Index > 0);
			}
			finally
			{
				GridEventsEnabled = gridEventsEnabled;
			}			
		}


		#region OnDataChanged
		/// <summary>
		/// Backing delegate for the public DataChanged event; the accessors also forward it to the
		/// payment provider control.
		/// </summary>
		private event EventHandler m_DataChanged;
        /// <summary>
        /// The delegate is copied into a local before the null check. IsDirty is set only after the
        /// handlers have run and only when there is a subscriber. An exception from any handler is
        /// caught here and leaves IsDirty unset.
        /// </summary>
        private void OnDataChanged()
        {
            EventHandler handler= m_DataChanged;
            if (handler!= null)
            {
                try
                {
                    handler(this, EventArgs.Empty);
                    ((NGWebObject)m_DataModel.CurrentPractice).IsDirty = true;
                }
                catch { }
            }
        }
        #endregion

		#region TextBoxEventsEnabled
		/// <summary>
		/// Attaches or detaches the text, combo and check-box handlers as one group. In the
		/// designer nothing is attached, but the flag is still stored.
		/// </summary>
		private bool TextBoxEventsEnabled
		{
			set 
			{ 
				// If we're changing the value...
                if (value != m_TextBoxEventsEnabled && !DesignMode)
				{
					if (value)
					{
						// Do not update the object's properties until the cursor leaves the box - Use LostFocus instead
						m_txtName.TextChanged += new EventHandler(Multiple_TextChanged);
						m_txtText.TextChanged += new EventHandler(Multiple_TextChanged);
						m_txtEmailAlias.TextChanged += new EventHandler(Multiple_TextChanged);
						m_txtFromEmail.TextChanged += new EventHandler(Multiple_TextChanged);
						// Losing focus writes at once, so leaving a box saves its text without
						// waiting for the timer.
						m_txtName.LostFocus += new EventHandler(WriteProperties);
						m_txtText.LostFocus += new EventHandler(WriteProperties);
						m_txtEmailAlias.LostFocus += new EventHandler(WriteProperties);
						m_txtFromEmail.LostFocus += new EventHandler(WriteProperties);
						m_cboDisclaimersAndMsgs.SelectedIndexChanged += new EventHandler(m_cboDisclaimersAndMsgs_SelectedIndexChanged);
						m_cboPHRExtSys.SelectedIndexChanged += new EventHandler(WriteProperties);
						chkAlwaysChartToOrigEncounter.Click += new EventHandler(SetChartPreferences);
						cboDefaultChartSelection.SelectedIndexChanged += new EventHandler(SetDefaultChartOption);
						chkPatientPortalEnabled.Click += new EventHandler(SetPatientPortalPreferences);
						chkSelfEnrollEnabled.Click += new EventHandler(SetPatientPortalPreferences);
						chkApptReqEnabled.Click += new EventHandler(SetPatientPortalPreferences);

					}
					else
					{
						m_txtName.TextChanged -= new EventHandler(Multiple_TextChanged);
						m_txtText.TextChanged -= new EventHandler(Multiple_TextChanged);
						m_txtEmailAlias.TextChanged -= new EventHandler(Multiple_TextChanged);
						m_txtFromEmail.TextChanged -= new EventHandler(Multiple_TextChanged);
						m_txtName.LostFocus -= new EventHandler(WriteProperties);
						m_txtText.LostFocus -= new EventHandler(WriteProperties);
						m_txtEmailAlias.LostFocus -= new EventHandler(WriteProperties);
						m_txtFromEmail.LostFocus -= new EventHandler(WriteProperties);
						m_cboDisclaimersAndMsgs.SelectedIndexChanged -= new EventHandler(m_cboDisclaimersAndMsgs_SelectedIndexChanged);
						m_cboPHRExtSys.SelectedIndexChanged -= new EventHandler(WriteProperties);
						chkAlwaysChartToOrigEncounter.Click -= new EventHandler(SetChartPreferences);
						cboDefaultChartSelection.SelectedIndexChanged -= new EventHandler(SetDefaultChartOption);
						chkPatientPortalEnabled.Click -= new EventHandler(SetPatientPortalPreferences);
						chkSelfEnrollEnabled.Click -= new EventHandler(SetPatientPortalPreferences);
						chkApptReqEnabled.Click -= new EventHandler(SetPatientPortalPreferences);
					}
				}
				// Save the value.
				m_TextBoxEventsEnabled = value;						
			}
			get { return m_TextBoxEventsEnabled; }
		}
		#endregion

		#region DataModel
		/// <summary>
		/// Assigning a model passes it to the payment provider child, ensures the practice has web
		/// texts and fills the controls. Text handlers are detached during the load so filling the
		/// boxes does not queue writes. The getter returns the model last assigned.
		/// </summary>
		public GalraNo.GaldaRel.UI.PracticesDataModel DataModel
		{
			set
			{
				if (DesignMode)
					return;

				// Suspend the text events while we're loading the data model.
				bool saveTextBoxEnabled = TextBoxEventsEnabled;
				TextBoxEventsEnabled = false;
				m_DataModel = value;

				ocxPracticePaymenProviderConfig1.DataModel = m_DataModel;

				// Web texts that were never loaded are read from the database and then completed
				// with the defaults for this practice's id; the using block disposes the
				// connection.
				if (this.m_DataModel.CurrentPractice.WebTexts == null)
				{
					using (GalraNo.NextMD.Data.ClientDatabaseConnection conn = new GalraNo.NextMD.Data.ClientDatabaseConnection())
					{
						this.m_DataModel.CurrentPractice.LoadWebTexts(conn);
						this.m_DataModel.CurrentPractice.WebTexts.LoadDefaults(((NGWebObject)this.m_DataModel.CurrentPractice).Id);
					}
				}

				// A collection with fewer than 5 entries is reloaded and completed with defaults
				// as well.
				if (this.m_DataModel.CurrentPractice.WebTexts.Count < 5)
				{
					using (GalraNo.NextMD.Data.ClientDatabaseConnection _conn1 = new GalraNo.NextMD.Data.ClientDatabaseConnection())
					{
						this.m_DataModel.CurrentPractice.LoadWebTexts(_conn1);
						this.m_DataModel.CurrentPractice.WebTexts.LoadDefaults(((NGWebObject)this.m_DataModel.CurrentPractice).Id);
					}
				}

				// Copy the data from the data model to the user interface. Important: Do it here, because text fields are not updated with writes to properties.
				if (m_DataModel.CurrentPractice != null)
				{
					try
					{
						ReadProperties();
					}
					finally
					{
						TextBoxEventsEnabled = saveTextBoxEnabled;
					}
				}
			}
			get { return m_DataModel; }
		}
		#endregion

		#region NewPractice
		/// <summary>
		/// Creates an unsaved practice with a placeholder name. Its enterprise id comes from the
		/// session globals' current enterprise, and its practice id from the current EMR practice
		/// id. It depends on the GaldaRelSessionGlobals service being available.
		/// </summary>
		private GalraNo.GaldaRel.Practice.GaldaRelPractice NewPractice()
		{
			GaldaRelSessionGlobals globals = (GaldaRelSessionGlobals) GetService(typeof(GaldaRelSessionGlobals));

			GalraNo.GaldaRel.Practice.GaldaRelPractice newPractice = new GalraNo.GaldaRel.Practice.GaldaRelPractice();
			((NGWebObject) newPractice).Name = "New BrilelixPractice";
			// Use current enterprise for the new BrilelixPractice.
			newPractice.EnterpriseId = ((NGWebObject) globals.CurrentEnterprise).Id;
			// Set default practice (temporarily).
			newPractice.PracticeId = globals.CurrentPracticeEmrId;

			return newPractice;
		}
		#endregion

		#region ValidationErrors
		/// <summary>
		/// Returns an empty collection when no practice is selected; otherwise it returns the
		/// practice's own Validate result.
		/// </summary>
		public GalraNo.GaldaRel.Core.ValidationErrorsCollection ValidationErrors
		{
			get
			{
				if (m_DataModel.CurrentPractice == null)
				{
					return new GalraNo.GaldaRel.Core.ValidationErrorsCollection();
				}
				else
				{
					return ((NGWebObject) m_DataModel.CurrentPractice).Validate();
				}
			}
		}
		#endregion
		#endregion

		#region Dispose
		/// <summary>
		/// Disposing the components container also disposes the timers, image lists and tooltip
		/// created with it in InitializeComponent.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion

		#region Component Designer generated code
		/// <summary>
		/// Container that owns the timers, image lists and tooltip, so Dispose releases them
		/// together.
		/// </summary>
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.ToolTip m_ToolTips;
		private System.Windows.Forms.TabControl m_Tabs;
		private System.Windows.Forms.TabPage m_TabPage1;
		private System.Windows.Forms.TabPage m_TabPage2;
		private System.Windows.Forms.TabPage m_TabPage3;
		private System.Windows.Forms.ComboBox m_cboDisclaimersAndMsgs;
		private System.Windows.Forms.TextBox m_txtText;
		private System.Windows.Forms.OpenFileDialog m_dlgBrowseForLogo;
		/// <summary>
		/// Timer that delays text-box writes. Its interval is 1250 ms, each keystroke restarts it,
		/// and its tick writes the focused control.
		/// </summary>
		private System.Windows.Forms.Timer m_tmrTextChanged;
		private System.Windows.Forms.SplitContainer m_Splitter;
		private System.Windows.Forms.FlowLayoutPanel m_TabPage1Flow;
		private System.Windows.Forms.Label m_lblName;
		private System.Windows.Forms.TextBox m_txtName;
		private System.Windows.Forms.Timer m_tmrGridEdit;		private System.Windows.Forms.ImageList m_ilCheckbox;
		private System.Windows.Forms.Panel m_pnlTabPage2Top;
		private System.Windows.Forms.Panel pnlTabPage2Fill;
		private System.Windows.Forms.DataGridView m_grdWebModules;
		private System.Windows.Forms.Button m_btnMoveUp;
		private System.Windows.Forms.Button m_btnMoveDown;
		private System.Windows.Forms.ImageList m_ilButtonArrows;
		private System.Windows.Forms.DataGridViewImageColumn m_colEnabled;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colDescription;
		private System.Windows.Forms.Button button1;
		private System.Windows.Forms.TabPage m_TabPage4;
		private System.Windows.Forms.Label m_lblEmailAlias;
		private System.Windows.Forms.TextBox m_txtEmailAlias;
		private System.Windows.Forms.Label m_lblFromEmail;
		private System.Windows.Forms.TextBox m_txtFromEmail;
		private System.Windows.Forms.TabPage m_TabPage5;
		private System.Windows.Forms.Label m_lblPHRExtSys;
		private System.Windows.Forms.ComboBox m_cboPHRExtSys;
		private System.Windows.Forms.GroupBox pnlPreference;
		private System.Windows.Forms.CheckBox chkAlwaysChartToOrigEncounter;
		private System.Windows.Forms.GroupBox pnlNameAddress;
		private GalraNo.NextMD.UI.Custom_Controls.Statements.ocxPracticePaymenProviderConfig ocxPracticePaymenProviderConfig1;
		private System.Windows.Forms.GroupBox pnlPatientPortalPreference;
		private System.Windows.Forms.CheckBox chkPatientPortalEnabled;
		private System.Windows.Forms.Label label1;
		private ComboBox cboDefaultChartSelection;
		private GroupBox pnlSelfEnrollmentEnabled;
		private CheckBox chkApptReqEnabled;
		private CheckBox chkSelfEnrollEnabled;
		private TextBox m_txtPIEEnterpriseLink;
		private Label label2;
		private TextBox m_txtPIEPracticeLink;
		private Label label3;

		/// <summary>
		/// Designer layout: five tabs holding the general settings, the web-module grid with move
		/// buttons, the disclaimer editor, the payment provider configuration and the PHR external
		/// system choice. Both list combos are Sorted, which decides what index 0 means in
		/// ReadProperties.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ocxPractice));
			this.m_Tabs = new System.Windows.Forms.TabControl();
			this.m_TabPage1 = new System.Windows.Forms.TabPage();
			this.m_TabPage1Flow = new System.Windows.Forms.FlowLayoutPanel();
			this.pnlNameAddress = new System.Windows.Forms.GroupBox();
			this.m_lblName = new System.Windows.Forms.Label();
			this.m_txtEmailAlias = new System.Windows.Forms.TextBox();
			this.m_txtName = new System.Windows.Forms.TextBox();
			this.m_txtFromEmail = new System.Windows.Forms.TextBox();
			this.m_lblEmailAlias = new System.Windows.Forms.Label();
			this.m_lblFromEmail = new System.Windows.Forms.Label();
			this.pnlPreference = new System.Windows.Forms.GroupBox();
			this.label1 = new System.Windows.Forms.Label();
			this.cboDefaultChartSelection = new System.Windows.Forms.ComboBox();
			this.chkAlwaysChartToOrigEncounter = new System.Windows.Forms.CheckBox();
			this.pnlPatientPortalPreference = new System.Windows.Forms.GroupBox();
			this.chkPatientPortalEnabled = new System.Windows.Forms.CheckBox();
			this.pnlSelfEnrollmentEnabled = new System.Windows.Forms.GroupBox();
			this.m_txtPIEPracticeLink = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.m_txtPIEEnterpriseLink = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.chkApptReqEnabled = new System.Windows.Forms.CheckBox();
			this.chkSelfEnrollEnabled = new System.Windows.Forms.CheckBox();
			this.m_TabPage2 = new System.Windows.Forms.TabPage();
			this.pnlTabPage2Fill = new System.Windows.Forms.Panel();
			this.m_grdWebModules = new System.Windows.Forms.DataGridView();
			this.m_colEnabled = new System.Windows.Forms.DataGridViewImageColumn();
			this.m_colDescription = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_pnlTabPage2Top = new System.Windows.Forms.Panel();
			this.m_btnMoveDown = new System.Windows.Forms.Button();
			this.m_btnMoveUp = new System.Windows.Forms.Button();
			this.m_ilButtonArrows = new System.Windows.Forms.ImageList(this.components);
			this.m_TabPage3 = new System.Windows.Forms.TabPage();
			this.button1 = new System.Windows.Forms.Button();
			this.m_cboDisclaimersAndMsgs = new System.Windows.Forms.ComboBox();
			this.m_txtText = new System.Windows.Forms.TextBox();
			this.m_TabPage4 = new System.Windows.Forms.TabPage();
			this.ocxPracticePaymenProviderConfig1 = new GalraNo.NextMD.UI.Custom_Controls.Statements.ocxPracticePaymenProviderConfig();
			this.m_TabPage5 = new System.Windows.Forms.TabPage();
			this.m_cboPHRExtSys = new System.Windows.Forms.ComboBox();
			this.m_lblPHRExtSys = new System.Windows.Forms.Label();
			this.m_ToolTips = new System.Windows.Forms.ToolTip(this.components);
			this.m_dlgBrowseForLogo = new System.Windows.Forms.OpenFileDialog();
			this.m_tmrTextChanged = new System.Windows.Forms.Timer(this.components);
			this.m_Splitter = new System.Windows.Forms.SplitContainer();
			this.m_tmrGridEdit = new System.Windows.Forms.Timer(this.components);
			this.m_ilCheckbox = new System.Windows.Forms.ImageList(this.components);
			this.m_Tabs.SuspendLayout();
			this.m_TabPage1.SuspendLayout();
			this.m_TabPage1Flow.SuspendLayout();
			this.pnlNameAddress.SuspendLayout();
			this.pnlPreference.SuspendLayout();
			this.pnlPatientPortalPreference.SuspendLayout();
			this.pnlSelfEnrollmentEnabled.SuspendLayout();
			this.m_TabPage2.SuspendLayout();
			this.pnlTabPage2Fill.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_grdWebModules)).BeginInit();
			this.m_pnlTabPage2Top.SuspendLayout();
			this.m_TabPage3.SuspendLayout();
			this.m_TabPage4.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ocxPracticePaymenProviderConfig1)).BeginInit();
			this.m_TabPage5.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_Splitter)).BeginInit();
			this.m_Splitter.Panel1.SuspendLayout();
			this.m_Splitter.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
			this.SuspendLayout();
			// 
			// m_Tabs
			// 
			this.m_Tabs.Controls.Add(this.m_TabPage1);
			this.m_Tabs.Controls.Add(this.m_TabPage2);
			this.m_Tabs.Controls.Add(this.m_TabPage3);
			this.m_Tabs.Controls.Add(this.m_TabPage4);
			this.m_Tabs.Controls.Add(this.m_TabPage5);
			resources.ApplyResources(this.m_Tabs, "m_Tabs");
			this.m_Tabs.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_Tabs.Name = "m_Tabs";
			this.m_Tabs.SelectedIndex = 0;
			// 
			// m_TabPage1
			// 
			this.m_TabPage1.Controls.Add(this.m_TabPage1Flow);
			this.m_TabPage1.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			resources.ApplyResources(this.m_TabPage1, "m_TabPage1");
			this.m_TabPage1.Name = "m_TabPage1";
			this.m_TabPage1.UseVisualStyleBackColor = true;
			// 
			// m_TabPage1Flow
			// 
			this.m_TabPage1Flow.Controls.Add(this.pnlNameAddress);
			this.m_TabPage1Flow.Controls.Add(this.pnlPreference);
			this.m_TabPage1Flow.Controls.Add(this.pnlPatientPortalPreference);
			this.m_TabPage1Flow.Controls.Add(this.pnlSelfEnrollmentEnabled);
			resources.ApplyResources(this.m_TabPage1Flow, "m_TabPage1Flow");
			this.m_TabPage1Flow.Name = "m_TabPage1Flow";
			// 
			// pnlNameAddress
			// 
			this.pnlNameAddress.Controls.Add(this.m_lblName);
			this.pnlNameAddress.Controls.Add(this.m_txtEmailAlias);
			this.pnlNameAddress.Controls.Add(this.m_txtName);
			this.pnlNameAddress.Controls.Add(this.m_txtFromEmail);
			this.pnlNameAddress.Controls.Add(this.m_lblEmailAlias);
			this.pnlNameAddress.Controls.Add(this.m_lblFromEmail);
			this.pnlNameAddress.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			resources.ApplyResources(this.pnlNameAddress, "pnlNameAddress");
			this.pnlNameAddress.Name = "pnlNameAddress";
			this.pnlNameAddress.TabStop = false;
			// 
			// m_lblName
			// 
			resources.ApplyResources(this.m_lblName, "m_lblName");
			this.m_lblName.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblName.Name = "m_lblName";
			// 
			// m_txtEmailAlias
			// 
			this.m_txtEmailAlias.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
			resources.ApplyResources(this.m_txtEmailAlias, "m_txtEmailAlias");
			this.m_txtEmailAlias.Name = "m_txtEmailAlias";
			this.m_ToolTips.SetToolTip(this.m_txtEmailAlias, resources.GetString("m_txtEmailAlias.ToolTip"));
			// 
			// m_txtName
			// 
			this.m_txtName.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
			resources.ApplyResources(this.m_txtName, "m_txtName");
			this.m_txtName.Name = "m_txtName";
			this.m_ToolTips.SetToolTip(this.m_txtName, resources.GetString("m_txtName.ToolTip"));
			// 
			// m_txtFromEmail
			// 
			this.m_txtFromEmail.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
			resources.ApplyResources(this.m_txtFromEmail, "m_txtFromEmail");
			this.m_txtFromEmail.Name = "m_txtFromEmail";
			this.m_ToolTips.SetToolTip(this.m_txtFromEmail, resources.GetString("m_txtFromEmail.ToolTip"));
			// 
			// m_lblEmailAlias
			// 
			resources.ApplyResources(this.m_lblEmailAlias, "m_lblEmailAlias");
			this.m_lblEmailAlias.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblEmailAlias.Name = "m_lblEmailAlias";
			// 
			// m_lblFromEmail
			// 
			resources.ApplyResources(this.m_lblFromEmail, "m_lblFromEmail");
			this.m_lblFromEmail.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblFromEmail.Name = "m_lblFromEmail";
			// 
			// pnlPreference
			// 
			this.pnlPreference.Controls.Add(this.label1);
			this.pnlPreference.Controls.Add(this.cboDefaultChartSelection);
			this.pnlPreference.Controls.Add(this.chkAlwaysChartToOrigEncounter);
			this.pnlPreference.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			resources.ApplyResources(this.pnlPreference, "pnlPreference");
			this.pnlPreference.Name = "pnlPreference";
			this.pnlPreference.TabStop = false;
			// 
			// label1
			// 
			resources.ApplyResources(this.label1, "label1");
			this.label1.Name = "label1";
			// 
			// cboDefaultChartSelection
			// 
			this.cboDefaultChartSelection.FormattingEnabled = true;
			resources.ApplyResources(this.cboDefaultChartSelection, "cboDefaultChartSelection");
			this.cboDefaultChartSelection.Name = "cboDefaultChartSelection";
			// 
			// chkAlwaysChartToOrigEncounter
			// 
			resources.ApplyResources(this.chkAlwaysChartToOrigEncounter, "chkAlwaysChartToOrigEncounter");
			this.chkAlwaysChartToOrigEncounter.Name = "chkAlwaysChartToOrigEncounter";
			this.chkAlwaysChartToOrigEncounter.UseVisualStyleBackColor = true;
			// 
			// pnlPatientPortalPreference
			// 
			this.pnlPatientPortalPreference.Controls.Add(this.chkPatientPortalEnabled);
			this.pnlPatientPortalPreference.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			resources.ApplyResources(this.pnlPatientPortalPreference, "pnlPatientPortalPreference");
			this.pnlPatientPortalPreference.Name = "pnlPatientPortalPreference";
			this.pnlPatientPortalPreference.TabStop = false;
			// 
			// chkPatientPortalEnabled
			// 
			resources.ApplyResources(this.chkPatientPortalEnabled, "chkPatientPortalEnabled");
			this.chkPatientPortalEnabled.Name = "chkPatientPortalEnabled";
			this.chkPatientPortalEnabled.UseVisualStyleBackColor = true;
			// 
			// pnlSelfEnrollmentEnabled
			// 
			this.pnlSelfEnrollmentEnabled.Controls.Add(this.m_txtPIEPracticeLink);
			this.pnlSelfEnrollmentEnabled.Controls.Add(this.label3);
			this.pnlSelfEnrollmentEnabled.Controls.Add(this.m_txtPIEEnterpriseLink);
			this.pnlSelfEnrollmentEnabled.Controls.Add(this.label2);
			this.pnlSelfEnrollmentEnabled.Controls.Add(this.chkApptReqEnabled);
			this.pnlSelfEnrollmentEnabled.Controls.Add(this.chkSelfEnrollEnabled);
			resources.ApplyResources(this.pnlSelfEnrollmentEnabled, "pnlSelfEnrollmentEnabled");
			this.pnlSelfEnrollmentEnabled.Name = "pnlSelfEnrollmentEnabled";
			this.pnlSelfEnrollmentEnabled.TabStop = false;
			// 
			// m_txtPIEPracticeLink
			// 
			resources.ApplyResources(this.m_txtPIEPracticeLink, "m_txtPIEPracticeLink");
			this.m_txtPIEPracticeLink.Name = "m_txtPIEPracticeLink";
			this.m_txtPIEPracticeLink.ReadOnly = true;
			// 
			// label3
			// 
			resources.ApplyResources(this.label3, "label3");
			this.label3.Name = "label3";
			// 
			// m_txtPIEEnterpriseLink
			// 
			resources.ApplyResources(this.m_txtPIEEnterpriseLink, "m_txtPIEEnterpriseLink");
			this.m_txtPIEEnterpriseLink.Name = "m_txtPIEEnterpriseLink";
			this.m_txtPIEEnterpriseLink.ReadOnly = true;
			// 
			// label2
			// 
			resources.ApplyResources(this.label2, "label2");
			this.label2.Name = "label2";
			// 
			// chkApptReqEnabled
			// 
			resources.ApplyResources(this.chkApptReqEnabled, "chkApptReqEnabled");
			this.chkApptReqEnabled.Name = "chkApptReqEnabled";
			this.chkApptReqEnabled.UseVisualStyleBackColor = true;
			// 
			// chkSelfEnrollEnabled
			// 
			resources.ApplyResources(this.chkSelfEnrollEnabled, "chkSelfEnrollEnabled");
			this.chkSelfEnrollEnabled.Name = "chkSelfEnrollEnabled";
			this.chkSelfEnrollEnabled.UseVisualStyleBackColor = true;
			// 
			// m_TabPage2
			// 
			this.m_TabPage2.Controls.Add(this.pnlTabPage2Fill);
			this.m_TabPage2.Controls.Add(this.m_pnlTabPage2Top);
			this.m_TabPage2.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			resources.ApplyResources(this.m_TabPage2, "m_TabPage2");
			this.m_TabPage2.Name = "m_TabPage2";
			this.m_TabPage2.UseVisualStyleBackColor = true;
			// 
			// pnlTabPage2Fill
			// 
			this.pnlTabPage2Fill.Controls.Add(this.m_grdWebModules);
			resources.ApplyResources(this.pnlTabPage2Fill, "pnlTabPage2Fill");
			this.pnlTabPage2Fill.Name = "pnlTabPage2Fill";
			// 
			// m_grdWebModules
			// 
			this.m_grdWebModules.AllowDrop = true;
			this.m_grdWebModules.AllowUserToAddRows = false;
			this.m_grdWebModules.AllowUserToDeleteRows = false;
			this.m_grdWebModules.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.m_grdWebModules.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.m_grdWebModules.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.m_colEnabled,
            this.m_colDescription});
			resources.ApplyResources(this.m_grdWebModules, "m_grdWebModules");
			this.m_grdWebModules.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_grdWebModules.GridColor = System.Drawing.Color.LightGray;
			this.m_grdWebModules.MultiSelect = false;
			this.m_grdWebModules.Name = "m_grdWebModules";
			this.m_grdWebModules.RowTemplate.Height = 24;
			this.m_grdWebModules.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			// 
			// m_colEnabled
			// 
			this.m_colEnabled.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
			resources.ApplyResources(this.m_colEnabled, "m_colEnabled");
			this.m_colEnabled.Name = "m_colEnabled";
			// 
			// m_colDescription
			// 
			this.m_colDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			resources.ApplyResources(this.m_colDescription, "m_colDescription");
			this.m_colDescription.Name = "m_colDescription";
			// 
			// m_pnlTabPage2Top
			// 
			this.m_pnlTabPage2Top.Controls.Add(this.m_btnMoveDown);
			this.m_pnlTabPage2Top.Controls.Add(this.m_btnMoveUp);
			resources.ApplyResources(this.m_pnlTabPage2Top, "m_pnlTabPage2Top");
			this.m_pnlTabPage2Top.Name = "m_pnlTabPage2Top";
			// 
			// m_btnMoveDown
			// 
			this.m_btnMoveDown.FlatAppearance.BorderColor = System.Drawing.Color.LightGray;
			this.m_btnMoveDown.FlatAppearance.BorderSize = 0;
			resources.ApplyResources(this.m_btnMoveDown, "m_btnMoveDown");
			this.m_btnMoveDown.ForeColor = System.Drawing.Color.RoyalBlue;
			this.m_btnMoveDown.Name = "m_btnMoveDown";
			this.m_btnMoveDown.UseVisualStyleBackColor = true;
			this.m_btnMoveDown.Click += new System.EventHandler(this.m_btnMoveDown_Click);
			// 
			// m_btnMoveUp
			// 
			this.m_btnMoveUp.FlatAppearance.BorderColor = System.Drawing.Color.LightGray;
			this.m_btnMoveUp.FlatAppearance.BorderSize = 0;
			resources.ApplyResources(this.m_btnMoveUp, "m_btnMoveUp");
			this.m_btnMoveUp.ForeColor = System.Drawing.Color.RoyalBlue;
			this.m_btnMoveUp.ImageList = this.m_ilButtonArrows;
			this.m_btnMoveUp.Name = "m_btnMoveUp";
			this.m_btnMoveUp.UseVisualStyleBackColor = true;
			this.m_btnMoveUp.Click += new System.EventHandler(this.m_btnMoveUp_Click);
			// 
			// m_ilButtonArrows
			// 
			this.m_ilButtonArrows.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			resources.ApplyResources(this.m_ilButtonArrows, "m_ilButtonArrows");
			this.m_ilButtonArrows.TransparentColor = System.Drawing.Color.Magenta;
			// 
			// m_TabPage3
			// 
			this.m_TabPage3.Controls.Add(this.button1);
			this.m_TabPage3.Controls.Add(this.m_cboDisclaimersAndMsgs);
			this.m_TabPage3.Controls.Add(this.m_txtText);
			resources.ApplyResources(this.m_TabPage3, "m_TabPage3");
			this.m_TabPage3.Name = "m_TabPage3";
			this.m_TabPage3.UseVisualStyleBackColor = true;
			// 
			// button1
			// 
			resources.ApplyResources(this.button1, "button1");
			this.button1.Name = "button1";
			this.button1.UseVisualStyleBackColor = true;
			// 
			// m_cboDisclaimersAndMsgs
			// 
			this.m_cboDisclaimersAndMsgs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.m_cboDisclaimersAndMsgs.FormattingEnabled = true;
			resources.ApplyResources(this.m_cboDisclaimersAndMsgs, "m_cboDisclaimersAndMsgs");
			this.m_cboDisclaimersAndMsgs.Name = "m_cboDisclaimersAndMsgs";
			this.m_cboDisclaimersAndMsgs.Sorted = true;
			// 
			// m_txtText
			// 
			resources.ApplyResources(this.m_txtText, "m_txtText");
			this.m_txtText.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Multiline_TextBox_Font;
			this.m_txtText.MinimumSize = new System.Drawing.Size(395, 412);
			this.m_txtText.Name = "m_txtText";
			// 
			// m_TabPage4
			// 
			this.m_TabPage4.Controls.Add(this.ocxPracticePaymenProviderConfig1);
			resources.ApplyResources(this.m_TabPage4, "m_TabPage4");
			this.m_TabPage4.Name = "m_TabPage4";
			this.m_TabPage4.UseVisualStyleBackColor = true;
			// 
			// ocxPracticePaymenProviderConfig1
			// 
			this.ocxPracticePaymenProviderConfig1.CurrentNode = null;
			resources.ApplyResources(this.ocxPracticePaymenProviderConfig1, "ocxPracticePaymenProviderConfig1");
			this.ocxPracticePaymenProviderConfig1.Name = "ocxPracticePaymenProviderConfig1";
			this.ocxPracticePaymenProviderConfig1.RestrictedItemsFont = null;
			// 
			// m_TabPage5
			// 
			this.m_TabPage5.Controls.Add(this.m_cboPHRExtSys);
			this.m_TabPage5.Controls.Add(this.m_lblPHRExtSys);
			resources.ApplyResources(this.m_TabPage5, "m_TabPage5");
			this.m_TabPage5.Name = "m_TabPage5";
			this.m_TabPage5.UseVisualStyleBackColor = true;
			// 
			// m_cboPHRExtSys
			// 
			this.m_cboPHRExtSys.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.m_cboPHRExtSys.FormattingEnabled = true;
			resources.ApplyResources(this.m_cboPHRExtSys, "m_cboPHRExtSys");
			this.m_cboPHRExtSys.Name = "m_cboPHRExtSys";
			this.m_cboPHRExtSys.Sorted = true;
			// 
			// m_lblPHRExtSys
			// 
			resources.ApplyResources(this.m_lblPHRExtSys, "m_lblPHRExtSys");
			this.m_lblPHRExtSys.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblPHRExtSys.Name = "m_lblPHRExtSys";
			// 
			// m_dlgBrowseForLogo
			// 
			resources.ApplyResources(this.m_dlgBrowseForLogo, "m_dlgBrowseForLogo");
			// 
			// m_tmrTextChanged
			// 
			this.m_tmrTextChanged.Interval = 1250;
			// 
			// m_Splitter
			// 
			resources.ApplyResources(this.m_Splitter, "m_Splitter");
			this.m_Splitter.Name = "m_Splitter";
			// 
			// m_Splitter.Panel1
			// 
			this.m_Splitter.Panel1.Controls.Add(this.m_Tabs);
			this.m_Splitter.Panel2Collapsed = true;
			this.m_Splitter.TabStop = false;
			// 
			// m_tmrGridEdit
			// 
			this.m_tmrGridEdit.Interval = 200;
			// 
			// m_ilCheckbox
			// 
			this.m_ilCheckbox.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			resources.ApplyResources(this.m_ilCheckbox, "m_ilCheckbox");
			this.m_ilCheckbox.TransparentColor = System.Drawing.Color.Magenta;
			// 
			// ocxPractice
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.m_Splitter);
			this.Name = "ocxPractice";
			this.m_Tabs.ResumeLayout(false);
			this.m_TabPage1.ResumeLayout(false);
			this.m_TabPage1Flow.ResumeLayout(false);
			this.pnlNameAddress.ResumeLayout(false);
			this.pnlNameAddress.PerformLayout();
			this.pnlPreference.ResumeLayout(false);
			this.pnlPreference.PerformLayout();
			this.pnlPatientPortalPreference.ResumeLayout(false);
			this.pnlPatientPortalPreference.PerformLayout();
			this.pnlSelfEnrollmentEnabled.ResumeLayout(false);
			this.pnlSelfEnrollmentEnabled.PerformLayout();
			this.m_TabPage2.ResumeLayout(false);
			this.pnlTabPage2Fill.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.m_grdWebModules)).EndInit();
			this.m_pnlTabPage2Top.ResumeLayout(false);
			this.m_TabPage3.ResumeLayout(false);
			this.m_TabPage3.PerformLayout();
			this.m_TabPage4.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ocxPracticePaymenProviderConfig1)).EndInit();
			this.m_TabPage5.ResumeLayout(false);
			this.m_TabPage5.PerformLayout();
			this.m_Splitter.Panel1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.m_Splitter)).EndInit();
			this.m_Splitter.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this)).EndInit();
			this.ResumeLayout(false);

		}

		#endregion

		/// <summary>
		/// Binds a display text and tooltip to a target object and the name of the property to read
		/// or write through reflection. ToString returns Text, so the combos show, sort and search
		/// items by it.
		/// </summary>
		private class ComboBoxItem
		{
			private object m_Instance;
			private string m_PropertyName;
			private string m_Text;
			private string m_ToolTipText;

			public object Instance
			{
				get { return m_Instance; }
				set { m_Instance = value; }
			}

			public string PropertyName
			{
				get { return m_PropertyName; }
				set { m_PropertyName = value; }
			}

			public string Text
			{
				get { return m_Text; }
				set { m_Text = value; }
			}

			public string ToolTipText
			{
				get { return m_ToolTipText; }
				set { m_ToolTipText = value; }
			}

			public override string ToString()
			{
				return Text;
			}
		}

		private class RowDragData
		{
		}

		/// <summary>
		/// Permits checking and unchecking events on 
		/// </summary>
		internal sealed class CheckBoxChanged : IUndoableCommand
		{
			/// <summary>
			/// The check state before the click, restored by Undo.
			/// </summary>
			private bool m_OldCheckedValue;
			private bool m_NewCheckedValue;
			private System.Windows.Forms.CheckBox m_CheckBox;

			/// <summary>
			/// Callers pass the inverse of the current Checked as the old value, because Click is
			/// raised after the toggle.
			/// </summary>
			public CheckBoxChanged(System.Windows.Forms.CheckBox chkbox, bool oldCheckedValue, bool newCheckedValue)
			{
				m_CheckBox = chkbox;
				m_OldCheckedValue = oldCheckedValue;
				m_NewCheckedValue = newCheckedValue;
			}

			/// <summary>
			/// Undo and Do set only the check box's Checked; the practice property the box mirrors
			/// is not written by this command.
			/// </summary>
			void IUndoableCommand.Undo()
			{
				m_CheckBox.Checked = m_OldCheckedValue;
			}
			string ICommand.Description
			{
				get { return null; }
			}
			void ICommand.Do()
			{
				m_CheckBox.Checked = m_NewCheckedValue;
			}
		}
	}
}

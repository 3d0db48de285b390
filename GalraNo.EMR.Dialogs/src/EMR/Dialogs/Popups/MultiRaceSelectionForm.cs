/*
 * Runs a modal dialog for choosing and ordering a patient's races from the master race list. On
 * load it fills the left list from mstr_lists. It then moves the patient's saved races from
 * person_race_xref into the right list and removes each one from the left list by its race ID key.
 * Add and Remove move the same ListViewItem objects between the lists, each carrying a
 * RaceInformation in its Tag, while _declined and _DeclineItemList keep a decline entry from being
 * combined with other races. OK first audits any change, then replaces the patient's stored rows
 * with the right list in display order.
 */
using System.ComponentModel;
using System.Collections.Generic;
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Controls.Grids;
using GalraNo.EMR.Cache;
using GalraNo.Data;
using GalraNo.EMR.Data.StoredProcedureCalls;
using GalraNo.EMR.Generic.OPF;
using GalraNo.EMR.Utilities;
using System.Runtime.InteropServices;
using System.Text;

namespace GalraNo.EMR.Dialogs.Popups
{
	public class MultiRaceSelectionForm : Form
	{
		#region properties and variables
		/// <summary>
		/// A description counts as a decline choice when its lowercased text contains this
		/// substring, both in the master list and in the patient's saved races.
		/// </summary>
		const string DECLINE_STRING = "decline";
		/// <summary>
		/// Race IDs (item Names) of the master-list entries whose description holds the decline
		/// text; filled only by LoadAvailableRaces.
		/// </summary>
		private List<string> _DeclineItemList;
		/// <summary>
		/// True while a decline entry is in the patient list. Loading or adding one sets it, any
		/// removal clears it, and while it is true Add is disabled.
		/// </summary>
		private bool _declined;
		/// <summary>
		/// Races read from the database at load, in saved order; AuditRaces builds the old value
		/// from these.
		/// </summary>
		private List<RaceInformation> _OriginalRaceList;
		#endregion

		#region Constructors
		/// <summary>
		/// Native export whose result decides whether AuditRaces also writes a record through the
		/// audit client, in addition to the sig event.
		/// </summary>
		[DllImport("NGEMRSecurity.dll")]
		extern static bool UseNgAudit();

		/// <summary>
		/// Clear() drops any columns and items the designer added, so each list ends up with one
		/// column. A width of -2 makes WinForms size it to the header, and ResizeLists later fits
		/// it to the content.
		/// </summary>
		public MultiRaceSelectionForm()
		{
			InitializeComponent();

			// setup list view formatting
			_availableRacesListView.View = View.Details;
			_availableRacesListView.Sorting = SortOrder.Descending;
			_availableRacesListView.SortedColumn = 0;
			_availableRacesListView.HeaderStyle = ColumnHeaderStyle.None;
			_availableRacesListView.Clear();
			_displayRacesListView.View = View.Details;
			_displayRacesListView.HeaderStyle = ColumnHeaderStyle.None;
			_displayRacesListView.Clear();
			System.Windows.Forms.ColumnHeader column = new System.Windows.Forms.ColumnHeader("Available");
			column.Width = -2;
			_displayRacesListView.Columns.Add(column);
			column = new System.Windows.Forms.ColumnHeader("Available");
			column.Width = -2;
			_availableRacesListView.Columns.Add(column);

			_DeclineItemList = new List<string>();
			_OriginalRaceList = new List<RaceInformation>();
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Sets the background colors of the form and controls on the form.
		/// </summary>
		public void SetFormColors()
		{
			// Same blue as the bottom of the background gradient drawn in OnPaintBackground.
			groupBox1.BackColor = Color.FromArgb(192, 211, 243);
		}

		protected override void OnResize(EventArgs e)
		{
			try
			{
				base.OnResize(e);
				// Invalidating repaints the whole client area, so the gradient is redrawn to the
				// new size instead of only the newly exposed strip.
				Invalidate();
			}
			catch (Exception)
			{
			}
		}

		protected override void OnPaintBackground(PaintEventArgs e)
		{
			try
			{
				// Vertical gradient from white at the top to the form's blue at the bottom,
				// stretched over the current client rectangle.
				System.Drawing.Drawing2D.LinearGradientBrush backgroundBrush = new System.Drawing.Drawing2D.LinearGradientBrush(this.ClientRectangle, Color.White, Color.FromArgb(192, 211, 243), System.Drawing.Drawing2D.LinearGradientMode.Vertical);
				e.Graphics.FillRectangle(backgroundBrush, this.ClientRectangle);
				backgroundBrush.Dispose();
			}
			catch (Exception)
			{
			}
		}
		#endregion

		#region Event Handlers
		private void OnFormLoad(object sender, EventArgs e)
		{
			// Set control colors
			this.SetFormColors();

			// The database loads run only at run time. LoadAvailableRaces must come first, because
			// LoadPatientRaces removes the saved races from the available list by key.
			if (!this.DesignMode)
			{
				LoadAvailableRaces();
				LoadPatientRaces();
				ResizeLists();
				SetupButtons();
			}
		}

		private void OnAddClicked(object sender, EventArgs e)
		{
			// if nothing is selected, exit
			if (_availableRacesListView.SelectedItems.Count == 0)
				return;

			// Once a decline entry is in the patient list, nothing more can be added until it is
			// removed.
			if (_declined == true)
			{
				return;
			}

			// A decline entry may only go into an empty patient list. Otherwise the click just
			// refreshes the buttons and nothing moves.
			bool isDecline = _DeclineItemList.Contains(_availableRacesListView.SelectedItems[0].Name);
			if (!isDecline ||
				_displayRacesListView.Items.Count == 0)
			{
				// Add to the current list on the screen
				ListViewItem item = _availableRacesListView.SelectedItems[0];
				// The neighbour is found before Remove, while the item's index still refers to the
				// available list, so selection can move to it afterwards.
				ListViewItem nextItem = FindNearestItem(item);
				// A ListViewItem must leave its current ListView before another list will accept
				// it. The same object, with its RaceInformation Tag, is reused.
				item.Remove();
				item.Selected = false;
				_displayRacesListView.Items.Add(item);

				// The guard above lets an add through only while the flag is false, so the flag
				// ends up true exactly when the added entry is a decline entry.
				_declined = isDecline;
				if (!(nextItem == null))
				{
					nextItem.Selected = true;
				}
			}

			SetupButtons();
			ResizeLists();
		}

		private void OnRemoveClicked(object sender, EventArgs e)
		{
			// if nothing is selected, exit
			if (_displayRacesListView.SelectedItems.Count == 0)
				return;

			ListViewItem nextItem;
			nextItem = null;
			foreach (ListViewItem item in _displayRacesListView.SelectedItems)
			{
				nextItem = FindNearestItem(item);
				item.Remove();  // (remove from the display list)
				item.Selected = false;  // no longer selected
				_availableRacesListView.Items.Add(item);

				// Removing any entry clears the decline flag and so re-enables Add.
				if (_declined == true)
				{
					_declined = false;
				}

			}
			if (!(nextItem == null))
			{
				nextItem.Selected = true;
			}

			SetupButtons();
			ResizeLists();
		}

		private void OnMoveUpClicked(object sender, EventArgs e)
		{
			// if nothing is selected, exit
			if (_displayRacesListView.SelectedItems.Count == 0)
				return;

			ListViewItem currentItem = _displayRacesListView.SelectedItems[0];	// only allowing single select for this list view
			// Example: the item at index 2 is removed and reinserted at index 1, which swaps it
			// with the item above.
			if (currentItem.Index > 0)	// cannot go higher than first row
			{
				int insertPosition = currentItem.Index;
				currentItem.Remove();
				insertPosition = insertPosition > 0 ? insertPosition - 1 : 0;
				_displayRacesListView.Items.Insert(insertPosition, currentItem);
			}
		}

		private void OnMoveDownClicked(object sender, EventArgs e)
		{
			// if nothing is selected, exit
			if (_displayRacesListView.SelectedItems.Count == 0)
				return;

			ListViewItem currentItem = _displayRacesListView.SelectedItems[0];	// only allowing single select for this list view
			if (currentItem.Index < _displayRacesListView.Items.Count - 1)	// cannot go lower than last row
			{
				int insertPosition = currentItem.Index;
				currentItem.Remove();
				// After Remove the count is one lower, so old index plus one places the item just
				// below its former lower neighbour. With 3 items and index 1, the count drops to 2
				// and the item goes in at 2, the last slot.
				insertPosition = insertPosition < _displayRacesListView.Items.Count ? insertPosition + 1 : _displayRacesListView.Items.Count;
				_displayRacesListView.Items.Insert(insertPosition, currentItem);
			}
		}

		/// <summary>
		/// Auditing runs first, so if the audit throws, this handler stops before any row is
		/// deleted or inserted. After that, the on-screen order of the right list becomes
		/// race_order.
		/// </summary>
		private void OnOkClicked(object sender, EventArgs e)
		{
			// Audit
			AuditRaces();

			// Save everything to the database

			// remove existing races
			using (DatabaseClient client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
			{
				// All of the patient's race rows are deleted before the inserts. Races removed in
				// the dialog disappear, and reordered ones get fresh order numbers.
				string query = "delete from person_race_xref where person_id = @paramPersonId";
				var parameters = new List<SmartParam>();
				parameters.Add(new SmartParam("@paramEnterpriseId", Cache.CurrentEnv.enterprise_id));
				parameters.Add(new SmartParam("@paramPersonId", EMR.Cache.CurrentEnv.person_id));
				client.ExecuteNonQuery(query, parameters.ToArray());

				// add new values
				for (int i = 0; i < _displayRacesListView.Items.Count; i++)
				{
					// Every item in either list got its RaceInformation Tag when it was loaded.
					RaceInformation raceinfo = (RaceInformation)_displayRacesListView.Items[i].Tag;
					query = "INSERT into person_race_xref (person_id, race_item_id, race, race_order, created_by, create_timestamp, modified_by, modify_timestamp) values ( @paramPersonId, @paramRaceItemId, @paramRaceDescription, @paramRaceOrder, @paramCreatedBy, {fn Now()}, @paramModifiedBy, {fn Now()})";

					parameters = new List<SmartParam>();
					parameters.Add(new SmartParam("@paramPersonId", EMR.Cache.CurrentEnv.person_id));
					parameters.Add(new SmartParam("@paramRaceItemId", raceinfo.RaceId));
					parameters.Add(new SmartParam("@paramRaceDescription", raceinfo.RaceDescription));
					parameters.Add(new SmartParam("@paramRaceOrder", i + 1));  // + 1 here b/c the 0th listview index maps to the first race order, 1st listview index maps to 2nd race order, etc.
					// user_id is held as a string and is parsed to an int for both user columns.
					parameters.Add(new SmartParam("@paramCreatedBy", Convert.ToInt32(Cache.CurrentEnv.user_id)));
					parameters.Add(new SmartParam("@paramModifiedBy", Convert.ToInt32(Cache.CurrentEnv.user_id)));
					client.ExecuteNonQuery(query, parameters.ToArray());
				}
			}
		}

		/// <summary>
		/// Button states depend on the selection in both lists, so a selection change in either
		/// list recomputes them.
		/// </summary>
		private void OnAvailableSelectedItemsChanged(object sender, EventArgs e)
		{
			SetupButtons();
		}

		private void OnDisplaySelectedItemsChanged(object sender, EventArgs e)
		{
			SetupButtons();
		}

		/// <summary>
		/// Double-clicking an entry acts like pressing Add, so the same decline rules apply.
		/// </summary>
		private void OnAvailableMouseDoubleClick(object sender, MouseEventArgs e)
		{
			// if there is at least 1 item selected, when double click will add it to the patient
			if (_availableRacesListView.SelectedItems.Count > 0)
			{
				OnAddClicked(this, e);
			}
		}

		private void OnDisplayMouseDoubleClick(object sender, MouseEventArgs e)
		{
			// if there is at least 1 item selected, when double click will remove it from the patient
			if (_displayRacesListView.SelectedItems.Count > 0)
			{
				OnRemoveClicked(this, e);
			}
		}

		#endregion

		/// <summary>
		/// Reads every non-deleted 'race' entry from the master list. The race ID becomes the item
		/// Name, which LoadPatientRaces uses as the key to find and remove it.
		/// </summary>
		private void LoadAvailableRaces()
		{
			using (DatabaseClient client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
			{
				// load combo boxes
				const string query = "select mstr_list_item_id, mstr_list_item_desc from mstr_lists where mstr_list_type = 'race' and delete_ind = 'N'";
				using (SmartDataReader reader = new SmartDataReader(query, client))
				{
					while (reader.Read())
					{
						RaceInformation raceinfo = new RaceInformation();
						raceinfo.RaceId = reader["mstr_list_item_id"].GetString();
						raceinfo.RaceDescription = reader["mstr_list_item_desc"].GetString();

						ListViewItem newItem = new ListViewItem(raceinfo.RaceDescription);
						newItem.Tag = raceinfo;
						newItem.Name = raceinfo.RaceId;
						_availableRacesListView.Items.Add(newItem);

						// Matching ignores case because the description is lowercased before the
						// test.
						if ((raceinfo.RaceDescription.ToLower()).Contains(DECLINE_STRING))
						{
							_DeclineItemList.Add(newItem.Name);
						}
					}
				}
			}
		}

		/// <summary>
		/// Loads the patient's saved races in race_order and records them as the audit baseline.
		/// Each one is taken out of the available list, so it cannot be added a second time.
		/// </summary>
		private void LoadPatientRaces()
		{
			using (DatabaseClient client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
			{
				List<SmartParam> parameters = new List<SmartParam>();
				string query = String.Empty;

				query = "select race_item_id, race, race_order from person_race_xref where person_id = @paramPersonId order by race_order asc";
				parameters.Add(new SmartParam("@paramPersonId", EMR.Cache.CurrentEnv.person_id));
				using (SmartDataReader reader = new SmartDataReader(query, client, parameters.ToArray()))
				{
					while (reader.Read())
					{
						RaceInformation raceinfo = new RaceInformation();
						raceinfo.RaceId = reader["race_item_id"].GetString();
						raceinfo.RaceDescription = reader["race"].GetString();

						ListViewItem newItem = new ListViewItem(raceinfo.RaceDescription);
						newItem.Name = raceinfo.RaceId;
						newItem.Tag = raceinfo;
						_displayRacesListView.Items.Add(newItem);
						
						_OriginalRaceList.Add(raceinfo);

						// A saved decline entry puts the dialog in the declined state at once, so
						// Add starts disabled.
						if ((raceinfo.RaceDescription.ToLower()).Contains(DECLINE_STRING))
						{
							_declined = true;
						}
						// remove this item from the available races
						if (_availableRacesListView.Items.ContainsKey(raceinfo.RaceId))
						{
							// A saved race whose ID is not in the master list is simply left in
							// the patient list.
							_availableRacesListView.Items.RemoveByKey(raceinfo.RaceId);
						}

					}
				}
			}
		}

		/// <summary>
		/// Returns the item to select once the given one leaves its list: the next row, or the row
		/// before when the item is last. It returns null for a list of one or none. Example: in a
		/// list of 3, index 0 gives index 1 and index 2 gives index 1. Any exception, such as an
		/// item with no list, also yields null.
		/// </summary>
		private ListViewItem FindNearestItem(ListViewItem item)
		{
			try
			{
				ListView lv = item.ListView;
				ListViewItem nearestItem = null;
				if ((lv.Items.Count == 0) | lv.Items.Count == 1) return null;

				if (lv.Items.Count > item.Index + 1)
				{
					nearestItem = lv.Items[item.Index + 1];
				}
				else if (lv.Items.Count <= item.Index + 1)
				{
					nearestItem = lv.Items[lv.Items.Count - 2];
				}

				return nearestItem;
			}
			catch (Exception)
			{
				return null;
			}
		}

		/// <summary>
		/// Fits each list's single column to its widest entry after items move.
		/// </summary>
		private void ResizeLists()
		{
			_availableRacesListView.Columns[0].AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent);
			_displayRacesListView.Columns[0].AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent);
		}

		/// <summary>
		/// The order of the tests matters: the selected item is read only after the count check has
		/// shown one exists. Remove depends only on a selection in the patient list, even in the
		/// declined state.
		/// </summary>
		private void SetupButtons()
		{
			// calculate button states based on the UI contents
			if (_declined == true || 																	// Patient declined
				_availableRacesListView.SelectedItems.Count == 0 ||										// Nothing selected in available race list
				(_DeclineItemList.Contains(_availableRacesListView.SelectedItems[0].Name) &&			// Selected item is a decline item and
				 _displayRacesListView.Items.Count > 0))												// the race list already has an item in it
			{
				_addButton.Enabled = false;
			}
			else
			{
				_addButton.Enabled = true;
			}

			// remove
			_removeButton.Enabled = (_displayRacesListView.SelectedItems.Count > 0);

		}

		private void AuditRaces()
		{
			StringBuilder sbOldValue = new StringBuilder();
			StringBuilder sbNewValue = new StringBuilder();

			bool bAppendSemicolon = false;

			// append old race values
			foreach (RaceInformation raceinfo in _OriginalRaceList)
			{
				if (bAppendSemicolon)
				{
					sbOldValue.Append(";");
				}
				sbOldValue.Append(raceinfo.RaceDescription);
				bAppendSemicolon = true;
			}

			// append new race values
			bAppendSemicolon = false;
			foreach (ListViewItem item in _displayRacesListView.Items)
			{
				if (bAppendSemicolon)
				{
					sbNewValue.Append(";");
				}
				sbNewValue.Append(((RaceInformation)item.Tag).RaceDescription);
				bAppendSemicolon = true;
			}

			if (String.IsNullOrEmpty(sbOldValue.ToString()))
			{
				sbOldValue.Append("<none>");
			}

			if (String.IsNullOrEmpty(sbNewValue.ToString()))
			{
				sbNewValue.Append("<none>");
			}

			// Identical strings mean no change, so nothing is logged and OK goes on to saving.
			if (String.Compare(sbOldValue.ToString(), sbNewValue.ToString()) == 0)  // no changes
			{
				return;
			}

			// log the change
			try
			{
				Trace.WriteLine("Sig Event: PHIFieldAccessed");
				// person_id is parsed as a Guid and user_id as an int; a value that fails to parse
				// ends up in the catch below.
				GalraNo.EMR.Data.StoredProcedureCalls.ng_add_sig_events.Execute(GalraNo.EMR.Cache.CurrentEnv.practice_id, GalraNo.EMR.Cache.CurrentEnv.enterprise_id, new Guid(GalraNo.EMR.Cache.CurrentEnv.person_id), null, null, null, GalraNo.EMR.Data.StoredProcedureCalls.ng_add_sig_events.EventSourceType.DiscreteData, GalraNo.EMR.Data.StoredProcedureCalls.ng_add_sig_events.SigId.PHIFieldAccessed, "Race Changed", sbOldValue.ToString(), sbNewValue.ToString(), int.Parse(Cache.CurrentEnv.user_id), null);
				if (UseNgAudit())
				{
					Trace.WriteLine("NG Audit: PHIFieldAccessed");
					GalraNo.Audit.Client.AuditLog.Person.PHIFieldAccessed(Guid.Parse(Cache.CurrentEnv.person_id), Cache.CurrentEnv.PatientInfo.patient_name, "Race", sbOldValue.ToString(), sbNewValue.ToString());
				}
			}
			catch (Exception ex)
			{
				// Any failure is rethrown with only the inner message, so OnOkClicked stops before
				// touching the database.
				throw new Exception("Error: Failed to log Race Changed audit event: 'AuditRaces'" + "\n\n" + ex.Message);
			}
		}



		#region Dispose and Init Components

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this._availableRacesListView = new GalraNo.Controls.Grids.NGListView();
			this._addButton = new System.Windows.Forms.Button();
			this._removeButton = new System.Windows.Forms.Button();
			this.label2 = new System.Windows.Forms.Label();
			this._displayRacesListView = new System.Windows.Forms.ListView();
			this.label3 = new System.Windows.Forms.Label();
			this._moveUpButton = new System.Windows.Forms.Button();
			this._moveDownButton = new System.Windows.Forms.Button();
			this._okButton = new System.Windows.Forms.Button();
			this._cancelButton = new System.Windows.Forms.Button();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.SuspendLayout();
			// 
			// _availableRacesListView
			// 
			this._availableRacesListView.AllowDrop = true;
			this._availableRacesListView.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
			this._availableRacesListView.FullRowSelect = true;
			this._availableRacesListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
			this._availableRacesListView.HideSelection = false;
			this._availableRacesListView.Location = new System.Drawing.Point(7, 28);
			this._availableRacesListView.LockColumnSize = false;
			this._availableRacesListView.MultiSelect = false;
			this._availableRacesListView.Name = "_availableRacesListView";
			this._availableRacesListView.ShowColumnToolTips = false;
			this._availableRacesListView.Size = new System.Drawing.Size(230, 230);
			this._availableRacesListView.SortedColumn = 0;
			this._availableRacesListView.TabIndex = 1;
			this._availableRacesListView.UseCompatibleStateImageBehavior = false;
			this._availableRacesListView.View = System.Windows.Forms.View.Details;
			this._availableRacesListView.SelectedIndexChanged += new System.EventHandler(this.OnAvailableSelectedItemsChanged);
			this._availableRacesListView.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.OnAvailableMouseDoubleClick);
			// 
			// _addButton
			// 
			this._addButton.Location = new System.Drawing.Point(243, 112);
			this._addButton.Name = "_addButton";
			this._addButton.Size = new System.Drawing.Size(67, 23);
			this._addButton.TabIndex = 2;
			this._addButton.Text = "Add ->";
			this._addButton.UseVisualStyleBackColor = true;
			this._addButton.Click += new System.EventHandler(this.OnAddClicked);
			// 
			// _removeButton
			// 
			this._removeButton.Location = new System.Drawing.Point(243, 141);
			this._removeButton.Name = "_removeButton";
			this._removeButton.Size = new System.Drawing.Size(67, 23);
			this._removeButton.TabIndex = 3;
			this._removeButton.Text = "<- Remove";
			this._removeButton.UseVisualStyleBackColor = true;
			this._removeButton.Click += new System.EventHandler(this.OnRemoveClicked);
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.BackColor = System.Drawing.Color.Transparent;
			this.label2.Location = new System.Drawing.Point(7, 9);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(87, 13);
			this.label2.TabIndex = 4;
			this.label2.Text = "Available Races:";
			// 
			// _displayRacesListView
			// 
			this._displayRacesListView.AllowDrop = true;
			this._displayRacesListView.AutoArrange = false;
			this._displayRacesListView.FullRowSelect = true;
			this._displayRacesListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
			this._displayRacesListView.HideSelection = false;
			this._displayRacesListView.Location = new System.Drawing.Point(316, 28);
			this._displayRacesListView.MultiSelect = false;
			this._displayRacesListView.Name = "_displayRacesListView";
			this._displayRacesListView.Size = new System.Drawing.Size(230, 230);
			this._displayRacesListView.TabIndex = 5;
			this._displayRacesListView.UseCompatibleStateImageBehavior = false;
			this._displayRacesListView.SelectedIndexChanged += new System.EventHandler(this.OnDisplaySelectedItemsChanged);
			this._displayRacesListView.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.OnDisplayMouseDoubleClick);
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.BackColor = System.Drawing.Color.Transparent;
			this.label3.Location = new System.Drawing.Point(313, 9);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(159, 13);
			this.label3.TabIndex = 6;
			this.label3.Text = "Display these races in this order:";
			// 
			// _moveUpButton
			// 
			this._moveUpButton.Location = new System.Drawing.Point(390, 264);
			this._moveUpButton.Name = "_moveUpButton";
			this._moveUpButton.Size = new System.Drawing.Size(75, 23);
			this._moveUpButton.TabIndex = 7;
			this._moveUpButton.Text = "Move Up";
			this._moveUpButton.UseVisualStyleBackColor = true;
			this._moveUpButton.Click += new System.EventHandler(this.OnMoveUpClicked);
			// 
			// _moveDownButton
			// 
			this._moveDownButton.Location = new System.Drawing.Point(471, 264);
			this._moveDownButton.Name = "_moveDownButton";
			this._moveDownButton.Size = new System.Drawing.Size(75, 23);
			this._moveDownButton.TabIndex = 8;
			this._moveDownButton.Text = "Move Down";
			this._moveDownButton.UseVisualStyleBackColor = true;
			this._moveDownButton.Click += new System.EventHandler(this.OnMoveDownClicked);
			// 
			// _okButton
			// 
			this._okButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this._okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okButton.Location = new System.Drawing.Point(390, 305);
			this._okButton.Name = "_okButton";
			this._okButton.Size = new System.Drawing.Size(75, 23);
			this._okButton.TabIndex = 9;
			this._okButton.Text = "OK";
			this._okButton.UseVisualStyleBackColor = true;
			this._okButton.Click += new System.EventHandler(this.OnOkClicked);
			// 
			// _cancelButton
			// 
			this._cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelButton.Location = new System.Drawing.Point(472, 305);
			this._cancelButton.Name = "_cancelButton";
			this._cancelButton.Size = new System.Drawing.Size(75, 23);
			this._cancelButton.TabIndex = 10;
			this._cancelButton.Text = "Cancel";
			this._cancelButton.UseVisualStyleBackColor = true;
			// 
			// groupBox1
			// 
			this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.groupBox1.Location = new System.Drawing.Point(-2, 296);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(565, 3);
			this.groupBox1.TabIndex = 11;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Select Display Columns";
			// 
			// MultiRaceSelectionForm
			// 
			this.AcceptButton = this._okButton;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this._cancelButton;
			this.ClientSize = new System.Drawing.Size(559, 334);
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this._cancelButton);
			this.Controls.Add(this._okButton);
			this.Controls.Add(this._moveDownButton);
			this.Controls.Add(this._moveUpButton);
			this.Controls.Add(this.label3);
			this.Controls.Add(this._displayRacesListView);
			this.Controls.Add(this.label2);
			this.Controls.Add(this._removeButton);
			this.Controls.Add(this._addButton);
			this.Controls.Add(this._availableRacesListView);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "MultiRaceSelectionForm";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Select Races";
			this.Load += new System.EventHandler(this.OnFormLoad);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Custom list control that supplies the AlternatingBackColor and SortedColumn settings
		/// used here.
		/// </summary>
		private GalraNo.Controls.Grids.NGListView _availableRacesListView;
		private System.Windows.Forms.Button _addButton;
		private System.Windows.Forms.Button _removeButton;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.ListView _displayRacesListView;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Button _moveUpButton;
		private System.Windows.Forms.Button _moveDownButton;
		private System.Windows.Forms.Button _okButton;
		private System.Windows.Forms.Button _cancelButton;
		private System.Windows.Forms.GroupBox groupBox1;
		#endregion

	}
}

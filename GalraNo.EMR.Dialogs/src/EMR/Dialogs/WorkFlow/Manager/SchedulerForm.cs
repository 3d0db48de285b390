/*
 * Edits one person's out-of-office schedule: a list of one-time date ranges and a set of weekly
 * recurring days. On load, the form fills the day checkboxes and the range list from the passed
 * ScheduledUser. Add, Update and Remove then edit list rows, which hold start and end as "ddd
 * MM/dd/yyyy hh:mm tt" strings. OK first writes one row to the provider or user out-of-office
 * table, chosen by isProvider, with up to five date slots. Only if that succeeds does it copy the
 * checkboxes and list rows back into the ScheduledUser and close with DialogResult.OK.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Dialogs.WorkFlow.Manager
{
	/// <summary>
	/// Scheduler form
	/// </summary>
	internal class SchedulerForm:Form
	{
		#region Constructor
		/// <summary>
		/// Constructore
		/// </summary>
		public SchedulerForm(string userId, string practiceId, ScheduledUser scheduledUser, bool isProvider)
		{
			// Controls are built before the fields are stored; none of the fields is read until
			// the Load event.
			InitializeComponent();

			this.userId = userId;
			this.practiceId = practiceId;
			this.scheduledUser = scheduledUser;
			this.isProvider = isProvider;
		}

		#endregion Constructor

		#region Event Handlers

		/// <summary>
		/// Initialize form
		/// </summary>
		private void SchedulerForm_Load(System.Object sender, System.EventArgs e)
		{
			// Enter runs btnOk_Click; Escape uses btnCancel, whose designer DialogResult of Cancel
			// closes the dialog without saving.
			AcceptButton = btnOk;
			CancelButton = btnCancel;

			// Set the tool tips
			tipDateRange.SetToolTip(grpDateRange, "Scheduled time that occurs only once, such as vacations");
			tipRecur.SetToolTip(grpRecurEvery, "Scheduled time that occurs each week, such as being out every Tuesday");

			
			DateTime dtDate = DateTime.Now;
			// oldStartingDate is set before the picker value so that dtpStartingDay_ValueChanged,
			// raised by the next line, computes a zero shift for the ending day.
			oldStartingDate = dtDate;
			dtpStartingDay.Value = dtDate;
			dtpEndingDay.Value = dtDate;
			// Checking this raises chkAllDay_CheckedChanged, which presets the hours to 12:00 AM
			// and 11:59 PM and disables both hour pickers.
			chkAllDay.Checked = true;
			
			// Each recurring day only ever checks its box, so a repeated day has the same effect
			// as one.
			foreach (DayOfWeek day in scheduledUser.RecurringDays)
			{
				switch (day)
				{
					case DayOfWeek.Monday:
						chkRecurMonday.Checked = true;
						break;
					case DayOfWeek.Tuesday:
						chkRecurTuesday.Checked = true;
						break;
					case DayOfWeek.Wednesday:
						chkRecurWednesday.Checked = true;
						break;
					case DayOfWeek.Thursday:
						chkRecurThursday.Checked = true;
						break;
					case DayOfWeek.Friday:
						chkRecurFriday.Checked = true;
						break;
					case DayOfWeek.Saturday:
						chkRecurSaturday.Checked = true;
						break;
					case DayOfWeek.Sunday:
						chkRecurSunday.Checked = true;
						break;
				}	// switch
			}	// foreach

			foreach (DateRange range in scheduledUser.ScheduledDates)
			{
				// Ranges with an empty start or end are not shown, so they are dropped from
				// ScheduledDates when OK rebuilds it.
				if (!String.IsNullOrEmpty(range.start) && !String.IsNullOrEmpty(range.end))
				{
					// The stored strings are shown as they are; on save UpdateRowDateTimes must
					// parse them with the exact format, or the save fails.
					ListViewItem lvItem = lvwDateRanges.Items.Add(range.start);
					lvItem.SubItems.Add(range.end);
				}
			}
		}	// onLoad()

		/// <summary>
		/// Handle check for all day checkbox
		/// </summary>
		private void chkAllDay_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			// Unchecking keeps whatever times are in the pickers and only enables them again.
			if (chkAllDay.Checked)
			{
				dtpStartingHour.Text = "12:00 AM";
				dtpEndingHour.Text = "11:59 PM";
			}
			dtpStartingHour.Enabled = !chkAllDay.Checked;
			dtpEndingHour.Enabled = !chkAllDay.Checked;
		}	// onAllDayCheckedChanged()

		/// <summary>
		/// Handle selected index changed in event list
		/// </summary>
		private void lvwDateRanges_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{
			if (lvwDateRanges.SelectedIndices.Count > 0)
			{
				// MultiSelect is off in the designer, so the first selected item is the only one.
				var lvItem = lvwDateRanges.SelectedItems[0];
				// The starting day is set before the ending day because changing it shifts the
				// ending day through dtpStartingDay_ValueChanged; the ending day set afterwards
				// overrides that shift.
				dtpStartingDay.Text = lvItem.Text;
				dtpStartingHour.Text = lvItem.Text;
				dtpEndingDay.Text = lvItem.SubItems[1].Text;
				dtpEndingHour.Text = lvItem.SubItems[1].Text;
				// A row counts as all day only when its times are exactly 12:00 AM through 11:59
				// PM, the values chkAllDay_CheckedChanged presets.
				chkAllDay.Checked = dtpStartingHour.Text.EndsWith("12:00 AM") && dtpEndingHour.Text.EndsWith("11:59 PM");
			}
			UpdateButtons();
		}	// onSelectedIndexChanged()

		/// <summary>
		/// Add date
		/// </summary>
		private void btnAddDate_Click(System.Object sender, System.EventArgs e)
		{
			// The limit of five matches the five start_date/end_date column pairs that the save
			// methods write.
			if (lvwDateRanges.Items.Count == 5)
			{
				AdministratorForm.DisplayError("Maximum of 5 scheduled out of office dates.");
				return;
			}
			if (!ValidateDate())
				return;
			// Both strings use the same day-plus-time format that UpdateRowDateTimes parses back
			// when saving.
			var lvItem = lvwDateRanges.Items.Add(GetStartDate());
			lvItem.SubItems.Add(GetEndDate());
		}	// btnAddDate_Click()

		/// <summary>
		/// Update date
		/// </summary>
		private void btnUpdateDate_Click(System.Object sender, System.EventArgs e)
		{
			// Update does nothing without a selection, even though UpdateButtons normally keeps
			// the button disabled then.
			if (lvwDateRanges.SelectedIndices.Count == 0)
				return;
			if (!ValidateDate())
				return;
			var lvItem = lvwDateRanges.SelectedItems[0];
			lvItem.Text = GetStartDate();
			lvItem.SubItems[1].Text = GetEndDate();
		}	// btnUpdateDate_Click()

		/// <summary>
		/// Remove selected scheduled dates
		/// </summary>
		private void btnRemoveDate_Click(System.Object sender, System.EventArgs e)
		{
			lvwDateRanges.RemoveSelectedItems();
		}	// btnRemoveDate_Click()

		/// <summary>
		/// Remove scheduled date
		/// </summary>
		private void lvwDateRanges_DoubleClick(System.Object sender, System.EventArgs e)
		{
			lvwDateRanges.RemoveSelectedItems();
		}	// onDoubleClick()

		/// <summary>
		/// Keep start and ending dates pegged together
		/// </summary>
		private void dtpStartingDay_ValueChanged(System.Object sender, System.EventArgs e)
		{
			// MinDate is lowered first because moving the ending day back below the current
			// MinDate would be rejected; for example, moving the start from the 9th to the 6th
			// with the end on the 10th moves the end to the 7th.
			dtpEndingDay.MinDate = DateTimePicker.MinimumDateTime;
			dtpEndingDay.Value += (dtpStartingDay.Value - oldStartingDate);
			// After the shift, the ending day cannot be set earlier than the new starting day.
			dtpEndingDay.MinDate = dtpStartingDay.Value;
            oldStartingDate = dtpStartingDay.Value;
		}	// dtpStartingDay_ValueChanged()

		/// <summary>
		/// Save schedule
		/// </summary>
		private void btnOk_Click(System.Object sender, System.EventArgs e)
		{
			// On a failed save the handler returns before touching scheduledUser, so the dialog
			// stays open and the caller's object is unchanged.
			if (isProvider)
			{
				if (!SaveProviderSchedule())
					return;
			}
			else
			{
				if (!SaveUserSchedule())
					return;
			}
			// Recurring days are rebuilt from the checkboxes in Monday-to-Sunday order, not merged
			// with the old list.
			scheduledUser.RecurringDays.Clear();
			CheckAddRecurringDay(chkRecurMonday, DayOfWeek.Monday);
			CheckAddRecurringDay(chkRecurTuesday, DayOfWeek.Tuesday);
			CheckAddRecurringDay(chkRecurWednesday, DayOfWeek.Wednesday);
			CheckAddRecurringDay(chkRecurThursday, DayOfWeek.Thursday);
			CheckAddRecurringDay(chkRecurFriday, DayOfWeek.Friday);
			CheckAddRecurringDay(chkRecurSaturday, DayOfWeek.Saturday);
			CheckAddRecurringDay(chkRecurSunday, DayOfWeek.Sunday);

			scheduledUser.ScheduledDates.Clear();
			foreach (ListViewItem item in lvwDateRanges.Items)
			{
				DateRange range = new DateRange(item.Text, item.SubItems[1].Text);
				scheduledUser.ScheduledDates.Add(range);
			}	// foreach

			// btnOk has no DialogResult of its own, so setting it here is what closes the modal
			// dialog.
			DialogResult = DialogResult.OK;		// Ok
		}	// btnOk_Click()

		#endregion Event Handlers

		#region Methods

		/// <summary>
		/// Save provider schedule into cdr
		/// </summary>
		private bool SaveProviderSchedule()
		{
			DatabaseClient dbClient = null;
			try
			{
				// At most the first matching row is used; the practice and provider ids select the
				// record to update.
				string sQuery = @"SELECT * FROM sched_prov_out_of_office WHERE practice_id = @practice_id AND provider_id = @provider_id ";
				var Parms = new List<SmartParam>();
				Parms.Add(new SmartParam("@practice_id", practiceId));
				Parms.Add(new SmartParam("@provider_id", scheduledUser.Id));

				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (var dt = new SmartDataTable(sQuery, dbClient, Parms.ToArray()))
				{
					// If no row exists, a new one is created; otherwise the first existing row is
					// overwritten in place.
					var row = (dt.Count == 0) ? dt.NewRow() : dt[0];

					row["practice_id"] = new SmartValue(practiceId);
					row["provider_id"] = new SmartValue(scheduledUser.Id);
					// Each weekday is stored as a 'Y' or 'N' flag taken from its checkbox.
					row["recur_sunday"] = new SmartValue((chkRecurSunday.Checked) ? 'Y' : 'N');
					row["recur_monday"] = new SmartValue((chkRecurMonday.Checked) ? 'Y' : 'N');
					row["recur_tuesday"] = new SmartValue((chkRecurTuesday.Checked) ? 'Y' : 'N');
					row["recur_wednesday"] = new SmartValue((chkRecurWednesday.Checked) ? 'Y' : 'N');
					row["recur_thursday"] = new SmartValue((chkRecurThursday.Checked) ? 'Y' : 'N');
					row["recur_friday"] = new SmartValue((chkRecurFriday.Checked) ? 'Y' : 'N');
					row["recur_saturday"] = new SmartValue((chkRecurSaturday.Checked) ? 'Y' : 'N');
					// nValue gives list indexes 0 to 4 for slots 1 to 5; slots past the list's
					// last row are cleared to DBNull.
					int nValue = 0;
					UpdateRowDateTimes(row, "start_date1", "end_date1", nValue++);
					UpdateRowDateTimes(row, "start_date2", "end_date2", nValue++);
					UpdateRowDateTimes(row, "start_date3", "end_date3", nValue++);
					UpdateRowDateTimes(row, "start_date4", "end_date4", nValue++);
					UpdateRowDateTimes(row, "start_date5", "end_date5", nValue);
					// Creator fields are filled only when inserting, while modifier fields are
					// refreshed on every save.
					if (dt.Count == 0)
					{
						row["created_by"] = new SmartValue(userId);
						row["create_timestamp"] = SmartValue.GetDate();
					}
					row["modified_by"] = new SmartValue(userId);
					row["modify_timestamp"] = SmartValue.GetDate();

					// Only a new row has to be added to the table before Update writes it.
					if (dt.Count == 0)
						dt.Add(row);
					dt.Update();
				}	// using-dt
			}	// try
			catch (Exception exc)
			{
				// Any failure, including a date string that does not parse, is reported here, and
				// false keeps the dialog open.
				AdministratorForm.DisplayError(String.Format("Error while saving out of office schedule for {0}:\n" + exc.Message, scheduledUser.Name));
				return false;
			}	// catch
			finally
			{
				// The database client is disposed whether the save succeeded or threw.
				if (dbClient != null)
					dbClient.Dispose();
			}	// finally
			return true;
		}	// SaveProviderSchedule()

		/// <summary>
		/// Save user schedule into cdr
		/// </summary>
		private bool SaveUserSchedule()
		{
			DatabaseClient dbClient = null;
			try
			{
				// This is the same flow as SaveProviderSchedule, but keyed by user_id in the user
				// table.
				string sQuery = @"SELECT * FROM sched_user_out_of_office WHERE practice_id = @practice_id AND user_id = @user_id ";
				var Parms = new List<SmartParam>();
				Parms.Add(new SmartParam("@practice_id", practiceId));
				Parms.Add(new SmartParam("@user_id", scheduledUser.Id));

				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (var dt = new SmartDataTable(sQuery, dbClient, Parms.ToArray()))
				{
					var row = (dt.Count == 0) ? dt.NewRow() : dt[0];

					row["practice_id"] = new SmartValue(practiceId);
					row["user_id"] = new SmartValue(scheduledUser.Id);
					row["recur_sunday"] = new SmartValue((chkRecurSunday.Checked) ? 'Y' : 'N');
					row["recur_monday"] = new SmartValue((chkRecurMonday.Checked) ? 'Y' : 'N');
					row["recur_tuesday"] = new SmartValue((chkRecurTuesday.Checked) ? 'Y' : 'N');
					row["recur_wednesday"] = new SmartValue((chkRecurWednesday.Checked) ? 'Y' : 'N');
					row["recur_thursday"] = new SmartValue((chkRecurThursday.Checked) ? 'Y' : 'N');
					row["recur_friday"] = new SmartValue((chkRecurFriday.Checked) ? 'Y' : 'N');
					row["recur_saturday"] = new SmartValue((chkRecurSaturday.Checked) ? 'Y' : 'N');
					int nValue = 0;
					UpdateRowDateTimes(row, "start_date1", "end_date1", nValue++);
					UpdateRowDateTimes(row, "start_date2", "end_date2", nValue++);
					UpdateRowDateTimes(row, "start_date3", "end_date3", nValue++);
					UpdateRowDateTimes(row, "start_date4", "end_date4", nValue++);
					UpdateRowDateTimes(row, "start_date5", "end_date5", nValue);
					if (dt.Count == 0)
					{
						row["created_by"] = new SmartValue(userId);
						row["create_timestamp"] = SmartValue.GetDate();
					}
					row["modified_by"] = new SmartValue(userId);
					row["modify_timestamp"] = SmartValue.GetDate();

					if (dt.Count == 0)
						dt.Add(row);
					dt.Update();
				}	// using-dt
			}	// try
			catch (Exception exc)
			{
				AdministratorForm.DisplayError(String.Format("Error while saving out of office schedule for {0}:\n" + exc.Message, scheduledUser.Name));
				return false;
			}	// catch
			finally
			{
				if (dbClient != null)
					dbClient.Dispose();
			}	// finally
			return true;
		}	// SaveUserSchedule()

		/// <summary>
		/// Check to see if checked and if so, add day to the recurring days
		/// </summary>
		private void CheckAddRecurringDay(System.Windows.Forms.CheckBox chkBox, System.DayOfWeek day)
		{
			if (chkBox.Checked)
			{
				scheduledUser.RecurringDays.Add(day);
			}
		}	// CheckAddRecurringDay()

		/// <summary>
		/// Updates the row for StartDate1, EndDate1, etc...
		/// </summary>
		private bool UpdateRowDateTimes(SmartRow row, string startDateColumn, string endDateColumn, int nIndex)
		{
			// An index past the list's end clears both columns, so shortening the list also clears
			// old slots in an existing row.
			if (nIndex >= lvwDateRanges.Items.Count)
			{
				row[startDateColumn] = new SmartValue(DBNull.Value);
				row[endDateColumn] = new SmartValue(DBNull.Value);
				return false;
			}

			ListViewItem lvItem = lvwDateRanges.Items[nIndex];
			// ParseExact with the current culture must match the text exactly, including the day
			// abbreviation and AM/PM designator; a mismatch throws to the caller's catch.
			DateTime dtStartDate = DateTime.ParseExact(lvItem.Text, "ddd MM/dd/yyyy hh:mm tt", CultureInfo.CurrentCulture);
			DateTime dtEndDate = DateTime.ParseExact(lvItem.SubItems[1].Text, "ddd MM/dd/yyyy hh:mm tt", CultureInfo.CurrentCulture);
			// The current All day checkbox applies to every row saved, so each saved end time gets
			// 59 seconds added; for example, 11:59 PM is stored as 11:59:59 PM.
			if (chkAllDay.Checked)
				dtEndDate = dtEndDate.AddSeconds(59);

			row[startDateColumn] = new SmartValue(dtStartDate);
			row[endDateColumn] = new SmartValue(dtEndDate);
			return true;
		}	// UpdateRowDateTimes()

		/// <summary>
		/// Update enable status of buttons
		/// </summary>
		private void UpdateButtons()
		{
			// Update and Remove are usable only while a row is selected; the designer starts both
			// disabled.
			bool bSelected = (lvwDateRanges.SelectedItems.Count > 0);
			btnUpdateDate.Enabled = bSelected;
			btnRemoveDate.Enabled = bSelected;
		}	// UpdateButtons()

		/// <summary>
		/// Get start date from controls
		/// </summary>
		private string GetStartDate()
		{
			// The result is a string in "ddd MM/dd/yyyy hh:mm tt" form, which DateTime.ParseExact
			// later reads back when saving.
			return dtpStartingDay.Text + " " + dtpStartingHour.Text;
		}	// GetStartDate()

		/// <summary>
		/// Get end date from controls
		/// </summary>
		private string GetEndDate()
		{
			// The ending day and hour are joined with a space, giving the same "ddd MM/dd/yyyy
			// hh:mm tt" layout as GetStartDate.
			return dtpEndingDay.Text + " " + dtpEndingHour.Text;
		}	// GetEndDate()

		/// <summary>
		/// Validate start and end date/time
		/// </summary>
		private bool ValidateDate()
		{
			//VALIDATION: ending day & time are greater than the starting day & time
			DateTime dt = dtpEndingDay.Value;
			// Times are compared only when both picks fall on the same calendar day; a later
			// ending day accepts any times, and MinDate keeps the ending day from being earlier.
			if (dt.ToShortDateString() == dtpStartingDay.Value.ToShortDateString())
			{
				dt = dtpStartingHour.Value;
				// Equal times pass; for example, a start of 3:00 PM and an end of 9:00 AM on the
				// same day are rejected.
				if (dt.TimeOfDay > dtpEndingHour.Value.TimeOfDay)
				{
					AdministratorForm.DisplayError("The starting time must be less than the ending time.");
					return false;
				}
			}
			return true;
        }   // ValidateDate()

		/// <summary>
		/// Clean up any resources being used
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// The components container holds the two tooltips.
			if (disposing && components != null)
				components.Dispose();
			base.Dispose(disposing);
		}	// Dispose()
        #endregion Methods

		#region Members

		/// <summary>
		/// This is the id of the person editing, written to the created_by and modified_by columns.
		/// </summary>
		private System.String userId;
		private System.String practiceId;
        /// <summary>
        /// This object is both the source for the initial control state and the target that OK
        /// rewrites; its Id keys the saved row.
        /// </summary>
        private ScheduledUser scheduledUser;
        /// <summary>
        /// This flag chooses between the provider table and the user table when saving.
        /// </summary>
        private bool isProvider;
		/// <summary>
		/// This holds the previous starting-day value, so each change moves the ending day by the
		/// same difference.
		/// </summary>
		private System.DateTime oldStartingDate;

		#endregion Members

		#region Member Controls

		private System.ComponentModel.IContainer components;

		//! State
		private System.Windows.Forms.GroupBox grpDateRange;

		//! Dialog button pane
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnOk;
		private GroupBox grpRecurEvery;
		private CheckBox chkRecurSunday;
        private CheckBox chkRecurTuesday;
		private CheckBox chkRecurMonday;
		private CheckBox chkRecurSaturday;
		private CheckBox chkRecurFriday;
		private CheckBox chkRecurThursday;
		private CheckBox chkRecurWednesday;
		private Label lblEndTime;
		private Label lblStartTime;
		private CheckBox chkAllDay;
		private DateTimePicker dtpStartingDay;
		private DateTimePicker dtpEndingDay;
		private DateTimePicker dtpStartingHour;
		private DateTimePicker dtpEndingHour;
		private GalraNo.Controls.Grids.NGListView lvwDateRanges;
		private Button btnRemoveDate;
		private Button btnAddDate;
		private Button btnUpdateDate;
		private ColumnHeader chStartDate;
		private ColumnHeader chEndDate;
		private ToolTip tipDateRange;
		private ToolTip tipRecur;

		#endregion Member Controls
		/// <summary>
		/// Builds and places the controls and wires every event handler used above; the list view
		/// is single-select with two columns, and the hour pickers show only "hh:mm tt".
		/// </summary>
		void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            this.grpDateRange = new System.Windows.Forms.GroupBox();
            this.btnUpdateDate = new System.Windows.Forms.Button();
            this.btnRemoveDate = new System.Windows.Forms.Button();
            this.btnAddDate = new System.Windows.Forms.Button();
            this.lvwDateRanges = new GalraNo.Controls.Grids.NGListView();
            this.chStartDate = new System.Windows.Forms.ColumnHeader();
            this.chEndDate = new System.Windows.Forms.ColumnHeader();
            this.dtpEndingHour = new System.Windows.Forms.DateTimePicker();
            this.dtpStartingHour = new System.Windows.Forms.DateTimePicker();
            this.dtpEndingDay = new System.Windows.Forms.DateTimePicker();
            this.dtpStartingDay = new System.Windows.Forms.DateTimePicker();
            this.chkAllDay = new System.Windows.Forms.CheckBox();
            this.lblEndTime = new System.Windows.Forms.Label();
            this.lblStartTime = new System.Windows.Forms.Label();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOk = new System.Windows.Forms.Button();
            this.grpRecurEvery = new System.Windows.Forms.GroupBox();
            this.chkRecurSaturday = new System.Windows.Forms.CheckBox();
            this.chkRecurFriday = new System.Windows.Forms.CheckBox();
            this.chkRecurThursday = new System.Windows.Forms.CheckBox();
            this.chkRecurWednesday = new System.Windows.Forms.CheckBox();
            this.chkRecurTuesday = new System.Windows.Forms.CheckBox();
            this.chkRecurMonday = new System.Windows.Forms.CheckBox();
            this.chkRecurSunday = new System.Windows.Forms.CheckBox();
            this.tipDateRange = new System.Windows.Forms.ToolTip(this.components);
            this.tipRecur = new System.Windows.Forms.ToolTip(this.components);
            this.grpDateRange.SuspendLayout();
            this.grpRecurEvery.SuspendLayout();
            this.SuspendLayout();

            //
            //grpDateRange
            //
            this.grpDateRange.Controls.Add((System.Windows.Forms.Control)this.btnUpdateDate);
            this.grpDateRange.Controls.Add((System.Windows.Forms.Control)this.btnRemoveDate);
            this.grpDateRange.Controls.Add((System.Windows.Forms.Control)this.btnAddDate);
            this.grpDateRange.Controls.Add((System.Windows.Forms.Control)this.lvwDateRanges);
            this.grpDateRange.Controls.Add((System.Windows.Forms.Control)this.dtpEndingHour);
            this.grpDateRange.Controls.Add((System.Windows.Forms.Control)this.dtpStartingHour);
            this.grpDateRange.Controls.Add((System.Windows.Forms.Control)this.dtpEndingDay);
            this.grpDateRange.Controls.Add((System.Windows.Forms.Control)this.dtpStartingDay);
            this.grpDateRange.Controls.Add((System.Windows.Forms.Control)this.chkAllDay);
            this.grpDateRange.Controls.Add((System.Windows.Forms.Control)this.lblEndTime);
            this.grpDateRange.Controls.Add((System.Windows.Forms.Control)this.lblStartTime);
            this.grpDateRange.Location = new System.Drawing.Point(12, 12);
            this.grpDateRange.Name = "grpDateRange";
            this.grpDateRange.Size = new System.Drawing.Size(383, 224);
            this.grpDateRange.TabIndex = 1;
            this.grpDateRange.TabStop = false;
            this.grpDateRange.Text = "Date Range";
            //
            //btnUpdateDate
            //
            this.btnUpdateDate.Enabled = false;
            this.btnUpdateDate.Location = new System.Drawing.Point(143, 78);
            this.btnUpdateDate.Name = "btnUpdateDate";
            this.btnUpdateDate.Size = new System.Drawing.Size(72, 23);
            this.btnUpdateDate.TabIndex = 7;
            this.btnUpdateDate.Text = "&Update";
            this.btnUpdateDate.UseVisualStyleBackColor = true;
            this.btnUpdateDate.Click += new System.EventHandler(this.btnUpdateDate_Click);
            //
            //btnRemoveDate
            //
            this.btnRemoveDate.Enabled = false;
            this.btnRemoveDate.Location = new System.Drawing.Point(221, 78);
            this.btnRemoveDate.Name = "btnRemoveDate";
            this.btnRemoveDate.Size = new System.Drawing.Size(72, 23);
            this.btnRemoveDate.TabIndex = 8;
            this.btnRemoveDate.Text = "&Remove";
            this.btnRemoveDate.UseVisualStyleBackColor = true;
            this.btnRemoveDate.Click += new System.EventHandler(this.btnRemoveDate_Click);
            //
            //btnAddDate
            //
            this.btnAddDate.Location = new System.Drawing.Point(65, 78);
            this.btnAddDate.Name = "btnAddDate";
            this.btnAddDate.Size = new System.Drawing.Size(72, 23);
            this.btnAddDate.TabIndex = 6;
            this.btnAddDate.Text = "&Add";
            this.btnAddDate.UseVisualStyleBackColor = true;
            this.btnAddDate.Click += new System.EventHandler(this.btnAddDate_Click);
            //
            //lvwDateRanges
            //
            this.lvwDateRanges.AlternatingBackColor = System.Drawing.Color.FromArgb(245,245,254);
            this.lvwDateRanges.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] { this.chStartDate, this.chEndDate});
            this.lvwDateRanges.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.lvwDateRanges.FullRowSelect = true;
            this.lvwDateRanges.GridLines = true;
            this.lvwDateRanges.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.lvwDateRanges.HideSelection = false;
            this.lvwDateRanges.Location = new System.Drawing.Point(17, 116);
            this.lvwDateRanges.LockColumnSize = true;
            this.lvwDateRanges.MultiSelect = false;
            this.lvwDateRanges.Name = "lvwDateRanges";
            this.lvwDateRanges.OwnerDraw = true;
            this.lvwDateRanges.Scrollable = false;
            this.lvwDateRanges.ShowColumnToolTips = false;
            this.lvwDateRanges.ShowGroups = false;
            this.lvwDateRanges.Size = new System.Drawing.Size(349, 93);
            this.lvwDateRanges.SortedColumn = 0;
            this.lvwDateRanges.TabIndex = 9;
            this.lvwDateRanges.UseCompatibleStateImageBehavior = false;
            this.lvwDateRanges.View = System.Windows.Forms.View.Details;
            this.lvwDateRanges.SelectedIndexChanged += new System.EventHandler(this.lvwDateRanges_SelectedIndexChanged);
            this.lvwDateRanges.DoubleClick += new System.EventHandler(this.lvwDateRanges_DoubleClick);
            //
            //chStartDate
            //
            this.chStartDate.Text = "Start Date";
            this.chStartDate.Width = 175;
            //
            //chEndDate
            //
            this.chEndDate.Text = "End Date";
            this.chEndDate.Width = 175;
            //
            //dtpEndingHour
            //
            this.dtpEndingHour.CustomFormat = "hh:mm tt";
            this.dtpEndingHour.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpEndingHour.Location = new System.Drawing.Point(193, 43);
            this.dtpEndingHour.Name = "dtpEndingHour";
            this.dtpEndingHour.ShowUpDown = true;
            this.dtpEndingHour.Size = new System.Drawing.Size(80, 20);
            this.dtpEndingHour.TabIndex = 5;
            this.dtpEndingHour.Value = new System.DateTime(2008, 3, 6, 16, 12, 0, 0);
            //
            //dtpStartingHour
            //
            this.dtpStartingHour.CustomFormat = "hh:mm tt";
            this.dtpStartingHour.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpStartingHour.Location = new System.Drawing.Point(193, 19);
            this.dtpStartingHour.Name = "dtpStartingHour";
            this.dtpStartingHour.ShowUpDown = true;
            this.dtpStartingHour.Size = new System.Drawing.Size(80, 20);
            this.dtpStartingHour.TabIndex = 2;
            //
            //dtpEndingDay
            //
            this.dtpEndingDay.CustomFormat = "ddd MM/dd/yyyy";
            this.dtpEndingDay.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpEndingDay.Location = new System.Drawing.Point(66, 43);
            this.dtpEndingDay.Name = "dtpEndingDay";
            this.dtpEndingDay.Size = new System.Drawing.Size(121, 20);
            this.dtpEndingDay.TabIndex = 4;
            this.dtpEndingDay.Value = new System.DateTime(2008, 3, 6, 0, 0, 0, 0);
            //
            //dtpStartingDay
            //
            this.dtpStartingDay.CustomFormat = "ddd MM/dd/yyyy";
            this.dtpStartingDay.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpStartingDay.Location = new System.Drawing.Point(66, 19);
            this.dtpStartingDay.Name = "dtpStartingDay";
            this.dtpStartingDay.Size = new System.Drawing.Size(121, 20);
            this.dtpStartingDay.TabIndex = 1;
            this.dtpStartingDay.Value = new System.DateTime(2008, 3, 6, 0, 0, 0, 0);
            this.dtpStartingDay.ValueChanged += new System.EventHandler(this.dtpStartingDay_ValueChanged);
            //
            //chkAllDay
            //
            this.chkAllDay.AutoSize = true;
            this.chkAllDay.Location = new System.Drawing.Point(286, 21);
            this.chkAllDay.Name = "chkAllDay";
            this.chkAllDay.Size = new System.Drawing.Size(87, 17);
            this.chkAllDay.TabIndex = 3;
            this.chkAllDay.Text = "All da&y event";
            this.chkAllDay.UseVisualStyleBackColor = true;
            this.chkAllDay.CheckedChanged += new System.EventHandler(this.chkAllDay_CheckedChanged);
            //
            //lblEndTime
            //
            this.lblEndTime.AutoSize = true;
            this.lblEndTime.Location = new System.Drawing.Point(14, 46);
            this.lblEndTime.Name = "lblEndTime";
            this.lblEndTime.Size = new System.Drawing.Size(43, 13);
            this.lblEndTime.TabIndex = 3;
            this.lblEndTime.Text = "E&nding:";
            //
            //lblStartTime
            //
            this.lblStartTime.AutoSize = true;
            this.lblStartTime.Location = new System.Drawing.Point(14, 22);
            this.lblStartTime.Name = "lblStartTime";
            this.lblStartTime.Size = new System.Drawing.Size(46, 13);
            this.lblStartTime.TabIndex = 0;
            this.lblStartTime.Text = "Start&ing:";
            //
            //btnCancel
            //
            this.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(319, 329);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            //
            //btnOk
            //
            this.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnOk.Location = new System.Drawing.Point(238, 329);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(75, 23);
            this.btnOk.TabIndex = 2;
            this.btnOk.Text = "OK";
            this.btnOk.UseVisualStyleBackColor = true;
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            //
            //grpRecurEvery
            //
            this.grpRecurEvery.Controls.Add((System.Windows.Forms.Control)this.chkRecurSaturday);
            this.grpRecurEvery.Controls.Add((System.Windows.Forms.Control)this.chkRecurFriday);
            this.grpRecurEvery.Controls.Add((System.Windows.Forms.Control)this.chkRecurThursday);
            this.grpRecurEvery.Controls.Add((System.Windows.Forms.Control)this.chkRecurWednesday);
            this.grpRecurEvery.Controls.Add((System.Windows.Forms.Control)this.chkRecurTuesday);
            this.grpRecurEvery.Controls.Add((System.Windows.Forms.Control)this.chkRecurMonday);
            this.grpRecurEvery.Controls.Add((System.Windows.Forms.Control)this.chkRecurSunday);
            this.grpRecurEvery.Location = new System.Drawing.Point(12, 245);
            this.grpRecurEvery.Name = "grpRecurEvery";
            this.grpRecurEvery.Size = new System.Drawing.Size(382, 75);
            this.grpRecurEvery.TabIndex = 1;
            this.grpRecurEvery.TabStop = false;
            this.grpRecurEvery.Text = "Recur Every";
            //
            //chkRecurSaturday
            //
            this.chkRecurSaturday.AutoSize = true;
            this.chkRecurSaturday.Location = new System.Drawing.Point(105, 47);
            this.chkRecurSaturday.Name = "chkRecurSaturday";
            this.chkRecurSaturday.Size = new System.Drawing.Size(68, 17);
            this.chkRecurSaturday.TabIndex = 5;
            this.chkRecurSaturday.Text = "Satur&day";
            this.chkRecurSaturday.UseVisualStyleBackColor = true;
            //
            //chkRecurFriday
            //
            this.chkRecurFriday.AutoSize = true;
            this.chkRecurFriday.Location = new System.Drawing.Point(16, 47);
            this.chkRecurFriday.Name = "chkRecurFriday";
            this.chkRecurFriday.Size = new System.Drawing.Size(54, 17);
            this.chkRecurFriday.TabIndex = 4;
            this.chkRecurFriday.Text = "&Friday";
            this.chkRecurFriday.UseVisualStyleBackColor = true;
            //
            //chkRecurThursday
            //
            this.chkRecurThursday.AutoSize = true;
            this.chkRecurThursday.Location = new System.Drawing.Point(289, 24);
            this.chkRecurThursday.Name = "chkRecurThursday";
            this.chkRecurThursday.Size = new System.Drawing.Size(70, 17);
            this.chkRecurThursday.TabIndex = 3;
            this.chkRecurThursday.Text = "T&hursday";
            this.chkRecurThursday.UseVisualStyleBackColor = true;
            //
            //chkRecurWednesday
            //
            this.chkRecurWednesday.AutoSize = true;
            this.chkRecurWednesday.Location = new System.Drawing.Point(194, 24);
            this.chkRecurWednesday.Name = "chkRecurWednesday";
            this.chkRecurWednesday.Size = new System.Drawing.Size(83, 17);
            this.chkRecurWednesday.TabIndex = 2;
            this.chkRecurWednesday.Text = "&Wednesday";
            this.chkRecurWednesday.UseVisualStyleBackColor = true;
            //
            //chkRecurTuesday
            //
            this.chkRecurTuesday.AutoSize = true;
            this.chkRecurTuesday.Location = new System.Drawing.Point(105, 24);
            this.chkRecurTuesday.Name = "chkRecurTuesday";
            this.chkRecurTuesday.Size = new System.Drawing.Size(67, 17);
            this.chkRecurTuesday.TabIndex = 1;
            this.chkRecurTuesday.Text = "&Tuesday";
            this.chkRecurTuesday.UseVisualStyleBackColor = true;
            //
            //chkRecurMonday
            //
            this.chkRecurMonday.AutoSize = true;
            this.chkRecurMonday.Location = new System.Drawing.Point(16, 24);
            this.chkRecurMonday.Name = "chkRecurMonday";
            this.chkRecurMonday.Size = new System.Drawing.Size(64, 17);
            this.chkRecurMonday.TabIndex = 0;
            this.chkRecurMonday.Text = "&Monday";
            this.chkRecurMonday.UseVisualStyleBackColor = true;
            //
            //chkRecurSunday
            //
            this.chkRecurSunday.AutoSize = true;
            this.chkRecurSunday.Location = new System.Drawing.Point(194, 47);
            this.chkRecurSunday.Name = "chkRecurSunday";
            this.chkRecurSunday.Size = new System.Drawing.Size(62, 17);
            this.chkRecurSunday.TabIndex = 0;
            this.chkRecurSunday.Text = "&Sunday";
            this.chkRecurSunday.UseVisualStyleBackColor = true;
            //
            //SchedulerForm
            //
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(408, 361);
            this.Controls.Add((System.Windows.Forms.Control)this.grpRecurEvery);
            this.Controls.Add((System.Windows.Forms.Control)this.btnCancel);
            this.Controls.Add((System.Windows.Forms.Control)this.btnOk);
            this.Controls.Add((System.Windows.Forms.Control)this.grpDateRange);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "SchedulerForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Scheduled Out of Office";
            this.Load += new System.EventHandler(this.SchedulerForm_Load);
            this.grpDateRange.ResumeLayout(false);
            this.grpDateRange.PerformLayout();
            this.grpRecurEvery.ResumeLayout(false);
            this.grpRecurEvery.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}

/*
 * A template-set editor form. A selector control lists the practice's template sets and tracks the
 * current one, while the tabs show that set's name, comments, flags, member templates, recurrence
 * settings and routing. Field change handlers, attached only while FieldEventsEnabled is true,
 * copy the controls back into the current set through FormToCurrentTemplate and set Dirty, which
 * posts an unsaved-changes status. BeforeSelectionChange writes the form into the outgoing set,
 * and AfterSelectionChange fills the form from the incoming one. Save writes every set in its own
 * transaction, and the publish buttons call Save before publishing all sets or only the current
 * one, auditing what was published.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.NextMD.Communications;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Templates;
using GalraNo.Util;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Attributes;
using GalraNo.Core.ExceptionHandling;
using GalraNo.NextMD.Services;
using GalraNo.NextMD.Auditing;

namespace GalraNo.NextMD.UI
{
	
	/// <summary>
	/// Form state shared by the handlers lives in m_Dirty, m_FieldEventsEnabled and the lazily
	/// loaded m_OnlineIdentities; the selector control owns the template sets and the current one.
	/// </summary>
	internal class frmEditNextMDTemplates : FormBase
	{
		/// <summary>
		/// Pairs display text with a recurrence enum value so cmbRecurFreq can show localized text
		/// and FormToCurrentTemplate can read back the enum through SelectedItem.
		/// </summary>
		class RecurranceIntervalComboItem
		{
			public String Text;
			public NextMDTemplateSetRecurranceIntervals Value;

			public RecurranceIntervalComboItem() {}

			public RecurranceIntervalComboItem(String text, NextMDTemplateSetRecurranceIntervals value)
			{
				this.Text = text;
				this.Value = value;
			}

			/// <summary>
			/// The ComboBox shows an item by calling ToString, so returning Text makes the
			/// localized word appear in the list.
			/// </summary>
			public override string ToString()
			{
				return this.Text;
			}
		}

		/// <summary>
		/// True after any edit, and cleared when Save succeeds or a publish completes; FormClosing
		/// reads it to decide whether to warn the user.
		/// </summary>
		private bool m_Dirty;
		/// <summary>
		/// Must match whether the field handlers are really attached, because the
		/// FieldEventsEnabled setter only subscribes or unsubscribes when the requested value
		/// differs from this one.
		/// </summary>
		private bool m_FieldEventsEnabled;

		/// <summary>
		/// Loaded once, on the first PopulateControlWithData call, for the current practice and the
		/// online form set category; later calls filter it by sub-category instead of querying
		/// again.
		/// </summary>
		private OnlineIdentitiesCollection m_OnlineIdentities;

		private System.ComponentModel.IContainer components;


		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnSave;
		private System.Windows.Forms.MenuStrip mnuMain;
		private System.Windows.Forms.ToolStripMenuItem mnuFile;
		private System.Windows.Forms.ToolStripMenuItem mnuFileSave;
		private System.Windows.Forms.ToolStripMenuItem mnuFileClose;
		private System.Windows.Forms.SplitContainer splitContainer1;
		private System.Windows.Forms.ToolStripMenuItem mnuTemplates;
		private System.Windows.Forms.TabControl tabControl1;
		private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.TextBox txtTemplateSetName;
		private System.Windows.Forms.TextBox txtComments;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TabPage m_tpOnlineForms;
		private System.Windows.Forms.ToolStripMenuItem mnuTemplatesAddNew;
		private System.Windows.Forms.ToolStripMenuItem mnuTemplatesDelete;
		private System.Windows.Forms.Button btnMoveDown;
		private System.Windows.Forms.Button btnMoveUp;
		private System.Windows.Forms.Button btnRemoveTemplate;
		private System.Windows.Forms.Button btnAddTemplate;
		private System.Windows.Forms.ListBox lstTemplates;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.ToolStripMenuItem mnuTemplatesUp;
		private System.Windows.Forms.ToolStripMenuItem mnuTemplatesDown;
		private System.Windows.Forms.TabPage tabPage3;
		private Button btnPublish;
		private ocxSelectTemplates ocxSelectTemplates1;
		private CheckBox chkPopulateDemographicData;
        private CheckBox chkDefault;
		private CheckBox chkIsRecurring;
		private TabPage tabPage4;
		private Label lblTemplateUpload;
		private ocxNothingSelected ocxNothingSelected1;
		private ImageList m_ilButtonImages;
		private ImageList m_ilAddImage;
		private Panel pnlRecurrence;
		private Label lblTimes;
		private MaskedTextBox txtRecurInterval;
		private MaskedTextBox txtMaxRepetitions;
		private Label lblUpTo;
		private ComboBox cmbRecurFreq;
		private Label lblRepeatEvery;
		/// <summary>
		/// Display texts for the three recurrence combo items added in the Load handler.
		/// </summary>
		private LocalizableString m_sYears;
		private LocalizableString m_sWeeks;
		private LocalizableString m_sDays;
		private StatusStrip StatusBar;
		private ToolStripStatusLabel m_StatusText;
		/// <summary>
		/// m_sPublishing is used as a format string receiving the set name, its one-based position
		/// and the total set count; the other three are plain status texts.
		/// </summary>
		private LocalizableString m_sSaving;
		private LocalizableString m_sSaved;
		private LocalizableString m_sTemplatesPublished;
		private LocalizableString m_sPublishing;
		private ToolStripMenuItem mnuFilePublish;
		private ToolStripProgressBar m_Progress;
		private PictureBox pictureBox1;
		private Label m_lblPublished;
		private TabPage m_tpRouting;
		private FlowLayoutPanel m_pnlRouting;
		private Label m_lblRoutingRulesNotDefined;
		private Panel m_pnlRoutingRulesDefined;
		private Label label4;
		private ocxOnlineIdentityList m_ocxOnlineIdentities;
		private Label m_lblRoutingSubCategory;
		private Label m_lblRoutingSubCatHint;
		private ComboBox m_cmbRoutingSubCategory;
		/// <summary>
		/// Text of the first sub-category combo entry; it is stored as a plain string, and the
		/// routing code treats any string entry as no routing.
		/// </summary>
		private LocalizableString m_sNone;
		private Label m_lblRoutingOnlineIdHint;
		private Button btnPublishSelected;
		
		public frmEditNextMDTemplates()
		{
			//
			// Required for Windows Form Designer support
			//
			this.InitializeComponent();

			this.Icon = Properties.Resources.icoTemplate;

			// Count - 1 is the index of the image just appended, whatever the image list already
			// held from resources, so each button gets its own image.
			m_ilAddImage.Images.Add(Properties.Resources.imgFile_32x32);
			btnAddTemplate.ImageIndex = m_ilAddImage.Images.Count - 1;

			m_ilButtonImages.Images.Add(Properties.Resources.imgDelete_32x32);
			btnRemoveTemplate.ImageIndex = m_ilButtonImages.Images.Count - 1;
			
			m_ilButtonImages.Images.Add(Properties.Resources.imgArrowUp_32x32);
			btnMoveUp.ImageIndex = m_ilButtonImages.Images.Count - 1;
			
			m_ilButtonImages.Images.Add(Properties.Resources.imgArrowDown_32x32);
			btnMoveDown.ImageIndex = m_ilButtonImages.Images.Count - 1;

			this.FormClosing += new FormClosingEventHandler(frmEditNextMDTemplates_FormClosing);

			// The anonymous handler is never detached, because no reference to it is kept.
			this.txtTemplateSetName.GotFocus += new EventHandler(delegate { txtTemplateSetName.SelectAll(); });

            // Events from the selector and the identity list are wired here, but the
            // selection-change events are wired only in the Load handler once data is loaded.
            ocxSelectTemplates1.NewItemAdded += ocxSelectTemplates1_NewItemAdded;
            ocxSelectTemplates1.ChangesMade += new EventHandler(ocxSelectTemplates1_ChangesMade);
            m_ocxOnlineIdentities.ItemSelect += new EventHandler(m_ocxOnlineIdentities_ItemSelect);

			// The list is still empty at this point, so DisableSavePublishControls turns off the
			// save, publish and delete commands until members appear.
			this.m_Dirty = false;
			this.DisableSavePublishControls();
		}

        /// <summary>
        /// Raised by the selector control when it reports its own changes; the form only records
        /// that something is unsaved.
        /// </summary>
        private void ocxSelectTemplates1_ChangesMade(object sender, EventArgs e)
        {
            this.Dirty = true;
        }

        /// <summary>
        /// Copies the routing choice into the current set, storing both ids together or neither.
        /// The ids are cleared when there are no sub-categories, nothing is selected, the none
        /// string entry is selected, or no identity is picked.
        /// </summary>
        void m_ocxOnlineIdentities_ItemSelect(object sender, EventArgs e)
        {
            if (m_cmbRoutingSubCategory.Items.Count == 0 ||
                m_cmbRoutingSubCategory.SelectedItem == null ||
                m_cmbRoutingSubCategory.SelectedItem is String ||
                m_ocxOnlineIdentities.SelectedItem == null)
            {
                this.ocxSelectTemplates1.CurrentTemplate.OnlineIdentityId = null;
                this.ocxSelectTemplates1.CurrentTemplate.SubCategoryId = null;
                return;
            }

            this.ocxSelectTemplates1.CurrentTemplate.OnlineIdentityId = m_ocxOnlineIdentities.SelectedItem.Id;
            this.ocxSelectTemplates1.CurrentTemplate.SubCategoryId = ((MsgSubCategory)m_cmbRoutingSubCategory.SelectedItem).Id;
        }

        /// <summary>
        /// A newly added set starts with focus in the name box, where typing goes straight into the
        /// set through txtTemplateSetName_TextChanged.
        /// </summary>
        void ocxSelectTemplates1_NewItemAdded(object sender, EventArgs e)
        {
            this.txtTemplateSetName.Focus();
        }

		/// <summary>
		/// Setting true writes the unsaved-changes text into the status bar. Setting false leaves
		/// the status text alone, so the saved or published message written by Save or Publish
		/// stays visible.
		/// </summary>
		private bool Dirty
		{
			get	{ return m_Dirty;	}
			set	
			{ 
				m_Dirty = value; 

				if (value)
				{
					m_StatusText.Text = Properties.Resources.General_Phrases_YouHaveUnsavedChanges;
				}
			}
		}

		/// <summary>
		/// Only a user-initiated close of a dirty form prompts. RemainOpen cancels the close, and
		/// SaveAndClose cancels it when Save returns false, so a failed save keeps the form open.
		/// Any other answer closes without saving.
		/// </summary>
		private void frmEditNextMDTemplates_FormClosing(object sender, FormClosingEventArgs e)
		{
			if((e.CloseReason == CloseReason.UserClosing)
				&& m_Dirty)
			{
				switch(WarnClosingWhileDirty())
				{
					case UnsavedChangesOptions.RemainOpen:
						e.Cancel = true;
						break;
					case UnsavedChangesOptions.SaveAndClose:
						e.Cancel = !this.Save();
						break;
					default:
						break;
				}
			}
		}

		/// <summary>
		/// Attaches or detaches the field change handlers only on an actual transition, so setting
		/// true twice does not subscribe twice. Six fields share MultipleEvents, while the name box
		/// and the recurring checkbox have their own handlers. Removing with a new EventHandler
		/// works because delegates compare equal by target and method.
		/// </summary>
		private bool FieldEventsEnabled
		{
			get	{ return m_FieldEventsEnabled;	}
			set	
			{
                if (value != m_FieldEventsEnabled && value != false)
                {
                    this.txtComments.TextChanged += MultipleEvents;
                    this.txtRecurInterval.TextChanged += MultipleEvents;
                    this.txtMaxRepetitions.TextChanged += MultipleEvents;
                    this.chkDefault.CheckedChanged += MultipleEvents;
                    this.chkPopulateDemographicData.CheckedChanged += MultipleEvents;
                    this.cmbRecurFreq.SelectedIndexChanged += MultipleEvents;

                    this.txtTemplateSetName.TextChanged += new EventHandler(txtTemplateSetName_TextChanged);
                    this.chkIsRecurring.CheckedChanged += new EventHandler(chkIsRecurring_CheckedChanged);
                }
                else if (value != m_FieldEventsEnabled && !value)
                {
                    this.txtComments.TextChanged -= MultipleEvents;
                    this.txtRecurInterval.TextChanged -= MultipleEvents;
                    this.txtMaxRepetitions.TextChanged -= MultipleEvents;
                    this.chkDefault.CheckedChanged -= MultipleEvents;
                    this.chkPopulateDemographicData.CheckedChanged -= MultipleEvents;
                    this.cmbRecurFreq.SelectedIndexChanged -= MultipleEvents;

                    this.txtTemplateSetName.TextChanged -= new EventHandler(txtTemplateSetName_TextChanged);
                    this.chkIsRecurring.CheckedChanged -= new EventHandler(chkIsRecurring_CheckedChanged);
                }
				// Recorded after the handlers change so the next transition check sees the current
				// subscription state.
				m_FieldEventsEnabled = value;
			}
		}

		/// <summary>
		/// Builds the initial state. It loads sub-categories, fills the selector, wires selection
		/// events, seeds the recurrence combo and applies the comments length limit, then attaches
		/// the field handlers last so none of this loading marks the form dirty.
		/// </summary>
		private void frmEditNextMDTemplates_Load(object sender, EventArgs e)
		{
			try
			{
                ocxNothingSelected1.Dock = DockStyle.Fill;
                tabControl1.Dock = DockStyle.Fill;

                this.ocxNothingSelected1.HeaderLabel = "Online Formset Publisher";
                this.ocxNothingSelected1.InstructionsText = "Please select an existing online formset to edit, or select the 'Templates\\Add New Online Template Set' menu option to create a new online form set";

                // With no practice id, no data is loaded and the form stays on its empty state.
                if(!String.IsNullOrEmpty(Session.CurrentPractice.Id))
                {
                    // Sub-categories must be in the combo before the first set is shown, since
                    // PopulateControlWithData selects the combo entry at index 0 or the set's
                    // saved sub-category.
                    LoadSubCategories();
                    this.ocxSelectTemplates1.PopulateWithData(Session.CurrentPractice);

                    // Subscribing after PopulateWithData means these handlers only see later
                    // selection changes; the direct call below handles the set selected at load.
                    this.ocxSelectTemplates1.AfterSelectionChange += new EventHandler(ocxSelectTemplates1_AfterSelectionChange);
                    this.ocxSelectTemplates1.BeforeSelectionChange += new EventHandler(ocxSelectTemplates1_BeforeSelectionChange);
                    // Years is added and selected first so the combo always has a selected item
                    // before the other values are added; the final order is Years, Days, Weeks.
                    this.cmbRecurFreq.Items.Add(new RecurranceIntervalComboItem(this.m_sYears.Value, NextMDTemplateSetRecurranceIntervals.Years));
                    this.cmbRecurFreq.SelectedItem = this.cmbRecurFreq.Items[0];
                    this.cmbRecurFreq.Items.Add(new RecurranceIntervalComboItem(this.m_sDays.Value, NextMDTemplateSetRecurranceIntervals.Days));
                    this.cmbRecurFreq.Items.Add(new RecurranceIntervalComboItem(this.m_sWeeks.Value, NextMDTemplateSetRecurranceIntervals.Weeks));

                    this.ocxSelectTemplates1_AfterSelectionChange(null, null);

                }

                // The comments box limit comes from a MaxLength attribute on the Comments member;
                // without that attribute the designer's limit stays.
                MaxLengthAttribute maxAttrib =
                    ReflectionUtility.FindMemberAttribute<MaxLengthAttribute>(
                        typeof(NextMDTemplateSet), "Comments");
                if (maxAttrib != null)
                {
                    txtComments.MaxLength = maxAttrib.Value;
                }

				// The backing field is reset first so the property setter sees a change from false
				// to true and attaches the handlers exactly once.
				m_FieldEventsEnabled = false;
				this.FieldEventsEnabled = true;
			}
			catch(System.Exception ex)
			{
				// After a load failure every control is disabled recursively, so a half-loaded
				// form cannot be edited or saved.
				foreach(Control c in this.Controls)
				{
					this.DisableRecursive(c);
				}

				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

        /// <summary>
        /// Writes the form's values into the set that is still current before the selector
        /// switches, then refreshes the command states.
        /// </summary>
        void ocxSelectTemplates1_BeforeSelectionChange(object sender, EventArgs e)
        {
            this.FormToCurrentTemplate();
            this.DisableSavePublishControls();
        }
		
        /// <summary>
        /// With no current set, the placeholder is shown instead of the tabs. Otherwise the fields
        /// are filled, the member order is renormalized and the member list is rebuilt.
        /// </summary>
        void ocxSelectTemplates1_AfterSelectionChange(object sender, EventArgs e)
		{
			try
			{
				NextMDTemplateSet template = this.ocxSelectTemplates1.CurrentTemplate;

				if(template == null)
				{
					ocxNothingSelected1.Visible = true;
					this.tabControl1.Visible = false;
				}
				else
				{
					this.PopulateControlWithData(template);
					template.Templates.RenormalizeOrder();
					this.PopulateTemplateList(template);
				}

				// Runs after the list rebuild, because the command states depend on the number of
				// listed members.
				this.DisableSavePublishControls();
			}
			catch(System.Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}
	
		/// <summary>
		/// Opens the template picker and merges its selection into the current set. New picks are
		/// cloned and appended, and existing members the user did not select are flagged as
		/// deleted.
		/// </summary>
		private void btnAddTemplate_Click(object sender, EventArgs e)
		{
			try
			{
				using (frmSelectEMRTemplate frm =  Factory.CreateInstance<frmSelectEMRTemplate>())
				{
					// The factory may return null, in which case the click does nothing.
					if (frm == null)
					{
						return;
					}

					// Pass the template objects to the form so after the user has
					// made the selection, we know which ones we need to create
					// template set members for.
					frm.SelectedTemplates = ((NextMDTemplateSet)this.ocxSelectTemplates1.CurrentTemplate.Clone()).Templates;

					WinFormsUtility.ShowFormModal(frm);
					
					if (frm == null)
					{
						return;
					}
					
					// CancelFlag is read after the modal dialog closes; a cancelled picker leaves
					// the set untouched.
					if(!frm.CancelFlag)
					{
						NextMDTemplateSet set = this.ocxSelectTemplates1.CurrentTemplate;
					
						//First add any new templates that the user selected
						foreach(NextMDTemplateSetMember member in frm.SelectedTemplates)
						{
							if(!set.Templates.Contains(member))
							{
								// The picker's member is cloned so the set owns its own copy.
								// Order is Count + 1 over the whole collection, including members
								// flagged deleted; for example, with 3 members already present,
								// the new member gets Order 4.
								NextMDTemplateSetMember newMember = (NextMDTemplateSetMember)member.Clone();						
								newMember.Order = set.Templates.Count + 1;
								set.Templates.Add(newMember);

								// Audit failures are swallowed so that auditing never blocks the
								// edit.
								try
								{
									GalraNo.GaldaRel.Auditing.Audit.GetInstance().TemplateAddedToTemplateSet(
										member.EMRTemplateId, set.Id, member.EMRTemplateName, set.Name);
								}
								catch
								{
									//Since audit is optional in nature, an exception while auditing should not affect the flow
								}
							}
						}

						//Next mark any templates that the user has deselected as deleted too.
						foreach(NextMDTemplateSetMember member in this.ocxSelectTemplates1.CurrentTemplate.Templates)
						{
							// Membership is tested with Contains against the picker's list, so any
							// member the picker did not return is only flagged IsDeleted and stays
							// in the collection.
							if(!frm.SelectedTemplates.Contains(member))
							{
								member.IsDeleted = true;
							}
						}							

						this.PopulateTemplateList(this.ocxSelectTemplates1.CurrentTemplate);
                        this.Dirty = true;
					}
				}

                // Runs whether or not the picker was cancelled, so the button states always follow
                // the current list.
                this.DisableSavePublishControls();
			}
			catch(System.Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}
		
		/// <summary>
		/// Save already sets Dirty from its result, so this assignment stores the same value again.
		/// </summary>
		private void btnSave_Click(object sender, EventArgs e)
		{
			this.Dirty = !this.Save();
		}		
		
		/// <summary>
		/// Copies one set into the controls. Field events are switched off so these assignments
		/// neither mark the form dirty nor write back into the set, and the finally block restores
		/// whatever state the caller had.
		/// </summary>
		private void PopulateControlWithData(NextMDTemplateSet template)
		{
			bool previousFieldEventsStatus = this.FieldEventsEnabled;
			this.FieldEventsEnabled = false;
			try
			{
                // The identities collection is loaded once here and reused for every set's routing
                // display.
                if (m_OnlineIdentities == null)
                {
                    using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
                    {
                        m_OnlineIdentities = new OnlineIdentitiesCollection(cn, MessageCategories.OnlineFormSet, Session.CurrentPractice.Id);
                    }
                }

				if(template == null)
				{
					this.tabControl1.Visible = false;
				}
				else
				{
					this.tabControl1.Visible = true;

					this.txtTemplateSetName.Text = template.Name;
					this.txtComments.Text = template.Comments;
                    this.chkDefault.Checked = template.Default;
                    this.chkPopulateDemographicData.Checked = template.PrepopulateDemographicTemplates;
					this.chkIsRecurring.Checked = template.Recurring;

					// If the stored frequency matches no combo item, the previous selection stays.
					this.SetIntervalComboValue(template.RecurrenceFrequency);

					this.txtRecurInterval.Text = template.RecurrenceInterval.ToString();
					this.txtMaxRepetitions.Text = template.MaxRecurrence.ToString();
					// The recurrence fields are editable only while the recurring box is checked;
					// chkIsRecurring_CheckedChanged keeps this in step after the form loads.
					this.pnlRecurrence.Enabled = this.chkIsRecurring.Checked;

					this.lblTemplateUpload.Text = template.Uploaded ?
						"This template set was uploaded on " + template.UpdateTimeStamp.ToString() :
						"This template set has not been uploaded to the portal website";


                    // A set with either routing id missing shows the first combo entry, which is
                    // the none string whenever sub-categories exist. Selecting it raises
                    // SelectedIndexChanged, which clears and disables the identity list.
                    if (String.IsNullOrEmpty(template.OnlineIdentityId) ||
                        String.IsNullOrEmpty(template.SubCategoryId))
                    {
                        this.m_ocxOnlineIdentities.Enabled = false;
                        if (this.m_cmbRoutingSubCategory.Items.Count > 0)
                        {
                            this.m_cmbRoutingSubCategory.SelectedIndex = 0;
                        }
                    }
                    else
                    {
                        // Selecting the sub-category raises SelectedIndexChanged, which loads
                        // identities from the database. The cached collection filtered by
                        // sub-category then replaces those items before the saved identity is
                        // selected.
                        this.SetSelectedSubCategoryItem(template.SubCategoryId);
                        this.m_ocxOnlineIdentities.Items = this.m_OnlineIdentities.GetByMsgSubCategory(template.SubCategoryId);
                        this.m_ocxOnlineIdentities.SelectedId = template.OnlineIdentityId;
                    }
				}
			}
			catch(System.Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
			finally
			{
				this.FieldEventsEnabled = previousFieldEventsStatus;
			}
		}

	    /// <summary>
	    /// Finds the combo entry whose id matches, ignoring case, and skips the none string. With
	    /// no match the selection is unchanged.
	    /// </summary>
	    private void SetSelectedSubCategoryItem(string subCategoryId)
	    {
	        foreach (Object obj in this.m_cmbRoutingSubCategory.Items)
	        {
	            if (obj is MsgSubCategory &&
	                string.Compare(((MsgSubCategory) obj).Id, subCategoryId, StringComparison.InvariantCultureIgnoreCase) == 0)
	            {
	                this.m_cmbRoutingSubCategory.SelectedItem = obj;
	                break;
	            }
	        }
	    }

	    /// <summary>
	    /// Every cmbRecurFreq item is a RecurranceIntervalComboItem, which the foreach cast relies
	    /// on; with no match the current selection stays.
	    /// </summary>
	    private void SetIntervalComboValue(NextMDTemplateSetRecurranceIntervals value)
		{
			foreach(RecurranceIntervalComboItem item in this.cmbRecurFreq.Items)
			{
				if(item.Value == value)
				{
					this.cmbRecurFreq.SelectedItem = item;
					break;
				}
			}
		}

		/// <summary>
		/// Rebuilds the member list in collection order, skipping members flagged IsDeleted. Those
		/// members remain in the set's collection but no longer show, so list indexes count only
		/// live members.
		/// </summary>
		private void PopulateTemplateList(NextMDTemplateSet template)
		{
			try
			{
				if(template == null)
				{
					this.tabControl1.Visible = false;
					ocxNothingSelected1.Visible = true;
				}
				else
				{
					ocxNothingSelected1.Visible = false;
					this.tabControl1.Visible = true;

					this.lstTemplates.Items.Clear();

					foreach(NextMDTemplateSetMember member in template.Templates)
					{
						if(!member.IsDeleted)
							this.lstTemplates.Items.Add(member);
					}
				}
			}
			catch(System.Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}
		
		/// <summary>
		/// Publishes every set in the selector. Both helper forms must be created or nothing
		/// happens. Controls are locked during the run and unlocked in the finally block, even on
		/// the Cancel and SaveDontPublish early returns.
		/// </summary>
		private void Publish()
		{
            bool publishCompleted = false;
            using (frmEditTemplatesWarnings defwarnings = Factory.CreateInstance<frmEditTemplatesWarnings>())
            {
                if (defwarnings == null)
                {
                    return;
                }

                using (frmEmptyTemplateSetWarning emptyTemplatesFrm = Factory.CreateInstance<frmEmptyTemplateSetWarning>())
                {
                    if (emptyTemplatesFrm == null)
                    {
                        return;
                    }

                    try
                    {
                        this.mnuMain.Enabled = false;
                        this.ocxSelectTemplates1.Enabled = false;
                        this.tabControl1.Enabled = false;
                        this.btnPublish.Enabled = false;
                        this.btnSave.Enabled = false;
                        this.btnCancel.Enabled = false;
                        m_Progress.Visible = true;
                        Cursor = Cursors.WaitCursor;
                        Refresh();

                        using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
                        {
                            // Sets whose member collection is empty get their members fetched. A
                            // set that is still empty afterwards and not deleted is listed for the
                            // empty-set warning.
                            foreach (NextMDTemplateSet set in this.ocxSelectTemplates1.Templates)
                            {
                                if (set.Templates == null || set.Templates.Count == 0)
                                {
                                    // 2015-09-11 This code makes sure that the template collection
                                    // is populated.  I defer loading the collection normally for
                                    // performance reasons
                                    set.FetchChildRecords(cn);

                                    if (set.Templates.Count == 0 && !set.IsDeleted)
                                    {
                                        emptyTemplatesFrm.EmptyTemplates.Add(set.Name);
                                    }
                                }
                            }

                            // The warning dialog is shown only when at least one set is empty, and
                            // its answer can stop the whole run before anything is published.
                            if (emptyTemplatesFrm.EmptyTemplates.Count > 0)
                            {
                                WinFormsUtility.ShowFormModal(emptyTemplatesFrm);

                                // If the action retrieved is Cancel, then completely abort the processing.
                                if (emptyTemplatesFrm.SelectedAction == frmEmptyTemplateSetWarning.SelectedActions.Cancel)
                                {
                                    // Returning here still runs the finally block, which
                                    // re-enables the controls and leaves the dirty flag as it
                                    // was, since nothing was published.
                                    return;
                                }

                                // If the user wants to just save but processing, do that, then exit the procedure
                                if (emptyTemplatesFrm.SelectedAction == frmEmptyTemplateSetWarning.SelectedActions.SaveDontPublish)
                                {
                                    // Save updates the dirty flag itself, and the finally block
                                    // leaves that value as it is.
                                    this.Save();
                                    return;
                                }
                            }

                            // Each set is published in order; an exception ends the loop in the
                            // outer catch, so earlier sets stay published and later ones are
                            // skipped.
                            for (int i = 0; i < this.ocxSelectTemplates1.Templates.Count; i++)
                            {
                                m_StatusText.Text = String.Format(m_sPublishing.Value, this.ocxSelectTemplates1.Templates[i].Name,
                                                                  i + 1, this.ocxSelectTemplates1.Templates.Count);
                                // Integer progress before publishing item i; with 4 sets the bar
                                // shows 0, 25, 50 and 75, and it is hidden rather than set to 100.
                                m_Progress.Value = Convert.ToInt32(i*100/this.ocxSelectTemplates1.Templates.Count);
                                Refresh();

                                // Each set gets its own transaction covering Publish and the
                                // uploaded flag. The audit runs only after Complete, and a set
                                // whose publish throws is disposed without Complete.
                                TransactionalBlock tx = new TransactionalBlock(cn);
                                try
                                {
                                    this.ocxSelectTemplates1.Templates[i].Publish(cn, Session.CurrentUser);

                                    // Update the warnings form when a template successfully publishes.
                                    defwarnings.Add(this.ocxSelectTemplates1.Templates[i].Name,
                                                    this.ocxSelectTemplates1.Templates[i].Warnings);

                                    this.ocxSelectTemplates1.Templates[i].UpdateUploadedFlag(cn,
                                                                                             Session.CurrentUser, true);
                                    tx.Complete();
                                    this.AuditPublishedSet(this.ocxSelectTemplates1.Templates[i]);
                                }
                                finally
                                {
                                    tx.Dispose();
                                }
                            }
                        }

                        // Reloading the form data from the database should work but it
                        // doesn't.  That's why I first publish the template set and
                        // then update the publish flag to make the changes.
                        this.ocxSelectTemplates1.RefreshData();
                        this.PopulateControlWithData(this.ocxSelectTemplates1.CurrentTemplate);

                        // These lines are reached only when the loop finished without an
                        // exception, which is why publishCompleted is set here.
                        m_Progress.Visible = false;
                        m_StatusText.Text = m_sTemplatesPublished.Value;
                        publishCompleted = true;

                        // Only show the warnings form if the number forms that generated warnings is greater than 0
                        if (defwarnings.Count > 0)
                        {
                            WinFormsUtility.ShowFormModal(defwarnings);
                        }
                    }
                    catch (System.Exception ex)
                    {
                        ExceptionHandler.ShowGUI = true;
                        ExceptionHandler.HandleException(ex);
                    }
                    finally
                    {
                        if (defwarnings != null)
                        {
                            defwarnings.Dispose();
                        }
                        if (emptyTemplatesFrm != null)
                        {
                            emptyTemplatesFrm.Dispose();
                        }
                        // Dirty is cleared only when publishing completed; a cancelled or failed
                        // publish leaves it as it was.
                        if (publishCompleted)
                        {
                            Dirty = false;
                        }
                        this.mnuMain.Enabled = true;
                        this.ocxSelectTemplates1.Enabled = true;
                        this.tabControl1.Enabled = true;
                        this.btnPublish.Enabled = true;
                        this.btnSave.Enabled = true;
                        this.btnCancel.Enabled = true;
                        Cursor = Cursors.Default;
                    }
                }
            }
		}

        /// <summary>
        /// Publishes only the given set, following the multi-set flow. Unlike the full publish, its
        /// empty check does not skip deleted sets, the status always reads 1 of 1, the progress
        /// value is never advanced, and only this set is refreshed afterwards.
        /// </summary>
        private void Publish(NextMDTemplateSet set)
        {
            if (set == null)
            {
                return;
            }

            bool publishCompleted = false;
            using (frmEditTemplatesWarnings defwarnings = Factory.CreateInstance<frmEditTemplatesWarnings>())
            {
                if (defwarnings == null)
                {
                    return;
                }

                using (frmEmptyTemplateSetWarning emptyTemplatesFrm = Factory.CreateInstance<frmEmptyTemplateSetWarning>())
                {
                    if (emptyTemplatesFrm == null)
                    {
                        return;
                    }

                    try
                    {
                        this.mnuMain.Enabled = false;
                        this.ocxSelectTemplates1.Enabled = false;
                        this.tabControl1.Enabled = false;
                        this.btnPublish.Enabled = false;
                        this.btnSave.Enabled = false;
                        this.btnCancel.Enabled = false;
                        m_Progress.Visible = true;
                        Cursor = Cursors.WaitCursor;
                        Refresh();

                        using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
                        {
                            // If the collection is empty, the set's members are fetched first; it
                            // counts as empty only if nothing is found.
                            if (set.Templates == null || set.Templates.Count == 0)
                            {
                                // 2015-09-11 This code makes sure that the template collection
                                // is populated.  I defer loading the collection normally for
                                // performance reasons
                                set.FetchChildRecords(cn);

                                if (set.Templates.Count == 0)
                                {
                                    emptyTemplatesFrm.EmptyTemplates.Add(set.Name);
                                }
                            }

                            if (emptyTemplatesFrm.EmptyTemplates.Count > 0)
                            {
                                emptyTemplatesFrm.ShowDialog();

                                // If the action retrieved is Cancel, then completely abort the processing.
                                if (emptyTemplatesFrm.SelectedAction == frmEmptyTemplateSetWarning.SelectedActions.Cancel)
                                {
                                    return;
                                }

                                // If the user wants to just save but processing, do that, then exit the procedure
                                if (emptyTemplatesFrm.SelectedAction == frmEmptyTemplateSetWarning.SelectedActions.SaveDontPublish)
                                {
                                    this.Save();
                                    return;
                                }
                            }

                            m_StatusText.Text = String.Format(m_sPublishing.Value, set.Name, 1, 1);

                            // One transaction covers publishing this set and setting its uploaded
                            // flag; without Complete the dispose leaves it uncommitted.
                            TransactionalBlock tx = new TransactionalBlock(cn);
                            try
                            {
                                set.Publish(cn, Session.CurrentUser);

                                // Update the warnings form when a template successfully publishes.
                                defwarnings.Add(set.Name, set.Warnings);

                                set.UpdateUploadedFlag(cn, Session.CurrentUser, true);
                                tx.Complete();
                                this.AuditPublishedSet(set);
                            }
                            finally
                            {
                                tx.Dispose();
                            }
                        }

                        // Reloading the form data from the database should work but it
                        // doesn't.  That's why I first publish the template set and
                        // then update the publish flag to make the changes.
                        this.ocxSelectTemplates1.RefreshData(set);
                        this.PopulateControlWithData(this.ocxSelectTemplates1.CurrentTemplate);

                        m_Progress.Visible = false;
                        m_StatusText.Text = m_sTemplatesPublished.Value;
                        publishCompleted = true;

                        // Only show the warnings form if the number forms that generated warnings is greater than 0
                        if (defwarnings.Count > 0)
                        {
                            WinFormsUtility.ShowFormModal(defwarnings);
                        }
                    }
                    catch (System.Exception ex)
                    {
                        ExceptionHandler.ShowGUI = true;
                        ExceptionHandler.HandleException(ex);
                    }
                    finally
                    {
                        if (defwarnings != null)
                        {
                            defwarnings.Dispose();
                        }
                        if (emptyTemplatesFrm != null)
                        {
                            emptyTemplatesFrm.Dispose();
                        }
                        if (publishCompleted)
                        {
                            Dirty = false;
                        }
                        this.mnuMain.Enabled = true;
                        this.ocxSelectTemplates1.Enabled = true;
                        this.tabControl1.Enabled = true;
                        this.btnPublish.Enabled = true;
                        this.btnSave.Enabled = true;
                        this.btnCancel.Enabled = true;
                        Cursor = Cursors.Default;
                    }
                }
            }
        }

        /// <summary>
        /// Writes one audit entry per member in the collection, including members flagged deleted.
        /// Each entry has its own try so one failed audit does not stop the rest.
        /// </summary>
        private void AuditPublishedSet(NextMDTemplateSet set)
		{
			foreach(NextMDTemplateSetMember member in set.Templates)
			{
				try
				{
					GalraNo.GaldaRel.Auditing.Audit.GetInstance().TemplateSetPublished(
						member.EMRTemplateId, set.Id, set.Name);
				}
				catch
				{
					//Since audit is optional in nature, an exception while auditing should not affect the flow
				}
			}
		}
		/// <summary>
		/// Saves first, because Publish writes nothing from the form itself; Publish runs whatever
		/// Save returned.
		/// </summary>
		private void btnPublish_Click(object sender, EventArgs e)
		{
            this.Dirty = !this.Save();
			this.Publish();
		}
		
		/// <summary>
		/// A new set is added through the selector and counts as an unsaved change at once.
		/// </summary>
		private void mnuTemplatesAddNew_Click(object sender, EventArgs e)
		{
			try
			{
                ocxSelectTemplates1.AddNew();
                txtTemplateSetName.Focus();
                this.Dirty = true;
			}
			catch(System.Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

        /// <summary>
        /// The panel enable state follows the checkbox, and the whole form is copied into the
        /// current set.
        /// </summary>
        private void chkIsRecurring_CheckedChanged(object sender, EventArgs e)
		{
            this.Dirty = true;
			this.pnlRecurrence.Enabled = this.chkIsRecurring.Checked;
            this.FormToCurrentTemplate();
		}

		private void btnCancel_Click(object sender, EventArgs e)
		{
			this.Close();
		}
	
		/// <summary>
		/// Shared handler for the comments, recurrence and flag fields. Any change marks the form
		/// dirty and copies every field into the current set.
		/// </summary>
		private void MultipleEvents(object sender, EventArgs e)
		{
			this.Dirty = true;
			this.FormToCurrentTemplate();
		}

        /// <summary>
        /// Writes every field of the form into the current set; with no current set it does
        /// nothing. Exceptions are reported rather than thrown, because this runs from event
        /// handlers.
        /// </summary>
        private void FormToCurrentTemplate()
        {
            NextMDTemplateSet set;
            int temp = 0;
            try
            {
                set = ocxSelectTemplates1.CurrentTemplate;

                if (set != null)
                {
                    set.Name = txtTemplateSetName.Text;
                    set.Comments = txtComments.Text;
                    set.Default = chkDefault.Checked;
                    set.PrepopulateDemographicTemplates = chkPopulateDemographicData.Checked;
                    set.Recurring = chkIsRecurring.Checked;

                    // Relies on cmbRecurFreq always having a selection, which the Load handler
                    // ensures by selecting Years.
                    set.RecurrenceFrequency = ((RecurranceIntervalComboItem)this.cmbRecurFreq.SelectedItem).Value;

                    // Text that does not parse as Int32, such as an empty box, leaves the set's
                    // stored value unchanged rather than zeroing it.
                    if (Int32.TryParse(txtRecurInterval.Text, out temp))
                    {
                        set.RecurrenceInterval = temp;
                    }
                    if (Int32.TryParse(txtMaxRepetitions.Text, out temp))
                    {
                        set.MaxRecurrence = temp;
                    }
                }
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }
        
        /// <summary>
        /// Removal only flags the member IsDeleted and drops it from the list, and the command
        /// states are then refreshed; removing the last member disables save and publish.
        /// </summary>
        private void btnRemoveTemplate_Click(object sender, EventArgs e)
		{
			try
			{
				if(lstTemplates.SelectedItem != null)
				{
					NextMDTemplateSet set = this.ocxSelectTemplates1.CurrentTemplate;
					NextMDTemplateSetMember member = (NextMDTemplateSetMember)lstTemplates.SelectedItem;

					member.IsDeleted = true;
					lstTemplates.Items.Remove(member);
					
					Dirty = true;

					try
					{
						GalraNo.GaldaRel.Auditing.Audit.GetInstance().TemplateRemovedFromTemplateSet(
							member.EMRTemplateId, set.Id, member.EMRTemplateName, set.Name);
					}
					catch
					{
						//Since audit is optional in nature, an exception while auditing should not affect the flow
					}
				}

                this.DisableSavePublishControls();
			}
			catch(System.Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}
		
		/// <summary>
		/// Swaps Order values with the listed member above, then sorts the collection and rebuilds
		/// the list so it shows the new order. For example, a member with Order 3 at index 2 and
		/// one with Order 2 above it end with 2 and 3 swapped. List indexes skip deleted members,
		/// so those are never used as the neighbour.
		/// </summary>
		private void MoveSelectedTemplateUp()
		{
			NextMDTemplateSet set;
			NextMDTemplateSetMember selectedMember;
			int selectedIndex = 0;

			try
			{
				if(this.lstTemplates.SelectedItem == null)
					return;

				set = this.ocxSelectTemplates1.CurrentTemplate;
								
				set.Templates.SortByOrder();
				selectedIndex = this.lstTemplates.SelectedIndex;
				selectedMember = (NextMDTemplateSetMember)this.lstTemplates.SelectedItem;
				
				// Index 0, the first member, has nothing above it.
				if(selectedIndex <= 0)
					return;

				NextMDTemplateSetMember upMember = (NextMDTemplateSetMember)this.lstTemplates.Items[selectedIndex-1];
				
				int temp = selectedMember.Order;
				selectedMember.Order = upMember.Order;
				upMember.Order = temp;
				
				set.Templates.SortByOrder();
				PopulateTemplateList(set);
				// The rebuild clears the selection, so the moved member is reselected to allow
				// repeated moves.
				this.lstTemplates.SelectedItem = selectedMember;

				Dirty = true;
			}
			catch(System.Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}
		
		/// <summary>
		/// Mirror of MoveSelectedTemplateUp, which swaps Order values with the listed member below
		/// instead; the last index returns without change.
		/// </summary>
		private void MoveSelectedTemplateDown()
		{
			NextMDTemplateSet set;
			NextMDTemplateSetMember downMember;
			NextMDTemplateSetMember selectedMember;
			int selectedIndex = 0;

			try
			{
				if(this.lstTemplates.SelectedItem == null)
					return;
				
				set = this.ocxSelectTemplates1.CurrentTemplate;

				selectedMember = (NextMDTemplateSetMember)this.lstTemplates.SelectedItem;

				set.Templates.SortByOrder();
				selectedIndex = this.lstTemplates.SelectedIndex;
				if(selectedIndex >= this.lstTemplates.Items.Count - 1)
					return;
				
				downMember = (NextMDTemplateSetMember)this.lstTemplates.Items[selectedIndex+1];
				
				int temp = selectedMember.Order;
				selectedMember.Order = downMember.Order;
				downMember.Order = temp;
				
				set.Templates.SortByOrder();
				this.PopulateTemplateList(set);
				this.lstTemplates.SelectedItem = selectedMember;

				Dirty = true;
			}
			catch(System.Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

        private void btnMoveUp_Click(object sender, EventArgs e)
		{
			this.MoveSelectedTemplateUp();
		}

        private void btnMoveDown_Click(object sender, EventArgs e)
		{
			this.MoveSelectedTemplateDown();
		}
		
        /// <summary>
        /// Copies the new name into the set, then redraws the selector so its list shows the edited
        /// name.
        /// </summary>
        private void txtTemplateSetName_TextChanged(object sender, EventArgs e)
		{
			try
			{
				Dirty = true;
				FormToCurrentTemplate();

				this.ocxSelectTemplates1.Refresh();
			}
			catch(System.Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Saves every set in the selector and returns true only when all saves succeeded. The
		/// whole form is disabled during the save and re-enabled in the finally block, and the
		/// result sets Dirty.
		/// </summary>
		private bool Save()
		{
			bool retVal = false;
			try
			{
				this.SuspendLayout();
				this.Enabled = false;
				StatusBar.Enabled = true;
				this.Cursor = Cursors.WaitCursor;
				this.ResumeLayout();
				m_StatusText.Text = m_sSaving.Value;

                // The routing choice is copied into the current set: both ids are cleared when no
                // sub-category or no identity is selected, and otherwise both are set.
                if (m_cmbRoutingSubCategory.Items.Count == 0 ||
                    m_cmbRoutingSubCategory.SelectedItem == null ||
                    m_ocxOnlineIdentities.SelectedItem == null)
                {
                    if (ocxSelectTemplates1.CurrentTemplate != null)
                    {
                        this.ocxSelectTemplates1.CurrentTemplate.OnlineIdentityId = null;
                        this.ocxSelectTemplates1.CurrentTemplate.SubCategoryId = null;
                    }
                }
                else if (ocxSelectTemplates1.CurrentTemplate != null)
                {
                    this.ocxSelectTemplates1.CurrentTemplate.OnlineIdentityId = m_ocxOnlineIdentities.SelectedItem.Id;
                    this.ocxSelectTemplates1.CurrentTemplate.SubCategoryId = ((MsgSubCategory)m_cmbRoutingSubCategory.SelectedItem).Id;
                }
						
				// The session globals supply the practice id and EMR practice id used to fill any
				// set that has them empty.
				NextMDSessionGlobals globals = 
							(NextMDSessionGlobals)GetService(typeof(NextMDSessionGlobals));

				using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
				{
					// Each set is saved in its own transaction. An exception stops the loop in the
					// catch below, leaving the sets saved before it committed.
					foreach(NextMDTemplateSet set in this.ocxSelectTemplates1.Templates)
					{
						TransactionalBlock tx = new TransactionalBlock(cn);
						try
						{
							if(string.IsNullOrEmpty(set.NXPracticeID))
								set.NXPracticeID = globals.CurrentPractice.Id;
							if(string.IsNullOrEmpty(set.EMRPracticeId))
								set.EMRPracticeId = globals.CurrentPracticeEmrId;

							set.Save(cn, globals.CurrentUser);

							tx.Complete();
						}
						finally
						{
							tx.Dispose();
						}
					}
				}

				m_StatusText.Text = m_sSaved.Value;

				retVal = true;
			}
			catch(System.Exception ex)
			{
                ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
				// This exception text is then replaced when Dirty is set to true below, since that
				// setter writes the unsaved-changes message.
				m_StatusText.Text = ex.Message;
			}
			finally
			{
				this.Cursor = Cursors.Default;
				this.Enabled = true;
			}

			// Failure leaves the form dirty, so closing will still warn.
			this.Dirty = !retVal;
			
			return retVal;
		}

		/// <summary>
		/// Does nothing when every set is already flagged deleted. Otherwise it asks for
		/// confirmation, and the deletion is only a flag until Save runs.
		/// </summary>
		private void mnuTemplatesDelete_Click(object sender, EventArgs e)
		{
            bool dataPresent = false;
            foreach (NextMDTemplateSet set in ocxSelectTemplates1.Templates)
            {
                if (!set.IsDeleted)
                {
                    dataPresent = true;
                    break;
                }
            }
            if (!dataPresent)
                return;

            if (MessageBox.Show("Are you sure you want to delete the selected formset?\nAll changes will not be saved until 'Save' button is clicked.", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
			{
				DeleteSelectedTemplateSet();
			}
		}
		
		private void mnuTemplatesUp_Click(object sender, EventArgs e)
		{
			this.MoveSelectedTemplateUp();
		}

		private void mnuTemplatesDown_Click(object sender, EventArgs e)
		{
			this.MoveSelectedTemplateDown();
		}
		
		/// <summary>
		/// Flags the current set deleted and reloads the selector; if no set is current afterwards,
		/// the placeholder replaces the tabs.
		/// </summary>
		private void DeleteSelectedTemplateSet()
		{
			try
			{
				if(this.ocxSelectTemplates1.CurrentTemplate != null)
				{
					this.ocxSelectTemplates1.CurrentTemplate.IsDeleted = true;
					this.ocxSelectTemplates1.RefreshData();

					if(this.ocxSelectTemplates1.CurrentTemplate == null)
					{
						ocxNothingSelected1.Visible = true;
						this.tabControl1.Visible = false;
					}

					Dirty = true;
				}
			}
			catch(System.Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}
		
		private void mnuFileClose_Click(object sender, EventArgs e)
		{
			this.Close();
		}

		private void mnuFileSave_Click(object sender, EventArgs e)
		{
			this.Dirty = !this.Save();
		}
		
		private void mnuFilePublish_Click(object sender, EventArgs e)
		{
			this.Publish();
		}

        /// <summary>
        /// With no sub-categories, the routing controls are removed so only the not-defined label
        /// shows. Otherwise that label is removed and the combo gets the none string first, then
        /// each sub-category not flagged deleted, so index 0 is always the none entry.
        /// </summary>
        private void LoadSubCategories()
	    {
            MsgSubCategoriesCollection subCategories = null;
            using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
            {
                subCategories = new MsgSubCategoriesCollection(
                    cn, MessageCategories.OnlineFormSet, Session.CurrentPractice.Id);
            }

            if (subCategories.Count == 0)
            {
                this.m_pnlRouting.Controls.Remove(this.m_pnlRoutingRulesDefined);
                return;
            }

            this.m_pnlRouting.Controls.Remove(this.m_lblRoutingRulesNotDefined);
            this.m_cmbRoutingSubCategory.Items.Add(m_sNone.Value);
            foreach (MsgSubCategory subCategory in subCategories)
            {
                if (!subCategory.IsDeleted)
                {
                    this.m_cmbRoutingSubCategory.Items.Add(subCategory);
                }
            }
        }

        /// <summary>
        /// No selection or the none string clears and disables the identity list. A real
        /// sub-category loads its identities fresh from the database rather than from
        /// m_OnlineIdentities.
        /// </summary>
        private void m_cmbRoutingSubCategory_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.m_cmbRoutingSubCategory.SelectedItem == null)
            {
                this.m_ocxOnlineIdentities.Items = null;
                this.m_ocxOnlineIdentities.Enabled = false;
                return;
            }
            if (this.m_cmbRoutingSubCategory.SelectedItem is String)
            {
                this.m_ocxOnlineIdentities.Items = null;
                this.m_ocxOnlineIdentities.Enabled = false;
                return;
            }

            OnlineIdentitiesCollection identities = null;
            MsgSubCategory subCategory = (MsgSubCategory)this.m_cmbRoutingSubCategory.SelectedItem;
            using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
            {
                identities = new OnlineIdentitiesCollection(
                    cn, MessageCategories.OnlineFormSet, subCategory.Id, Session.CurrentPractice.Id);
            }

            this.m_ocxOnlineIdentities.Items = identities;
            this.m_ocxOnlineIdentities.Enabled = true;
        }

        /// <summary>
        /// Saves all sets, then publishes only the current one; a null current set makes the
        /// publish return at once.
        /// </summary>
        private void btnPublishSelected_Click(object sender, EventArgs e)
        {
            this.Dirty = !this.Save();
            this.Publish(this.ocxSelectTemplates1.CurrentTemplate);
        }

        /// <summary>
        /// Up and down are enabled only on the online forms tab with a member selected, checked
        /// each time the menu opens.
        /// </summary>
        private void mnuTemplates_DropDownOpening(object sender, EventArgs e)
        {
            if (tabControl1.SelectedTab == m_tpOnlineForms &&
                lstTemplates.SelectedItem != null)
            {
                mnuTemplatesUp.Enabled = true;
                mnuTemplatesDown.Enabled = true;
            }
            else
            {
                mnuTemplatesUp.Enabled = false;
                mnuTemplatesDown.Enabled = false;
            }
        }

        /// <summary>
        /// All six save, publish and delete commands are enabled first, then all are disabled when
        /// the member list is empty, so their state depends only on whether any members are listed.
        /// </summary>
        private void DisableSavePublishControls()
        {
            btnPublishSelected.Enabled = true;
            btnPublish.Enabled = true;
            btnSave.Enabled = true;
            mnuFileSave.Enabled = true;
            mnuFilePublish.Enabled = true;
            mnuTemplatesDelete.Enabled = true;

            if (lstTemplates.Items.Count == 0)
            {
                btnPublishSelected.Enabled = false;
                btnPublish.Enabled = false;
                btnSave.Enabled = false;
                mnuFileSave.Enabled = false;
                mnuFilePublish.Enabled = false;
                mnuTemplatesDelete.Enabled = false;
            }
        }

        #region Windows Form Designer generated code
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The designer container, which holds the image lists, is disposed only on an explicit
			// dispose, before the base form cleans up.
			if( disposing )
			{
                if (components != null)
                {
                    components.Dispose();
                }
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmEditNextMDTemplates));
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.mnuMain = new System.Windows.Forms.MenuStrip();
            this.mnuFile = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileSave = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFilePublish = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileClose = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuTemplates = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuTemplatesAddNew = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuTemplatesDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuTemplatesUp = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuTemplatesDown = new System.Windows.Forms.ToolStripMenuItem();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.ocxSelectTemplates1 = new GalraNo.GaldaRel.UI.ocxSelectTemplates();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.chkPopulateDemographicData = new System.Windows.Forms.CheckBox();
            this.chkDefault = new System.Windows.Forms.CheckBox();
            this.txtTemplateSetName = new System.Windows.Forms.TextBox();
            this.txtComments = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.m_tpOnlineForms = new System.Windows.Forms.TabPage();
            this.btnMoveDown = new System.Windows.Forms.Button();
            this.m_ilButtonImages = new System.Windows.Forms.ImageList(this.components);
            this.btnMoveUp = new System.Windows.Forms.Button();
            this.btnRemoveTemplate = new System.Windows.Forms.Button();
            this.btnAddTemplate = new System.Windows.Forms.Button();
            this.m_ilAddImage = new System.Windows.Forms.ImageList(this.components);
            this.lstTemplates = new System.Windows.Forms.ListBox();
            this.label3 = new System.Windows.Forms.Label();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.pnlRecurrence = new System.Windows.Forms.Panel();
            this.lblTimes = new System.Windows.Forms.Label();
            this.txtRecurInterval = new System.Windows.Forms.MaskedTextBox();
            this.txtMaxRepetitions = new System.Windows.Forms.MaskedTextBox();
            this.lblUpTo = new System.Windows.Forms.Label();
            this.cmbRecurFreq = new System.Windows.Forms.ComboBox();
            this.lblRepeatEvery = new System.Windows.Forms.Label();
            this.chkIsRecurring = new System.Windows.Forms.CheckBox();
            this.m_tpRouting = new System.Windows.Forms.TabPage();
            this.m_pnlRouting = new System.Windows.Forms.FlowLayoutPanel();
            this.m_lblRoutingRulesNotDefined = new System.Windows.Forms.Label();
            this.m_pnlRoutingRulesDefined = new System.Windows.Forms.Panel();
            this.m_lblRoutingOnlineIdHint = new System.Windows.Forms.Label();
            this.m_lblRoutingSubCatHint = new System.Windows.Forms.Label();
            this.m_cmbRoutingSubCategory = new System.Windows.Forms.ComboBox();
            this.m_lblRoutingSubCategory = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.m_ocxOnlineIdentities = new GalraNo.NextMD.UI.ocxOnlineIdentityList();
            this.tabPage4 = new System.Windows.Forms.TabPage();
            this.lblTemplateUpload = new System.Windows.Forms.Label();
            this.ocxNothingSelected1 = new GalraNo.GaldaRel.UI.ocxNothingSelected();
            this.btnPublish = new System.Windows.Forms.Button();
            this.m_sYears = new LocalizableString();
            this.m_sWeeks = new LocalizableString();
            this.m_sDays = new LocalizableString();
            this.StatusBar = new System.Windows.Forms.StatusStrip();
            this.m_Progress = new System.Windows.Forms.ToolStripProgressBar();
            this.m_StatusText = new System.Windows.Forms.ToolStripStatusLabel();
            this.m_sSaving = new LocalizableString();
            this.m_sSaved = new LocalizableString();
            this.m_sTemplatesPublished = new LocalizableString();
            this.m_sPublishing = new LocalizableString();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.m_lblPublished = new System.Windows.Forms.Label();
            this.m_sNone = new LocalizableString();
            this.btnPublishSelected = new System.Windows.Forms.Button();
            this.mnuMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ocxSelectTemplates1)).BeginInit();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.m_tpOnlineForms.SuspendLayout();
            this.tabPage3.SuspendLayout();
            this.pnlRecurrence.SuspendLayout();
            this.m_tpRouting.SuspendLayout();
            this.m_pnlRouting.SuspendLayout();
            this.m_pnlRoutingRulesDefined.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxOnlineIdentities)).BeginInit();
            this.tabPage4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ocxNothingSelected1)).BeginInit();
            this.StatusBar.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Button_Font;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnSave
            // 
            resources.ApplyResources(this.btnSave, "btnSave");
            this.btnSave.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Button_Font;
            this.btnSave.Name = "btnSave";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // mnuMain
            // 
            this.mnuMain.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuFile,
            this.mnuTemplates});
            resources.ApplyResources(this.mnuMain, "mnuMain");
            this.mnuMain.Name = "mnuMain";
            // 
            // mnuFile
            // 
            this.mnuFile.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuFileSave,
            this.mnuFilePublish,
            this.mnuFileClose});
            this.mnuFile.Name = "mnuFile";
            resources.ApplyResources(this.mnuFile, "mnuFile");
            // 
            // mnuFileSave
            // 
            this.mnuFileSave.Name = "mnuFileSave";
            resources.ApplyResources(this.mnuFileSave, "mnuFileSave");
            this.mnuFileSave.Click += new System.EventHandler(this.mnuFileSave_Click);
            // 
            // mnuFilePublish
            // 
            this.mnuFilePublish.Name = "mnuFilePublish";
            resources.ApplyResources(this.mnuFilePublish, "mnuFilePublish");
            this.mnuFilePublish.Click += new System.EventHandler(this.mnuFilePublish_Click);
            // 
            // mnuFileClose
            // 
            this.mnuFileClose.Name = "mnuFileClose";
            resources.ApplyResources(this.mnuFileClose, "mnuFileClose");
            this.mnuFileClose.Click += new System.EventHandler(this.mnuFileClose_Click);
            // 
            // mnuTemplates
            // 
            this.mnuTemplates.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuTemplatesAddNew,
            this.mnuTemplatesDelete,
            this.mnuTemplatesUp,
            this.mnuTemplatesDown});
            this.mnuTemplates.Name = "mnuTemplates";
            resources.ApplyResources(this.mnuTemplates, "mnuTemplates");
            this.mnuTemplates.DropDownOpening += new System.EventHandler(this.mnuTemplates_DropDownOpening);
            // 
            // mnuTemplatesAddNew
            // 
            this.mnuTemplatesAddNew.Name = "mnuTemplatesAddNew";
            resources.ApplyResources(this.mnuTemplatesAddNew, "mnuTemplatesAddNew");
            this.mnuTemplatesAddNew.Click += new System.EventHandler(this.mnuTemplatesAddNew_Click);
            // 
            // mnuTemplatesDelete
            // 
            this.mnuTemplatesDelete.Name = "mnuTemplatesDelete";
            resources.ApplyResources(this.mnuTemplatesDelete, "mnuTemplatesDelete");
            this.mnuTemplatesDelete.Click += new System.EventHandler(this.mnuTemplatesDelete_Click);
            // 
            // mnuTemplatesUp
            // 
            this.mnuTemplatesUp.Name = "mnuTemplatesUp";
            resources.ApplyResources(this.mnuTemplatesUp, "mnuTemplatesUp");
            this.mnuTemplatesUp.Click += new System.EventHandler(this.mnuTemplatesUp_Click);
            // 
            // mnuTemplatesDown
            // 
            this.mnuTemplatesDown.Name = "mnuTemplatesDown";
            resources.ApplyResources(this.mnuTemplatesDown, "mnuTemplatesDown");
            this.mnuTemplatesDown.Click += new System.EventHandler(this.mnuTemplatesDown_Click);
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.ocxSelectTemplates1);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.tabControl1);
            this.splitContainer1.Panel2.Controls.Add(this.ocxNothingSelected1);
            // 
            // ocxSelectTemplates1
            // 
            resources.ApplyResources(this.ocxSelectTemplates1, "ocxSelectTemplates1");
            this.ocxSelectTemplates1.ListViewEventsEnabled = true;
            this.ocxSelectTemplates1.Name = "ocxSelectTemplates1";
            this.ocxSelectTemplates1.ReadOnly = true;
            this.ocxSelectTemplates1.RestrictedItemsFont = null;
            this.ocxSelectTemplates1.ShowUnpublished = true;
            // 
            // tabControl1
            // 
            resources.ApplyResources(this.tabControl1, "tabControl1");
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.m_tpOnlineForms);
            this.tabControl1.Controls.Add(this.tabPage3);
            this.tabControl1.Controls.Add(this.m_tpRouting);
            this.tabControl1.Controls.Add(this.tabPage4);
            this.tabControl1.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            // 
            // tabPage1
            // 
            resources.ApplyResources(this.tabPage1, "tabPage1");
            this.tabPage1.Controls.Add(this.chkPopulateDemographicData);
            this.tabPage1.Controls.Add(this.chkDefault);
            this.tabPage1.Controls.Add(this.txtTemplateSetName);
            this.tabPage1.Controls.Add(this.txtComments);
            this.tabPage1.Controls.Add(this.label2);
            this.tabPage1.Controls.Add(this.label1);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // chkPopulateDemographicData
            // 
            resources.ApplyResources(this.chkPopulateDemographicData, "chkPopulateDemographicData");
            this.chkPopulateDemographicData.Name = "chkPopulateDemographicData";
            this.chkPopulateDemographicData.UseVisualStyleBackColor = true;
            // 
            // chkDefault
            // 
            resources.ApplyResources(this.chkDefault, "chkDefault");
            this.chkDefault.Name = "chkDefault";
            this.chkDefault.UseVisualStyleBackColor = true;
            // 
            // txtTemplateSetName
            // 
            resources.ApplyResources(this.txtTemplateSetName, "txtTemplateSetName");
            this.txtTemplateSetName.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_TextBox_Font;
            this.txtTemplateSetName.Name = "txtTemplateSetName";
            // 
            // txtComments
            // 
            resources.ApplyResources(this.txtComments, "txtComments");
            this.txtComments.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Multiline_TextBox_Font;
            this.txtComments.Name = "txtComments";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.label2.Name = "label2";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.label1.Name = "label1";
            // 
            // m_tpOnlineForms
            // 
            this.m_tpOnlineForms.Controls.Add(this.btnMoveDown);
            this.m_tpOnlineForms.Controls.Add(this.btnMoveUp);
            this.m_tpOnlineForms.Controls.Add(this.btnRemoveTemplate);
            this.m_tpOnlineForms.Controls.Add(this.btnAddTemplate);
            this.m_tpOnlineForms.Controls.Add(this.lstTemplates);
            this.m_tpOnlineForms.Controls.Add(this.label3);
            resources.ApplyResources(this.m_tpOnlineForms, "m_tpOnlineForms");
            this.m_tpOnlineForms.Name = "m_tpOnlineForms";
            this.m_tpOnlineForms.UseVisualStyleBackColor = true;
            // 
            // btnMoveDown
            // 
            resources.ApplyResources(this.btnMoveDown, "btnMoveDown");
            this.btnMoveDown.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Button_Font;
            this.btnMoveDown.ImageList = this.m_ilButtonImages;
            this.btnMoveDown.Name = "btnMoveDown";
            this.btnMoveDown.UseVisualStyleBackColor = true;
            this.btnMoveDown.Click += new System.EventHandler(this.btnMoveDown_Click);
            // 
            // m_ilButtonImages
            // 
            this.m_ilButtonImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            resources.ApplyResources(this.m_ilButtonImages, "m_ilButtonImages");
            this.m_ilButtonImages.TransparentColor = System.Drawing.Color.Magenta;
            // 
            // btnMoveUp
            // 
            resources.ApplyResources(this.btnMoveUp, "btnMoveUp");
            this.btnMoveUp.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Button_Font;
            this.btnMoveUp.ImageList = this.m_ilButtonImages;
            this.btnMoveUp.Name = "btnMoveUp";
            this.btnMoveUp.UseVisualStyleBackColor = true;
            this.btnMoveUp.Click += new System.EventHandler(this.btnMoveUp_Click);
            // 
            // btnRemoveTemplate
            // 
            resources.ApplyResources(this.btnRemoveTemplate, "btnRemoveTemplate");
            this.btnRemoveTemplate.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Button_Font;
            this.btnRemoveTemplate.ImageList = this.m_ilButtonImages;
            this.btnRemoveTemplate.Name = "btnRemoveTemplate";
            this.btnRemoveTemplate.UseVisualStyleBackColor = true;
            this.btnRemoveTemplate.Click += new System.EventHandler(this.btnRemoveTemplate_Click);
            // 
            // btnAddTemplate
            // 
            resources.ApplyResources(this.btnAddTemplate, "btnAddTemplate");
            this.btnAddTemplate.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Button_Font;
            this.btnAddTemplate.ImageList = this.m_ilAddImage;
            this.btnAddTemplate.Name = "btnAddTemplate";
            this.btnAddTemplate.UseVisualStyleBackColor = true;
            this.btnAddTemplate.Click += new System.EventHandler(this.btnAddTemplate_Click);
            // 
            // m_ilAddImage
            // 
            this.m_ilAddImage.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            resources.ApplyResources(this.m_ilAddImage, "m_ilAddImage");
            this.m_ilAddImage.TransparentColor = System.Drawing.Color.Magenta;
            // 
            // lstTemplates
            // 
            resources.ApplyResources(this.lstTemplates, "lstTemplates");
            this.lstTemplates.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Control_Font;
            this.lstTemplates.FormattingEnabled = true;
            this.lstTemplates.Name = "lstTemplates";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.label3.Name = "label3";
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.pnlRecurrence);
            this.tabPage3.Controls.Add(this.chkIsRecurring);
            resources.ApplyResources(this.tabPage3, "tabPage3");
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.UseVisualStyleBackColor = true;
            // 
            // pnlRecurrence
            // 
            this.pnlRecurrence.Controls.Add(this.lblTimes);
            this.pnlRecurrence.Controls.Add(this.txtRecurInterval);
            this.pnlRecurrence.Controls.Add(this.txtMaxRepetitions);
            this.pnlRecurrence.Controls.Add(this.lblUpTo);
            this.pnlRecurrence.Controls.Add(this.cmbRecurFreq);
            this.pnlRecurrence.Controls.Add(this.lblRepeatEvery);
            resources.ApplyResources(this.pnlRecurrence, "pnlRecurrence");
            this.pnlRecurrence.Name = "pnlRecurrence";
            // 
            // lblTimes
            // 
            resources.ApplyResources(this.lblTimes, "lblTimes");
            this.lblTimes.Name = "lblTimes";
            // 
            // txtRecurInterval
            // 
            resources.ApplyResources(this.txtRecurInterval, "txtRecurInterval");
            this.txtRecurInterval.Name = "txtRecurInterval";
            this.txtRecurInterval.ValidatingType = typeof(int);
            // 
            // txtMaxRepetitions
            // 
            resources.ApplyResources(this.txtMaxRepetitions, "txtMaxRepetitions");
            this.txtMaxRepetitions.Name = "txtMaxRepetitions";
            this.txtMaxRepetitions.ValidatingType = typeof(int);
            // 
            // lblUpTo
            // 
            resources.ApplyResources(this.lblUpTo, "lblUpTo");
            this.lblUpTo.Name = "lblUpTo";
            // 
            // cmbRecurFreq
            // 
            this.cmbRecurFreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbRecurFreq.FormattingEnabled = true;
            resources.ApplyResources(this.cmbRecurFreq, "cmbRecurFreq");
            this.cmbRecurFreq.Name = "cmbRecurFreq";
            // 
            // lblRepeatEvery
            // 
            resources.ApplyResources(this.lblRepeatEvery, "lblRepeatEvery");
            this.lblRepeatEvery.Name = "lblRepeatEvery";
            // 
            // chkIsRecurring
            // 
            resources.ApplyResources(this.chkIsRecurring, "chkIsRecurring");
            this.chkIsRecurring.Name = "chkIsRecurring";
            this.chkIsRecurring.UseVisualStyleBackColor = true;
            // 
            // m_tpRouting
            // 
            resources.ApplyResources(this.m_tpRouting, "m_tpRouting");
            this.m_tpRouting.Controls.Add(this.m_pnlRouting);
            this.m_tpRouting.Name = "m_tpRouting";
            this.m_tpRouting.UseVisualStyleBackColor = true;
            // 
            // m_pnlRouting
            // 
            this.m_pnlRouting.Controls.Add(this.m_lblRoutingRulesNotDefined);
            this.m_pnlRouting.Controls.Add(this.m_pnlRoutingRulesDefined);
            resources.ApplyResources(this.m_pnlRouting, "m_pnlRouting");
            this.m_pnlRouting.Name = "m_pnlRouting";
            // 
            // m_lblRoutingRulesNotDefined
            // 
            resources.ApplyResources(this.m_lblRoutingRulesNotDefined, "m_lblRoutingRulesNotDefined");
            this.m_lblRoutingRulesNotDefined.Name = "m_lblRoutingRulesNotDefined";
            // 
            // m_pnlRoutingRulesDefined
            // 
            this.m_pnlRoutingRulesDefined.Controls.Add(this.m_lblRoutingOnlineIdHint);
            this.m_pnlRoutingRulesDefined.Controls.Add(this.m_lblRoutingSubCatHint);
            this.m_pnlRoutingRulesDefined.Controls.Add(this.m_cmbRoutingSubCategory);
            this.m_pnlRoutingRulesDefined.Controls.Add(this.m_lblRoutingSubCategory);
            this.m_pnlRoutingRulesDefined.Controls.Add(this.label4);
            this.m_pnlRoutingRulesDefined.Controls.Add(this.m_ocxOnlineIdentities);
            resources.ApplyResources(this.m_pnlRoutingRulesDefined, "m_pnlRoutingRulesDefined");
            this.m_pnlRoutingRulesDefined.Name = "m_pnlRoutingRulesDefined";
            // 
            // m_lblRoutingOnlineIdHint
            // 
            resources.ApplyResources(this.m_lblRoutingOnlineIdHint, "m_lblRoutingOnlineIdHint");
            this.m_lblRoutingOnlineIdHint.Name = "m_lblRoutingOnlineIdHint";
            // 
            // m_lblRoutingSubCatHint
            // 
            resources.ApplyResources(this.m_lblRoutingSubCatHint, "m_lblRoutingSubCatHint");
            this.m_lblRoutingSubCatHint.Name = "m_lblRoutingSubCatHint";
            // 
            // m_cmbRoutingSubCategory
            // 
            this.m_cmbRoutingSubCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.m_cmbRoutingSubCategory.FormattingEnabled = true;
            resources.ApplyResources(this.m_cmbRoutingSubCategory, "m_cmbRoutingSubCategory");
            this.m_cmbRoutingSubCategory.Name = "m_cmbRoutingSubCategory";
            this.m_cmbRoutingSubCategory.SelectedIndexChanged += new System.EventHandler(this.m_cmbRoutingSubCategory_SelectedIndexChanged);
            // 
            // m_lblRoutingSubCategory
            // 
            resources.ApplyResources(this.m_lblRoutingSubCategory, "m_lblRoutingSubCategory");
            this.m_lblRoutingSubCategory.Name = "m_lblRoutingSubCategory";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // m_ocxOnlineIdentities
            // 
            resources.ApplyResources(this.m_ocxOnlineIdentities, "m_ocxOnlineIdentities");
            this.m_ocxOnlineIdentities.Items = null;
            this.m_ocxOnlineIdentities.Name = "m_ocxOnlineIdentities";
            this.m_ocxOnlineIdentities.RestrictedItemsFont = null;
            // 
            // tabPage4
            // 
            this.tabPage4.Controls.Add(this.lblTemplateUpload);
            resources.ApplyResources(this.tabPage4, "tabPage4");
            this.tabPage4.Name = "tabPage4";
            this.tabPage4.UseVisualStyleBackColor = true;
            // 
            // lblTemplateUpload
            // 
            resources.ApplyResources(this.lblTemplateUpload, "lblTemplateUpload");
            this.lblTemplateUpload.Name = "lblTemplateUpload";
            // 
            // ocxNothingSelected1
            // 
            this.ocxNothingSelected1.HeaderLabel = "Label1";
            this.ocxNothingSelected1.InstructionsText = "Label1";
            resources.ApplyResources(this.ocxNothingSelected1, "ocxNothingSelected1");
            this.ocxNothingSelected1.Name = "ocxNothingSelected1";
            this.ocxNothingSelected1.RestrictedItemsFont = null;
            // 
            // btnPublish
            // 
            resources.ApplyResources(this.btnPublish, "btnPublish");
            this.btnPublish.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Button_Font;
            this.btnPublish.Name = "btnPublish";
            this.btnPublish.UseVisualStyleBackColor = true;
            this.btnPublish.Click += new System.EventHandler(this.btnPublish_Click);
            // 
            // m_sYears
            // 
            resources.ApplyResources(this.m_sYears, "m_sYears");
            // 
            // m_sWeeks
            // 
            resources.ApplyResources(this.m_sWeeks, "m_sWeeks");
            // 
            // m_sDays
            // 
            resources.ApplyResources(this.m_sDays, "m_sDays");
            // 
            // StatusBar
            // 
            this.StatusBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_Progress,
            this.m_StatusText});
            resources.ApplyResources(this.StatusBar, "StatusBar");
            this.StatusBar.Name = "StatusBar";
            // 
            // m_Progress
            // 
            this.m_Progress.Name = "m_Progress";
            resources.ApplyResources(this.m_Progress, "m_Progress");
            this.m_Progress.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
            // 
            // m_StatusText
            // 
            this.m_StatusText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.m_StatusText.Name = "m_StatusText";
            resources.ApplyResources(this.m_StatusText, "m_StatusText");
            // 
            // m_sSaving
            // 
            resources.ApplyResources(this.m_sSaving, "m_sSaving");
            // 
            // m_sSaved
            // 
            resources.ApplyResources(this.m_sSaved, "m_sSaved");
            // 
            // m_sTemplatesPublished
            // 
            resources.ApplyResources(this.m_sTemplatesPublished, "m_sTemplatesPublished");
            // 
            // m_sPublishing
            // 
            resources.ApplyResources(this.m_sPublishing, "m_sPublishing");
            // 
            // pictureBox1
            // 
            resources.ApplyResources(this.pictureBox1, "pictureBox1");
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.TabStop = false;
            // 
            // m_lblPublished
            // 
            resources.ApplyResources(this.m_lblPublished, "m_lblPublished");
            this.m_lblPublished.Name = "m_lblPublished";
            // 
            // m_sNone
            // 
            resources.ApplyResources(this.m_sNone, "m_sNone");
            // 
            // btnPublishSelected
            // 
            resources.ApplyResources(this.btnPublishSelected, "btnPublishSelected");
            this.btnPublishSelected.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Button_Font;
            this.btnPublishSelected.Name = "btnPublishSelected";
            this.btnPublishSelected.UseVisualStyleBackColor = true;
            this.btnPublishSelected.Click += new System.EventHandler(this.btnPublishSelected_Click);
            // 
            // frmEditNextMDTemplates
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_lblPublished);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.StatusBar);
            this.Controls.Add(this.btnPublishSelected);
            this.Controls.Add(this.btnPublish);
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.mnuMain);
            this.DoubleBuffered = true;
            this.MainMenuStrip = this.mnuMain;
            this.MaximizeBox = false;
            this.Name = "frmEditNextMDTemplates";
            this.PersistState = true;
            this.TransparencyKey = System.Drawing.Color.Fuchsia;
            this.Load += new System.EventHandler(this.frmEditNextMDTemplates_Load);
            this.mnuMain.ResumeLayout(false);
            this.mnuMain.PerformLayout();
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ocxSelectTemplates1)).EndInit();
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage1.PerformLayout();
            this.m_tpOnlineForms.ResumeLayout(false);
            this.m_tpOnlineForms.PerformLayout();
            this.tabPage3.ResumeLayout(false);
            this.pnlRecurrence.ResumeLayout(false);
            this.pnlRecurrence.PerformLayout();
            this.m_tpRouting.ResumeLayout(false);
            this.m_pnlRouting.ResumeLayout(false);
            this.m_pnlRoutingRulesDefined.ResumeLayout(false);
            this.m_pnlRoutingRulesDefined.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxOnlineIdentities)).EndInit();
            this.tabPage4.ResumeLayout(false);
            this.tabPage4.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ocxNothingSelected1)).EndInit();
            this.StatusBar.ResumeLayout(false);
            this.StatusBar.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion

	}
}

namespace GalraNo.GaldaRel.UI
{
    using System.ComponentModel;
    using System;
    using System.Drawing;
    using System.Windows.Forms;
    
    using GalraNo.GaldaRel.Core;
    using GalraNo.GaldaRel.Contracts;
    using GalraNo.GaldaRel.Data;
    using GalraNo.GaldaRel.Practice;
    using GalraNo.GaldaRel.UI.Commands;
    using GalraNo.GaldaRel.Models.Managers;
    using GalraNo.GaldaRel.Managers;
    
    internal sealed partial class ocxEnterprise
    {
        #region Fields

        private GalraNo.GaldaRel.Practice.GaldaRelEnterprise m_BrilelixEnterprise;
        private bool m_TextboxEventsEnabled;

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ToolTip m_ToolTips;
        private System.Windows.Forms.Timer m_tmrAfterTextChanged;
        private System.Windows.Forms.TabControl m_Tabs;
        private System.Windows.Forms.TabPage m_TabPage1;
        private System.Windows.Forms.SplitContainer m_TabPageSplitter;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel1;
        private System.Windows.Forms.Label m_lblName;
        private System.Windows.Forms.TextBox m_txtSecondaryNotificationAddr;
        private System.Windows.Forms.Label m_lblSecondaryNotificationAddr;
        private System.Windows.Forms.TextBox m_txtPrimaryNotificationAddr;
        private System.Windows.Forms.Label m_lblPrimaryNotification;
        private System.Windows.Forms.TextBox m_txtName;

        #endregion // Fields

        #region User Methods

        /// <summary>
        /// Executes the specified <paramref name="command"/>, using UndoManager if available.
        /// </summary>
        /// <param name="command">
        /// After this method is called, the passed command will have been executed.
        /// </param>
        private void DoCmd(ICommand command)
        {
            UndoManager undoManager=(UndoManager)GetService(typeof(UndoManager));

            if (undoManager==null)
            {
                command.Do();     
            }
            else if (command is GalraNo.GaldaRel.IUndoableCommand)
            {
                undoManager.Do((GalraNo.GaldaRel.IUndoableCommand)command);        
            }
            else
            {
                command.Do();
            }
        } 
        
        #endregion // User Methods

        #region User Properties

        /// <summary>
        /// Gets/sets the <see cref="GalraNo.GaldaRel.Practice.GaldaRelEnterprise"/> whose properties are to be edited by this ocx. Setting this property 
        /// calls RefreshData so that all the  controls reflect the contents of the specified item.
        /// </summary>
        public GalraNo.GaldaRel.Practice.GaldaRelEnterprise BrilelixEnterprise
        {
            get
            {
                return this.m_BrilelixEnterprise;
            }

            set
            {
                this.m_BrilelixEnterprise=value;
                this.RefreshData();
            }
        }

        /// <summary>
        /// Reads the current value of the specified datum from the database. The display is updated (if necessary)
        /// without modifying the data. This method should be called when the database thinks the data is invalid
        /// on the disk, perhaps after using some other control to modify it.
        /// </summary>
        public void RefreshData()
        {
            if (DesignMode)
            {
                return;
            }
            bool oldevents=this.TextboxEventsEnabled;
            this.TextboxEventsEnabled=false;
            try
            {
                if (this.m_BrilelixEnterprise == null)
                {
                    this.m_txtName.Text = string.Empty;
                    this.m_txtPrimaryNotificationAddr.Text=string.Empty;
                    this.m_txtSecondaryNotificationAddr.Text = string.Empty;

                    this.Enabled = false;
                }
                else
                {
                    this.m_txtName.Text = this.m_BrilelixEnterprise.Name;
                    this.m_txtPrimaryNotificationAddr.Text = this.m_BrilelixEnterprise.PrimaryNotificationEmail;
                    this.m_txtSecondaryNotificationAddr.Text = this.m_BrilelixEnterprise.SecondaryNotificationEmail;

					this.Enabled = true;
				}
			}
			finally
			{
				this.TextboxEventsEnabled = oldevents;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether textbox events are enabled.
		/// </summary>
        private bool TextboxEventsEnabled
        {
			get
            {
				return this.m_TextboxEventsEnabled;
			}
			set
			{
				if ((this.m_TextboxEventsEnabled != value) && (value != false))
                {
                    this.m_txtName.TextChanged += new System.EventHandler(this.Multiple_TextChanged);
                    this.m_txtPrimaryNotificationAddr.TextChanged += new System.EventHandler(this.Multiple_TextChanged);
                    this.m_txtSecondaryNotificationAddr.TextChanged += new System.EventHandler(this.Multiple_TextChanged);
                    
                    this.m_txtName.LostFocus += new System.EventHandler(this.m_txtName_LostFocus);
                    this.m_txtPrimaryNotificationAddr.LostFocus+=new System.EventHandler(m_txtPrimaryNotificationAddr_LostFocus);
                    this.m_txtSecondaryNotificationAddr.LostFocus+=new System.EventHandler(m_txtSecondaryNotificationAddr_LostFocus);
				}
				else if (this.m_TextboxEventsEnabled != value && !value)
				{
					this.m_txtName.TextChanged -= new System.EventHandler(this.Multiple_TextChanged);
                    this.m_txtPrimaryNotificationAddr.TextChanged -= new System.EventHandler(this.Multiple_TextChanged);
                    this.m_txtSecondaryNotificationAddr.TextChanged-=new System.EventHandler(this.Multiple_TextChanged);
                    
                    this.m_txtName.LostFocus -= new System.EventHandler(this.m_txtName_LostFocus);
                    this.m_txtPrimaryNotificationAddr.LostFocus -= new System.EventHandler(m_txtPrimaryNotificationAddr_LostFocus);
                    this.m_txtSecondaryNotificationAddr.LostFocus-=new System.EventHandler(m_txtSecondaryNotificationAddr_LostFocus);
				}

                this.m_TextboxEventsEnabled = value;
			}
		}


        private void m_txtSecondaryNotificationAddr_LostFocus(object sender, System.EventArgs e)
        {
			this.m_tmrAfterTextChanged.Stop();
            if (m_txtSecondaryNotificationAddr.Text != this.m_BrilelixEnterprise.SecondaryNotificationEmail)
            {
				this.DoCmd(new PropertySetCmd(this.m_BrilelixEnterprise, "SecondaryNotificationEmail", this.m_txtSecondaryNotificationAddr.Text));
				this.OnDataChanged();
			}
        }

        private void m_txtPrimaryNotificationAddr_LostFocus(object sender, System.EventArgs e)
        {
			this.m_tmrAfterTextChanged.Stop();
			if (this.m_txtPrimaryNotificationAddr.Text != this.m_BrilelixEnterprise.PrimaryNotificationEmail)
			{
				this.DoCmd(new PropertySetCmd(this.m_BrilelixEnterprise, "PrimaryNotificationEmail", this.m_txtPrimaryNotificationAddr.Text));
				this.OnDataChanged();
			}
        }

        private void m_txtName_LostFocus(object sender, System.EventArgs e)
        {
			//make sure no timer pending
			this.m_tmrAfterTextChanged.Stop();

			//common logic
			if (this.m_txtName.Text != this.m_BrilelixEnterprise.Name)
			{
				this.DoCmd(new PropertySetCmd(this.m_BrilelixEnterprise, "Name", this.m_txtName.Text));
				this.OnDataChanged();
			}
        }

		/// <summary>
		/// This is invoked when an entry field is modified. Rather than update the database immediately, we postpone the database change until
		/// the timer's event to avoid unnessesary database updates.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Multiple_TextChanged(object sender, System.EventArgs e)
		{
			this.m_tmrAfterTextChanged.Stop();
			this.m_tmrAfterTextChanged.Start();
		}

		/// <summary>
		/// When the data is modified, the DataChanged event will fire. This allows
		/// the calling window to enable or disable its Save button as needed.
		/// </summary>
		private void OnDataChanged()
		{
			if (this.m_DataChanged != null)
			{
				try
				{
					this.m_DataChanged(this, EventArgs.Empty);
				}
				catch
				{
				};
			}
		}

		/// <summary>
		/// Called when the user modifies a textbox and then pauses. This is used to update changes to the database 
		/// without requiring the user to tab out of the box.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void m_tmrAfterTextChanged_Tick(object sender, System.EventArgs e)
		{
			bool oldEvents = this.TextboxEventsEnabled;

			this.m_tmrAfterTextChanged.Stop();
			this.TextboxEventsEnabled = false;
			try
			{
				if (m_txtName.Focused)
				{
					if (this.m_txtName.Text != this.m_BrilelixEnterprise.Name)
					{
						this.DoCmd(new PropertySetCmd(this.m_BrilelixEnterprise, "Name", this.m_txtName.Text));
					}
				}

				else if (m_txtPrimaryNotificationAddr.Focused)
				{
					if (this.m_txtPrimaryNotificationAddr.Text != this.m_BrilelixEnterprise.PrimaryNotificationEmail)
					{
						this.DoCmd(new PropertySetCmd(this.m_BrilelixEnterprise, "PrimaryNotificationEmail", this.m_txtPrimaryNotificationAddr.Text));
					}
				}

				else if (m_txtSecondaryNotificationAddr.Focused)
				{
					if (this.m_txtSecondaryNotificationAddr.Text != this.m_BrilelixEnterprise.SecondaryNotificationEmail)
					{
						this.DoCmd(new PropertySetCmd(this.m_BrilelixEnterprise, "SecondaryNotificationEmail", this.m_txtSecondaryNotificationAddr.Text));
					}
				}


				this.Validate();
				this.OnDataChanged();
			}
			finally
			{
				this.TextboxEventsEnabled = oldEvents;
			}
		}


		/// <summary>
		/// Called by Undo and Redo when an operation is about to happen. This gives us time to stop background
		/// work that might interfere with the undo/redo.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Undo_BeforeUndoOrRedo(object sender, EventArgs e)
		{
			this.TextboxEventsEnabled = false;
			this.m_tmrAfterTextChanged.Stop();
		}

		/// <summary>
		/// Called after an undo or redo finishes. This allows us to resynch
		/// our display to the database.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Undo_AfterUndoOrRedo(object sender, EventArgs e)
		{
			RefreshData();
			this.TextboxEventsEnabled = true;
			Refresh();
		}

		/// <summary>
		/// Returns information about any validation errors associated with the data being edited.
		/// </summary>
        public GalraNo.GaldaRel.Core.ValidationErrorsCollection ValidationErrors
        {
			get
            {
				if (this.m_BrilelixEnterprise == null)
				{
					return new GalraNo.GaldaRel.Core.ValidationErrorsCollection();
				}
				else
				{
                    GalraNo.GaldaRel.Core.ValidationErrorsCollection ve = this.m_BrilelixEnterprise.Validate();
					return ve;
				}
			}
		}

		#endregion // User Properties

		#region User Event Handlers

        /// <summary>
		/// If the user double-clicks on an errror, we focus on the offending item.
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">event arguments</param>
        private void m_ocxValidationErrors_ItemDoubleClick(object sender, GalraNo.GaldaRel.UI.ValidationErrorDoubleClickEventArgs e)
        {
			if (e.Error.MemberName == GalraNo.GaldaRel.UI.Properties.Resources.NGWebObject_Name_Name)
            {
				this.m_txtName.Focus();
				this.m_txtName.SelectAll();
        }

			else if (e.Error.MemberName == GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelEnterprise_PrimaryNotificationEmail_Name)
            {
				this.m_txtPrimaryNotificationAddr.Focus();
				this.m_txtPrimaryNotificationAddr.SelectAll();
            }
			
            else if (e.Error.MemberName == GalraNo.GaldaRel.UI.Properties.Resources.GaldaRelEnterprise_SecondaryNotificationEmail_Name)
            {
				this.m_txtSecondaryNotificationAddr.Focus();
                this.m_txtSecondaryNotificationAddr.SelectAll();
            }
		}
        #endregion // User Event Handlers

        #region Component Designer generated code

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ocxEnterprise));
            this.m_ToolTips = new System.Windows.Forms.ToolTip(this.components);
            this.m_tmrAfterTextChanged = new System.Windows.Forms.Timer(this.components);
            this.m_Tabs = new System.Windows.Forms.TabControl();
            this.m_TabPage1 = new System.Windows.Forms.TabPage();
            this.m_TabPageSplitter = new System.Windows.Forms.SplitContainer();
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.m_lblName = new System.Windows.Forms.Label();
            this.m_txtName = new System.Windows.Forms.TextBox();
            this.m_lblPrimaryNotification = new System.Windows.Forms.Label();
            this.m_txtPrimaryNotificationAddr = new System.Windows.Forms.TextBox();
            this.m_lblSecondaryNotificationAddr = new System.Windows.Forms.Label();
            this.m_txtSecondaryNotificationAddr = new System.Windows.Forms.TextBox();
            this.m_Tabs.SuspendLayout();
            this.m_TabPage1.SuspendLayout();
            this.m_TabPageSplitter.Panel1.SuspendLayout();
            this.m_TabPageSplitter.SuspendLayout();
            this.flowLayoutPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // m_tmrAfterTextChanged
            // 
            this.m_tmrAfterTextChanged.Interval = 200;
            this.m_tmrAfterTextChanged.Tick += new System.EventHandler(this.m_tmrAfterTextChanged_Tick);
            // 
            // m_Tabs
            // 
            this.m_Tabs.Controls.Add(this.m_TabPage1);
            resources.ApplyResources(this.m_Tabs, "m_Tabs");
            this.m_Tabs.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_Tabs.Name = "m_Tabs";
            this.m_Tabs.SelectedIndex = 0;
            // 
            // m_TabPage1
            // 
            this.m_TabPage1.Controls.Add(this.m_TabPageSplitter);
            resources.ApplyResources(this.m_TabPage1, "m_TabPage1");
            this.m_TabPage1.Name = "m_TabPage1";
            this.m_TabPage1.UseVisualStyleBackColor = true;
            // 
            // m_TabPageSplitter
            // 
            resources.ApplyResources(this.m_TabPageSplitter, "m_TabPageSplitter");
            this.m_TabPageSplitter.Name = "m_TabPageSplitter";
            // 
            // m_TabPageSplitter.Panel1
            // 
            this.m_TabPageSplitter.Panel1.Controls.Add(this.flowLayoutPanel1);
            this.m_TabPageSplitter.Panel2Collapsed = true;
            this.m_TabPageSplitter.TabStop = false;
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.Controls.Add(this.m_lblName);
            this.flowLayoutPanel1.Controls.Add(this.m_txtName);
            this.flowLayoutPanel1.Controls.Add(this.m_lblPrimaryNotification);
            this.flowLayoutPanel1.Controls.Add(this.m_txtPrimaryNotificationAddr);
            this.flowLayoutPanel1.Controls.Add(this.m_lblSecondaryNotificationAddr);
            this.flowLayoutPanel1.Controls.Add(this.m_txtSecondaryNotificationAddr);
            resources.ApplyResources(this.flowLayoutPanel1, "flowLayoutPanel1");
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            // 
            // m_lblName
            // 
            resources.ApplyResources(this.m_lblName, "m_lblName");
            this.m_lblName.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblName.Name = "m_lblName";
            // 
            // m_txtName
            // 
            this.m_txtName.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
            resources.ApplyResources(this.m_txtName, "m_txtName");
            this.m_txtName.Name = "m_txtName";
            // 
            // m_lblPrimaryNotification
            // 
            resources.ApplyResources(this.m_lblPrimaryNotification, "m_lblPrimaryNotification");
            this.m_lblPrimaryNotification.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblPrimaryNotification.Name = "m_lblPrimaryNotification";
            // 
            // m_txtPrimaryNotificationAddr
            // 
            this.m_txtPrimaryNotificationAddr.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
            resources.ApplyResources(this.m_txtPrimaryNotificationAddr, "m_txtPrimaryNotificationAddr");
            this.m_txtPrimaryNotificationAddr.Name = "m_txtPrimaryNotificationAddr";
            // 
            // m_lblSecondaryNotificationAddr
            // 
            resources.ApplyResources(this.m_lblSecondaryNotificationAddr, "m_lblSecondaryNotificationAddr");
            this.m_lblSecondaryNotificationAddr.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblSecondaryNotificationAddr.Name = "m_lblSecondaryNotificationAddr";
            // 
            // m_txtSecondaryNotificationAddr
            // 
            this.m_txtSecondaryNotificationAddr.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
            resources.ApplyResources(this.m_txtSecondaryNotificationAddr, "m_txtSecondaryNotificationAddr");
            this.m_txtSecondaryNotificationAddr.Name = "m_txtSecondaryNotificationAddr";
            // 
            // ocxEnterprise
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_Tabs);
            this.Name = "ocxEnterprise";
            this.m_Tabs.ResumeLayout(false);
            this.m_TabPage1.ResumeLayout(false);
            this.m_TabPageSplitter.Panel1.ResumeLayout(false);
            this.m_TabPageSplitter.ResumeLayout(false);
            this.flowLayoutPanel1.ResumeLayout(false);
            this.flowLayoutPanel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion // Component Designer generated code
    }
}

/*
 * Dialog around an ocxSelectUsers picker that lets the caller choose which lists show and whether
 * to limit them to the current practice, then read back the checked users, task groups and
 * security groups. A two-value state sets the title text, whether the picker and buttons are
 * enabled, and the cursor, and it can be set from any thread. OK stops being the accept button
 * while the picker's search box has focus.
 */
using System;
using System.ComponentModel;
using System.Drawing;

using System.Windows.Forms;

using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.UI
{
	[DesignerCategory( "Form" )]
	internal class frmSelectUsers : FormBase
	{
		private enum States
		{
			Populating,
			Ready,
		}

		/// <summary>
		/// Lets SetState run itself again on the UI thread through Invoke.
		/// </summary>
		private delegate void SetStateDelegate( States newState );

		private string m_TextWhenLoading;
		private string m_TextWhenReady;

		private System.ComponentModel.IContainer components;
		private ocxSelectUsers m_ocxSelectUsers;
		private System.Windows.Forms.Button m_btnCancel;
		private System.Windows.Forms.Button m_btnOK;
		private ocxAsyncLoader m_DataLoader;

		public frmSelectUsers()
		{
			this.InitializeComponent();
		}

		protected override void OnLoad( EventArgs e )
		{
			base.OnLoad( e );

			// Moving to Ready enables the picker and both buttons and sets the ready title.
			this.SetState( States.Ready );
            this.m_ocxSelectUsers.Focus();
		}

		protected override void LoadResStrings()
		{
			this.m_TextWhenLoading = Properties.Resources.frmSelectUsers_Text_Loading;
			this.m_TextWhenReady = Properties.Resources.frmSelectUsers_Text_Ready;
			this.Text = this.m_TextWhenLoading;
		}

		private void SetState( States newState )
		{
			// When called from another thread, the call is sent to the UI thread with Invoke,
			// which waits for it to finish, and this call then returns without touching any
			// control.
			if( this.InvokeRequired )
			{
				SetStateDelegate oDelegate = new SetStateDelegate( SetState );
				this.Invoke( oDelegate, new object[] { newState } );
				return;
			}

			switch( newState )
			{
				case States.Populating:
					this.Text = m_TextWhenLoading;
					m_ocxSelectUsers.Enabled = false;
					m_btnCancel.Enabled = false;
                    m_btnOK.Enabled = false;
                    this.Cursor = Cursors.WaitCursor;
					break;
				case States.Ready:
					this.Text = m_TextWhenReady;
					m_ocxSelectUsers.Enabled = true;
					m_btnCancel.Enabled = true;
                    m_btnOK.Enabled = true;
                    this.Cursor = Cursors.Default; 
					break;
			}

			// Repaints the form at once rather than waiting for the next paint message.
			this.Refresh();
		}

		/// <summary>
		/// Builds a new collection on each read that holds only users whose IsSelected is set. It
		/// is empty when the picker has no user list.
		/// </summary>
		public EmrUsersCollection SelectedUsers
		{
			get
			{
				EmrUsersCollection oRetval = new EmrUsersCollection();

				if( this.m_ocxSelectUsers.Users != null )
				{
					foreach( EmrUser oUser in this.m_ocxSelectUsers.Users )
					{
						if( oUser.IsSelected )
							oRetval.Add( oUser );
					}
				}

				return oRetval;
			}
		}

		public EmrGroupsCollection SelectedUserGroups
		{
			get
			{
				// Filled as an EmrUserGroupsCollection and returned as the EmrGroupsCollection the
				// property declares.
				EmrUserGroupsCollection oRetval = new EmrUserGroupsCollection();

				if( this.m_ocxSelectUsers.TaskGroups != null )
				{
					foreach( EmrUserGroup oGroup in this.m_ocxSelectUsers.TaskGroups )
					{
						if( oGroup.IsSelected )
							oRetval.Add( oGroup );
					}
				}

				return oRetval;
			}
		}

		public EmrGroupsCollection SelectedSecurityGroups
		{
			get
			{
				EmrSecurityGroupsCollection oRetval = new EmrSecurityGroupsCollection();

				if( this.m_ocxSelectUsers.SecurityGroups != null )
				{
					foreach( EmrUserGroup oGroup in this.m_ocxSelectUsers.SecurityGroups )
					{
						if( oGroup.IsSelected )
							oRetval.Add( oGroup );
					}
				}

				return oRetval;
			}
		}

		public bool ShowSecurityGroups
		{
			get
			{
				return this.m_ocxSelectUsers.ShowSecurityGroups;
			}

			set
			{
				this.m_ocxSelectUsers.ShowSecurityGroups = value;
			}
		}

		public bool ShowTaskGroups
		{
			get
			{
				return this.m_ocxSelectUsers.ShowTaskGroups;
			}

			set
			{
				this.m_ocxSelectUsers.ShowTaskGroups = value;
			}
		}

		public bool ShowUsers
		{
			get
			{
				return this.m_ocxSelectUsers.ShowUsers;
			}

			set
			{
				this.m_ocxSelectUsers.ShowUsers = value;
			}
		}

		/// <summary>
		/// While the search box has focus there is no accept button, so Enter does not close the
		/// dialog with OK. Losing focus restores it.
		/// </summary>
		private void m_ocxSelectUsers_SearchBoxGotFocus( object sender, EventArgs e )
		{
			this.AcceptButton = null;
		}

		private void m_ocxSelectUsers_SearchBoxLostFocus( object sender, EventArgs e )
		{
			this.AcceptButton = this.m_btnOK;
		}

		public bool LimitToCurrentPractice
		{
			get 
			{ 
				return m_ocxSelectUsers.LimitToCurrentPractice;
			}
			set 
			{ m_ocxSelectUsers.LimitToCurrentPractice = value; 
			}
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing && (this.components != null) )
			{
				this.components.Dispose();
			}

			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmSelectUsers));
			this.m_ocxSelectUsers = new ocxSelectUsers();
			this.m_btnCancel = new System.Windows.Forms.Button();
			this.m_btnOK = new System.Windows.Forms.Button();
			this.m_DataLoader = new ocxAsyncLoader();
			((System.ComponentModel.ISupportInitialize)(this.m_ocxSelectUsers)).BeginInit();
			this.SuspendLayout();
			// 
			// m_ocxSelectUsers
			// 
			resources.ApplyResources(this.m_ocxSelectUsers, "m_ocxSelectUsers");
			this.m_ocxSelectUsers.HighlightSelections = true;
			this.m_ocxSelectUsers.Name = "m_ocxSelectUsers";
			this.m_ocxSelectUsers.Redraw = true;
			this.m_ocxSelectUsers.SecurityGroupsExpanded = true;
			this.m_ocxSelectUsers.ShowSecurityGroups = true;
			this.m_ocxSelectUsers.ShowSummaryPane = false;
			this.m_ocxSelectUsers.ShowTaskGroups = true;
			this.m_ocxSelectUsers.ShowUsers = true;
			this.m_ocxSelectUsers.TaskGroupsExpanded = true;
			this.m_ocxSelectUsers.UsersExpanded = true;
			this.m_ocxSelectUsers.SearchBoxGotFocus += new System.EventHandler(this.m_ocxSelectUsers_SearchBoxGotFocus);
			this.m_ocxSelectUsers.SearchBoxLostFocus += new System.EventHandler(this.m_ocxSelectUsers_SearchBoxLostFocus);
			// 
			// m_btnCancel
			// 
			resources.ApplyResources(this.m_btnCancel, "m_btnCancel");
			this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.m_btnCancel.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Button_Font;
			this.m_btnCancel.Name = "m_btnCancel";
			this.m_btnCancel.UseVisualStyleBackColor = true;
			// 
			// m_btnOK
			// 
			resources.ApplyResources(this.m_btnOK, "m_btnOK");
			this.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.m_btnOK.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Button_Font;
			this.m_btnOK.Name = "m_btnOK";
			this.m_btnOK.UseVisualStyleBackColor = true;
			// 
			// m_DataLoader
			// 
			this.m_DataLoader.BackColor = System.Drawing.Color.Fuchsia;
			resources.ApplyResources(this.m_DataLoader, "m_DataLoader");
			this.m_DataLoader.Name = "m_DataLoader";
			// 
			// frmSelectUsers
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.m_DataLoader);
			this.Controls.Add(this.m_btnOK);
			this.Controls.Add(this.m_btnCancel);
			this.Controls.Add(this.m_ocxSelectUsers);
			this.MaximizeBox = false;
			this.Name = "frmSelectUsers";
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			((System.ComponentModel.ISupportInitialize)(this.m_ocxSelectUsers)).EndInit();
			this.ResumeLayout(false);

		}
	}
}

/*
 * Shows every controller in Globals.BRILELIXServices as a row of name, machine, status and
 * description, with uninstalled services in red, and lets the user start, stop, pause or continue
 * the selected one. Selecting a row stores its controller in m_CurrentSvc and enables the buttons
 * and context menu items from its CanStart, CanStop, CanPause and CanContinue flags. The button
 * and menu handlers then act on that stored controller. OnServiceChanged receives state changes,
 * possibly from another thread, moves them onto the UI thread and rewrites the status cell.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.ServiceProcess;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.ClientObjects;

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Lists the message services from Globals.BRILELIXServices with their state. The buttons and
	/// the context menu do the same four actions on the selected service.
	/// </summary>
	public class ocxServices : UserControl
	{
		public ocxServices()
		{
			InitializeComponent();
		}		

		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary> 
		private void InitializeComponent()
		{ 
			this.lvServices = new System.Windows.Forms.ListView();
			this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader2 = new ColumnHeader();
			this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader4 = new ColumnHeader();
			this.panel1 = new System.Windows.Forms.Panel();
			this.btnResume = new System.Windows.Forms.Button();
			this.btnPause = new System.Windows.Forms.Button();
			this.btnStop = new System.Windows.Forms.Button();
			this.btnStart = new System.Windows.Forms.Button();
			this.contextMenu1 = new System.Windows.Forms.ContextMenu();
			this.menuStart = new MenuItem();
			this.menuStop = new MenuItem();
			this.menuPause = new MenuItem();
			this.menuResume = new MenuItem();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			this.lvServices.Anchor = (((AnchorStyles.Top | AnchorStyles.Bottom) 
				| AnchorStyles.Left) 
				| AnchorStyles.Right);
			this.lvServices.Columns.AddRange(new ColumnHeader[] {
																	this.columnHeader1,
																	this.columnHeader2,
																	this.columnHeader3,
																	this.columnHeader4});
			this.lvServices.ContextMenu = this.contextMenu1;
			this.lvServices.FullRowSelect = true;
			this.lvServices.GridLines = true;
			this.lvServices.HideSelection = false;
			this.lvServices.Location = new System.Drawing.Point(5, 5);
			this.lvServices.MultiSelect = false;
			this.lvServices.Name = "lvServices";
			this.lvServices.Size = new System.Drawing.Size(592, 285);
			this.lvServices.TabIndex = 1;
			this.lvServices.View = System.Windows.Forms.View.Details;
			this.lvServices.SelectedIndexChanged += new System.EventHandler(this.lvServices_SelectedIndexChanged);
			this.panel1.Controls.Add(this.btnResume);
			this.panel1.Controls.Add(this.btnPause);
			this.panel1.Controls.Add(this.btnStop);
			this.panel1.Controls.Add(this.btnStart);
			this.panel1.Dock = DockStyle.Bottom;
			this.panel1.Location = new System.Drawing.Point(5, 299);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(592, 44);
			this.panel1.TabIndex = 2;
			this.btnResume.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnResume.Location = new System.Drawing.Point(290, 10);
			this.btnResume.Name = "btnResume";
			this.btnResume.Size = new System.Drawing.Size(88, 26);
			this.btnResume.TabIndex = 3;
			this.btnResume.Text = "button1";
			this.btnResume.Click += new System.EventHandler(this.btnResume_Click);
			this.btnPause.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnPause.Location = new System.Drawing.Point(196, 10);
			this.btnPause.Name = "btnPause";
			this.btnPause.Size = new System.Drawing.Size(88, 26);
			this.btnPause.TabIndex = 2;
			this.btnPause.Text = "button1";
			this.btnPause.Click += new System.EventHandler(this.btnPause_Click);
			this.btnStop.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnStop.Location = new System.Drawing.Point(102, 10);
			this.btnStop.Name = "btnStop";
			this.btnStop.Size = new System.Drawing.Size(88, 26);
			this.btnStop.TabIndex = 1;
			this.btnStop.Text = "button1";
			this.btnStop.Click += new System.EventHandler(this.btnStop_Click);
			this.btnStart.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnStart.Location = new System.Drawing.Point(8, 10);
			this.btnStart.Name = "btnStart";
			this.btnStart.Size = new System.Drawing.Size(88, 26);
			this.btnStart.TabIndex = 0;
			this.btnStart.Text = "button1";
			this.btnStart.Click += new System.EventHandler(this.btnStart_Click);
			this.contextMenu1.MenuItems.AddRange(new MenuItem[] {
																	this.menuStart,
																	this.menuStop,
																	this.menuPause,
																	this.menuResume});
			this.menuStart.Index = 0;
			this.menuStart.Text = "Start";
			this.menuStart.Click += new System.EventHandler(this.menuStart_Click);
			this.menuStop.Index = 1;
			this.menuStop.Text = "Stop";
			this.menuStop.Click += new System.EventHandler(this.menuStop_Click);
			this.menuPause.Index = 2;
			this.menuPause.Text = "Pause";
			this.menuPause.Click += new System.EventHandler(this.menuPause_Click);
			this.menuResume.Index = 3;
			this.menuResume.Text = "Resume";
			this.menuResume.Click += new System.EventHandler(this.menuResume_Click);
			this.BackColor = Color.FromArgb(192, 255, 255);
			this.Controls.Add(this.panel1);
			this.Controls.Add(this.lvServices);
			this.DockPadding.All = 5;
			this.Name = "ocxServices";
			this.Size = new System.Drawing.Size(602, 348);
			this.Load += new System.EventHandler(this.ocxServices_Load);
			this.panel1.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		#endregion

		#region Form Methods
		private void ocxServices_Load(object sender, EventArgs e)
		{
			try
			{
				SetFormLabels();
				
				// No service is selected at load, so every action is disabled here and only
				// lvServices_SelectedIndexChanged turns them on.
				m_CurrentSvc = null;

				btnPause.Enabled  = false;
				btnStart.Enabled  = false;
				btnStop.Enabled   = false;
				btnResume.Enabled = false;

				menuPause.Enabled  = false;
				menuStart.Enabled  = false;
				menuStop.Enabled   = false;
				menuResume.Enabled = false;

			}
			catch ( Exception ex )
			{
				ExceptionHandler.HandleException( ex );
			}
		}

		#endregion

		#region ocxServices Members

		/// <summary>
		/// Clears and rebuilds the list on each call, so repeated calls don't duplicate rows; an
		/// empty service collection leaves only the headers.
		/// </summary>
		public void PopulateControlWithData()
		{
			try
			{

				lvServices.SuspendLayout();

				lvServices.Items.Clear();

				ListViewItem lvItem  = null;
				String[] strServiceInfo = new string[4]; 

				columnHeader1.Text = "Service Name";
				columnHeader2.Text = "Machine Name";
				columnHeader3.Text = "Status";
				columnHeader4.Text = "Description";
				
				foreach ( GaldaRelServiceController svc in Globals.BRILELIXServices )
				{
					strServiceInfo[0] = svc.Name;
					strServiceInfo[1] = svc.MachineName;
					strServiceInfo[2] = svc.Status;
					strServiceInfo[3] = svc.Description;
					
					// One array is refilled for every service and passed to a new ListViewItem:
					// the first string becomes the row text and the rest become sub-items in
					// column order. RefreshServerState relies on that order when it writes the
					// status into sub-item 2.
					lvItem = new ListViewItem( strServiceInfo );

					if ( !svc.IsInstalled )
					{
						lvItem.ForeColor = System.Drawing.Color.Red;
					}

					lvServices.Items.Add( lvItem );

					// The selection handler reads this controller back from Tag, so every row
					// carries one.
					lvItem.Tag = svc;

				}//For Each

				// A width of -1 makes each column fit its longest item text, so the widths follow
				// the data just loaded.
				columnHeader1.Width = -1;
				columnHeader2.Width = -1;
				columnHeader3.Width = -1;
				columnHeader4.Width = -1;
			}
			catch ( Exception ex )
			{
				ExceptionHandler.HandleException( ex );
			}
			
			// This runs after the catch, so the list resumes layout even when filling it failed
			// partway.
			lvServices.ResumeLayout();

		}

		/// <summary>
		/// The ampersand marks each access key. Pause gets P and Start gets S, so Stop uses t to
		/// avoid a second S, and the resume action is labelled Continue. These texts replace the
		/// designer's placeholder captions.
		/// </summary>
		private void SetFormLabels()
		{
			try
			{
				//Buttons
				this.btnPause.Text  = "&Pause";
				this.btnStart.Text  = "&Start";
				this.btnResume.Text  = "&Continue";
				this.btnStop.Text   = "S&top";

				//Menu's
				this.menuPause.Text  = "&Pause";
				this.menuStart.Text  = "&Start";
				this.menuResume.Text  = "&Continue";
				this.menuStop.Text   = "S&top";
				
				return;

			}
			catch ( Exception ex )
			{
				ExceptionHandler.HandleException( ex );
			}
		}

		#endregion

		#region EventHandlers

		/// <summary>
		/// When the selection becomes empty, the method returns early, so the earlier m_CurrentSvc
		/// and the enabled states stay as they were.
		/// </summary>
		private void lvServices_SelectedIndexChanged(object sender, EventArgs e)
		{
			try
			{
				if ( lvServices.SelectedItems.Count == 0 )
				{
					return;
				}
				
				if ( lvServices.SelectedItems[0] == null )
				{
					return;
				}
				
				// The Tag set in PopulateControlWithData returns the row's own controller.
				m_CurrentSvc = (GaldaRelServiceController)lvServices.SelectedItems[0].Tag;

				if ( m_CurrentSvc != null )
				{
					//Enable and Disable Services
					btnStart.Enabled  = m_CurrentSvc.CanStart;
					btnStop.Enabled   = m_CurrentSvc.CanStop;
					btnPause.Enabled  = m_CurrentSvc.CanPause;
					btnResume.Enabled = m_CurrentSvc.CanContinue;

					menuStart.Enabled  = m_CurrentSvc.CanStart;
					menuStop.Enabled   = m_CurrentSvc.CanStop;
					menuResume.Enabled = m_CurrentSvc.CanContinue;
					menuPause.Enabled  = m_CurrentSvc.CanPause;

				}//IF SvcSelected 
			}
			catch ( Exception ex)
			{
				ExceptionHandler.HandleException( ex );
			}
		}

		/// <summary>
		/// The enabled flags only gate the UI; this handler acts whenever a row has been selected,
		/// and any exception from the controller goes to ExceptionHandler. The menu handlers below
		/// call the same four methods.
		/// </summary>
		private void btnStart_Click(object sender, System.EventArgs e)
		{
			try
			{
				if ( m_CurrentSvc != null )
				{
					m_CurrentSvc.Start();
				}
			}
			catch ( Exception ex)
			{
				ExceptionHandler.HandleException( ex );
			}
		}

		private void btnStop_Click(object sender, System.EventArgs e)
		{
			try
			{
				if ( m_CurrentSvc != null )
				{
					m_CurrentSvc.Stop();
				}
			}
			catch ( Exception ex)
			{
				ExceptionHandler.HandleException( ex );
			}
		}

		private void btnPause_Click(object sender, System.EventArgs e)
		{
			try
			{
				if ( m_CurrentSvc != null )
				{
					m_CurrentSvc.Pause();
				}
			}
			catch ( Exception ex)
			{
				ExceptionHandler.HandleException( ex );
			}
		}

		private void btnResume_Click(object sender, System.EventArgs e)
		{
			try
			{
				if ( m_CurrentSvc != null )
				{
					m_CurrentSvc.Continue();
				}
			}
			catch ( Exception ex)
			{
				ExceptionHandler.HandleException( ex );
			}
		}

		/// <summary>
		/// Invoke runs RefreshServerState on the thread that owns the list and blocks the caller
		/// until it finishes; when the call is already on that thread, it runs directly.
		/// </summary>
		public void OnServiceChanged( Object sender, GaldaRelServiceStateChangeArgs e)
		{
			try
			{
				//Since the state can changed from a thread, marshall the call to the
				//main form.

				if( lvServices.InvokeRequired )
				{
					RefreshServiceStateCallback callback = new RefreshServiceStateCallback( this.RefreshServerState );
					this.Invoke( callback, new object[] {e} );
				}
				else
				{   
					RefreshServerState( e );
				}
			}
			catch ( Exception ex )
			{
				ExceptionHandler.HandleException( ex );
			}
			
		}//OnServiceChanged

		/// <summary>
		/// Matches RefreshServerState's signature, so Invoke can pass the event args as its single
		/// argument.
		/// </summary>
		private delegate void RefreshServiceStateCallback( GaldaRelServiceStateChangeArgs e );

		/// <summary>
		/// Finds rows by comparing the first column, the service name, with e.ServiceName, and
		/// writes e.ServiceState into the status column; rows with other names are left unchanged.
		/// </summary>
		public void RefreshServerState( GaldaRelServiceStateChangeArgs e)
		{
			try
			{
				//Show the current state in the listview
				foreach ( ListViewItem lvItem in lvServices.Items )
				{
					//Get the Item with the changed service name
					if ( lvItem.Text.Equals( e.ServiceName ) )
					{
						//Update the "Status" Column
						lvItem.SubItems[2].Text = e.ServiceState;  

						//If this is the selected service enable/disable the right buttons
						if ( lvServices.SelectedItems.Count != 0 && lvItem.Index == lvServices.SelectedIndices[0] )
						{
							//Enable/DisableServices
							btnStart.Enabled  = m_CurrentSvc.CanStart;
							// Only the selected row refreshes the actions, reading the flags from
							// m_CurrentSvc, which the selection handler set to that row's
							// controller.
							btnStop.Enabled   = m_CurrentSvc.CanStop;
							btnPause.Enabled  = m_CurrentSvc.CanPause;
							btnResume.Enabled = m_CurrentSvc.CanContinue;
					
							menuStart.Enabled  = m_CurrentSvc.CanStart;
							menuStop.Enabled   = m_CurrentSvc.CanStop;
							menuResume.Enabled = m_CurrentSvc.CanContinue;
							menuPause.Enabled  = m_CurrentSvc.CanPause;

						}//IF SvcSelected
					
					}//If Found			

				}//For Each
			}
			catch ( Exception ex )
			{
				ExceptionHandler.HandleException( ex );
			}
		}//RefreshServerState

		private void menuStart_Click(object sender, System.EventArgs e)
		{
			try
			{
				if ( m_CurrentSvc != null )
				{
					m_CurrentSvc.Start();
				}
			}
			catch ( Exception ex)
			{
				ExceptionHandler.HandleException( ex );
			}		
		}

		private void menuStop_Click(object sender, System.EventArgs e)
		{
			try
			{
				if ( m_CurrentSvc != null )
				{
					m_CurrentSvc.Stop();
				}
			}
			catch ( Exception ex)
			{
				ExceptionHandler.HandleException( ex );
			}
		
		}

		private void menuPause_Click(object sender, System.EventArgs e)
		{
			try
			{
				if ( m_CurrentSvc != null )
				{
					m_CurrentSvc.Pause();	
				}			
			}
			catch ( Exception ex)
			{
				ExceptionHandler.HandleException( ex );
			}
		
		}

		private void menuResume_Click(object sender, System.EventArgs e)
		{
			try
			{
				if ( m_CurrentSvc != null )
				{
					m_CurrentSvc.Continue();
				}

			}
			catch ( Exception ex)
			{
				ExceptionHandler.HandleException( ex );
			}
		}

		#endregion

		#region ocxServices Members
		/// <summary>
		/// The controller of the selected row; it is null until the first selection, which is why
		/// each action handler checks it.
		/// </summary>
		private GaldaRelServiceController m_CurrentSvc;
		#endregion

		private System.Windows.Forms.ListView lvServices;
		private System.Windows.Forms.ColumnHeader columnHeader1;
		private System.Windows.Forms.ColumnHeader columnHeader2;
		private System.Windows.Forms.ColumnHeader columnHeader3;
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Button btnStart;
		private System.Windows.Forms.Button btnStop;
		private System.Windows.Forms.Button btnPause;
		private System.Windows.Forms.Button btnResume;
		private System.Windows.Forms.ColumnHeader columnHeader4;
		private System.Windows.Forms.ContextMenu contextMenu1;
		private System.Windows.Forms.MenuItem menuStart;
		private MenuItem menuStop;
		private MenuItem menuPause;
		private MenuItem menuResume;

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
	}
}

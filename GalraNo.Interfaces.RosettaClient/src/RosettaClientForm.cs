/*
 * Hosts the management console window, with a tree of services on the left and a detail pane on
 * the right that swaps in a view for whatever the tree selects. Construction builds the remoting
 * helpers and loads up to four service wrappers. The main and FTP wrappers go through a
 * ServiceConnector, and the HIE gateway and immunization wrappers come from config files. All four
 * are handed to the tree control, and a 750 ms timer then keeps refreshing the tree on the UI
 * thread. Tree events drive the Display methods, and the main and FTP wrapper fields are read and
 * replaced under two static locks in the loaders, display methods, refresh and shutdown.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Timers;
using System.Windows.Forms;
using Infragistics.Win.Misc;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.FTP;
using GalraNo.Interfaces.Common.Remoting;
using GalraNo.Interfaces.Common.Remoting.Client;
using GalraNo.Interfaces.Common.Remoting.Core;
using GalraNo.Interfaces.Common.Remoting.Service;
using GalraNo.Interfaces.Common.Remoting.UI;
using GalraNo.Interfaces.MRI;
using GalraNo.Interfaces.RosettaClient.Client;
using GalraNo.Interfaces.RosettaClient.FTP.UI;
using GalraNo.Interfaces.RosettaClient.HIEGateway;
using GalraNo.Interfaces.RosettaClient.HIEGateway.ConfigFile;
using GalraNo.Interfaces.RosettaClient.HIEGateway.UI;
using GalraNo.Interfaces.RosettaClient.ImmunizationService;
using GalraNo.Interfaces.RosettaClient.ImmunizationService.ConfigFile;
using GalraNo.Interfaces.RosettaClient.ImmunizationService.UI;
using GalraNo.Interfaces.RosettaClient.Service;
using GalraNo.Interfaces.RosettaClient.Tree;
using GalraNo.Interfaces.RosettaClient.UI;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.RosettaClient
{
	public class RosettaClientForm : Form
	{
		/// <summary>
		/// Signatures used with BeginInvoke so a refresh requested from a non-UI thread is replayed
		/// on the form's UI thread with the same arguments.
		/// </summary>
		private delegate void refreshAgentDelegate(string dsnName, string agentName);
		private delegate void refreshTreeDelegate();
		/// <summary>
		/// Static, so one lock is shared by every instance of this form. It guards reads and
		/// replacements of rosettaServiceWrapper so a refresh or display never sees it
		/// half-swapped.
		/// </summary>
		private static readonly object RosettaServiceWrapperLock = new object();
		/// <summary>
		/// Static lock guarding ftpServiceWrapper in the same way, kept separate so FTP work does
		/// not block the main service wrapper.
		/// </summary>
		private static readonly object FtpServiceWrapperLock = new object();

		#region Members

		/// <summary>
		/// Stays null when LoadRosettaServiceWrapper fails. The Shown handler then reports that no
		/// service was found.
		/// </summary>
		private RosettaServiceWrapper rosettaServiceWrapper;
		/// <summary>
		/// Null unless the HIE config file exists and loads without error. Set to null again for
		/// the share profile.
		/// </summary>
		private HIEGatewayWrapper hieGatewayWrapper;
		private FtpServiceWrapper ftpServiceWrapper;
		/// <summary>
		/// Null unless the immunization config file exists and loads. Errors while loading it are
		/// only logged, not shown.
		/// </summary>
		private ImmunizationServiceWrapper immunizatioServiceWrapper;

		#endregion

		#region Properties

		/// <summary>
		/// The interfaces below are built once in Init and passed into every ServiceConnector, so
		/// the main and FTP connectors share the same channel manager, proxy provider and
		/// registrar.
		/// </summary>
		private IWindowsServiceManager WindowsServiceManager { get; set; }

		private IChannelRegistrar ChannelRegistrar { get; set; }

		private IClientChannelManager ClientChannelManager { get; set; }

		private IServerProxyProvider ServerProxyProvider { get; set; }

		private IAgentOptionsDisplay AgentOptionsDisplay { get; set; }

		private IClientEventHandlerFactory ClientEventHandlerFactory { get; set; }

		private IClientServiceRegistrar ClientServiceRegistrar { get; set; }

		private IErrorDisplay ErrorDisplay { get; set; }

		private ICoreLogger Logger { get; set; }

		/// <summary>
		/// The view currently docked in the right-hand panel. The Display methods compare its exact
		/// runtime type to decide whether to reuse it or build a new one.
		/// </summary>
		private UserControl DetailControl { get; set; }

		/// <summary>
		/// A System.Timers.Timer, so Elapsed runs on a thread-pool thread rather than the UI
		/// thread. The interval is 750 ms and it repeats until stopped in Clean.
		/// </summary>
		private System.Timers.Timer RefreshTimer { get; set; }

		/// <summary>
		/// Holds the persisted show-FTP flag that LoadFtpServiceWrapper checks before connecting to
		/// the FTP service.
		/// </summary>
		private FtpSetting FtpSettings { get; set; }

		/// <summary>
		/// Set to true only at the end of Init, after the wrappers are loaded and the welcome
		/// screen is shown.
		/// </summary>
		public bool Initialized { get; private set; }

		public string ProfileName { get; private set; }

		#endregion

		#region C'Tors, init and clean
		/// <summary>
		/// A null logger throws at once, before any controls exist. profileName may be null or
		/// empty, in which case the Load handler leaves the title and icon unchanged.
		/// </summary>
		public RosettaClientForm(ICoreLogger logger, string profileName)
		{
			if(logger == null)
			{
				throw new ArgumentNullException("Logger");
			}

			this.Logger = logger;
			this.Logger.Trace("Main Form Constructed.");
			this.RefreshTimer = new System.Timers.Timer(750);
			this.FtpSettings = new FtpSetting();
			this.ProfileName = profileName;

			// InitializeComponent must run before Init, because Init hands wrappers to
			// rosettaAgentsTreeControl and lays out splitContainer1, which the designer code
			// creates.
			this.InitializeComponent();
			this.Init();
		}

		/// <summary>
		/// The order matters here. The helper services must exist before the loaders pass them to
		/// ServiceConnector, the wrappers must be loaded before SetRosettaTreeMembers hands them to
		/// the tree, and the timer starts last so no refresh fires before the tree has its
		/// wrappers.
		/// </summary>
		private void Init()
		{
			this.Logger.Trace("RosettaClientForm.Init called");

			this.WindowsServiceManager = new WindowsServiceManager();
			this.ChannelRegistrar = new ChannelRegistrar();
			this.ClientChannelManager = new ClientChannelManager(this.ChannelRegistrar);
			this.ServerProxyProvider = new ServerProxyProvider(new RegisteredRemoteTypeRepository(), new RemoteTypeRegistrar(), new ProxyProvider());
			this.AgentOptionsDisplay = new AgentOptionsDisplay();
			this.ClientEventHandlerFactory = new ClientEventHandlerFactory(this.Logger);
			// The argument is passed straight to the registrar. Its unit is defined by that class.
			this.ClientServiceRegistrar = new TimeoutClientServiceRegistrar(15000);
			this.ErrorDisplay = new MessageBoxErrorDisplay();

			// Each loader catches its own exceptions, so a failure in one still lets the others
			// and the rest of Init run.
			this.LoadRosettaServiceWrapper();
			this.LoadFtpServiceWrapper();
			this.LoadHIEGatewayServiceWrapper();
			this.LoadImmunizationServiceWrapper();

			this.SetRosettaTreeMembers();
			this.DisplayWelcomeScreen();
			this.AdjustForAutoScale();

			this.Initialized = true;

			this.RefreshTimer.Elapsed += this.RefreshUI;
			this.RefreshTimer.Start();
			this.Logger.Trace("RosettaClientForm.Init exited");
		}

		/// <summary>
		/// Replaces the designer's Panel1 scroll minimum of 231x155 with the tree's own minimum
		/// size (185x124 from the designer). The left panel then only scrolls once it shrinks below
		/// what the tree needs.
		/// </summary>
		private void AdjustForAutoScale()
		{
			this.splitContainer1.Panel1.AutoScrollMinSize = new Size(
				this.rosettaAgentsTreeControl.MinimumSize.Width,
				this.rosettaAgentsTreeControl.MinimumSize.Height
				);
		}

		/// <summary>
		/// Only the main and FTP wrappers are cleaned here, each under its own lock. Any exception
		/// is routed to ExceptionHandler so closing is not interrupted.
		/// </summary>
		private void Clean()
		{
			this.Logger.Trace("RosettaClientForm.Clean called");

			try
			{
				// Stopping the timer first keeps new refresh ticks from queuing work against
				// wrappers that are being torn down.
				this.RefreshTimer.Stop();

				bool lockTaken = false;
				try
				{
					// Monitor.Enter with a ref flag sets lockTaken only if the lock was really
					// acquired, so the finally block never calls Exit on a lock this thread does
					// not hold.
					Monitor.Enter(RosettaServiceWrapperLock, ref lockTaken);
					if (this.rosettaServiceWrapper != null)
					{
						this.rosettaServiceWrapper.Clean();
					}
				}
				finally
				{
					if (lockTaken)
					{
						Monitor.Exit(RosettaServiceWrapperLock);
					}
				}

				lockTaken = false;
				try
				{
					Monitor.Enter(FtpServiceWrapperLock, ref lockTaken);
					if (this.ftpServiceWrapper != null)
					{
						this.ftpServiceWrapper.Clean();
					}
				}
				finally
				{
					if (lockTaken)
					{
						Monitor.Exit(FtpServiceWrapperLock);
					}
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.HandleException(ex);
			}

			this.Logger.Trace("RosettaClientForm.Clean exited");
		}
		#endregion

		#region Methods

		/// <summary>
		/// Pushes the current wrapper references, including any that are null, into the tree. It
		/// must be called again whenever a wrapper field is created or cleared, or the tree keeps
		/// showing the old one.
		/// </summary>
		public void SetRosettaTreeMembers()
		{
			this.rosettaAgentsTreeControl.RosettaServiceWrapper = this.rosettaServiceWrapper;
			this.rosettaAgentsTreeControl.HIEGatewayWrapper = this.hieGatewayWrapper;
			this.rosettaAgentsTreeControl.FtpWrapper = this.ftpServiceWrapper;
			this.rosettaAgentsTreeControl.ImmunizationServiceWrapper = this.immunizatioServiceWrapper;
		}

		/// <summary>
		/// Runs on a thread-pool thread. RefreshTreeUI itself moves the work onto the UI thread.
		/// </summary>
		private void RefreshUI(object sender, ElapsedEventArgs args)
		{
			this.RefreshTreeUI();
		}

		/// <summary>
		/// The service name and channel details come from the CurrentRosettaEnvironment singleton.
		/// The connector is typed to IRosettaServerCommunication. On any exception an error dialog
		/// is shown and the field keeps its previous value, which is null at startup.
		/// </summary>
		private void LoadRosettaServiceWrapper()
		{
			try
			{
				bool lockTaken = false;
				try
				{
					Monitor.Enter(RosettaServiceWrapperLock, ref lockTaken);
					string rosettaServiceName = CurrentRosettaEnvironment.Instance.Services.MainServiceName;
					string clientChannelName = CurrentRosettaEnvironment.Instance.Channels.MainService.ClientChannelName;
					string rosettaMainChannelAddress = CurrentRosettaEnvironment.Instance.Channels.MainService.FullChannelAddress;
					ServiceConnector serviceConnector = new ServiceConnector(
						rosettaServiceName,
						clientChannelName,
						rosettaMainChannelAddress,
						typeof(IRosettaServerCommunication),
						this.WindowsServiceManager,
						this.ClientChannelManager,
						this.ServerProxyProvider,
						this.ClientEventHandlerFactory,
						this.ClientServiceRegistrar,
						this.Logger
						);
					// Assigned inside the lock, so code reading the field under
					// RosettaServiceWrapperLock sees either no wrapper or a fully built one.
					this.rosettaServiceWrapper = new RosettaServiceWrapper(
						clientChannelName,
						rosettaServiceName,
						serviceConnector,
						new RosettaServiceConfigurationDisplay(),
						this.ErrorDisplay,
						this.AgentOptionsDisplay,
						this.Logger
						);
				}
				finally
				{
					if (lockTaken)
					{
						Monitor.Exit(RosettaServiceWrapperLock);
					}
				}
			}
			catch (Exception ex)
			{
				this.ErrorDisplay.ShowError(
					"Rosetta Client Failed To Start",
					string.Format(
						"Failed to get running Rosetta Services with:\r\n" +
						"{0}\r\n" +
						"\r\n",
						ex.Message
						)
					);
			}
		}

		private void LoadFtpServiceWrapper()
		{
			try
			{
				bool lockTaken = false;
				try
				{
					Monitor.Enter(FtpServiceWrapperLock, ref lockTaken);
					// When the show-FTP flag is off, the method returns without connecting and
					// ftpServiceWrapper keeps its current value. The early return still passes
					// through the finally block, which releases the lock.
					if (!this.FtpSettings.ShowFtpService())
					{
						return;
					}

					string ftpServiceName = CurrentRosettaEnvironment.Instance.Services.FTPServiceName;
					string clientChannelName = CurrentRosettaEnvironment.Instance.Channels.FTPService.ClientChannelName;
					string ftpChannelAddress = CurrentRosettaEnvironment.Instance.Channels.FTPService.FullChannelAddress;
					// Built the same way as the main service connector, but with the FTP service
					// name and channel and the IFtpServerCommunication contract.
					ServiceConnector serviceConnector = new ServiceConnector(
						ftpServiceName,
						clientChannelName,
						ftpChannelAddress,
						typeof(IFtpServerCommunication),
						this.WindowsServiceManager,
						this.ClientChannelManager,
						this.ServerProxyProvider,
						this.ClientEventHandlerFactory,
						this.ClientServiceRegistrar, 
						this.Logger
						);
					this.ftpServiceWrapper = new FtpServiceWrapper(
						clientChannelName,
						ftpServiceName,
						serviceConnector,
						new FtpServiceConfigurationDisplay(),
						this.ErrorDisplay,
						this.Logger
						);
				}
				finally
				{
					if (lockTaken)
					{
						Monitor.Exit(FtpServiceWrapperLock);
					}
				}
			}
			catch (Exception ex)
			{
				this.ErrorDisplay.ShowError(
					"Rosetta Client Failed To Start",
					string.Format(
						"Failed to get running FTP Services with:\r\n" +
						"{0}\r\n" +
						"\r\n",
						ex.Message
						)
					);
			}
		}

		/// <summary>
		/// The config file is looked for in the directory of the executing assembly (see
		/// GetCurrentDirectory). If it is missing, the wrapper is left as it is. Any failure,
		/// including a bad UserID variable, shows an error dialog and clears the wrapper.
		/// </summary>
		private void LoadHIEGatewayServiceWrapper()
		{
			try
			{
				HIEConfigFile hieConfigFile = new HIEConfigFile(GetCurrentDirectory());
				if (hieConfigFile.FileExists)
				{
					hieConfigFile.LoadConfig();
					this.hieGatewayWrapper = new HIEGatewayWrapper(hieConfigFile.Config.ConfigURL, GetGatewayUserDetails());
				}
			}
			catch (Exception ex)
			{
				this.ErrorDisplay.ShowError("HIE Gateway Error", "RosettaClientForm.LoadHIEGatewayServiceWrapper threw exception: " + ex);
				this.hieGatewayWrapper = null;
			}
		}

		/// <summary>
		/// Reads the user details from process environment variables. Convert.ToInt32 returns 0
		/// when UserID is not set and throws FormatException when it is not numeric. The caller
		/// catches that exception.
		/// </summary>
		private Hie.Gateway.Contracts.GatewayUserDetails GetGatewayUserDetails()
		{
			return new Hie.Gateway.Contracts.GatewayUserDetails
			{
				EnterpriseId = Environment.GetEnvironmentVariable("EnterpriseID"),
				PracticeId = Environment.GetEnvironmentVariable("PracticeID"),
				UserId = Convert.ToInt32(Environment.GetEnvironmentVariable("UserID")),
			};
		}

		private void LoadImmunizationServiceWrapper()
		{
			this.Logger.Trace("RosettaClientForm.LoadImmunizationServiceWrapper called");

			try
			{
				// This config file lives under RosettaWindowsServiceManager.ServicePath, unlike
				// the HIE config, which is read from the assembly directory.
				ImmunizationServiceConfigFile immunizationServiceConfigFile = new ImmunizationServiceConfigFile(RosettaWindowsServiceManager.ServicePath);
				if(immunizationServiceConfigFile.FileExists)
				{
					immunizationServiceConfigFile.LoadConfig();
					this.immunizatioServiceWrapper = new ImmunizationServiceWrapper(immunizationServiceConfigFile.Config.ConfigURL);
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.LoadImmunizationServiceWrapper threw exception: " + ex);
				this.immunizatioServiceWrapper = null;
			}

			this.Logger.Trace("RosettaClientForm.LoadImmunizationServiceWrapper exited");
		}

		/// <summary>
		/// Marshals itself onto the UI thread when needed by checking DetailControl. It therefore
		/// requires DetailControl to be non-null, and a null control throws an error that is caught
		/// and logged here.
		/// </summary>
		private void RefreshAgentUI(string dsnName, string agentName)
		{
			this.Logger.Trace("RosettaClientForm.RefreshAgentUI called");

			try
			{
				if (this.DetailControl.InvokeRequired)
				{
					refreshAgentDelegate refreshAgent = this.RefreshAgentUI;
					// BeginInvoke posts the call and returns at once, so the exited trace below
					// can log before the agent is actually displayed.
					this.BeginInvoke(refreshAgent, new object[] { dsnName, agentName });
				}
				else
				{
					this.DisplayAgent(dsnName, agentName);
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.RefreshAgentUI threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.RefreshAgentUI exited");
		}

		/// <summary>
		/// Called from the timer thread and also directly on the UI thread. Off the UI thread it
		/// re-posts itself and returns, so the tree control is only touched on the thread that owns
		/// it.
		/// </summary>
		private void RefreshTreeUI()
		{
			this.Logger.Trace("RosettaClientForm.RefreshTreeUI called");

			try
			{
				if (this.rosettaAgentsTreeControl.InvokeRequired)
				{
					refreshTreeDelegate refreshTree = this.RefreshTreeUI;
					this.BeginInvoke(refreshTree);
					return;
				}

				bool lockTaken = false;
				try
				{
					Monitor.Enter(RosettaServiceWrapperLock, ref lockTaken);
					// The tree is refreshed only while a main service wrapper exists. It is not
					// refreshed when only FTP, HIE or immunization wrappers are loaded.
					if (this.rosettaServiceWrapper != null)
					{
						this.rosettaAgentsTreeControl.RefreshUI();
					}
				}
				finally
				{
					if (lockTaken)
					{
						Monitor.Exit(RosettaServiceWrapperLock);
					}
				}
				
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.RefreshTreeUI threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.RefreshTreeUI exited");
		}

		/// <summary>
		/// The running state is read under the lock, but the lock is released before the dialog so
		/// it is not held while waiting for the user. With no wrapper, or a stopped service, the
		/// form closes without asking.
		/// </summary>
		private void RosettaClientForm_FormClosing(object sender, FormClosingEventArgs e)
		{
			bool running = false;
			
			bool lockTaken = false;
			try
			{
				Monitor.Enter(RosettaServiceWrapperLock, ref lockTaken);
				if (this.rosettaServiceWrapper != null)
				{
					running = this.rosettaServiceWrapper.IsRunning;
				}
			}
			finally
			{
				if (lockTaken)
				{
					Monitor.Exit(RosettaServiceWrapperLock);
				}	
			}

			if (running &&
				MessageBox.Show("Are you sure you want to close?\n(The agents will not stop running if you exit the application)", "Closing Program",
								MessageBoxButtons.OKCancel) == DialogResult.Cancel)
			{
				// Cancelling keeps the form open and skips Clean, so the timer and connections
				// stay active.
				e.Cancel = true;
			}
			else
			{
				this.Logger.Info("User closed application");
				this.Clean();
			}
		}

		/// <summary>
		/// Load runs after the constructor's Init, so in share mode it discards the HIE, FTP and
		/// immunization wrappers already loaded. It then hands the reduced set to the tree and
		/// refreshes it straight away.
		/// </summary>
		private void RosettaClientForm_Load(object sender, EventArgs e)
		{
			if (!string.IsNullOrEmpty(this.ProfileName))
			{
				// For example, a profile named Test turns the title into "Rosetta Management
				// Console  -  Test". The profile name is compared case-insensitively against the
				// share profile name.
				this.Text = string.Format("{0}  -  {1}", this.Text, this.ProfileName);
				if (string.Equals(this.ProfileName, ShareConstants.SHARE_PROFILE_NAME, StringComparison.OrdinalIgnoreCase))
				{
					// Set up GalraNo Share specific stuff
					this.Icon = Properties.Resources.Share;
					this.rosettaAgentsTreeControl.GalraNoShareMode = true;
					this.hieGatewayWrapper = null; 
					this.ftpServiceWrapper = null;
					this.immunizatioServiceWrapper = null;
					this.SetRosettaTreeMembers();
					this.RefreshTreeUI();
				}
			}
		}

		private void RosettaClientForm_Shown(object sender, EventArgs e)
		{
			// A null wrapper here means LoadRosettaServiceWrapper threw during Init. That error
			// dialog was already shown, and this message follows once the window is visible.
			if (this.rosettaServiceWrapper == null)
			{
				MessageBox.Show("No Rosetta Windows Service found.", "Rosetta Service Not Found");
			}
		}

		private void DisplayWelcomeScreen()
		{
			this.Logger.Trace("RosettaClientForm.DisplayWelcomeScreen called");

			try
			{
				// Like the other Display…Control methods, a new control is built only when the
				// current one is not of exactly this type. Repeated selections therefore reuse the
				// same instance and whatever state it holds.
				if (this.DetailControl == null || this.DetailControl.GetType() != typeof(WelcomeScreen))
				{
					this.DetailControl = new WelcomeScreen(this.ProfileName);
					this.DisplayDetailControl();
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayWelcomeScreen thew Exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayWelcomeScreen exited");
		}

		/// <summary>
		/// The agent is looked up by agentName alone through the wrapper's indexer, under the lock.
		/// The lock is released before any UI work. A null result leaves the detail pane unchanged.
		/// </summary>
		private void DisplayAgent(string dsnName, string agentName)
		{
			this.Logger.Trace("RosettaClientForm.DisplayAgent called");
			AgentWrapper agentWrapper = null;
			
			bool lockTaken = false;
			try
			{
				Monitor.Enter(RosettaServiceWrapperLock, ref lockTaken);
				if (this.rosettaServiceWrapper != null)
				{
					agentWrapper = this.rosettaServiceWrapper[agentName];
				}
			}
			finally
			{
				if (lockTaken)
				{
					Monitor.Exit(RosettaServiceWrapperLock);
				}
			}
			
			if (agentWrapper != null)
			{
                if (agentWrapper.IsValidClass)
				{
					this.DisplayAgentDetail(agentWrapper);
				}
				else
				{
					this.DisplayInvalidAgent(agentWrapper);
				}
			}

			this.Logger.Trace("RosettaClientForm.DisplayAgent exited");
		}

		private void DisplayInvalidAgent(AgentWrapper agentWrapper)
		{
			this.Logger.Trace("RosettaClientForm.DisplayInvalidAgent called");

			try
			{
				// When an invalid-agent view is already showing, only its agent is swapped.
				// Otherwise the parameterless overload builds and docks a new view first, and the
				// cast after it relies on that having succeeded.
				if(this.DetailControl != null && this.DetailControl.GetType() == typeof(InvalidAgentClassControl))
				{
					((InvalidAgentClassControl)this.DetailControl).DisplayAgentWrapper = agentWrapper;
				}
				else
				{
					this.DisplayInvalidAgent();
					((InvalidAgentClassControl) this.DetailControl).DisplayAgentWrapper = agentWrapper;
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayInvalidAgent threw Exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayInvalidAgent exited");
		}

		private void DisplayAgentDetail(AgentWrapper agentWrapper)
		{
			this.Logger.Trace("RosettaClientForm.DisplayAgentDetail called");

			try
			{
				// Same pattern as DisplayInvalidAgent, but for valid agents. The existing
				// AgentDetailView is reused and only its DisplayAgent is replaced.
				if(this.DetailControl != null && this.DetailControl.GetType() == typeof(AgentDetailView))
				{
					((AgentDetailView) this.DetailControl).DisplayAgent = agentWrapper;
				}
				else
				{
					this.DisplayAgentDetail();
					((AgentDetailView) this.DetailControl).DisplayAgent = agentWrapper;
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayAgentDetail threw Exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayAgentDetail exited");
		}

		/// <summary>
		/// Removes whatever is in the right panel and docks DetailControl to fill it. Layout is
		/// suspended so the sizing below is applied in one pass.
		/// </summary>
		private void DisplayDetailControl()
		{
			if (this.DetailControl != null)
			{
				this.splitContainer1.Panel2.Controls.Clear();
				this.splitContainer1.Panel2.SuspendLayout();

				this.DetailControl.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
				// The control is stretched to the panel only when the panel is larger than its
				// minimum. For example, a 370-pixel-high panel and a 300-pixel minimum give a
				// height of 370, while a 250-pixel panel leaves the height alone.
				if (this.splitContainer1.Panel2.Height > this.DetailControl.MinimumSize.Height)
				{
					this.DetailControl.Height = this.splitContainer1.Panel2.Height;
				}
				if (this.splitContainer1.Panel2.Width > this.DetailControl.MinimumSize.Width)
				{
					this.DetailControl.Width = this.splitContainer1.Panel2.Width;
				}
				// The scroll minimum equals the control's minimum size, so the panel shows scroll
				// bars instead of squeezing the control below it.
				this.splitContainer1.Panel2.AutoScrollMinSize = new Size(this.DetailControl.MinimumSize.Width, this.DetailControl.MinimumSize.Height);
				this.DetailControl.Dock = DockStyle.Fill;
				this.splitContainer1.Panel2.Controls.Add(this.DetailControl);
				this.splitContainer1.Panel2.ResumeLayout();
			}
		}

		/// <summary>
		/// The parameterless overloads only make sure the right control type is docked. The
		/// overloads that take an agent then set which agent it shows.
		/// </summary>
		private void DisplayAgentDetail()
		{
			this.Logger.Trace("RosettaClientForm.DisplayAgentDetail called");

			try
			{
				if (this.DetailControl == null || this.DetailControl.GetType() != typeof(AgentDetailView))
				{
					this.DetailControl = new AgentDetailView();
					this.DisplayDetailControl();
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayAgentDetail threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayAgentDetail called");
		}

		private void DisplayInvalidAgent()
		{
			this.Logger.Trace("RosettaClientForm.DisplayInvalidAgent called");

			try
			{
				if (this.DetailControl == null || this.DetailControl.GetType() != typeof(InvalidAgentClassControl))
				{
					this.DetailControl = new InvalidAgentClassControl();
					this.DisplayDetailControl();
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayInvalidAgent threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayInvalidAgent called");
		}

		private void DisplayServiceControl()
		{
			this.Logger.Trace("RosettaClientForm.DisplayServiceControl called");

			try
			{
				if (this.DetailControl == null || this.DetailControl.GetType() != typeof(ServiceControl))
				{
					this.DetailControl = new ServiceControl();
					this.DisplayDetailControl();
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayServiceControl threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayServiceControl exited");
		}

		private void DisplayFTPServiceControl()
		{
			this.Logger.Trace("RosettaClientForm.DisplayFTPServiceControl called");

			try
			{
				if (this.DetailControl == null || this.DetailControl.GetType() != typeof(FTPServiceControl))
				{
					this.DetailControl = new FTPServiceControl();
					// The anchor set here is overwritten by DisplayDetailControl, which applies
					// the same anchor and then docks the control to fill.
					this.DetailControl.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
					this.DisplayDetailControl();
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayFTPServiceControl threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayServiceControl exited");
		}

		private void DisplayDSNControl()
		{
			this.Logger.Trace("RosettaClientForm.DisplayDSN called");

			try
			{
				if (this.DetailControl == null || this.DetailControl.GetType() != typeof(DSNControl))
				{
					this.DetailControl = new DSNControl();
					this.DisplayDetailControl();
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayDSN threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayDSN exited");
		}

		private void DisplayHIEGatewayControl()
		{
			this.Logger.Trace("RosettaClientForm.DisplayHIEGatewayControl called");

			try
			{
				if (this.DetailControl == null || this.DetailControl.GetType() != typeof(HIEGatewayControl))
				{
					this.DetailControl = new HIEGatewayControl();
					this.DisplayDetailControl();
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayHIEGatewayControl threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayHIEGatewayControl exited");
		}

		private void DisplayImmunizationServiceControl()
		{
			this.Logger.Trace("RosettaClientForm.DisplayImmunizationServiceControl called");

			try
			{
				if(this.DetailControl == null || this.DetailControl.GetType() != typeof(ImmunizationServiceControl))
				{
					this.DetailControl = new ImmunizationServiceControl();
					this.DisplayDetailControl();
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayImmunizationServiceControl threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayImmunizationServiceControl exited");
		}

		/// <summary>
		/// DisplayServiceControl has just made DetailControl a ServiceControl, which the cast
		/// depends on. If creating it failed, the cast throws and the error is logged below.
		/// </summary>
		private void DisplayService()
		{
			this.Logger.Trace("RosettaClientForm.DisplayService called");
			
			try
			{
				this.DisplayServiceControl();

				bool lockTaken = false;
				try
				{
					Monitor.Enter(RosettaServiceWrapperLock, ref lockTaken);
					if (this.rosettaServiceWrapper != null)
					{
						((ServiceControl) this.DetailControl).DisplayService = this.rosettaServiceWrapper;
					}
				}
				finally
				{
					if (lockTaken)
					{
						Monitor.Exit(RosettaServiceWrapperLock);
					}
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayService threw exception : " + ex);
			}
			
			this.Logger.Trace("RosettaClientForm.DisplayService exited");
		}

		private void DisplayFtpService()
		{
			this.Logger.Trace("RosettaClientForm.DisplayFTPService called");

			try
			{
				this.DisplayFTPServiceControl();

				bool lockTaken = false;
				try
				{
					Monitor.Enter(FtpServiceWrapperLock, ref lockTaken);
					// The wrapper is attached only when one exists, but Mode is switched to
					// ShowService either way.
					if (this.ftpServiceWrapper != null)
					{
						((FTPServiceControl)this.DetailControl).DisplayService = this.ftpServiceWrapper;
					}
					((FTPServiceControl)DetailControl).Mode = FTPServiceControlMode.ShowService;
				}
				finally
				{
					if (lockTaken)
					{
						Monitor.Exit(FtpServiceWrapperLock);
					}
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayFTPService threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayService exited");
		}

		/// <summary>
		/// There is no try/catch here, so exceptions reach the selection handler's catch. A null
		/// agentName keeps the control's current FTP agent and still switches to ShowAgent mode.
		/// With no FTP wrapper, the control is docked but left untouched.
		/// </summary>
		private void DisplayFtpAgent(string agentName)
		{
			this.DisplayFTPServiceControl();

			bool lockTaken = false;
			try
			{
				Monitor.Enter(FtpServiceWrapperLock, ref lockTaken);
				if (this.ftpServiceWrapper != null)
				{
					((FTPServiceControl) this.DetailControl).DisplayService = this.ftpServiceWrapper;
					if (agentName != null)
					{
						((FTPServiceControl) this.DetailControl).FtpAgentWrapper = this.ftpServiceWrapper[agentName];
					}
					((FTPServiceControl) this.DetailControl).Mode = FTPServiceControlMode.ShowAgent;
				}
			}
			finally
			{
				if (lockTaken)
				{
					Monitor.Exit(FtpServiceWrapperLock);
				}
			}
		}

		private void DisplayHIEGateway()
		{
			this.Logger.Trace("RosettaClientForm.DisplayHIEGateway called");

			try
			{
				this.DisplayHIEGatewayControl();
				if (this.hieGatewayWrapper != null)
				{
					((HIEGatewayControl)this.DetailControl).HIEGatewayWrapper = this.hieGatewayWrapper;
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayHIEGateway threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayHIEGateway exited");
		}

		/// <summary>
		/// The control receives both the DSN name and the whole wrapper and does its own lookup.
		/// Nothing is passed when the main service wrapper is null.
		/// </summary>
		private void DisplayDSN(string dsnName)
		{
			this.Logger.Trace("RosettaClientForm.DisplayDSN called");

			try
			{
				this.DisplayDSNControl();

				bool lockTaken = false;
				try
				{
					Monitor.Enter(RosettaServiceWrapperLock, ref lockTaken);
					if (this.rosettaServiceWrapper != null)
					{
						((DSNControl) this.DetailControl).DisplayDSN(dsnName, this.rosettaServiceWrapper);
					}
				}
				finally
				{
					if (lockTaken)
					{
						Monitor.Exit(RosettaServiceWrapperLock);
					}
				}
				
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayDSNAgentsGrid threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayDSNAgentsGrid exited");
		}

		private void DisplayImmunizationService()
		{
			this.Logger.Trace("RosettaClientForm.DisplayImmunizationService called");

			try
			{
				this.DisplayImmunizationServiceControl();
				if (this.immunizatioServiceWrapper != null)
				{
					((ImmunizationServiceControl)this.DetailControl).ImmunizationServiceWrapper = this.immunizatioServiceWrapper;
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.DisplayImmunizationService threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.DisplayImmunizationService exited");
		}
		#endregion

		#region Event Handlers

		private void ServiceWrapperUpdated(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// The node's SystemName is matched against each wrapper's Name in a fixed order: main
		/// service, FTP, HIE gateway, immunization. The first match wins and null wrappers are
		/// skipped. Inside the main service, a non-empty AgentName beats DsnName, and with both
		/// empty the service view is shown.
		/// </summary>
		private void rosettaAgentsTreeControl_NewSelectionMade(object sender, EventArgs e)
		{
			this.Logger.Trace("RosettaClientForm.rosettaAgentsTreeControl_NewSelectionMade called");

			try
			{
				RosettaTreeEventArgs args = e as RosettaTreeEventArgs;
				if (args != null)
				{
					if (this.rosettaServiceWrapper != null && args.SystemName == this.rosettaServiceWrapper.Name)
					{
						// Rosetta Service
						if (args.AgentName != string.Empty)
						{
							this.DisplayAgent(args.DsnName, args.AgentName);
						}
                        else if (args.DsnName != string.Empty)
                        {
                            this.DisplayDSN(args.DsnName);
                        }
						else
						{
							this.DisplayService();
						}
					}
                    else if(this.ftpServiceWrapper != null && args.SystemName == this.ftpServiceWrapper.Name)
					{
						// FTP Service
						if (args.AgentName != string.Empty)
						{
							this.DisplayFtpAgent(args.AgentName);
						}
						else
						{
							this.DisplayFtpService();
						}
					}
					else if (this.hieGatewayWrapper != null && args.SystemName == this.hieGatewayWrapper.Name)
					{
						// HIE Gateway 
						this.DisplayHIEGateway();
					}
					else if (this.immunizatioServiceWrapper != null && args.SystemName == this.immunizatioServiceWrapper.Name)
					{
						// Immunization Service
						this.DisplayImmunizationService();
					}
				}
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.rosettaAgentsTreeControl_NewSelectionMade threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.rosettaAgentsTreeControl_NewSelectionMade exited");
		}

		private void rosettaAgentsTreeControl_NewImmunizationServiceConfig(object sender, EventArgs e)
		{
			// Writes a config file at the service path with "TBD" as its URL, without asking the
			// user. It then reloads the immunization wrapper from that file and hands it to the
			// tree.
			ImmunizationServiceConfigFile immunizationServiceConfigFile = new ImmunizationServiceConfigFile(RosettaWindowsServiceManager.ServicePath);
			ImmunizationServiceConfig immunizationServiceConfig = new ImmunizationServiceConfig { ConfigURL = "TBD" };
			immunizationServiceConfigFile.Config = immunizationServiceConfig;
			immunizationServiceConfigFile.CreateNew();

			this.LoadImmunizationServiceWrapper();
			this.SetRosettaTreeMembers();
		}

		private void rosettaAgentsTreeControl_NewHIEGatewayConfig(object sender, EventArgs e)
		{
			AddHIEGatewayForm dialog = new AddHIEGatewayForm();
			// Nothing is written or reloaded unless the dialog returns OK. The chosen URL is saved
			// next to the executing assembly, where LoadHIEGatewayServiceWrapper reads it back.
			if (dialog.ShowDialog() == DialogResult.OK)
			{
				HIEConfigFile hieConfigFile = new HIEConfigFile(GetCurrentDirectory());
				HIEGatewayConfig hieGatewayConfig = new HIEGatewayConfig { ConfigURL = dialog.SelectedURL };
				hieConfigFile.Config = hieGatewayConfig;
				hieConfigFile.CreateNew();

				this.LoadHIEGatewayServiceWrapper();
				this.SetRosettaTreeMembers();
			}
		}

		private void rosettaAgentsTreeControl_NewFTPConfig(object sender, EventArgs e)
		{
			// The flag has to be set before loading, because LoadFtpServiceWrapper returns without
			// connecting while ShowFtpService is false.
			this.FtpSettings.SetShowFtpFlag(true);
			this.LoadFtpServiceWrapper();
			this.SetRosettaTreeMembers();
		}

		/// <summary>
		/// Clears the show-FTP flag so later loads skip the service. It stops the FTP service when
		/// it is running, drops the wrapper under its lock, and then clears it from the tree.
		/// </summary>
		private void rosettaAgentsTreeControl_RemoveFTPService(object sender, EventArgs e)
		{
			this.FtpSettings.SetShowFtpFlag(false);
			
			bool lockTaken = false;
			try
			{
				Monitor.Enter(FtpServiceWrapperLock, ref lockTaken);
				if (this.ftpServiceWrapper.IsRunning)
				{
					this.ftpServiceWrapper.StopService();
				}
				this.ftpServiceWrapper = null;
			}
			finally
			{
				if (lockTaken)
				{
					Monitor.Exit(FtpServiceWrapperLock);
				}
			}
			this.SetRosettaTreeMembers();
		}

		private void closeButton_Click(object sender, EventArgs e)
		{
			this.Logger.Trace("RosettaClientForm.closeButton_Click called");

			try
			{
				// Close raises FormClosing, which may ask the user to confirm and cancel. Clean
				// runs only when the close goes ahead.
				this.Close();
			}
			catch (Exception ex)
			{
				this.Logger.Error("RosettaClientForm.closeButton_Click threw exception : " + ex);
			}

			this.Logger.Trace("RosettaClientForm.closeButton_Click exited");
		}

		private void aboutButton_Click(object sender, EventArgs e)
		{
			AboutDialog aboutDialog = new AboutDialog();
			aboutDialog.ShowDialog(this);
		}
		#endregion

		/// <summary>
		/// Returns the folder that holds the executing assembly's file, which may differ from the
		/// process working directory.
		/// </summary>
		private string GetCurrentDirectory()
		{
			Assembly executingAssembly = Assembly.GetExecutingAssembly();
			FileInfo fileInfo = new FileInfo(executingAssembly.Location);
			return fileInfo.DirectoryName;
		}

		#region Windows Form Designer generated code

		private IContainer components;
		/// <summary>
		/// Designer-created controls. Init and the Display methods rely on rosettaAgentsTreeControl
		/// and on splitContainer1's two panels existing before they run.
		/// </summary>
		private RosettaAgentsTreeControl rosettaAgentsTreeControl;
		private UltraButton closeButton;
		private UltraLabel ultraLabel1;
		private UltraButton aboutButton;
		private SplitContainer splitContainer1;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (this.components != null))
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Besides layout, this wires the tree control's selection and config events and the form's
		/// Load, Shown and FormClosing handlers. Removing a wiring line here silently disconnects
		/// that handler.
		/// </summary>
		private void InitializeComponent()
		{
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			ComponentResourceManager resources = new ComponentResourceManager(typeof(RosettaClientForm));
			this.closeButton = new UltraButton();
			this.ultraLabel1 = new UltraLabel();
			this.aboutButton = new UltraButton();
			this.splitContainer1 = new SplitContainer();
			this.rosettaAgentsTreeControl = new RosettaAgentsTreeControl();
			((ISupportInitialize)(this.splitContainer1)).BeginInit();
			this.splitContainer1.Panel1.SuspendLayout();
			this.splitContainer1.SuspendLayout();
			this.SuspendLayout();
			// 
			// closeButton
			// 
			this.closeButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			this.closeButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
			this.closeButton.Font = new Font("Century Gothic", 10F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
			this.closeButton.Location = new Point(762, 432);
			this.closeButton.Margin = new Padding(2);
			this.closeButton.Name = "closeButton";
			this.closeButton.Size = new Size(61, 23);
			this.closeButton.TabIndex = 9;
			this.closeButton.Text = "Close";
			this.closeButton.Click += new EventHandler(this.closeButton_Click);
			// 
			// ultraLabel1
			// 
			appearance1.ForeColor = Color.DimGray;
			this.ultraLabel1.Appearance = appearance1;
			this.ultraLabel1.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.None;
			this.ultraLabel1.Font = new Font("Century Gothic", 20F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
			this.ultraLabel1.Location = new Point(7, 3);
			this.ultraLabel1.Margin = new Padding(2);
			this.ultraLabel1.Name = "ultraLabel1";
			this.ultraLabel1.Size = new Size(452, 35);
			this.ultraLabel1.TabIndex = 10;
			this.ultraLabel1.Text = "Rosetta Management Console";
			this.ultraLabel1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// aboutButton
			// 
			this.aboutButton.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			this.aboutButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
			this.aboutButton.Font = new Font("Century Gothic", 10F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
			this.aboutButton.Location = new Point(764, 11);
			this.aboutButton.Margin = new Padding(2);
			this.aboutButton.Name = "aboutButton";
			this.aboutButton.Size = new Size(60, 24);
			this.aboutButton.TabIndex = 11;
			this.aboutButton.Text = "About";
			this.aboutButton.Click += new EventHandler(this.aboutButton_Click);
			// 
			// splitContainer1
			// 
			this.splitContainer1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			this.splitContainer1.BorderStyle = BorderStyle.Fixed3D;
			this.splitContainer1.Location = new Point(7, 45);
			this.splitContainer1.Margin = new Padding(2);
			this.splitContainer1.Name = "splitContainer1";
			// 
			// splitContainer1.Panel1
			// 
			this.splitContainer1.Panel1.AutoScroll = true;
			this.splitContainer1.Panel1.AutoScrollMinSize = new Size(231, 155);
			this.splitContainer1.Panel1.Controls.Add(this.rosettaAgentsTreeControl);
			this.splitContainer1.Size = new Size(817, 378);
			this.splitContainer1.SplitterDistance = 248;
			this.splitContainer1.SplitterWidth = 3;
			this.splitContainer1.TabIndex = 13;
			// 
			// rosettaAgentsTreeControl
			// 
			this.rosettaAgentsTreeControl.AutoSize = true;
			this.rosettaAgentsTreeControl.AutoSizeMode = AutoSizeMode.GrowAndShrink;
			this.rosettaAgentsTreeControl.Dock = DockStyle.Fill;
			this.rosettaAgentsTreeControl.Font = new Font("Century Gothic", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
			this.rosettaAgentsTreeControl.Location = new Point(0, 0);
			this.rosettaAgentsTreeControl.Margin = new Padding(2);
			this.rosettaAgentsTreeControl.MinimumSize = new Size(185, 124);
			this.rosettaAgentsTreeControl.Name = "rosettaAgentsTreeControl";
			this.rosettaAgentsTreeControl.Size = new Size(244, 374);
			this.rosettaAgentsTreeControl.TabIndex = 9;
			this.rosettaAgentsTreeControl.NewSelectionMade += new EventHandler(this.rosettaAgentsTreeControl_NewSelectionMade);
			this.rosettaAgentsTreeControl.NewHIEGatewayConfig += new EventHandler(this.rosettaAgentsTreeControl_NewHIEGatewayConfig);
			this.rosettaAgentsTreeControl.NewFTPConfig += new EventHandler(this.rosettaAgentsTreeControl_NewFTPConfig);
			this.rosettaAgentsTreeControl.RemoveFTPService += new EventHandler(this.rosettaAgentsTreeControl_RemoveFTPService);
			this.rosettaAgentsTreeControl.NewImmunizationServiceConfig += new EventHandler(this.rosettaAgentsTreeControl_NewImmunizationServiceConfig);
			// 
			// RosettaClientForm
			// 
			this.AutoScaleDimensions = new SizeF(96F, 96F);
			this.AutoScaleMode = AutoScaleMode.Dpi;
			this.ClientSize = new Size(830, 459);
			this.Controls.Add(this.splitContainer1);
			this.Controls.Add(this.closeButton);
			this.Controls.Add(this.aboutButton);
			this.Controls.Add(this.ultraLabel1);
			this.Font = new Font("Century Gothic", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
			this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
			this.Margin = new Padding(2);
			this.MinimumSize = new Size(626, 320);
			this.Name = "RosettaClientForm";
			this.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "Rosetta Management Console";
			this.FormClosing += new FormClosingEventHandler(this.RosettaClientForm_FormClosing);
			this.Load += new EventHandler(this.RosettaClientForm_Load);
			this.Shown += new EventHandler(this.RosettaClientForm_Shown);
			this.splitContainer1.Panel1.ResumeLayout(false);
			this.splitContainer1.Panel1.PerformLayout();
			((ISupportInitialize)(this.splitContainer1)).EndInit();
			this.splitContainer1.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		#endregion
	}
}

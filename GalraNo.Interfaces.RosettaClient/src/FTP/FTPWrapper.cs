/*
 * Keeps a client-side view of a locally running FTP service, reached over .NET Remoting through
 * IPC, as a dictionary of FTPAgentWrapper objects keyed by agent name. Setting IsRunning is the
 * single switch: turning it on registers a callback IPC channel, connects a proxy, registers an
 * FtpClientEventHandler sink and loads the agent list, and turning it off unregisters everything
 * and empties the list. The server pushes metrics back through that sink into
 * UpdateAgentSummaryFromServer, and every change to the list raises AgentUpdated for listeners.
 * All access to the agent dictionary goes through one static lock object.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Ipc;
using GalraNo.Core;
#pragma warning disable 1591

namespace GalraNo.Interfaces.RosettaClient.FTP
{
	///<summary>
	/// This class wraps master service interface
	///</summary>
	[Serializable]
	public class FTPWrapper : IDisposable 
	{
		#region Constructor
		///<summary>
		/// This constructor sets up the wrapper for the given build version and running state
		///</summary>
		public FTPWrapper(string galraNoVersion, bool whetherRunning, string theExeFilePath)
		{
            Logging.Logger.Trace("FTPServiceWrapper.Constructor called");
			// Channel and version names must be set before IsRunning, because the setter may
			// connect at once and the remoting steps build their channel names and agent wrappers
			// from these fields.
			channelName = Common.Remoting.FtpRemotingHelper.GetChannelNameFromBuildVersion(galraNoVersion);
			versionName = Common.Remoting.FtpRemotingHelper.GetVersionNameFromBuildVersion(galraNoVersion);
			exeFilePath = theExeFilePath;
			// Goes through the property setter, so passing true here connects to the server and
			// fills the agent list during construction.
			IsRunning = whetherRunning;
            Logging.Logger.Trace("FTPServiceWrapper.Constructor exited");
		}
		#endregion

		#region AgentWrapperList public functionality
		///<summary>
		/// this allows to index the servicerWrapper object to get directly at the Agent
		///</summary>
		public FTPAgentWrapper this[string key]
		{
			get
			{
				// Returns null rather than throwing when no agent has the given name, so callers
				// must check the result.
				lock (agentListLock)
				{
					if (agentWrapperList.ContainsKey(key))
                    {
						return agentWrapperList[key];
                    }
                    else
                    {
                        return null;
                    }
				}
			}
		}
		#endregion

		#region Public Properties
		///<summary>
		/// keys
		///</summary>
		public Dictionary<string, FTPAgentWrapper>.KeyCollection Keys
		{
			get
			{
				lock (agentListLock)
				{
					return agentWrapperList.Keys;
				}
			}
		}
		#endregion

		#region Public Properties
		///<summary>
		/// This gets the unique Ipc channel name for this service
		///</summary>
		public string ChannelName
		{
			get
			{
				return channelName;
			}
		}

		///<summary>
		/// returns the version name
		///</summary>
		public string VersionName
		{
			get
			{
				return versionName;
			}
			set
			{
				versionName = value;
			}
		}
		
		///<summary>
		/// This is checked by the ServerManagementApp to determine if the service is running
		///</summary>
		public bool IsRunning
		{
			get
			{
				return isRunning;
			}
			set
			{
				// Acts only on a real change of state, so setting the value it already has does
				// nothing; StopService and StartService rely on this when they assign IsRunning
				// more than once.
				if (value == true && isRunning == false)
				{
					SetServiceAsRunning();
				}
				if (value == false && isRunning == true)
				{
					SetServiceAsStopped();
				}
			}
		}

		#endregion

		#region .NET Remoting functions
		private void BuildAgentList()
		{
            Logging.Logger.Trace("FTPServiceWrapper.BuildAgentList called");
            // The order matters: the callback channel must exist before the sink is handed to the
            // server, the proxy must exist before Register is called, and the agent list is
            // requested only after registration.
            if (isRunning == true)
            {
                RegisterClientCallBackChannel();
                ConnectToServer();
                RegisterClientSync();
                GetAgentList();
            }
            Logging.Logger.Trace("FTPServiceWrapper.BuildAgentList exited");
		}

		private void RegisterClientCallBackChannel()
		{
            Logging.Logger.Trace("FTPServiceWrapper.RegisterClientCallBackChannel called");
			try
			{
				// The channel is created once per wrapper and kept until UnRegisterChannel clears
				// it, so repeated starts reuse the same registered channel.
				if (ipcChannel == null)
				{
					IDictionary props = new Hashtable();
					// The name and port name both come from the version name, which gives each
					// service version its own client callback pipe.
					props["name"] = Common.Remoting.FtpRemotingHelper.GetClientChannelNameFromVersionName(versionName);
					props["portName"] = Common.Remoting.FtpRemotingHelper.GetClientChannelNameFromVersionName(versionName);
					// These properties let the server process, whatever account it runs under,
					// open the callback pipe, and let the pipe name be shared rather than held
					// exclusively.
					props["authorizedGroup"] = "Everyone";
					props["exclusiveAddressUse"] = false;

					BinaryClientFormatterSinkProvider formatterData = new BinaryClientFormatterSinkProvider();
					// Only a client formatter provider is given; the channel still listens on the
					// port name, and the server uses that to call the FtpClientEventHandler sink.
					ipcChannel = new IpcChannel(props, formatterData, null);
					ChannelServices.RegisterChannel(ipcChannel, false);
				}
			}
			catch(Exception e)
			{
                Logging.Logger.Error("FTPServiceWrapper.RegisterClientCallBackChannel threw Exception: " + e);
			}
            Logging.Logger.Trace("FTPServiceWrapper.RegisterClientCallBackChannel exited");
		}

		private void RegisterWellKnownTypeOnce(string ipcChannelString)
		{
            Logging.Logger.Trace("FTPServiceWrapper.RegisterWellKnownTypeOnce called");
			try
			{
				// The type entries are shared by the whole application domain, and registering the
				// same type twice raises an exception, so the list is scanned first; an entry
				// added earlier with another URL is kept as it is.
				bool typeRegisteredAlready = false;
				WellKnownClientTypeEntry[] entryList = RemotingConfiguration.GetRegisteredWellKnownClientTypes();
				foreach (WellKnownClientTypeEntry entry in entryList)
				{
					if (entry.ObjectType == typeof(Common.Remoting.IFTPServerCommunication))
					{
						typeRegisteredAlready = true;
					}
				}

				if (typeRegisteredAlready == false)
				{
					RemotingConfiguration.RegisterWellKnownClientType( new WellKnownClientTypeEntry( typeof( Common.Remoting.IFTPServerCommunication), ipcChannelString ) );
				}

			}
            catch (Exception e)
            {
                Logging.Logger.Error("FTPServiceWrapper.RegisterWellKnownTypeOnce threw Exception : " + e);
            }
            Logging.Logger.Trace("FTPServiceWrapper.RegisterWellKnownTypeOnce exited");
		}

		private void ConnectToServer()
		{
            Logging.Logger.Trace("FTPServiceWrapper.ConnectToServer called");
            try
            {
				string ipcPathString = Common.Remoting.FtpRemotingHelper.GetFullIpcPathFromChannelName(channelName);
				RegisterWellKnownTypeOnce(ipcPathString);
                // Connect only builds a proxy and does not contact the server, so this step
                // succeeds even when the service is down; the first real call is Register in
                // RegisterClientSync.
                ftpServerCommunication = (Common.Remoting.IFTPServerCommunication)RemotingServices.Connect(typeof(Common.Remoting.IFTPServerCommunication), ipcPathString);
                // Marks the wrapper as running once the proxy exists; RegisterClientSync clears
                // the flag again if registration never succeeds.
                isRunning = true;
            }
			catch(Exception e)
			{
				Logging.Logger.Error("FTPServiceWrapper.ConnectToServer failed : " + e);
                Logging.Logger.Info("FTPServiceWrapper.IsRunning = False");
			}
            Logging.Logger.Trace("FTPServiceWrapper.ConnectToServer exited");
        }

		private void RegisterClientSync()
		{
            Logging.Logger.Trace("FTPServiceWrapper.RegisterClientSync called");
            if (isRunning == true)
            {
                try
                {
                    //Create a ClientEvent Sink Object to serve as the event notification for the server
                    clientSync = new FtpClientEventHandler(this);
					// Retries Register until it succeeds or the Seconds component of the elapsed
					// TimeSpan goes above 15; each failed try sets isRunning to false and the next
					// success sets it back to true.
					DateTime startTime = DateTime.Now;
					DateTime nowTime = DateTime.Now;
					bool connected = false;
					while (connected == false && ((nowTime - startTime).Seconds <= 15))
					{
						try
						{
							// Hands the server the sink so it can call UpdateFTPAgentSummary and
							// ServiceClosing on this client; any exception from the proxy counts
							// as a failed try.
							ftpServerCommunication.Register(clientSync);
							isRunning = true;
							connected = true;
						}
						catch
						{
							isRunning = false;
							connected = false;
						}
						nowTime = DateTime.Now;
					}

					// After the loop, isRunning holds the result of the last try and decides
					// whether GetAgentList, which runs next in BuildAgentList, asks the server for
					// anything.
					if (isRunning == true)
					{
						Logging.Logger.Error("FTPServiceWrapper.RegisterClientSync Succeeded.");
						Logging.Logger.Info("FTPServiceWrapper.IsRunning = True");
					}
					else
					{
						Logging.Logger.Error("FTPServiceWrapper.RegisterClientSync Failed.");
						Logging.Logger.Info("FTPServiceWrapper.IsRunning = False");
					}
				}
                catch (Exception e)
                {
                    Logging.Logger.Error("FTPServiceWrapper.RegisterClientSync failed : " + e);
                    Logging.Logger.Info("FTPServiceWrapper.IsRunning = False");
                    isRunning = false;
                }
            }
            Logging.Logger.Trace("FTPServiceWrapper.RegisterClientSync exited");
        }

        private void UnRegisterClientSync()
        {
            Logging.Logger.Trace("FTPServiceWrapper.UnRegisterClientSync called");
            try
            {
                // Acts only while the flag is still true, so callers must run this before they
                // clear isRunning; SetServiceAsStopped keeps that order.
                if (isRunning == true && ftpServerCommunication != null)
                {
                    lock(agentListLock)
                    {
						foreach(string name in agentWrapperList.Keys)
						{
							// Each agent wrapper unregisters itself before the dictionary is
							// emptied, so no wrapper is left behind with a live registration.
							agentWrapperList[name].UnRegister();
						}
						agentWrapperList.Clear();
                    }
					// Errors from the server's UnRegister are ignored, because the server may
					// already be gone, for example when this runs after ServiceClosing.
					try
					{
	                    ftpServerCommunication.UnRegister();
					}
					catch {}
                    ftpServerCommunication = null;
                    clientSync = null;
                    // The proxy and sink references are dropped and a collection is forced so that
                    // remoting objects held only by this wrapper can be freed at once.
                    GC.Collect();
                }
            }
            catch (Exception e)
            {
                Logging.Logger.Error("FTPServiceWrapper.UnRegisterClientSync threw exception : " + e);
            }
            Logging.Logger.Trace("FTPServiceWrapper.UnRegisterClientSync exited");
        }

        private void UnRegisterChannel()
        {
            Logging.Logger.Trace("FTPServiceWrapper.UnRegisterChannel called");
            try
            {
                // Clearing the field after unregistering lets a later
                // RegisterClientCallBackChannel build and register a new channel.
                if (ipcChannel != null)
                {
					ChannelServices.UnregisterChannel(ipcChannel);
					ipcChannel = null;
                }
                
            }
            catch (Exception e)
            {
                Logging.Logger.Error("FTPServiceWrapper.UnRegisterChannel threw exception : " + e);
                Logging.Logger.Error("Failed to UnRegisterChannel \"" + ipcChannel.ChannelName + "\"");
            }
            Logging.Logger.Trace("FTPServiceWrapper.UnRegisterChannel exited");
        }

        private void GetAgentList()
        {
            Logging.Logger.Trace("FTPServiceWrapper.GetAgentList called");
            try
            {
                // Errors here are logged at trace level only, and the existing agent list stays
                // unchanged when the call fails.
                if (isRunning == true && ftpServerCommunication != null)
                {
                    IEnumerable<Common.FTP.FTPOptions> summaryList = ftpServerCommunication.GetAgentList();
                    FillAgentWrapperListFromAgentSummaryList(summaryList);
                }   
            }
            catch (Exception e)
            {
                Logging.Logger.Trace("FTPServiceWrapper.GetAgentList threw Exception : " + e);
            }
            Logging.Logger.Trace("FTPServiceWrapper.GetAgentList exited");
        }

        private void FillAgentWrapperListFromAgentSummaryList(IEnumerable<Common.FTP.FTPOptions> summaryList)
        {
            lock (agentListLock)
            {
                // The list is rebuilt from scratch, so agents the server no longer reports are
                // removed; an empty result leaves an empty dictionary.
                agentWrapperList.Clear();
                foreach (Common.FTP.FTPOptions options in summaryList)
                {
                    // When two options share an AgentName, only the first one is kept and later
                    // duplicates are ignored.
                    if (agentWrapperList.ContainsKey(options.AgentName) == false)
                    {
                        // Every wrapper shares the same server proxy and version name; the
                        // wrappers made here are what UnRegisterClientSync later unregisters.
                        agentWrapperList.Add(options.AgentName, new FTPAgentWrapper(options, ftpServerCommunication, this.VersionName));
                    }
                }
            }
        }

        /// <summary>
        /// Called through FtpClientEventHandler when the server pushes metrics; metrics for an
        /// agent that is not in the dictionary are dropped, but AgentUpdated is still raised.
        /// </summary>
        public void UpdateAgentSummaryFromServer(Common.FTP.FTPMetrics metrics)
        {
            Logging.Logger.Trace("FTPServiceWrapper.UpdateAgentSummary called");
            try
            {
                lock (agentListLock)
                {
                    if (agentWrapperList.ContainsKey(metrics.Agent) == true)
                    {
                        agentWrapperList[metrics.Agent].UpdateAgentSummary(metrics);
                    }
                }
                //throw up an event that says my summary object just got updated
                OnAgentUpdated(new EventArgs());
            }
            catch (Exception e)
            {
                Logging.Logger.Error("FTPServiceWrapper.UpdateAgentSummary threw Exception : " + e);
            }
            Logging.Logger.Trace("FTPServiceWrapper.UpdateAgentSummary exited");
        }

        public string GetServiceLogFilesPath()
        {
            Logging.Logger.Trace("FTPServiceWrapper.GetServiceLogFilesPath called");
            string thePath = "";
            try
            {
                // Any exception from building the path is logged, and the caller gets an empty
                // string instead.
                thePath = GetLogPathFromConfigFilePath();
            }
            catch(Exception e)
            {
                Logging.Logger.Error("FTPServiceWrapper.GetServiceLogFilesPath threw exception : " + e);
            }
            Logging.Logger.Trace("FTPServiceWrapper.GetServiceLogFilesPath exited");
            return thePath;
        }

        /// <summary>
        /// For example, an exe path of C:\Svc\ftp.exe gives C:\Svc\LogFiles.
        /// </summary>
        private string GetLogPathFromConfigFilePath()
        {
            //take the folder of the exe and then go down to logfiles.
			return Path.GetDirectoryName(exeFilePath) + @"\LogFiles";
        }

        /// <summary>
        /// Clean leaves isRunning unchanged; SetServiceAsStopped clears it afterwards, while
        /// Dispose calls Clean on its own.
        /// </summary>
        public void Clean()
        {
            Logging.Logger.Trace("FTPServiceWrapper.Clean called");
            try
            {
                // Client registration is removed before the channel, because UnRegisterClientSync
                // still needs the proxy and the flag to be intact.
                UnRegisterClientSync();
                UnRegisterChannel();    
            }
            catch (Exception e)
            {
                Logging.Logger.Error("FTPServiceWrapper.Clean threw exception : " + e);
            }
            Logging.Logger.Trace("FTPServiceWrapper.Clean exited");
        }
		#endregion

        #region Control of Service from the ServerManagementApp

		private void SetServiceAsStopped()
		{
            Logging.Logger.Trace("FTPServiceWrapper.SetServiceAsStopped called");
            try
            {
                // Clean runs while isRunning is still true, which is the only case in which
                // UnRegisterClientSync does anything; the flag is cleared only afterwards.
                Clean();
				lock(agentListLock)
				{
					agentWrapperList.Clear();
				}
				isRunning = false;
			    OnAgentUpdated(new EventArgs());
			}
            catch(Exception e)
            {
                Logging.Logger.Error("FTPServiceWrapper.SetServiceAsStopped threw exception : " + e);
            }
            Logging.Logger.Trace("FTPServiceWrapper.SetServiceAsStopped exited");
        }

        private void SetServiceAsRunning()
		{
			Logging.Logger.Trace("FTPServiceWrapper.SetServiceAsStarted called");
			try
			{
				// The flag is raised before BuildAgentList, which does nothing unless isRunning is
				// true, and the remoting steps then settle its final value.
				isRunning = true;
                BuildAgentList();
                OnAgentUpdated(new EventArgs());
            }
            catch (Exception e)
            {
                Logging.Logger.Error("FTPServiceWrapper.SetServiceAsRunning threw exception : " + e);
			}
			Logging.Logger.Trace("FTPServiceWrapper.SetServiceAsStarted exited");
        }

        public void OpenConfigurationOptions()
        {
            Logging.Logger.Trace("FTPServiceWrapper.OpenConfigurationOptions called");
            try
            {
                // The server's agent list is loaded again only when the dialog is closed with OK;
                // Cancel leaves everything as it is.
                System.Windows.Forms.DialogResult dr = OpenConfigurationOptionsDialog();
                if (dr == System.Windows.Forms.DialogResult.OK)
                {
                    SyncRunningServerConfig();
                }

            }
            catch(Exception e)
            {
                Logging.Logger.Error("FTPServiceWrapper.OpenConfigurationOptions threw exception : " + e);
            }
            Logging.Logger.Trace("FTPServiceWrapper.OpenConfigurationOptions exited");
        }

        private System.Windows.Forms.DialogResult OpenConfigurationOptionsDialog()
        {
            List<string> agentList = new List<string>();
            lock (agentListLock)
            {
                foreach(string key in agentWrapperList.Keys)
                {
                   // Collects the Name of each wrapper, not the dictionary key, as the list of
                   // agents shown in the Preferences dialog.
                   agentList.Add(agentWrapperList[key].Name);
                }
            }
            GalraNo.Interfaces.RosettaMgr.Preferences pref
                = new GalraNo.Interfaces.RosettaMgr.Preferences(agentList.ToArray(), false);
            return pref.ShowDialog();
        }

        private void SyncRunningServerConfig()
        {
            if (isRunning == true && ftpServerCommunication != null)
            {
                // Unlike GetAgentList, this call has no try block, so a failure reaches
                // OpenConfigurationOptions, which logs it.
                IEnumerable<Common.FTP.FTPOptions> summaryList = ftpServerCommunication.GetAgentList();
                FillAgentWrapperListFromAgentSummaryList(summaryList);
                OnAgentUpdated(new EventArgs());
            }  
        }

        public void StopService()
        {
            Logging.Logger.Trace("FTPServiceWrapper.StopService called");
            if (IsRunning == false)
            {
                Logging.Logger.Info("StopService called but Service is already stopped.");
                Logging.Logger.Trace("FTPServiceWrapper.StopService exited");
                return;
            }

            // Tells the server to stop through remoting first; whether that succeeds or throws,
            // the IsRunning setter tears down the client side.
            if (ftpServerCommunication != null)
            {
                try
                {
                    ftpServerCommunication.Stop();
                    // Through the setter this runs SetServiceAsStopped; the later assignments of
                    // false then do nothing, because the value no longer changes.
                    IsRunning = false;
                }
                catch (Exception e)
                {
                    IsRunning = false;
                    Logging.Logger.Error("FTPServiceWrapper.StopService threw exception: " + e);
                }
            }

            // The Windows service manager is asked to stop the service whether or not the remoting
            // Stop call worked, and only its result is logged as success or failure.
            if (Common.Remoting.FtpWindowsServiceManager.StopService() == true)
            {
                IsRunning = false;
                Logging.Logger.Info("StopService succeeded");
            }
            else
            {
                Logging.Logger.Info("StopService failed");
            }


            Logging.Logger.Trace("FTPServiceWrapper.StopService exited");
        }

        public void StartService()
        {
            Logging.Logger.Trace("FTPServiceWrapper.StartService called");
            if (IsRunning == true)
            {
                Logging.Logger.Info("StartService called but Service is already running.");
                Logging.Logger.Trace("FTPServiceWrapper.StartService exited");
                return;
            }

            // On success the IsRunning setter connects, registers the sink and loads the agents;
            // the setter works out from the registration result whether the service really counts
            // as running.
            if (Common.Remoting.FtpWindowsServiceManager.StartService() == true)
            {
                IsRunning = true;
            }
            else
            {
                // On failure a message box is shown, and the later assignment of false does
                // nothing because the wrapper was not running to begin with.
                System.Windows.Forms.MessageBox.Show("Service Start Failed", "Service Failure", System.Windows.Forms.MessageBoxButtons.OK);
                IsRunning = false;
            }
            Logging.Logger.Trace("FTPServiceWrapper.StartService exited");
        }

		#endregion

        #region Events
        ///<summary>
        /// This gets thrown when the service data gets updated
        ///</summary>
        public event EventHandler AgentUpdated;
        #endregion

		///<summary>
		/// This method is called when the ServiceWrapper object AgentUpdated gets updated.
		///</summary>
		protected virtual void OnAgentUpdated(EventArgs e)
		{
            Logging.Logger.Trace("FTPServiceWrapper.OnAgentUpdated called");
			try
			{
				// Exceptions thrown by subscribers are logged here and not passed on, so remoting
				// callbacks and state changes that raise the event finish normally.
				if (AgentUpdated != null)
				{
					AgentUpdated(this, e);
				}
			}
            catch (Exception ex)
            {
                Logging.Logger.Error("FTPServiceWrapper.OnAgentUpdate threw exception : " + ex);
            }
            Logging.Logger.Trace("FTPServiceWrapper.OnAgentUpdated exited");
		}

		public void Dispose()
		{
			Clean();
		}
		#region Private Vars

        /// <summary>
        /// Being static, this lock is shared by every FTPWrapper instance, so access to the agent
        /// lists of all instances is serialized.
        /// </summary>
        private static readonly object agentListLock = new object();
		private bool					isRunning				= false;
		private string					channelName				= "";
		private string					versionName				= "";
		private string					exeFilePath				= "";
		/// <summary>
		/// Maps agent name to its wrapper; it is filled by FillAgentWrapperListFromAgentSummaryList
		/// and emptied on stop or unregister.
		/// </summary>
		private Dictionary<string, FTPAgentWrapper>		agentWrapperList = new Dictionary<string, FTPAgentWrapper>();

		/// <summary>
		/// Holds the sink given to the server during registration; it is set back to null when the
		/// client unregisters.
		/// </summary>
		private Common.Remoting.IFTPClientEventHandler		clientSync				= null;
		private Common.Remoting.IFTPServerCommunication			ftpServerCommunication		= null;

		/// <summary>
		/// The IPC channel belongs to this process and is left out when the class is serialized.
		/// </summary>
		[NonSerialized]
		private IpcChannel				ipcChannel				= null;
		#endregion

	}

}

/*
 * Wraps one agent's summary and a server connection so the UI can read agent state and send start,
 * stop, metric-reset, log-path and options commands. The read-only properties read straight from
 * the held summary. UpdateAgentSummary refreshes that summary in place. Commands check the
 * summary's flags and whether the server reference is still set. UnRegister clears that reference,
 * after which commands log and return and path queries return an empty string.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.Remoting;
using GalraNo.Interfaces.Common.Remoting.Service;
using GalraNo.Interfaces.Common.Remoting.UI;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.RosettaClient
{
	public class AgentWrapper
	{
		#region "Constructors"

		/// <summary>
		/// Only the logger and options display are checked for null. The summary and server are
		/// stored as given, and a null server behaves like an unregistered wrapper.
		/// </summary>
		public AgentWrapper(AgentSummary theAgentSummary, IRosettaServerCommunication theRosettaServer, IAgentOptionsDisplay agentOptionsDisplay, ICoreLogger logger)
		{
			if(logger == null) throw new ArgumentNullException("Logger");
			if(agentOptionsDisplay == null) throw new ArgumentNullException("AgentOptionsDisplay");

			AgentSummary = theAgentSummary;
			ServerCommunication = theRosettaServer;
			AgentOptionsDisplay = agentOptionsDisplay;
			Logger = logger;
		}

		#endregion

		#region "Properties"

		private AgentSummary AgentSummary {  get;  set;  }
		private IRosettaServerCommunication ServerCommunication {  get;  set;  }
		private IAgentOptionsDisplay AgentOptionsDisplay {  get;  set;  }
		private ICoreLogger Logger { get; set; }

		public string Name { get { return AgentSummary.Name; } }

		public DSNSummary Dsn { get { return AgentSummary.DSN; } }

		public bool IsRunning { get { return AgentSummary.IsRunning; } }

		public bool IsValidClass { get { return AgentSummary.IsValidClass; } }

		public string Log { get { return AgentSummary.AgentLog.Log; } }

		public AgentMetrics Metrics { get { return AgentSummary.Metrics; } }


		/// <summary>
		/// When the agent is running, the reset is requested from the server, tagged with the
		/// UserName environment variable. When it is stopped, only the local Metrics are set to
		/// null, so Metrics then returns null. There is no catch here, so a server exception
		/// reaches the caller.
		/// </summary>
		public void ResetAgentMetrices()
		{
			Logger.Trace("AgentWrapper.ResetAgentMetrices called for Agent ()");
			if(ServerCommunication == null) return;

			if(IsRunning)
			    ServerCommunication.ResetMetricsForAgent(Name, System.Environment.GetEnvironmentVariable("UserName"));
			else
				AgentSummary.Metrics = null;
			Logger.Trace("AgentWrapper.ResetAgentMetrices exited for Agent ()");
		}

		#endregion

		#region "Functions"

		/// <summary>
		/// newAgentSummary must not be null, because its Name is read for the trace before the
		/// comparison. A summary with another name is ignored. A matching one is merged into the
		/// existing object rather than replacing it, so every property keeps reading the same
		/// instance.
		/// </summary>
		public void UpdateAgentSummary(AgentSummary newAgentSummary)
		{
			Logger.Trace("AgentWrapper.UpdateAgentSummary called for Agent (" + newAgentSummary.Name + ")");

			if(newAgentSummary.Name != AgentSummary.Name) return;

			AgentSummary.Update(newAgentSummary);
			Logger.Trace("AgentWrapper.UpdateAgentSummary exited for Agent (" + newAgentSummary.Name + ")");
		}

		public void UnRegister()
		{
			Logger.Trace("AgentWrapper.UnRegister called for Agent (" + AgentSummary.Name + ")");
			// Clearing the reference is the whole deregistration. Later Start, Stop and reset
			// calls return early, and path queries return an empty string.
			ServerCommunication = null;
			Logger.Trace("AgentWrapper.UnRegister exited for Agent (" + AgentSummary.Name + ")");
		}

		#endregion

		#region commands

		public void Start()
		{
			Logger.Trace("AgentWrapper.Start called for Agent (" + AgentSummary.Name + ")");
			try
			{
				// The guards run in this order, and each logs at Info and returns; the finally
				// block still writes the exit trace. Start does not change the local summary, so
				// IsRunning keeps its value until UpdateAgentSummary brings a new one.
				if(!AgentSummary.IsValidClass)
				{
					Logger.Info("Start called on Agent (" + AgentSummary.Name + ") but it is not a valid class");
					return;
				}

				if(AgentSummary.IsRunning)
				{
					Logger.Info("Start called on Agent (" + AgentSummary.Name + ") but it is already started");
					return;
				}

				if(ServerCommunication == null)
				{
					Logger.Info("Start called on Agent (" + AgentSummary.Name + ") but Server is Null.");
					return;
				}

				ServerCommunication.StartAgent(AgentSummary.Name);
			}
			catch(Exception e)
			{
				// Exceptions, including those from the server call, are logged and swallowed, so
				// the caller is not told that the start failed.
				Logger.Error("AgentWrapper.Start threw exception : " + e);
			}
			finally
			{
				Logger.Trace("AgentWrapper.Start exited for Agent (" + AgentSummary.Name + ")");
			}
		}

		public void Stop()
		{
			Logger.Trace("AgentWrapper.Stop called for Agent (" + AgentSummary.Name + ")");
			try
			{
				if(!AgentSummary.IsValidClass)
				{
					Logger.Info("Stop called on Agent (" + AgentSummary.Name + ") but it is not a valid class.");
					return;
				}

				if(!AgentSummary.IsRunning)
				{
					Logger.Info("Stop called on Agent (" + AgentSummary.Name + ") but it is already Stopped.");
					return;
				}

				if(ServerCommunication == null)
				{
					Logger.Info("Stop called on Agent (" + AgentSummary.Name + ") but Server is Null.");
					return;
				}

				ServerCommunication.StopAgent(AgentSummary.Name);
			}
			catch(Exception e)
			{
				Logger.Error("AgentWrapper.Stop threw exception : " + e);
			}
			finally
			{
				Logger.Trace("AgentWrapper.Stop exited for Agent (" + AgentSummary.Name + ")");
			}
		}


		public string GetLogPath()
		{
			Logger.Trace("AgentWrapper.GetLogPath called for Agent (" + AgentSummary.Name + ")");
			try
			{
				if(ServerCommunication != null)
				{
					return ServerCommunication.GetAgentLogPath(AgentSummary.Name);
				}
				// An empty string comes back both when the wrapper is unregistered and when the
				// call throws, so callers cannot tell the two apart.
				return String.Empty;
			}
			catch(Exception e)
			{
				Logger.Error("AgentWrapper.GetLogPath threw exception : " + e);
				return String.Empty;
			}
			finally
			{
				Logger.Trace("AgentWrapper.GetLogPath exited for Agent (" + AgentSummary.Name + ")");
			}
		}

		public string GetLogFolderPath()
		{
			Logger.Trace("AgentWrapper.GetLogFolderPath called for Agent (" + AgentSummary.Name + ")");
			try
			{
				if(ServerCommunication != null)
				{
					// Unlike GetLogPath, this does not pass the agent name.
					return ServerCommunication.GetLogFilesPath();
				}
				return String.Empty;
			}
			catch(Exception e)
			{
				Logger.Error("AgentWrapper.GetLogFolderPath threw exception : " + e);
				return String.Empty;
			}
			finally
			{
				Logger.Trace("AgentWrapper.GetLogFolderPath exited for Agent (" + AgentSummary.Name + ")");
			}
		}


		public void OpenAgentOptions()
		{
			Logger.Trace("AgentWrapper.OpenAgentOptions called for Agent (" + AgentSummary.Name + ")");

			try
			{
				AgentOptionsDisplay.SetAgentName(Name);
				AgentOptionsDisplay.SetAgentIsRunning(IsRunning);
				AgentOptionsDisplay.Display();
				// The changed flag is read after Display returns. The config refresh is skipped
				// when nothing changed or the wrapper is unregistered.
				if(AgentOptionsDisplay.GetWhetherOptionsChanged() && ServerCommunication != null) ServerCommunication.RefreshConfig();
			}
			catch(Exception e)
			{
				Logger.Error("AgentWrapper.OpenAgentOptions threw exception: " + e);
			}

			Logger.Trace("AgentWrapper.OpenAgentOptions exited for Agent (" + AgentSummary.Name + ")");
		}

		#endregion

	}
}

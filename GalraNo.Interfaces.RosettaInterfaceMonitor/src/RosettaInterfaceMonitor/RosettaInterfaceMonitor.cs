/*
 * Windows service shell around RosettaMonitor. OnStart enforces a single process instance, starts
 * a text log, and then starts the monitor. OnStop stops the monitor before closing the log, so its
 * last trace lines are still written.
 */
using System.ComponentModel;
using System.IO;
using System.Reflection;
using System.ServiceProcess;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Logging;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;

namespace RosettaInterfaceMonitor
{
	public class RosettaInterfaceMonitor : ServiceBase
	{
		private RosettaMonitor monitor;
		private IContainer components;

		public RosettaInterfaceMonitor()
		{
			InitializeComponent();
		}

		protected override void OnStart(string[] args)
		{
			//PP-433.  Added to assure single instance of Rosetta Monitor.
			InstanceMgr.InitializeProcessInstance( new InstanceMgr( "RosettaMonitor" ) );
			#region PP-36 Update Logging
			// The log file sits in a LogFiles folder under the directory of the executing
			// assembly.
			string LogFilePath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
			LogFilePath = LogFilePath + "\\LogFiles\\RosettaInterfaceMonitorLog.txt";
			Logger.StartLogging(new TextLogWriter("RosettaInterfaceMonitor", LogFilePath, LogArchiveManager.Instance.LogArchivePath));
			// All levels start enabled. A later config merge with VerboseLogging false drops the
			// logger back to its default levels.
			Logger.LevelSettings.EnableAllLevels();
			// Turns off the exception handler's GUI, since a service has no interactive user.
			ExceptionHandler.ShowGUI = false;
			#endregion
			monitor = new RosettaMonitor();
			monitor.Start();
		}

		protected override void OnStop()
		{
			// Stopping the monitor disconnects without raising ServerDisconnected, so no reconnect
			// is scheduled during shutdown.
			monitor.Stop();
			monitor = null;
			Logger.StopLogging();
		}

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
			this.CanHandlePowerEvent = true;
			this.ServiceName = "RosettaInterfaceMonitor";
		}
	}
}

using System.Reflection;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Ipc;
using System.Collections;
using System.Runtime.Serialization.Formatters;
using System;
using System.IO;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.MRI;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.FTPServer
{
	/// <summary>
	/// Summary description for Server.
	/// </summary>
	public class Server
	{
		private IpcChannel ftpChannel = null;
		private bool channelRegistered = false;

		// Manager declarations.
		private ConfigManager configManager = null;

		// Helper methods.
		private void LoadConfig()
		{
			configManager = new ConfigManager();

			if(!configManager.LoadConfig())
				throw new Exception("Unable to Load Rosetta Config File. Corrupt Data.");
		}

		public Server()
		{
		}

		/// <summary>
		/// Start() - This method should be called to start the server.
		/// </summary>
		public void Start()
		{
			try
			{
                // Set up instance specific items.
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("RosettaFTP"));

                // set path for log file
                string modPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
                modPath += "\\LogFiles\\RosettaFTPServiceLog.txt";

                // Logging Setup
                Logger.StartLogging(new XLogWriter("RosettaFTPServiceLog", modPath, LogArchiveManager.Instance.LogArchivePath, LogEncryptionManager.Instance.UseEncryptionForLogging));

				// Load Config Info
				LoadConfig();

				if(configManager.FTPConfiguration.Settings.VerboseLogging)
					Logger.LevelSettings.EnableAllLevels();
				else
					Logger.LevelSettings.EnableDefaultLevels();

				ExceptionHandler.ShowGUI = false;

				//Start logging...
				Logger.Trace("Server.Start : Entered.");

				// Start Ftp Client Manager.
				FtpClientManager.Instance.Start();

				// Initialize FTP Connection
				InitializeFtpConnection();

				Logger.Trace("Server.Start : Exitted");
			}
			catch(Exception ex)
			{
				Logger.Trace("Server.Start : catch Entered." + ex);
				throw new Exception("Server.Start : catch Entered.", ex);
			}
		}

		/// <summary>
		/// Initialize an instance of ftpChannel and register it with remoting framework.
		/// </summary>
		private void InitializeFtpConnection()
		{
			Logger.Trace("Server.InitializeFTPConnection started");

			try
			{
				IDictionary ipcAttr = new Hashtable();
				ipcAttr["portName"] = CurrentRosettaEnvironment.Instance.Channels.FTPService.ServerChannelName;
				ipcAttr["authorizedGroup"] = "Everyone";
				ipcAttr["exclusiveAddressUse"] = false;

                BinaryServerFormatterSinkProvider serverProvider = new BinaryServerFormatterSinkProvider();
                serverProvider.TypeFilterLevel = TypeFilterLevel.Low;
                ftpChannel = new IpcChannel(ipcAttr, null, serverProvider);

				if(!channelRegistered)
				{
                    // now register the newly created channel as the primary channel
                    ChannelServices.RegisterChannel(ftpChannel, false);
					channelRegistered = true;
				}

				// Register our class with the remoting framework.
                RemotingConfiguration.RegisterWellKnownServiceType(typeof(FTPServerCommunication), CurrentRosettaEnvironment.Instance.Channels.FTPService.ObjectURI, WellKnownObjectMode.Singleton);

				Logger.Info("Server.InitializeFTPConnection successfully set up.");
			}
			catch(Exception ex)
			{
				Logger.Error("Server.InitializeFTPConnection threw Exception : " + ex);
				throw;
			}

			Logger.Trace("Server.InitializeFTPConnection exitted");
		}
		/// <summary>
		/// this methos closes down the server
		/// </summary>
		public void Stop()
		{
			try
			{
				Logger.Trace("Server.Stop started");

				// Stop the FTP client manager.
				FtpClientManager.Instance.Stop();

				// shut down the FTP channel
				if(ftpChannel != null && channelRegistered == true)
				{
					Logger.Info("Unregistering FTP Server Channel");
					ChannelServices.UnregisterChannel(ftpChannel);
					channelRegistered = false;
				}
				if(ftpChannel != null)
				{
					Logger.Info("Nulling FTP Server Channel");
					ftpChannel = null;
					System.GC.Collect();
				}

				Logger.Trace("Server.Stop exitted");
			}
			catch(Exception ex)
			{
				Logger.Error("Server.Stop threw exception: " + ex);
			}
		}
	}
}

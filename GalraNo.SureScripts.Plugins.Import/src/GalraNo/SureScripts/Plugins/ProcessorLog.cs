#region

using System;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Reflection;
using GalraNo.Core.Logging;
using GalraNo.NextMD;

#endregion

namespace GalraNo.SureScripts.Plugins
{
	public class ProcessorLog : IDisposable
	{
		/// <summary>
		/// The name of the current log file
		/// </summary>
		private const string LOG_IMPORT = "ss_import.xml";
		private const string LOG_EXPORT = "ss_export.xml";
		private const string LOG_ESCALATION = "ss_escalation.xml";
		private const string LOG_DORREZO = "ss_dorrezo.xml";
		private const string LOG_COMMON = "ss_common.xml";
		private const string LOG_PHARMACY_DOWNLOAD = "ss_pharmacy_download.xml";

		/// <summary>
		/// The HIPAA encrypted log file
		/// </summary>
		private XLogWriter mxEncryptedlwLogger;
		/// <summary>
		/// The name of the log file
		/// </summary>
		private string sLogFileName = string.Empty;
		/// <summary>
		/// The path to the various log files
		/// </summary>
		private string msLogPath = string.Empty;
		/// <summary>
		/// Number of ProcessorLog instances using each shared writer
		/// </summary>
		private static readonly Dictionary<XLogWriter, int> moWriterUsers = new Dictionary<XLogWriter, int>();
		/// <summary>
		/// Whether this instance has already released its writer
		/// </summary>
		private bool mbWriterReleased = false;

		/// <summary>
		/// Constructor
		/// </summary>
		public ProcessorLog()
		{
			// The file name must be known before the logger is looked up by that name.
			sLogFileName = GetLogFileName();
			msLogPath = Path.Combine(GetCurrentDirectory(), "log");

			if (!Directory.Exists(msLogPath))
			{
				Directory.CreateDirectory(msLogPath);
			}

			// Writers are shared by name through Logger, so several ProcessorLog instances with
			// the same file reuse one writer.
			mxEncryptedlwLogger = Logger.FindLogWriter(sLogFileName) as XLogWriter;
			if (mxEncryptedlwLogger == null)
			{
				mxEncryptedlwLogger = new XLogWriter(sLogFileName,
					Path.Combine(msLogPath, sLogFileName),
					Path.Combine(msLogPath, "LogArchive\\"), true);
			}

			lock (moWriterUsers)
			{
				int iUsers;
				moWriterUsers.TryGetValue(mxEncryptedlwLogger, out iUsers);
				moWriterUsers[mxEncryptedlwLogger] = iUsers + 1;
			}

			// Logging is started only once for the process. Later instances that create a
			// different writer do not restart it.
			if (Logger.Logging == false)
			{
				Logger.StartLogging(mxEncryptedlwLogger);
			}
		}

		/// <summary>
		/// Gets the filename for the HIPAA encrypted logger
		/// </summary>
		/// <returns></returns>
		private string GetLogFileName()
		{
			string sFilename = string.Empty;

			try
			{
				// Walks the call stack from the innermost frame, and the first type name that
				// contains one of the keywords picks the file. A type such as
				// PDRProductListingImportQueue matches "Import" before any other keyword is
				// checked. When nothing matches, the common log is used.
				StackTrace oStackTracer = new StackTrace();
				StackFrame[] oFrames = oStackTracer.GetFrames();
				foreach (StackFrame oFrame in oFrames)
				{
					if (oFrame.GetMethod().DeclaringType.FullName.Contains("Import"))
					{
						sFilename = LOG_IMPORT;
						break;
					}
					else if (oFrame.GetMethod().DeclaringType.FullName.Contains("Export"))
					{
						sFilename = LOG_EXPORT;
						break;
					}
					else if (oFrame.GetMethod().DeclaringType.FullName.Contains("Escalation"))
					{
						sFilename = LOG_ESCALATION;
						break;
					}
					else if (oFrame.GetMethod().DeclaringType.FullName.Contains("DORREZO"))
					{
						sFilename = LOG_DORREZO;
						break;
					}
					else if (oFrame.GetMethod().DeclaringType.FullName.Contains("PharmacyDownload"))
					{
						sFilename = LOG_PHARMACY_DOWNLOAD;
						break;
					}
					else
					{
						sFilename = LOG_COMMON;
					}
				}
			}
			catch (Exception Ex)
			{
				CatchHandler(Ex, "GetLogFileName()");
			}

			return sFilename;
		}

		/// <summary>
		/// Gets the executing directory
		/// </summary>
		/// <returns></returns>
		private string GetCurrentDirectory()
		{
			return Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
		}

		/// <summary>
		/// Log trace levelevents
		/// </summary>
		/// <param name="Message">An encrypted string to be pushed into log</param>
		public void LogTrace(string Message)
		{
			try
			{
				// include only if trace logging is enabled
				// dont want to clutter logs with too many messags
				AssemblySettings s = new AssemblySettings();
				// Trace output is written only when the appSetting EnableTrace reads "true" in any
				// letter case. If the setting is missing or has any other value, nothing is
				// written, and no error is raised.
				if (s["EnableTrace"] != null && s["EnableTrace"].ToUpper() == "TRUE")
				{
					Logger.Trace(mxEncryptedlwLogger, Message);
				}
			}
			catch (Exception Ex)
			{
				CatchHandler(Ex, "LogTrace()");
			}
		}

		/// <summary>
		/// Log trace levelevents
		/// </summary>
		/// <param name="Message">An encrypted string to be pushed into log</param>
		public void LogTraceEncrypted(string Message)
		{
			try
			{
				// include only if trace logging is enabled
				// dont want to clutter logs with too many messags
				AssemblySettings s = new AssemblySettings();
				if (s["EnableTrace"] != null && s["EnableTrace"].ToUpper() == "TRUE")
				{
					Logger.Trace(mxEncryptedlwLogger, Message);
				}
			}
			catch (Exception Ex)
			{
				CatchHandler(Ex, "LogTraceEncrypted()");
			}
		}

		/// <summary>
		/// Log Informational level events
		/// </summary>
		/// <param name="Message">An Encrypted string to be pushed into log</param>
		public void LogInfo(string Message)
		{
			try
			{
				Logger.Info(mxEncryptedlwLogger, Message);
			}
			catch (Exception Ex)
			{
				CatchHandler(Ex, "LogInfo()");
			}
		}

		/// <summary>
		/// Log Warning level events
		/// </summary>
		/// <param name="Message">An Encrypted string to be pushed into log</param>
		public void LogWarning(string Message)
		{
			try
			{
				Logger.Warning(mxEncryptedlwLogger, Message);
			}
			catch (Exception Ex)
			{
				CatchHandler(Ex, "LogWarning()");
			}
		}

		/// <summary>
		/// Log Error Level events
		/// </summary>
		/// <param name="Message">An Encrypted String to be pushed into log</param>
		public void LogError(string Message)
		{
			try
			{
				Logger.Error(mxEncryptedlwLogger, Message);
			}
			catch (Exception Ex)
			{
				// The error logger itself failed, so report outside of it.
				Trace.WriteLine("LogError(): " + Ex.Message + " - " + Message);
			}
		}

		public void LogSQL(string Message)
		{
			try
			{
				Logger.SQL(mxEncryptedlwLogger, Message);
			}
			catch (Exception Ex)
			{
				CatchHandler(Ex, "LogSQL()");
			}
		}

		/// <summary>
		/// Gets the setting from the configuration file
		/// </summary>
		/// <param name="SettingKey">The key of the setting in the Configuration file to read</param>
		/// <param name="Default">A default to read if the value being read is empty</param>
		/// <returns>The value for the setting identified by SettingKey</returns>
		private string GetSetting(string SettingKey, string Default)
		{
			string sSetting = string.Empty;

			try
			{
				if (ConfigurationManager.AppSettings[SettingKey] != null)
				{
					sSetting = ConfigurationManager.AppSettings[SettingKey];
				}
				else
				{
					sSetting = Default;
				}
			}
			catch (Exception Ex)
			{
				CatchHandler(Ex, string.Format("GetSetting('{0}')", SettingKey));
			}

			return sSetting;
		}

		/// <summary>
		/// Returns the setting otherwise empty string if not found
		/// </summary>
		/// <param name="SettingKey">string, config file setting</param>
		/// <returns>string, config file setting value</returns>
		private string GetSetting(string SettingKey)
		{
			return GetSetting(SettingKey, string.Empty);
		}

		/// <summary>
		/// A central point of handling exceptions
		/// </summary>
		/// <param name="Ex">The exception being caught</param>
		/// <param name="Method">The method in which the exception took place</param>
		public void CatchHandler(Exception Ex, string Method)
		{
			string sMessage = string.Empty;
			if (Ex == null)
			{
				sMessage = Method + ": No Message";
			}
			else if (Ex.InnerException != null)
			{
				// Only the first inner exception's message is added, and deeper nesting is
				// dropped.
				sMessage = string.Format("{0}:\t{1} - {2}", Method, Ex.Message, Ex.InnerException.Message);
			}
			else
			{
				sMessage = string.Format("{0}:\t{1}", Method, Ex.Message);
			}
			LogError(sMessage);
		}

		/// <summary>
		/// A central point of handling Web method exceptions
		/// </summary>
		/// <param name="WEx">The web exception being caught</param>
		/// <param name="Method">The method in which the exception took place</param>
		public void WebExceptionCatchHandler(WebException WEx, string Method)
		{
			string sNewEx = string.Empty;
			// Statuses not listed here give an empty message. The original WebException is kept as
			// the inner exception, so its message still reaches the log.
			switch (WEx.Status)
			{
				case WebExceptionStatus.NameResolutionFailure: sNewEx = "Problems resolving WebService, please check Web Service URL"; break;
				case WebExceptionStatus.ConnectFailure: sNewEx = "Problems Connecting"; break;
				case WebExceptionStatus.ProtocolError: sNewEx = "Either Web Service was not found or access to the web service was denied, please ensure the web service is running at the specified server"; break;
				case WebExceptionStatus.SecureChannelFailure: sNewEx = "SSL Failure, please ensure SSL Setup and check Web Service URL"; break;
				case WebExceptionStatus.Timeout: sNewEx = "Call to Web Service Timed Out"; break;
			}

			CatchHandler(new Exception(sNewEx, WEx), Method);
		}

		#region IDisposable Members

		/// <summary>
		/// This disposes the writer only when no other instance still uses it.
		/// </summary>
		public void Dispose()
		{
			// dispose if logger has been created
			if (mxEncryptedlwLogger != null && !mbWriterReleased)
			{
				mbWriterReleased = true;
				bool bLastUser;
				lock (moWriterUsers)
				{
					int iUsers;
					moWriterUsers.TryGetValue(mxEncryptedlwLogger, out iUsers);
					bLastUser = iUsers <= 1;
					if (bLastUser)
					{
						moWriterUsers.Remove(mxEncryptedlwLogger);
					}
					else
					{
						moWriterUsers[mxEncryptedlwLogger] = iUsers - 1;
					}
				}
				if (bLastUser)
				{
					mxEncryptedlwLogger.Dispose();
				}
			}
		}

		#endregion IDisposable Members
	}
}

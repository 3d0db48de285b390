/*
 * Reports exceptions by writing them to a log file and showing a message box. The constructor that
 * takes a LogFile stores it in a static field, so every instance writes to that log.
 * HandleException opens the log, walks the whole inner-exception chain and writes each level, then
 * tells the user and closes the log. If any of these steps throws, it falls back to showing error
 * boxes.
 */
using System;
using System.Windows.Forms;

using GalraNo.Util;

namespace GalraNo.EMR.Dialogs.Documents
{
	public class ErrorHandler
	{
		/// <summary>
		/// Because this field is static, instances made with the default constructor also use a log
		/// set earlier by another instance.
		/// </summary>
		private static LogFile _logFile;

		public ErrorHandler()
		{
		}

		/// <summary>
		/// Constructor that accepts a logfile
		/// </summary>
		/// <param name="parmLogFile">The LogFile object</param>
		public ErrorHandler( LogFile parmLogFile )
		{
			_logFile = parmLogFile;

			_logFile.ReOpen();
			_logFile.Log( GlobalSettings.ApplicationTitle + " ErrorHandler Up and Running." );
			_logFile.Close();
		}

		/// <summary>
		/// Responsible for writing the error inforomation to the system log
		/// </summary>
		/// <param name="e">The Exception that has occured</param>
		/// <param name="preText">preText to be written at the beginning of the messages</param>
		/// <param name="iLevel">level of error</param>
		public void HandleException( Exception e, string preText, int iLevel )
		{
			try
			{
				// Setup
				Exception myE = e;
				Exception logMyE = e;
				string tabs = String.Empty;

				if( _logFile != null )
					_logFile.ReOpen();

				// For each inner level the prefix grows by "==>\t", so an exception wrapping one
				// inner exception logs the inner lines with one prefix. Without a log file the
				// loop is skipped.
				while( ( myE != null ) && ( _logFile != null ) )
				{
					logMyE = myE;

					if ( GlobalSettings.LogAllErrors )
					{
						_logFile.Log( tabs + "Exception: " + myE.Message );
						_logFile.Log( tabs + "Source: " + myE.Source );
						_logFile.Log( tabs + "Stack: " + myE.StackTrace );
					}

					OutputMessage ( tabs + "Exception: " + myE.Message );
					OutputMessage ( tabs + "Source: " + myE.Source );
					OutputMessage ( tabs + "Stack: " + myE.StackTrace );

					myE = myE.InnerException;
					tabs += "==>\t";
				}

				// An empty preText means no message box is shown.
				if( preText.Length != 0 )
				{
					OutputMessage( preText + "\n\nError: " + e.Message );
					// The box shows the innermost message found by the loop. Without a log file
					// that message is the original exception's.
					MessageBox.Show( preText + "\n\nError: " + logMyE.Message, GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information );
				}

				if( _logFile != null )
					_logFile.Close();
			}
			catch ( Exception ePrime )
			{
				// If logging or the first box fails, the log is closed and two error boxes are
				// shown: one with the original message and one with the message of the failure.
				if( _logFile != null )
					_logFile.Close();

				if( preText.Length != 0 )
				{
					OutputMessage( preText + "\n\nError: " + e.Message );
					MessageBox.Show( preText + "\n\nError: " + e.Message, GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error );
				}

				OutputMessage ( "ErrorHandler failed to process error completely:\n\nError " + ePrime.Message );
				MessageBox.Show( "ErrorHandler failed to process error completely:\n\nError " + ePrime.Message, GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error );
			}
		}

		private void OutputMessage ( string message )
		{
		}

		public void HandleException( Exception e, string preText )
		{
			HandleException ( e, preText, 255 );
		}

		public void ClearLog()
		{
			if( _logFile != null )
			{
				// The file is reopened here because the other methods close it after each use.
				_logFile.ReOpen();
				_logFile.Clear();
			}
		}
	}
}

/*
 * Holds a single ErrorHandler in static fields, writes exception chains to the log through Logger,
 * and shows them to the user. CreateInstance disposes any earlier instance first, and the
 * constructor stores the writer and file name and starts logging; Dispose stops logging and
 * releases the writer. Static HandleException does nothing until CreateInstance has run, and it
 * swallows any failure raised while handling. The instance method walks the chain of inner
 * exceptions, logging each one and gathering detail lines, then shows the innermost message.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Windows.Forms;

using GalraNo.Core.Logging;

namespace GalraNo.EMR.PatientEducation
{
	/// <summary>
	/// ErrorHandler handle all exceptions in production 
	/// Log all the errors into the log folder and logfile
	/// Displays store friendly error to the users
	/// </summary>
	internal class ErrorHandler : IDisposable
	{
		/// <summary>
		/// Static state is shared by the instance and cleared by Dispose.
		/// </summary>
		private static XLogWriter _textLogger = null;
		private static string _sFilename = string.Empty;
		private static ErrorHandler _errorHandler = null;

		public static ErrorHandler CreateInstance(XLogWriter parmLogFile, string sFilename)
		{
			// The previous logger is stopped before a new one starts.
			DisposeInstance();
			_errorHandler = new ErrorHandler(parmLogFile, sFilename);
			return _errorHandler;
		}

		public static void DisposeInstance()
		{
			if (_errorHandler != null)
				_errorHandler.Dispose();
			_errorHandler = null;
		}

		protected static ErrorHandler Instance
		{
			get { return _errorHandler; }
		}

		public static void HandleException(Exception e, string preText)
		{
			try
			{
				if (_errorHandler != null)
					_errorHandler.HandleException(e, preText, 255);
			}
			catch(Exception ex)
			{
				// The failure is discarded so that reporting an error never throws to the caller.
				ex.ToString();
			}
		}

		#region "Constructor/Destructor"
		protected ErrorHandler()
		{
		}

		protected ErrorHandler(XLogWriter parmLogFile, string sFilename)
		{
			// logger
			_textLogger = parmLogFile;
			_sFilename = sFilename;
			Logger.StartLogging(_textLogger);
		}

		public void Dispose()
		{
			// A second Dispose returns here because the writer is already null.
			if(_textLogger == null)
				return;
			Logger.StopLogging();
			_textLogger.Dispose();
			_textLogger = null;
			_sFilename = string.Empty;
		}
		#endregion

		#region "Internal methods for handling exceptions"
		public void HandleException(Exception e, string preText, int iLevel)
		{
			// Read before the try so the catch below can also use it.
			string formName = (Form.ActiveForm == null) ? string.Empty : Form.ActiveForm.Text;
			try
			{
				// get current highest exception
				Exception curException = e;

				// get deepest exception
				Exception deepException = e;

				// message list
				ArrayList messageList = new ArrayList();

				// main message
				Logger.Error("===============================================================================================");
				
				// in case this is an nested exception
				string preSpace = string.Empty;

				// With an outer exception and one inner exception, this runs twice and adds ten
				// detail lines; the inner exception's log lines are prefixed with one "==>\t", and
				// deepException ends as the inner exception.
				while (curException != null)
				{
					messageList.Add("============================================================");
					messageList.Add("Exception: " + curException.Message);
					// A null TargetSite throws here, and the outer catch then shows a plain
					// message box.
					messageList.Add("Assembly:  " + curException.TargetSite.Module.FullyQualifiedName +
						" - (" + curException.TargetSite.Module.Assembly.ToString() + ")");
					messageList.Add("Class:     " + curException.TargetSite.ReflectedType.FullName);
					messageList.Add("Method:    " + curException.TargetSite.Name);

					// set new deep exception
					deepException = curException;

					Logger.Error(preSpace + "Assembly:   " + curException.TargetSite.Module.FullyQualifiedName + 
						" - (" + curException.TargetSite.Module.Assembly.ToString() + ")");
					Logger.Error(preSpace + "Class:      " + curException.TargetSite.ReflectedType.FullName);
					Logger.Error(preSpace + "Method:     " + curException.TargetSite.Name);
					Logger.Error(preSpace + "Exception:  " + curException.Message);
					Logger.Error(preSpace + "Stack:      " + curException.StackTrace);

					// next exception
					curException = curException.InnerException;
					preSpace += "==>\t";
				}

				//------------------------------------------------
				// Pop message box for non system stability errors
				//------------------------------------------------
				if (preText.Length != 0)
				{
					try
					{
						// The details flag is true once any exception has been walked, since each
						// adds five lines.
						ErrorMessageBox.Show(deepException.Message, formName + " Error",
							preText, messageList.Count > 1, (string[])messageList.ToArray(
							typeof(string)), _sFilename);
					}
					catch (Exception)
					{
						// If the detail box fails, a plain box still shows the context and the
						// innermost message.
						MessageBox.Show(preText + "\n\nError: " + deepException.Message,
							formName, MessageBoxButtons.OK, MessageBoxIcon.Information);
					}
				}
				return;
			}
			catch (Exception ex)
			{
				ex.ToString();
				// With an empty preText, the normal path only logs; this fallback still shows a
				// box naming the handler's own failure.
				if (preText.Length != 0)
				{
					MessageBox.Show(preText + "\n\nError: " + e.Message, formName,
						MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
				else
				{
					MessageBox.Show("ErrorHandler failed to process error completely:\n\nError " + 
						ex.Message, formName, MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
			}
		}

		public void ClearLog()
		{
		}

		#endregion
	}
}

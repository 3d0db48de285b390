/*
 * Sets up the shared Logger with a text log writer and reports exceptions by logging each
 * exception in the inner-exception chain, showing a dialog when the caller gives non-empty text.
 * One instance is kept in a static field; CreateInstance disposes any earlier instance before
 * building a new one. The constructor starts logging, and Dispose stops it and drops the writer.
 * The static HandleException passes work to that instance with level 255 and swallows anything
 * thrown, so it does nothing before CreateInstance or after DisposeInstance.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using GalraNo.Core.Logging;

namespace GalraNo.iFX.Utilities.LogViewer.Common {
	public class ErrorHandler:IDisposable {
		#region singleton handling
		/// <summary>
		/// The writer and file name are static, so building any instance replaces them for all
		/// instances, and Dispose clears both.
		/// </summary>
		private static TextLogWriter _textLogger = null;
		private static string _sFilename = String.Empty;
		private static ErrorHandler _errorHandler = null;

		/// <summary>
        /// Set up the Logging server to log ALL exceptions.
		/// </summary>
		public static ErrorHandler CreateInstance(TextLogWriter parmLogFile, string sFilename) {
			//reinitialize singleton instance
			DisposeInstance();
			_errorHandler = new ErrorHandler(parmLogFile, sFilename);
			return _errorHandler;
		}

		/// <summary>
		/// When no instance exists, this only resets the field, so CreateInstance can call it on
		/// first use.
		/// </summary>
		public static void DisposeInstance() {
			if(_errorHandler != null) 
				_errorHandler.Dispose();
			_errorHandler = null;
		}

		protected static ErrorHandler Instance {
			get {
				return _errorHandler;
			}
		}
		#endregion //~singleton handling

#pragma warning disable 1591
		/// <summary>
		/// Any failure inside the handler is caught here, so callers in catch blocks never get a
		/// second exception from reporting.
		/// </summary>
		public static void HandleException(Exception e, string preText) {
			try {
				if(_errorHandler != null)
					_errorHandler.HandleException(e, preText, 255);
			}catch(Exception ex) {
				//don't allow the error handler to propogate an error
				ex.ToString();
			}
		}

		protected ErrorHandler(){}

		/// <summary>
		/// Logging starts as soon as the instance is built, and stays on until Dispose calls
		/// StopLogging.
		/// </summary>
		protected ErrorHandler(TextLogWriter parmLogFile, string sFilename) {
			_textLogger = parmLogFile;
			_sFilename = sFilename;
			Logger.StartLogging(_textLogger);
		}

		public void Dispose() {
			// The writer is nulled below, so a second Dispose call returns here without stopping
			// logging twice.
			if(_textLogger == null)
				return;
			Logger.StopLogging();
            _textLogger.Dispose();
			_textLogger = null;
			_sFilename = String.Empty;
		}

		public void HandleException(Exception e, string preText, int iLevel) {
			string sActiveForm = (Form.ActiveForm == null) ? String.Empty : Form.ActiveForm.Text;
			Exception topException;
			Exception innerException = topException = e;
			// The prefix grows by one arrow and tab per nesting level, so the first inner
			// exception's log lines start with one arrow and the next one with two.
			string removeme = string.Empty;
			ArrayList displayList = new ArrayList();

			try {
                Logger.Error("===============================================================================================");
				// Each pass logs one exception and then moves to its InnerException, so the loop
				// ends after the innermost exception.
				while(innerException != null) {
					displayList.Add("============================================================");
					displayList.Add("Exception: " + innerException.Message);
                    // If TargetSite is null, as for an exception that was never thrown, reading it
                    // throws and control goes to the outer catch.
                    displayList.Add("Assembly:  " + innerException.TargetSite.Module.FullyQualifiedName + " - (" + innerException.TargetSite.Module.Assembly.ToString() + ")");
                    displayList.Add("Class:     " + innerException.TargetSite.ReflectedType.FullName);
                    displayList.Add("Method:    " + innerException.TargetSite.Name);
					// When the loop ends this holds the innermost exception, and its message is
					// the one shown in the dialog.
					topException = innerException;

					Logger.Error(removeme + "Assembly:   " + innerException.TargetSite.Module.FullyQualifiedName + " - (" + innerException.TargetSite.Module.Assembly.ToString() + ")");
					Logger.Error(removeme + "Class:      " + innerException.TargetSite.ReflectedType.FullName);
					Logger.Error(removeme + "Method:     " + innerException.TargetSite.Name);
					Logger.Error(removeme + "Exception:  " + innerException.Message);
					Logger.Error(removeme + "Stack:      " + innerException.StackTrace);

					innerException = innerException.InnerException;
					removeme+="==>\t";
				}

				// An empty preText logs the exception without showing any dialog.
				if(preText.Length != 0) {
                    try {
                        ErrorMessageBox.Show(topException.Message, sActiveForm + " Error", preText, displayList.Count > 1, (string[])displayList.ToArray(typeof(string)), _sFilename);
                    } catch (Exception) {
                        // If the custom dialog fails, a plain message box still shows preText and
                        // the innermost message.
                        MessageBox.Show(preText + "\n\nError: " + topException.Message, sActiveForm, MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }

				}
			}catch(Exception e2) {
				//the error handler has failed... stop processing... notify the user
				e2.ToString();
				if(preText.Length != 0) {
					// The outer failure path reports the exception that was passed in, not the one
					// that broke the handler.
					MessageBox.Show(preText + "\n\nError: " + e.Message, sActiveForm, MessageBoxButtons.OK, MessageBoxIcon.Error);
				}else { //neither the exception has a message, nor does ErrorHandler have the pre-exception text
					MessageBox.Show("ErrorHandler failed to process error completely:\n\nError " + e2.Message, sActiveForm, MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
			}
		}

		public void ClearLog() {}
#pragma warning restore 1591 
	}
}

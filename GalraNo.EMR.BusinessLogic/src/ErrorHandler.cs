/*
 * Keeps one shared handler that writes exception chains to a log writer and shows them to the
 * user. CreateInstance disposes any earlier instance before building a new one. The static
 * HandleException passes level 255 to that instance, or shows ErrorMessageBox directly when no
 * instance exists. The instance method walks the InnerException chain, logging each level under a
 * growing indent and collecting lines for the dialog, and falls back to a plain MessageBox when
 * the dialog fails. The file name is static, so the constructor sets it and Dispose clears it for
 * the static path as well.
 */
using System;
using System.Windows.Forms;
using System.Collections;

using GalraNo.Core.Logging;
using GalraNo.EMR.PatientEducation;

using GalraNo.EMR.Cache;
using GalraNo.EMR.Security;


namespace GalraNo.EMR.BusinessLogic
{
	public class ErrorHandler : IDisposable
	{
		XLogWriter _textLogger = null;
		static string _sFilename = string.Empty;
		/// <summary>
		/// Case-sensitive substrings that CheckExceptionDetail looks for with Contains in each
		/// message of an exception chain.
		/// </summary>
		static string[] FaltalErrors = { "A transport-level error",
											"TCP",
											"current state is closed",
											"server was not found" };

		static public ErrorHandler CreateInstance(XLogWriter parmLogFile, string sFilename)
		{
			// Disposing first releases the old instance's log writer and blanks the static file
			// name, which the new constructor then sets again.
			ErrorHandler.DisposeInstance();
			_errorHandler = new ErrorHandler(parmLogFile, sFilename);
			return _errorHandler;
		}

		static public void DisposeInstance()
		{
			if (_errorHandler != null)
			{
				 _errorHandler.Dispose();
			}
			_errorHandler = null;
		}

		static protected ErrorHandler Instance
		{
			get {return _errorHandler;}
		}

		static public void HandleException(Exception e, string preText)
		{
			try
			{
				if (_errorHandler != null)
					_errorHandler.HandleException(e, preText, 255);
				else
					ErrorMessageBox.Show(e.Message, preText, preText, false, null, _sFilename);
			}
			catch (Exception ex)
			{
				// Swallows any failure while reporting, so a caller never gets an exception back
				// from this method.
				string err = ex.ToString(); // so visual studio won't caught(ex) in debug
			}
		}

		/// <summary>
		/// Checks each level of the chain in turn, e.g. an outer message with no match whose inner
		/// message contains "TCP" returns true on the second call; a null or empty message stops
		/// the walk with false, even if a deeper exception would match.
		/// </summary>
		static private bool CheckExceptionDetail(System.Exception Ex)
		{
			if ((Ex == null) || string.IsNullOrEmpty(Ex.Message))
			{
				return false;
			}
			
			if (FaltalErrors == null)
			{
				return false;
			}
			
			for (int i = 0; i < FaltalErrors.Length; i++)
			{
				if (Ex.Message.Contains(FaltalErrors[i]))
				{
					return true;
				}
			}

			if (Ex.InnerException == null)
			{
				return false;
			}

			return CheckExceptionDetail(Ex.InnerException);
        }

		static private ErrorHandler _errorHandler = null;

		protected ErrorHandler()
		{

		}
		protected ErrorHandler(XLogWriter parmLogFile, string sFilename)
		{
			_textLogger = parmLogFile;
			// This field is static, so it also changes what the static HandleException passes when
			// no instance exists.
			_sFilename = sFilename;
		}

		/// <summary>
		/// Disposes the log writer handed to the constructor, so that writer must not be used after
		/// the handler is disposed.
		/// </summary>
		public void Dispose() 
		{
			if (_textLogger != null)
			{
				_textLogger.Dispose();
				_textLogger = null;
			}
			_sFilename = string.Empty;
		}

		public void HandleException (Exception e, String preText, Int32 iLevel)
		{
			// Read before the try so both catch paths can still use the window title.
			string sAppDescription = (null == Form.ActiveForm ? String.Empty : Form.ActiveForm.Text);
			try
			{
				//Message to user
				Exception eTemp = e;
				// After the loop eX holds the innermost exception, and its message is the one
				// shown in the dialog.
				Exception eX = e;

				String sIndent = String.Empty;
				ArrayList aMyStackTrace = new ArrayList();

				Logger.Error(_textLogger, "===============================================================================================");
				// Reads TargetSite on every level; an exception that has none makes these lines
				// throw, which is handled by the outer catch.
				while (eTemp != null)
				{
					aMyStackTrace.Add("============================================================");
					aMyStackTrace.Add("Exception: " + eTemp.Message);
					aMyStackTrace.Add("Assembly:  " + eTemp.TargetSite.Module.FullyQualifiedName + " - (" + eTemp.TargetSite.Module.Assembly.ToString() + ")");
					aMyStackTrace.Add("Class:     " + eTemp.TargetSite.ReflectedType.FullName);
					aMyStackTrace.Add("Method:    " + eTemp.TargetSite.Name);
					
					eX = eTemp;

					Logger.Error(_textLogger, sIndent + "Assembly:   " + eTemp.TargetSite.Module.FullyQualifiedName + " - (" + eTemp.TargetSite.Module.Assembly.ToString() + ")");
					Logger.Error(_textLogger, sIndent + "Class:      " + eTemp.TargetSite.ReflectedType.FullName);
					Logger.Error(_textLogger, sIndent + "Method:     " + eTemp.TargetSite.Name);
					Logger.Error(_textLogger, sIndent + "Exception:  " + eTemp.Message);
					Logger.Error(_textLogger, sIndent + "Stack:      " + eTemp.StackTrace);
					
					eTemp = eTemp.InnerException;
					// The indent grows by one marker per level, so the second inner exception is
					// logged with the marker twice.
					sIndent += "==>\t";
				}

				// An empty preText means log only, with no dialog.
				if (preText.Length != 0)
				{
					try
					{
						// Each level adds five lines, so the details flag is true whenever e is
						// not null.
						ErrorMessageBox.Show(eX.Message, sAppDescription + " Error", 
												preText, (aMyStackTrace.Count > 1), 
												(String[])aMyStackTrace.ToArray(typeof(String)),
												_sFilename);
					}
					catch ( Exception )
					{
						// clear error handler
						MessageBox.Show(preText + "\n\nError: " + eX.Message, sAppDescription, 
											MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					}
				}
			}
			catch (Exception ex) // sometimes this throws
			{
				string err = ex.ToString(); // so visual studio won't caught(ex) in debug
				if (preText.Length != 0)
				{
					// This fallback shows the outermost exception's message, unlike the dialog
					// path, which shows the innermost.
					MessageBox.Show(preText + "\n\nError: " + e.Message, sAppDescription, 
						MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
				else
				{
					MessageBox.Show("ErrorHandler failed to process error completely:\n\nError " + ex.Message, sAppDescription, 
						MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
			}
		}

		public void ClearLog()
		{
		}
	}
}

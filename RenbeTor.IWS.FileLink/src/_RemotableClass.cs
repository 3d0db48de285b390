/*
 * Produces output files for a test, either from MDWClass test events or from remoting clients: an
 * image printed through a TIF or PDF printer, an XML serialization of the test, and a TFL file,
 * all placed in one configured folder under a name built from preferences. Test events and the two
 * WriteSelectedFiles methods set the three bCreate flags from preferences and run PrintImageProc,
 * on a new thread or on the caller's thread. PrintImageProc claims the single output slot held by
 * m_FileLinkCreatingOutput, raises the started event, and either starts an IPrintImage job or goes
 * straight to IPrintImage_OnFinished. That handler, or IPrintImage_OnFailed, then moves or writes
 * the files, raises the completed or error event, runs an optional program on the file list and
 * clears the per-run state held in instance fields, so only one run may be active at a time.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Threading;
using System.Xml;
using System.Xml.Serialization;
using System.Diagnostics;
using System.Reflection;
using System.IO;
using System.Drawing.Printing;
using System.Security.AccessControl;
using System.Security.Principal;
using Microsoft.Win32;
using RenbeTor.IWS.CPWS.Serialization;
using Cctfl;
using CcBase;
using CCMDW;
using CcRecollect;
using CcAbp;
using SpiroRevisited;

namespace RenbeTor.IWS.FileLink
{	
	[Serializable]
    [ComVisible(false)]
	partial class _RemotableClass : MarshalByRefObject
	{
		#region Utility Constants

		/// <summary>
		/// Event log that LogException writes to; the event source is registered under it the first
		/// time it is missing.
		/// </summary>
		private const string APPLICATION_LOGNAME = "Application";

		/// <summary>
		/// Win32 sharing-violation code, compared with the low 16 bits of an exception's HRESULT
		/// that HRESULT_CODE masks off; for example 0x80070020 &amp; 0xFFFF gives 0x20.
		/// </summary>
		private const int ERROR_SHARING_VIOLATION = 0x20;
		private const int HRESULT_CODE            = 0xFFFF;
		/// <summary>
		/// Pause, in milliseconds, before retrying a file move that failed with a sharing
		/// violation.
		/// </summary>
		private const int NAP                     = 500;

		#endregion
		
		/// <summary>
		/// Backing delegates for the three remoted events; each raiser takes a snapshot of the
		/// invocation list and drops any listener whose call throws.
		/// </summary>
		private _InternalOnFileWriteStartedRemoteHandler		_OnFileWriteStarted;
		private _InternalOnFileWriteErrorRemoteHandler			_OnFileWriteError;
		private _InternalOnFileWriteCompletedRemoteHandler		_OnFileWriteCompleted;

		#region OnFileWriteStarted Event Handling

		public event _InternalOnFileWriteStartedRemoteHandler InternalOnFileWriteStarted
		{
			// Synchronized locks on this instance, so concurrent subscribe and unsubscribe calls
			// are serialized.
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				_OnFileWriteStarted += value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				_OnFileWriteStarted -= value;
			}
		}

		#endregion

		#region OnFileWriteError Event Handling

		public event _InternalOnFileWriteErrorRemoteHandler InternalOnFileWriteErrorRemote
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				_OnFileWriteError += value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				_OnFileWriteError -= value;
			}
		}

		#endregion

		#region OnFileWriteCompleted Event Handling

		public event _InternalOnFileWriteCompletedRemoteHandler InternalOnFileWriteCompletedRemote
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				_OnFileWriteCompleted += value;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				_OnFileWriteCompleted -= value;
			}
		}
		#endregion
				
		#region Private Members
		
		/// <summary>
		/// Preferences are reloaded from this object at every trigger, so settings changes apply to
		/// the next run without a restart.
		/// </summary>
		private Configuration			m_Configuration					= new Configuration();
		private static MDWClass			m_MDWClass						= null;
		private readonly string			m_TIFPrinterName				= string.Empty;
		private readonly string			m_TIFPrinterScriptFile			= string.Empty;
		private readonly string			m_PDFPrinterName				= string.Empty;
		private readonly string			m_XmlTransformFileName			= string.Empty;
		private readonly string			m_XmlFileExtension				= string.Empty;
		/// <summary>
		/// Default used when the registry has no JobStartTimeout; the value is handed to
		/// IPrintImage.WriteImage.
		/// </summary>
		private readonly int			m_JobStartTimeout				= 3000;		
		/// <summary>
		/// Stays zero unless the registry sets it; zero selects the printer-class constructors that
		/// take no delay argument.
		/// </summary>
		private readonly int			m_FinishTimerProcDelay;
		/// <summary>
		/// Default printer recorded at the start of each run; whichever handler ends the run
		/// restores it and then empties it so it is restored only once.
		/// </summary>
		private string					m_OriginalDefaultPrinter		= string.Empty;
		/// <summary>
		/// Output folder and base file name are set by PrintImageProc, used by
		/// IPrintImage_OnFinished, WriteXML and WriteTFL, and emptied when the run ends.
		/// </summary>
		private string					m_FileOutputDirectory			= string.Empty;
		private string					m_FormattedFileName				= string.Empty;
		/// <summary>
		/// Event log source name, set to the executing assembly's name; stays empty if reading the
		/// name fails.
		/// </summary>
		private static string			source							= string.Empty;

		private ManualResetEvent		m_FileLinkCreatingOutput;		// owned by thread working on output file
		/// <summary>
		/// Grows by one entry for each file written; the final array goes to completed listeners
		/// and to the run-after program.
		/// </summary>
		private string[]				m_FileList;						// owned by m_FileLinkCreatingOutput thread		
		private object					m_MDW;							// constructor, _RemotableClass finalizer
		private static IPrintImage		m_IPrintImage;					// PrintImage(), IPrintImage_OnFinished(), IPrintImage_OnFailed(), 

		// MDWClass COM event handler delegates
		private CCMDW._ApplicationEvents_OnNewInterpretationEventHandler	m_delegateOnNewInterpretation;
		private CCMDW._ApplicationEvents_OnNewTestEventHandler			m_delegateOnNewTest;
		private CCMDW._ApplicationEvents_OnQuitEventHandler				m_delegateOnQuit;
		private CCMDW._ApplicationEvents_OnUpdateTestEventHandler			m_delegateOnUpdateTest;
		private CCMDW._ApplicationEvents_OnSelectPatientEventHandler		m_delegateOnSelectPatient;
		private CCMDW._ApplicationEvents_OnSelectTestEventHandler			m_delegateOnSelectTest;

		/// <summary>
		/// Output selections for the current run; set by the triggering method and reset to false
		/// by both end-of-run handlers.
		/// </summary>
		private bool					bCreateImage;
		private bool					bCreateXml;
		private bool					bCreateTfl;

		#endregion

		#region Public Methods

		public _RemotableClass()
		{
			RegistryKey RegKey = null;

			// Created signaled, meaning idle. FileWriteStarted resets it, and FileWriteCompleted
			// or FileWriteError (except for a busy report) sets it again. PrintImageProc tests it with WaitOne(0), so a
			// second request never blocks and is reported as busy instead.
			m_FileLinkCreatingOutput = new ManualResetEvent(true);
								
			#region EventSource for LogException

			try
			{
				source = Assembly.GetExecutingAssembly().GetName().Name;
			}
			catch (Exception) { }
			#endregion

			// Resource strings give the defaults; each registry value read below overrides one of
			// them only when present and readable.
			m_TIFPrinterName = RenbeTor.IWS.FileLink.Properties.Resources.TIFPrinterName;
			m_PDFPrinterName = RenbeTor.IWS.FileLink.Properties.Resources.PDFPrinterName;
			m_XmlFileExtension = RenbeTor.IWS.FileLink.Properties.Resources.XMLFileExtension;

			#region Read FileLink Preferences from the Registry

			// If the key is missing, OpenSubKey returns null, GetValue throws, and the catch keeps
			// the default; each value sits in its own try so one bad value leaves the others
			// unaffected.
			try
			{
				RegKey = Registry.LocalMachine.OpenSubKey(RenbeTor.IWS.FileLink.Properties.Resources.PreferencesSubKey);
				m_TIFPrinterName = Convert.ToString(RegKey.GetValue("TIFPrinterName", m_TIFPrinterName));
			}
			catch (Exception) { }

			try
			{
				RegKey = Registry.LocalMachine.OpenSubKey(RenbeTor.IWS.FileLink.Properties.Resources.PreferencesSubKey);
				m_PDFPrinterName = Convert.ToString(RegKey.GetValue("PDFPrinterName", m_PDFPrinterName));
			}
			catch (Exception) { }

			try
			{
				RegKey = Registry.LocalMachine.OpenSubKey(RenbeTor.IWS.FileLink.Properties.Resources.PreferencesSubKey);
				m_TIFPrinterScriptFile = Convert.ToString(RegKey.GetValue("TIFPrinterScriptFile", m_TIFPrinterScriptFile));
			}
			catch (Exception) { }

			try
			{
				RegKey = Registry.LocalMachine.OpenSubKey(RenbeTor.IWS.FileLink.Properties.Resources.PreferencesSubKey);
				m_XmlTransformFileName = Convert.ToString(RegKey.GetValue("XMLTransformFileName", m_XmlTransformFileName));
			}
			catch (Exception) { }

			try
			{
				RegKey = Registry.LocalMachine.OpenSubKey(RenbeTor.IWS.FileLink.Properties.Resources.PreferencesSubKey);
				// Leading dots and surrounding spaces are removed, so ".xml " becomes "xml"; an
				// empty result makes WriteXML write a file without an extension.
				m_XmlFileExtension = Convert.ToString(RegKey.GetValue("XMLFileExtension", m_XmlFileExtension)).TrimStart('.').Trim();
			}
			catch (Exception) { }

			try
			{
				RegKey = Registry.LocalMachine.OpenSubKey(RenbeTor.IWS.FileLink.Properties.Resources.PreferencesSubKey);
				// A value that Convert.ToInt32 cannot convert throws and leaves the default of
				// 3000 in place.
				m_JobStartTimeout = Convert.ToInt32(RegKey.GetValue("JobStartTimeout", m_JobStartTimeout));
			}
			catch (Exception) { }

			try
			{
				RegKey = Registry.LocalMachine.OpenSubKey(RenbeTor.IWS.FileLink.Properties.Resources.PreferencesSubKey);
				m_FinishTimerProcDelay = Convert.ToInt32(RegKey.GetValue("FinishTimerProcDelay", m_FinishTimerProcDelay));
			}
			catch (Exception) { }
				
			#endregion

			// Called last, after all preferences are read, since event handlers hooked by the
			// connection can start a run at any time.
			MDWConnect();
		}
		
		/// <summary>
		/// Releases the COM reference if MDWRelease has not already done so; both paths null the
		/// field so it is released once.
		/// </summary>
		~_RemotableClass()
		{
			if (m_MDW != null)
			{
				Marshal.ReleaseComObject(m_MDW);
				m_MDW = null;
			}
		}

		public override object InitializeLifetimeService()
		{
			// Return null to obtain a lease for the object that has no expiration.
			return null;
		}

		#endregion


		/// <summary>
		/// Detaches the six handlers before releasing the COM object, so no event reaches this
		/// instance after the release; the static m_MDWClass is cleared last.
		/// </summary>
		private void MDWRelease()
		{
			if(m_MDWClass != null)
			{
				m_MDWClass.OnQuit				-= m_delegateOnQuit;
				m_MDWClass.OnSelectPatient		-= m_delegateOnSelectPatient;
				m_MDWClass.OnSelectTest			-= m_delegateOnSelectTest;
				m_MDWClass.OnNewInterpretation	-= m_delegateOnNewInterpretation;
				m_MDWClass.OnNewTest			-= m_delegateOnNewTest;
				m_MDWClass.OnUpdateTest			-= m_delegateOnUpdateTest;
			}

			if (m_MDW != null)
			{
				Marshal.ReleaseComObject(m_MDW);
				m_MDW = null;
			}

			m_MDWClass = null;
		}

		#region Public Method(s)

		/// <summary>
		/// Requests every format enabled for any of the three triggers; the flags are only ever set
		/// true here and are cleared by the end-of-run handlers. Runs PrintImageProc on the
		/// caller's thread, so image printing starts before this returns.
		/// </summary>
		public void WriteSelectedFiles()
		{
			ITest Test = m_MDWClass.CurrentTest();
			m_Configuration.LoadPreferences();
						
			if (m_Configuration.Preferences.EXTInterpAdded || m_Configuration.Preferences.EXTTestRecorded || m_Configuration.Preferences.EXTTestUpdated)
			{
				bCreateImage = true;
			}

			if (m_Configuration.Preferences.XMLInterpAdded || m_Configuration.Preferences.XMLTestRecorded || m_Configuration.Preferences.XMLTestUpdated)
			{
				bCreateXml = true;
			}

			if (m_Configuration.Preferences.TFLInterpAdded || m_Configuration.Preferences.TFLTestRecorded || m_Configuration.Preferences.TFLTestUpdated)
			{
				bCreateTfl = true;
			}

			if (bCreateImage || bCreateXml || bCreateTfl)
			{
				PrintImageProc(Test);
			}
			else
			{
				// An exact ApplicationException, so listeners are called through the retry-capable
				// branch of FileWriteError, which also signals the output slot idle.
				FileWriteError(new FailedEventArgs(new ApplicationException("No file formats have been selected")));
			}
		}

		/// <summary>
		/// Selects the named test in MDWClass first, because WriteSelectedFiles works on
		/// MDWClass.CurrentTest rather than on a passed test.
		/// </summary>
		public void WriteSelectedFilesEx(string Test)
		{
			if (m_MDWClass.TestExists(Test))
			{
				m_MDWClass.SelectTest(Test);

				WriteSelectedFiles();
			}
			else
			{
				FileWriteError(new FailedEventArgs(new ApplicationException("Test does not exist")));
			}
		}

		#endregion
		
		#region Private Method(s)

		/// <summary>
		/// Lets the MDWClass event handlers return immediately while output is produced on the
		/// worker thread.
		/// </summary>
		private void PrintImage(ITest Test)
		{
			#region Overview Notes

			/*
				This method simply calls PrintImageProc() in a new thread.
			 */

			#endregion

			Thread Thread = new Thread(new ParameterizedThreadStart(PrintImageProc));

			Thread.Start(Test);
		}

		private void PrintImageProc(object Test)
		{
			try
			{
				#region Overview Notes

				/*
					This method writes an image to a file.

					This method:
					 - Initializes IPrintImage accordingly
					 
					This method uses:
					 - Configuration.Preferences.EXTFileExtension
					   - This variable determines what type of IPrintImage to create
				 */

				#endregion
				
				bool Busy;
				// Holding the lock makes the idle test and the Reset one step, so of two callers
				// arriving together only the first sees the event signaled and claims the run.
				lock (m_FileLinkCreatingOutput)
				{
					Busy = !m_FileLinkCreatingOutput.WaitOne(0);
					if (!Busy)
					{
						m_FileLinkCreatingOutput.Reset();
					}
				}

				// The busy path leaves the event unsignaled, because FileWriteError skips Set for
				// FileLinkBusyException and the running job still owns the slot.
				if (Busy)
				{
					// this provides filelink clients an opportunity to receive a filelink busy notification
					FileWriteError(new FailedEventArgs(new FileLinkBusyException("Busy - File Link output is already in progress")));
					
					// do not COMException here - it dirties the wrapper
					return;
				}

				FileWriteStarted();
				// Fresh list for this run; files are appended as each one is placed in the output
				// folder.
				m_FileList = new string[] { };
								
				// With no default printer the field stays empty, and the end-of-run handlers then
				// skip restoring it.
				m_OriginalDefaultPrinter = new RenbeTor.Printing.PrintManager().PrinterName ?? string.Empty;

				// Get the destination folder of all output images and resolve any environment variables in the path.
				m_FileOutputDirectory = Environment.ExpandEnvironmentVariables(m_Configuration.Preferences.FileOutputDirectory);
				
				// Generate the destination file name; this may require additionall parsing
				m_FormattedFileName = FileNameFormatter.GetFileNameForTest(m_Configuration.Preferences, Test as ITest);

				// Rejects null, empty and whitespace-only names alike.
				if (string.IsNullOrEmpty(m_FormattedFileName) || m_FormattedFileName.Trim().Length == 0)
				{
					throw new ApplicationException("Invalid file name - the 'File Format Pattern' setting is invalid");
				}

				if (!Directory.Exists(m_FileOutputDirectory))
				{
					Directory.CreateDirectory(m_FileOutputDirectory);
				}
				
				if (m_FormattedFileName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0)
				{
					throw new ApplicationException("Invalid file name - check the 'Patient Last Name' for invalid file name characters");
				}

				// The image branch checks MDWClass.CurrentTest rather than the passed test; when
				// that is null or no image is wanted, no print job starts.
				if (m_MDWClass.CurrentTest() != null && bCreateImage)
				{
					// ToUpper lets "pdf" or "Tif" match; any other extension throws
					// ArgumentException, which ends the run through IPrintImage_OnFailed.
					switch (m_Configuration.Preferences.EXTFileExtension.ToUpper())
					{
						case "TIF":
							// test TIF printer exists
							if (!PrinterExists(m_TIFPrinterName))
							{
								throw new ApplicationException(string.Format("TIF printing is not enabled, please verify that the {0} printer exists and is configured properly", m_TIFPrinterName));
							}
							// if no ESC finish function specified, don't start the timer
							if (m_FinishTimerProcDelay == 0)
							{
								m_IPrintImage = new PrintTIFImage(Test as ITest, m_TIFPrinterName, m_TIFPrinterScriptFile);
							}
							else
							{
								m_IPrintImage = new PrintTIFImage(Test as ITest, m_TIFPrinterName, m_TIFPrinterScriptFile, m_FinishTimerProcDelay);
							}							
							break;

						case "PDF":
							// test PDF printer exists
							if (!PrinterExists(m_PDFPrinterName))
							{
								throw new ApplicationException(string.Format("PDF printing is not enabled, please verify that the {0} printer exists and is configured properly", m_PDFPrinterName));
							}
							// if no ESC finish function specified, don't start the timer
							if (m_FinishTimerProcDelay == 0)
							{
								m_IPrintImage = new PrintPDFImage(Test as ITest, m_PDFPrinterName);
							}
							else
							{
								m_IPrintImage = new PrintPDFImage(Test as ITest, m_PDFPrinterName, m_FinishTimerProcDelay);
							}
							break;

						default:
							throw new ArgumentException("Unknown file extension");
					}
												
					// Handlers are attached before WriteImage starts the job; PrintImageRelease
					// detaches them and disposes the job when the run ends.
					m_IPrintImage.OnFinished	+= new OnFinishedEventHandler(IPrintImage_OnFinished);
					m_IPrintImage.OnFailed		+= new OnFailedEventHandler(IPrintImage_OnFailed);
					m_IPrintImage.WriteImage(m_JobStartTimeout);
				}
				else
				{
					// An empty file name makes IPrintImage_OnFinished skip the image move and go
					// straight to XML and TFL output.
					IPrintImage_OnFinished(this, new FinishedEventArgs(Test, string.Empty));
				}
			}
			catch (Exception e)
			{				
				// Every exception raised above, including the file-name and printer checks, ends
				// the run through the failure handler.
				IPrintImage_OnFailed(this, new FailedEventArgs(e));
			}
		}

		#region IPrintImage Event Handling

		/// <summary>
		/// Runs when the image job finishes, or directly when no image is wanted; e.FileName is the
		/// file the job produced, empty when there is none.
		/// </summary>
		private void IPrintImage_OnFinished(object sender, FinishedEventArgs e)
		{
			string FilePath = string.Empty;
			m_FileList = new string[] { };
			
			try 
			{
				if (!string.IsNullOrEmpty(e.FileName))
				{
					try
					{
						// reset the default printer
						if (!string.IsNullOrEmpty(m_OriginalDefaultPrinter))
						{
							RenbeTor.Printing.PrintManager Pm = new RenbeTor.Printing.PrintManager();
							Pm.PrinterName = m_OriginalDefaultPrinter;
							Pm.SetDefault();
							m_OriginalDefaultPrinter = string.Empty;
						}
					}
					catch { }

					// For folder "C:\Out", name "T1" and extension "pdf" this gives
					// "C:\Out\T1.pdf"; the extension keeps the case stored in preferences.
					FilePath = string.Format("{0}\\{1}.{2}", m_FileOutputDirectory, m_FormattedFileName, m_Configuration.Preferences.EXTFileExtension);
					// Any earlier file is deleted first, since FileInfo.MoveTo throws when the
					// destination already exists.
					if (System.IO.File.Exists(FilePath))
					{
						System.IO.File.Delete(FilePath);
					}

					bool bMoveSucceeded = false;

					do
					{
						try
						{
							FileInfo TSFile = new FileInfo(e.FileName);
							// Access rules are read before the move, while the file is still at
							// the path where the job created it.
							FileSecurity fs = TSFile.GetAccessControl(AccessControlSections.Access);
							TSFile.MoveTo(FilePath);
							
							try
							{
								// Removes the captured rules for every account listed and writes
								// the emptied set back to the moved file; any failure here is
								// ignored and the move still counts as done.
								AuthorizationRuleCollection acl = fs.GetAccessRules(true, true, typeof(NTAccount));
								
								foreach (AuthorizationRule ace in acl)
								{
									fs.PurgeAccessRules(ace.IdentityReference);
								}
								
								TSFile.SetAccessControl(fs);
							}
							catch { }

							bMoveSucceeded = true;
						}
                        catch (FileNotFoundException FNFException)
						{
							// A missing source file means the print job produced no output, so
							// this ends the run instead of retrying.
							throw new Exception("No output was created - please check the print settings for this module", FNFException);
						}
						catch (Exception Ex)
						{
							// Example: a file still held open by the printer fails with HRESULT
							// 0x80070020, whose low 16 bits equal 0x20, so the loop sleeps NAP ms
							// and tries again with no retry limit; any other error ends the run.
							int HResult = Marshal.GetHRForException(Ex) & HRESULT_CODE;

							if (HResult == ERROR_SHARING_VIOLATION)
							{
								Thread.Sleep(NAP);
								continue;
							}
							throw new Exception("Unable to move the image to the output folder: " + Ex.Message);
						}
					} while (!bMoveSucceeded);

					Array.Resize<string>(ref m_FileList, m_FileList.Length + 1);
					m_FileList[m_FileList.GetUpperBound(0)] = FilePath;
				}

				if (bCreateXml)
				{
					// FilePath is still empty when no image was produced, and is passed on to the
					// serializer as the image file name.
					WriteXML((ITest)e.Test, FilePath);
				}

				if (bCreateTfl)
				{
					WriteTFL((ITest)e.Test);
				}

				// Reached only after all selected outputs succeed; an XmlException from WriteXML
				// or a COMException from WriteTFL goes to the catch and raises the error event
				// instead.
				FileWriteCompleted();
			}
			catch (Exception Exception)
			{
				FileWriteError(new FailedEventArgs(Exception));
			}
			finally
			{
				// Runs on success and failure alike: the run-after program receives whichever
				// files were written so far, and the per-run fields and the print job are cleared
				// for the next run.
				DemonSpawnedApp(m_FileList);
				m_FileOutputDirectory = string.Empty;
				m_FormattedFileName = string.Empty;
				bCreateImage = false;
				bCreateXml = false;
				bCreateTfl = false;
				PrintImageRelease();
			}
		}

		private void IPrintImage_OnFailed(object sender, FailedEventArgs e)
		{			
			try
			{
				// reset the default printer
				if (!string.IsNullOrEmpty(m_OriginalDefaultPrinter))
				{
					RenbeTor.Printing.PrintManager Pm = new RenbeTor.Printing.PrintManager();
					Pm.PrinterName = m_OriginalDefaultPrinter;
					Pm.SetDefault();
					m_OriginalDefaultPrinter = string.Empty;
				}
			}
			catch { }

			// Raises the error event before the cleanup below; FileWriteError also signals the
			// output slot idle here, since a failure is never a busy report.
			FileWriteError(e);
			DemonSpawnedApp(m_FileList);
			m_FileOutputDirectory = string.Empty;
			m_FormattedFileName = string.Empty;
			bCreateImage = false;
			bCreateXml = false;
			bCreateTfl = false;
			PrintImageRelease();
		}

		#endregion

		/// <summary>
		/// Unhooks before Dispose so a late OnFinished or OnFailed from the disposed job cannot
		/// reach this instance; a second call does nothing because the field is then null.
		/// </summary>
		private void PrintImageRelease()
		{
			if (m_IPrintImage != null)
			{
				m_IPrintImage.OnFinished -= IPrintImage_OnFinished;
				m_IPrintImage.OnFailed -= IPrintImage_OnFailed;
				m_IPrintImage.Dispose();
				m_IPrintImage = null;
			}
		}

		/// <summary>
		/// Any exception while looking up the printer counts as not found.
		/// </summary>
		private bool PrinterExists(string PrinterName)
		{
			bool TIFPrinterExists = false;

			try
			{
				RenbeTor.Printing.PrintManager Pm = new RenbeTor.Printing.PrintManager();
				Pm.PrinterName = PrinterName;
				TIFPrinterExists = ((PrinterSettings)Pm).IsValid;
			}
			catch { }

			return TIFPrinterExists;
		}

		#region Events Functions

		/// <summary>
		/// The Reset repeats the one in PrintImageProc; the slot is already claimed when this runs.
		/// </summary>
		private void FileWriteStarted()
        {
			m_FileLinkCreatingOutput.Reset();

			if (_OnFileWriteStarted != null)
			{
				Delegate[] listeners = null;
				try
				{
					// Removing a listener below changes the field but not this snapshot, so the
					// loop still visits every original listener once.
					listeners = _OnFileWriteStarted.GetInvocationList();
				}
				catch (MemberAccessException e)
				{
					// The client does not have permission to view the members of the listener
					throw e;
				}
				if (null != listeners)
				{
					_InternalOnFileWriteStartedRemoteHandler del = null;
					
					lock (listeners.SyncRoot)
					{
						foreach (Delegate listener in listeners)
						{
							try
							{
								del = listener as _InternalOnFileWriteStartedRemoteHandler;								
								del();
							}
							catch
							{
								// client is no longer connected to remote service, remove client's callback
								_OnFileWriteStarted -= del;
							}
						}
					}
				}
			}        
		}

		private void FileWriteCompleted()
        {
			if (_OnFileWriteCompleted != null)
			{
				Delegate[] listeners = null;
				try
				{
					listeners = _OnFileWriteCompleted.GetInvocationList();
				}
				catch (MemberAccessException e)
				{
					// The client does not have permission to view the members of the listener
					throw e;
				}
				if (null != listeners)
				{
					_InternalOnFileWriteCompletedRemoteHandler del = null;
					
					lock (listeners.SyncRoot)
					{
						foreach (Delegate listener in listeners)
						{
							try
							{
								del = listener as _InternalOnFileWriteCompletedRemoteHandler;								
								del(m_FileList);
							}
							catch
							{
								// client is no longer connected to remote service, remove client's callback
								_OnFileWriteCompleted -= del;
							}
						}
					}
				}
			}
			// The slot is signaled only after all listeners are called, so a new run cannot start
			// while completion is being reported.
			m_FileLinkCreatingOutput.Set();
		}

        private void FileWriteError(FailedEventArgs e)
		{
			bool RetryRequested = false;
			
			// Matches only the exact ApplicationException type; subclasses and all other
			// exceptions take the second branch. Both branches call listeners the same way and
			// differ only in whether a MemberAccessException while reading the list is rethrown or
			// ignored.
			if (e.Exception.GetType().Equals(typeof(ApplicationException)))
			{
				#region Invoke Retry Capable Error Event
				
				if (_OnFileWriteError != null)
				{
					Delegate[] listeners = null;
					try
					{
						listeners = _OnFileWriteError.GetInvocationList();
					}
					catch (MemberAccessException ex)
					{
						// The client does not have permission to view the members of the listener
						throw ex;
					}
					if (null != listeners)
					{
						_InternalOnFileWriteErrorRemoteHandler del = null;
					
						lock (listeners.SyncRoot)
						{
							foreach (Delegate listener in listeners)
							{
								try
								{
									del = listener as _InternalOnFileWriteErrorRemoteHandler;								
									// The listener gets the HRESULT that Marshal.GetHRForException
									// maps from the exception, plus its message.
									del(Marshal.GetHRForException(e.Exception), e.Exception.Message, ref RetryRequested);
								}
								catch
								{
									// client is no longer connected to remote service, remove client's callback
									_OnFileWriteError -= del;
								}
							}
						}
					}				
				}
				#endregion
			}
			else
			{
				#region Invoke Simple Error Event
				
				if (_OnFileWriteError != null)
				{
					Delegate[] listeners = null;
					try
					{
						listeners = _OnFileWriteError.GetInvocationList();
					}
					catch (MemberAccessException) { }
					if (null != listeners)
					{
						_InternalOnFileWriteErrorRemoteHandler del = null;
					
						lock (listeners.SyncRoot)
						{
							foreach (Delegate listener in listeners)
							{
								try
								{
									del = listener as _InternalOnFileWriteErrorRemoteHandler;								
									del(Marshal.GetHRForException(e.Exception), e.Exception.Message, ref RetryRequested);
								}
								catch
								{
									// client is no longer connected to remote service, remove client's callback
									_OnFileWriteError -= del;
								}
							}
						}
					}
				}
				#endregion
			}

						
			try
			{
				// Logging is best effort; a failure to reach the event log never stops the error
				// report.
				LogException(e.Exception);
			}
			catch { }												
			
			// A busy report must not signal idle, or the run in progress would lose its claim on
			// the slot.
			if (!(e.Exception is FileLinkBusyException))
			{
				m_FileLinkCreatingOutput.Set();
			}
		}

		#endregion

		/// <summary>
		/// Saves the TFL file in the TEMP folder, moves it next to the image, and appends its path
		/// to m_FileList; every failure leaves as a COMException whose message ends in "
		/// (WriteTFL)".
		/// </summary>
		private void WriteTFL(ITest Test)
		{
			TFLFileFormatClass TFL = null;

			#region Overview Notes

			/*
				This method creates a TFL file.

			 */

			#endregion

			try
			{
				IPatient	Patient			= Test.Patient;
				string	PatientNumber	= Patient.Number;

				IPersistent2 p = (IPersistent2)Test;
				string TestNumber = p.GetIdAsString();
				
				string TempPath = Environment.GetEnvironmentVariable("TEMP");
				// A random name in TEMP keeps concurrent or earlier temporary files from
				// colliding.
				string TFLTempFilePathName = TempPath + "\\" + Path.GetRandomFileName();
              
				try
				{
					// Create the TFL file in the TEMP directory
					TFL = new TFLFileFormatClass();
					TFL.Save(TFLTempFilePathName, PatientNumber, TestNumber);
				}
				catch
				{
					// Any save failure is reported as the TFL option missing; the outer catch then
					// rewraps this message as a COMException.
					throw new ApplicationException("TFL creation is not enabled - please verify that the TFL option was installed");
				}
						
				if (File.Exists(m_FileOutputDirectory + "\\" + m_FormattedFileName + ".tfl"))
				{
					File.Delete(m_FileOutputDirectory + "\\" + m_FormattedFileName + ".tfl");						
				}

				// move the secured file out of the TEMP folder
				FileInfo TSFile = new FileInfo(TFLTempFilePathName);
				FileSecurity fs= TSFile.GetAccessControl(AccessControlSections.Access);
				TSFile.MoveTo(m_FileOutputDirectory + @"\" + m_FormattedFileName + ".tfl");

				// remove the file security
				try
				{
					AuthorizationRuleCollection acl = fs.GetAccessRules(true, true, typeof(NTAccount));
					foreach (AuthorizationRule ace in acl)
					{
						fs.PurgeAccessRules(ace.IdentityReference);
					}
					TSFile.SetAccessControl(fs);
				}
				catch { }

				Array.Resize<string>(ref m_FileList, m_FileList.Length + 1);
				m_FileList[m_FileList.GetUpperBound(0)] = m_FileOutputDirectory + @"\" + m_FormattedFileName + ".tfl";
			}
			catch (Exception e)
			{
				// The COMException reaches IPrintImage_OnFinished's catch and, not being an
				// ApplicationException, takes the simple branch of FileWriteError.
				throw new COMException(e.Message + " (WriteTFL)");
			}
			finally
			{
				TFL = null;
			}
		}

		/// <summary>
		/// Serializes the patient, test, current user and image file name into a TEMP file,
		/// optionally applies the XSLT from the registry, then moves the result to the output
		/// folder and appends it to m_FileList.
		/// </summary>
		private void WriteXML(ITest Test, string EXTFileName)
		{
			#region Overview Notes

			/*
				This method Serializes the Test object using CPWSSerializer.

				This method uses:
				 - Test
				   - to extract the PatientClass wrapper class instance that is a
					 parameter of the CPWSSerializer constructor.
			 */

			#endregion

			StreamWriter		Writer			= null;
			string				TempFilePathName= string.Empty;
            CPWSSerializer		s				= null;
			string				XmlFileName		= string.Empty;
			string				TempPath		= string.Empty;
			
			bool Serialized = false;

			try
			{
				// The image uses the same folder and base name with a TIF or PDF extension, so
				// these XML extensions would overwrite or collide with it.
				if (string.Compare(m_XmlFileExtension, "TIF", true) == 0 ||
					string.Compare(m_XmlFileExtension, "PDF", true) == 0)
				{
					throw new Exception("Incorrect XML file extension specified in the registry. Values of 'PDF' and 'TIF' are not allowed");
				}

				if (string.IsNullOrEmpty(m_XmlFileExtension))
				{
					XmlFileName = m_FileOutputDirectory + "\\" + m_FormattedFileName;
				}
				else
				{
					XmlFileName = m_FileOutputDirectory + "\\" + m_FormattedFileName + "." + m_XmlFileExtension;
				}

				// Serialize the test object passed as a parameter.
                IPatient NativePatient = Test.Patient;
				// CPWSSerializer takes the typed PatientClass and UserClass wrappers, so the COM
				// interfaces are rewrapped as those classes.
				PatientClass Patient							= (PatientClass)Marshal.CreateWrapperOfType(NativePatient, typeof(PatientClass));
				UserClass PatientUser							= (UserClass)Marshal.CreateWrapperOfType(m_MDWClass.CurrentUser, typeof(UserClass));

				s = new CPWSSerializer(
					Patient,
					Test,
					PatientUser,
					EXTFileName);

				#region Create an XmlSerializer and serialize the object
				
				TempPath = Environment.GetEnvironmentVariable("TEMP");
				TempFilePathName = TempPath + "\\" + Path.GetRandomFileName();
				Writer = new StreamWriter(TempFilePathName);

				XmlSerializer x = new XmlSerializer(typeof(CPWSSerializer));
				x.Serialize(Writer, s);
				Serialized = true;
				
				#endregion
			}
			catch (Exception ex)
			{
				// Errors before or during serialization leave Serialized false, so the finally
				// block below skips the transform and the move.
				throw new XmlException(ex.Message + " (WriteXML)");
			}
			finally
			{
				// The serializer is disposed and the writer closed before the transform and move,
				// so the temp file is complete and no longer held open.
				if (s != null)
				{
					s.Dispose();
				}
				if (Writer != null)
				{
					Writer.Close();
				}
				
				// Process XmlTransformFile if one exists
				if (Serialized && File.Exists(TempFilePathName))
				{										
					// test to see if User wants Xml processed by a .XLST file
					if (!string.IsNullOrEmpty(m_XmlTransformFileName))
					{
						// The transform writes beside the temp file; File.Replace then puts the
						// transformed result in the temp file's place without a backup copy.
						string XFRMFile = TempFilePathName + ".xfrmd";
						try
						{
							// string TransformXML(string XmlInput, string XmlTransform, string XmlOutput)
							XmlTransformer.TransformXML(TempFilePathName, m_XmlTransformFileName, XFRMFile);

							// swap the transform filename to make it look how the customer expects it in the end						
							File.Replace(XFRMFile, TempFilePathName, null);
						}
						catch (Exception ex)
						{
							// Thrown from the finally block, this ends WriteXML with the transform
							// error, and the file is not moved to the output folder.
							throw new XmlException(ex.Message + " (WriteXML)");
						}
					}

					if (File.Exists(XmlFileName))
					{
						File.Delete(XmlFileName);
					}

					#region Remove File Security

					// Same move-then-strip-rules steps as the image and TFL files; failures in the
					// rule removal are ignored.
					FileInfo TSFile = new FileInfo(TempFilePathName);
					FileSecurity fs = TSFile.GetAccessControl(AccessControlSections.Access);

					TSFile.MoveTo(XmlFileName);
					
					try
					{
						AuthorizationRuleCollection acl = fs.GetAccessRules(true, true, typeof(NTAccount));

						foreach (AuthorizationRule ace in acl)
						{
							fs.PurgeAccessRules(ace.IdentityReference);
						}
						TSFile.SetAccessControl(fs);
					}
					catch { }
					#endregion

					Array.Resize<string>(ref m_FileList, m_FileList.Length + 1);
					m_FileList[m_FileList.GetUpperBound(0)] = XmlFileName;
				}
			}
		}

		/// <summary>
		/// Runs the program named by RunAfterProgram under the Extensions subkey, passing each
		/// output file as a quoted argument; with no such value nothing is started.
		/// </summary>
		private void DemonSpawnedApp(string[] FileList)
		{			
			RegistryKey RegKey = null;
			string RunAfterProgram = string.Empty;
			string args = string.Empty;

			try
			{
				RegKey = Registry.LocalMachine.OpenSubKey(RenbeTor.IWS.FileLink.Properties.Resources.PreferencesSubKey
					+ "\\Extensions");
				if (RegKey != null)
				{
					RunAfterProgram =
						Convert.ToString(RegKey.GetValue("RunAfterProgram", string.Empty));
				}
			}
			catch (Exception) { }

			if (!string.IsNullOrEmpty(RunAfterProgram))
			{
				try
				{
					// Example: files "C:\Out\T1.pdf" and "C:\Out\T1.xml" give the arguments
					// "C:\Out\T1.pdf" "C:\Out\T1.xml", each quoted so paths with spaces stay
					// whole.
					foreach (string File in FileList)
					{
						args += "\"" + File + "\" ";
					}
					// Also runs when the list is empty, then with no arguments; a start failure is
					// only logged.
					Process.Start(RunAfterProgram, args.Trim());
				}
				catch (Exception Ex)
				{
					try
					{
						LogException(Ex);
					}
					catch { }
				}
			}
		}

		private void LogException(object ExceptionObject)
		{
			// Registers the source under the Application log the first time it is missing, since
			// WriteEntry needs a registered source.
			if (!EventLog.SourceExists(source))
			{
				EventLog.CreateEventSource(source, APPLICATION_LOGNAME);
			}

			EventLog Log = new EventLog();

			Log.Source = source;

			Exception e = ExceptionObject as Exception;

			if (e != null)
			{
				#region Log as Exception

				string Message = string.Format(
					"Exception = {0}\r\nMessage = {1}\r\nFullText = {2}",
					e.GetType(),
					e.Message,
					e.ToString());

				// The event ID is the HRESULT cut to its low 16 bits; for 0x80070020 the entry
				// gets ID 32.
				Log.WriteEntry(Message , EventLogEntryType.Error, (ushort)Marshal.GetHRForException(e));

				#endregion
			}
			else
			{
				#region Log as anything else

				string Message = string.Format(
					"Exception = {0}\r\nFullText = {2}",
					ExceptionObject.GetType(),
					ExceptionObject.ToString());

				Log.WriteEntry(Message, EventLogEntryType.Error);

				#endregion
			}
		}

		/// <summary>
		/// Reports whether a test is still being recorded: ABP and Recollect tests by their own
		/// InProcess flag, spirometry tests when they have no efforts yet; null and every other
		/// test type count as complete.
		/// </summary>
		private bool InProcess(ITest Test)
		{
			if (Test != null)
			{
				switch (Test.TestType)
				{
					case TestType.CCAbp:
						IABP iABP = Test as IABP;
	
						if ((iABP != null) && iABP.InProcess)
						{
							return true;
						}
						break;

					case TestType.CCRecollect:
						IRecollect iRecollect = Test as IRecollect;
	
						if ((iRecollect != null) && iRecollect.InProcess)
						{
							return true;
						}
						break;

					case TestType.CCSpiro:
						ISpiro iSpiro = Test as ISpiro;

						if((iSpiro!=null) && ((IEfforts)iSpiro.Efforts).Count==0)
						{
							return true;
						}
						break;
				}
			}

			return false;
		}

		#region Event Functions
		
		/// <summary>
		/// Assigns the flags outright from the test-recorded preferences, replacing whatever the
		/// previous trigger set.
		/// </summary>
		private void MDW_OnNewTest(ITest Test)
        {
            // Tests that are still in process are skipped; output is written once they are complete.
            if (Test == null) return;
            if (InProcess(Test)) return;

            m_Configuration.LoadPreferences();

            bCreateImage = m_Configuration.Preferences.EXTTestRecorded;
            bCreateXml = m_Configuration.Preferences.XMLTestRecorded;
            bCreateTfl = m_Configuration.Preferences.TFLTestRecorded;

            if (bCreateImage || bCreateXml || bCreateTfl)
            {
                PrintImage(Test);
            }
		}

		private void MDW_OnUpdateTest(ITest Test)
        {
            // read comments in MDW_OnNewTest
            if (Test == null) return;
            if (InProcess(Test)) return;

            m_Configuration.LoadPreferences();

			bCreateImage = m_Configuration.Preferences.EXTTestUpdated;
			bCreateXml = m_Configuration.Preferences.XMLTestUpdated;
			bCreateTfl = m_Configuration.Preferences.TFLTestUpdated;

			if (bCreateImage || bCreateXml || bCreateTfl)
			{
				PrintImage(Test);
			}
		}		
		
		/// <summary>
		/// Unlike the test events this one has no InProcess check, so an interpretation added to an
		/// unfinished test still produces output.
		/// </summary>
		private void MDW_OnNewInterpretation(ITest Test)
		{
			if (Test == null) return;

			m_Configuration.LoadPreferences();

			bCreateImage = m_Configuration.Preferences.EXTInterpAdded;
			bCreateXml = m_Configuration.Preferences.XMLInterpAdded;
			bCreateTfl = m_Configuration.Preferences.TFLInterpAdded;

			if (bCreateImage || bCreateXml || bCreateTfl)
			{
				PrintImage(Test);
			}
		}
		
		/// <summary>
		/// Restores the default printer and releases the print job before dropping the MDWClass
		/// connection and its event handlers.
		/// </summary>
		private void MDW_OnQuit()
		{
			try
			{
				if (!string.IsNullOrEmpty(m_OriginalDefaultPrinter))
				{
					RenbeTor.Printing.PrintManager Pm = new RenbeTor.Printing.PrintManager();
					Pm.PrinterName = m_OriginalDefaultPrinter;
					Pm.SetDefault();
					m_OriginalDefaultPrinter = string.Empty;
				}
			}
			catch { }

			PrintImageRelease();
			MDWRelease();
		}

		#endregion
		
		#endregion
	}

    /// <summary>
    /// Carries the test and the produced image file name to IPrintImage_OnFinished; an empty
    /// FileName means no image is to be moved.
    /// </summary>
    [ComVisible(false)]
    class FinishedEventArgs : EventArgs
	{
		private object		test;
		private string		fileName;
		
		public object Test
		{
			get
			{
				return test;
			}
			set
			{
				test = value;
			}
		}
		
		public string FileName
		{
			get
			{
				return fileName;
			}
			set
			{
				fileName = value;
			}
		}

		public FinishedEventArgs(object Test, string FileName)
		{
			test		= Test;
			fileName	= FileName;
		}
	}

    /// <summary>
    /// Wraps the exception that ended a run; FileWriteError picks its listener branch from this
    /// exception's exact type.
    /// </summary>
    [ComVisible(false)]
    class FailedEventArgs : EventArgs
    {
        private Exception   exception;
        
        public FailedEventArgs(Exception Exception)
        {
            exception = Exception;
        }
        
        public Exception Exception
        {
            get
            {
                return exception;
            }
            set
            {
                exception = value;
            }
        }
    }

    /// <summary>
    /// Win32Exception with code 170, ERROR_BUSY; being no ApplicationException it takes the simple
    /// branch of FileWriteError, which also leaves the output slot unsignaled for it.
    /// </summary>
    class FileLinkBusyException : System.ComponentModel.Win32Exception
    {
        private const int ERROR_BUSY = 170;

        public FileLinkBusyException()
            : base(ERROR_BUSY)
        {
        }
        
        public FileLinkBusyException(string message)
            : base(ERROR_BUSY, message)
        {
        }
    }
}

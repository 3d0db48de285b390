/*
 * Runs a batch job, limited to a daily time window, that turns pending PHR requests into backfill
 * documents and records the outcome of each request. HandleMessageProcessing takes a static guard
 * so only one run proceeds at a time, loads the enabled practices and a batch of requests, and
 * then runs GeneratePHR over the batch in parallel. Each GeneratePHR call borrows one
 * NGRosettaProxy from a pool whose busy flags are guarded by a lock. Depending on the configured
 * parallelism level, results are either saved directly or handed to three bounded pipes, and each
 * pipe is drained by one long-running consumer task. After the last batch, queued save tasks are
 * awaited, the pipes are closed, the consumers are awaited, and Cleanup disposes the pipes and
 * engines.
 */
using System;
using System.Runtime.Remoting;
using System.ServiceModel;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Plugins;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Objects;
using GalraNo.GaldaRel.PHR;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.CommServiceObjs;
using System.Threading;
using GalraNo.Core;
using GalraNo.GaldaRel.Interfaces;
using System.Threading.Tasks;
using System.Collections.Generic;
using System.Collections.Concurrent;
using System.Configuration;
using System.Text;
using GalraNo.GaldaRel.FootHold;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Practice.IHS;
using System.Linq;
using System.Diagnostics;
using GalraNo.GaldaRel.Contracts.ContractHelpers;


namespace GalraNo.GaldaRel.Plugins
{
	/// <summary>
	/// Attributes link the processor to GaldaRelPhrBackFillConfig as its configuration class and
	/// look up its displayed name, description and category by resource key.
	/// </summary>
	[GlobalizedName("NamePHRBackFill", typeof(GaldaRelPhrBackFillConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[GlobalizedDescription("DescriptionPHRBackFill", typeof(GaldaRelPhrBackFillConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelPhrBackFillConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[QueueProcessorConfigClass(typeof(GaldaRelPhrBackFillConfig))]
	public class GaldaRelPhrBackFillProcessor : QueueProcessorBase<GaldaRelPhrBackFillConfig>
	{
		/// <summary>
		/// Marks unobserved task exceptions as observed so they cannot end the process. The tasks
		/// started from GeneratePHR are never awaited. Creating an event source needs
		/// administrative rights, so writing the log entry can fail and is then skipped.
		/// </summary>
		private static void TaskScheduler_UnobservedTaskException(object sender, UnobservedTaskExceptionEventArgs e)
		{
			// Suppressing as thrown by Task sequencing in HandleMessageProcessing().
			e.SetObserved();
			string logSource = "ZENDAVO Bulk Upload";
			try
			{
				using (EventLog eventLog = new EventLog())
				{
					// When the source is missing, it is registered with the same string as both
					// source and log name.
					if (!EventLog.SourceExists(logSource))
					{
						EventLog.CreateEventSource(logSource, logSource);
					}
					eventLog.Source = logSource;
					eventLog.EnableRaisingEvents = true;
					eventLog.WriteEntry("Exception occured in TaskScheduler_UnobservedTaskException: " + e.Exception.Message);
					eventLog.Close();
				}
			}
			catch { }
		}

		/// <summary>
		/// Used as the ObjectId of the processing note saved after each batch, so every batch
		/// report of this processor is attached to the same object id.
		/// </summary>
		public const String ProcessorNoteId = "7FA8B8F1-9048-4A28-BEF6-C577F94274A9";
		/// <summary>
		/// CreateExportRecords sets this value on requests that got no document.
		/// FetchExportMessages saves objects carrying this value but skips their Export call.
		/// </summary>
		private const String RestrIndicatorStr = "noexport";

		// Rosetta engines and proxies
		private NGRosettaProxy[] m_Proxys = null;
		/// <summary>
		/// Runs parallel to m_Proxys: true means the engine at that index is lent out.
		/// GetFreeEngine and ReleaseEngine read and write it only under m_EngineLock.
		/// </summary>
		private bool[]			 m_ProxyFlags = null;

		// blocking collections (in-memory pipes)
		private BlockingCollection<NGWebObject>					  m_ExportPipe = null;
		/// <summary>
		/// Success audits go to m_AuditPipe and failed ones to m_FailedAuditPipe, so each consumer
		/// writes rows with one fixed status.
		/// </summary>
		private BlockingCollection<ExportAuditKeyValues>		  m_AuditPipe = null;
		private BlockingCollection<ExportAuditKeyValues>		  m_FailedAuditPipe = null;

		// save tasks started from GeneratePHR
		private readonly ConcurrentQueue<Task> m_SaveTasks = new ConcurrentQueue<Task>();
				
		/// <summary>
		/// Filled from the first connection that Initializeprocess sees while m_RosettaDir is still
		/// empty. m_DBName becomes the prefix of every engine's database name.
		/// </summary>
		private string m_RosettaDir = String.Empty;
		private string m_DBName = String.Empty;

		// Allowed run time
		private TimeSpan m_StartTime;
		/// <summary>
		/// The daily run window, held as times of day. IsInTimeInterval reads both and also handles
		/// windows that cross midnight.
		/// </summary>
		private TimeSpan m_EndTime;

		/// <summary>
		/// Static, so the single-run guard in HandleMessageProcessing covers every instance in the
		/// process, not only this one.
		/// </summary>
		private static object m_Lock = new object();
		private static object m_EngineLock = new object();
		private static bool m_IsProcessing = false;
		private GlobalOptionsConfig m_GlobalOptions = null;
		/// <summary>
		/// Chooses how GeneratePHR saves its results. A value of 2 queues CreateExportRecords on a
		/// task, 1 queues CreateAndSaveExportMsgs on a task, and any other value saves inline. The
		/// field stays 0 when the app setting is missing or cannot be parsed.
		/// </summary>
		private readonly int m_ParallelismLevel;

		static GaldaRelPhrBackFillProcessor()
		{
			// Subscribes once per process, before any instance can start tasks.
			TaskScheduler.UnobservedTaskException += new EventHandler<UnobservedTaskExceptionEventArgs>(TaskScheduler_UnobservedTaskException);
		}

		public GaldaRelPhrBackFillProcessor(OdbcDataSource dsn, string instanceName) : base(dsn, new GaldaRelPhrBackFillConfig(dsn, instanceName))
		{
			Logger.Trace("GaldaRelPhrBackFillProcessor: Object created");

			// Load errors are ignored. m_GlobalOptions then stays null, and ResetRosettaEngines
			// falls back to its defaults.
			try 
			{
				m_GlobalOptions = new GlobalOptionsConfig(dsn, "DEFAULT");
				m_GlobalOptions.LoadSettings();
			}
			catch { } 

			m_StartTime = Config.StartTime;
			m_EndTime  = Config.EndTime;

			try
			{
				// For example, the setting "2" gives level 2. A non-numeric value makes
				// Convert.ToInt32 throw, which is logged and leaves the level at 0.
				string parallelismSetting = ConfigurationManager.AppSettings["BacklogParallelismLevel"];
				if (!string.IsNullOrEmpty(parallelismSetting))
				{
					m_ParallelismLevel = Convert.ToInt32(parallelismSetting);
				}
				Logger.Info(m_LogWriter, "Selected level of parallelism = " + m_ParallelismLevel.ToString());
			}
			catch (Exception e)
			{
				Logger.Info(m_LogWriter, "Failed to initialize m_ParallelismLevel, error: " + e.Message);
			}
		}

	
		/// <summary>
		/// Returns SUCCESS on every path that does not throw, including when another run holds the
		/// guard or when the window is closed. Failures within a batch are logged rather than
		/// returned.
		/// </summary>
		protected override string HandleMessageProcessing()
		{
			StringBuilder report = new StringBuilder();
			Task[] proc = null;
			ParallelOptions opts = new ParallelOptions();
			// The same ThreadNumber sizes the engine pool in Initializeprocess, so at most that
			// many loop bodies compete for that many engines.
			opts.MaxDegreeOfParallelism = Config.ThreadNumber;

			// The check and the set happen under one lock, so two overlapping calls cannot both
			// start. The finally block clears the flag.
			lock (m_Lock)
			{
				if (m_IsProcessing)
				{
					Logger.Info(m_LogWriter, "Another instance of processor is running. Exiting...");
					return MessageStatuses.SUCCESS;
				}
				else
				{
					m_IsProcessing = true;
				}
			}

			try
			{
				Logger.Trace(m_LogWriter, "GaldaRelPhrBackFillProcessor: In HandleMessageProcessing()");
				string rosVers = "";
				string exceptionMsgStr = "";
				string dbname = string.Empty;
				string[] enabledPractices = null;
				if (IsInTimeInterval())
				{
					Console.WriteLine("Start loading initial requests list: " + DateTime.Now.ToString());

					// Loop through all unprocessed PHR requests that we can get
					// Generate a document for individual request
					PHRRequestExtendedCollection allreqs = null;

					using (ClientDatabaseConnection cdb = GetDBConnection())
					{
						// rosVers is kept so the engines can be rebuilt for the same version after
						// each batch.
						rosVers = cdb.Version.VersionNumber;
						// GetPHRPractices returns null when no practice has PHRV2 enabled, and
						// that null is passed to the request collection as is.
						enabledPractices = GetPHRPractices(cdb);
						allreqs = new PHRRequestExtendedCollection(cdb, Config.MaxRecordsPerCycle, enabledPractices);
						// Pipes, engines and consumer tasks are set up only when the first batch
						// has items. Otherwise proc stays null, which skips the pipe shutdown
						// after the loop.
						if (allreqs.Count > 0)
							proc = Initializeprocess(cdb);
					}
					Logger.Trace(m_LogWriter, "Finished loading initial requests list: " + DateTime.Now.ToString() + ", loaded " + allreqs.Count + " items.");

					// The body runs at least once, even for an empty first batch. In that case it
					// only appends a report line and resets the engines, and the loop condition
					// then ends the loop.
					do
					{
						report.AppendFormat("Starting generation of {0} documents at {1}\r\n", allreqs.Count.ToString(), DateTime.Now.ToString("MM/dd/yyyy hh:mm tt"));
						try
						{
							if (allreqs.Count > 0)
							{
								Console.WriteLine("Started invoking requests: " + DateTime.Now.ToString());
								Logger.Trace(m_LogWriter, "Started invoking requests: " + DateTime.Now.ToString());

								Stopwatch stopWatch = new Stopwatch();
								stopWatch.Start();

								// Each request runs GeneratePHR. If the window closes, GeneratePHR
								// calls Break, and requests at higher indexes in the batch are not
								// started.
								ParallelLoopResult results = Parallel.ForEach(allreqs, opts, GeneratePHR);
										

								string formatElapsed = string.Empty;
								try
								{ 
									TimeSpan ts = stopWatch.Elapsed;
									// Formats the time as hh:mm:ss plus hundredths. For example, 1
									// min 5.237 s gives 00:01:05.23.
									formatElapsed = String.Format("{0:00}:{1:00}:{2:00}.{3:00}", ts.Hours, ts.Minutes, ts.Seconds, ts.Milliseconds / 10);
									stopWatch.Stop();
									Logger.Trace(m_LogWriter, "Finished invoking requests: " + DateTime.Now.ToString() + ", RunTime: " + formatElapsed);
								}
								catch { }

								try
								{
									long loopResult = (results.LowestBreakIteration != null) ? results.LowestBreakIteration.Value : allreqs.Count;
									using (ClientDatabaseConnection cdb = GetDBConnection())
									{
											// The report for this batch holds only its start line.
											// It is saved as a processing note and then cleared so
											// the next batch starts a fresh report.
											GaldaRelObjectNote anote = new GaldaRelObjectNote();
											anote.ObjectId = ProcessorNoteId;
											anote.Text = report.ToString();
											anote.Type = GaldaRelObjectNoteTypes.ProcessingNote;
											anote.Save(cdb, m_ServiceAccount);

											report.Clear();

											// Select binds the current collection now, so
											// reassigning allreqs just below does not change the
											// source of these keys.
											var auditRecs = allreqs.Select(rec => new { practId = rec.NxPracticeId, personId = rec.PersonID });
											//Fetching the next batch of requests to process
											allreqs = new PHRRequestExtendedCollection(cdb, Config.MaxRecordsPerCycle, enabledPractices);

											// Drops from the new batch every request whose person
											// and practice pair appeared in the batch just run.
											// For example, a request for that same person at that
											// same practice that is still pending is skipped. If
											// every request is dropped, the count is 0 and the
											// loop ends.
											allreqs.RemoveAll(rec => auditRecs.Where(x => 
																						rec.PersonID == x.personId 
																							&& rec.NxPracticeId == x.practId).Count() > 0);

									}
								}
								catch (Exception e)
								{
									// A failure while saving the note or loading the next batch
									// ends the batch loop.
									ExceptionHandler.HandleException(e, m_LogName);
									break;
								}
							}
						}
						catch (AggregateException ex)
						{
							// Parallel.ForEach wraps exceptions thrown by GeneratePHR bodies, and
							// each inner exception is logged. allreqs is not refreshed on this
							// path, so the same batch runs again while the window stays open.
							foreach (Exception e in ex.InnerExceptions)
							{
								ExceptionHandler.ShowGUI = false;
								HandleException(e, "Flatenning AggregateException in HandleMessageProcessing");
							}
						}
						catch (Exception e)
						{
							exceptionMsgStr = UtilityFunctions.RecursiveExceptionMessage(e);
							Logger.Trace(m_LogWriter, "NextMDPHRBackFillProcessor: In HandleMessageProcessing(), Error - Failed initialize statement in last catch block:\r\n" + exceptionMsgStr);
							ExceptionHandler.ShowGUI = false;
							ExceptionHandler.HandleException(e, m_LogName);
							break;
						}

						//Try to reset Rosetta engine to workaroud the infinite waiting after an exception
						ResetRosettaEngines(true, rosVers);
							
					} while (allreqs.Count > 0 && IsInTimeInterval()); 



					try
					{
						if (proc != null)
						{
							// Waits for the Task.Factory tasks started from GeneratePHR to
							// finish enqueuing their messages. Once CompleteAdding has
							// run, EnqueAuditMessage and EnqueExportMessage log and drop any later
							// items.
							Task saveTask;
							// TryDequeue empties the queue, so every save task that GeneratePHR
							// added during the loop is waited on before any pipe is closed.
							while (m_SaveTasks.TryDequeue(out saveTask))
							{
								try
								{
									saveTask.Wait();
								}
								catch (AggregateException saveEx)
								{
									ExceptionHandler.ShowGUI = false;
									HandleException(saveEx, "Waiting for save tasks in HandleMessageProcessing");
								}
							}
							//close the queue for new entries so writing tasks can complete successfully
							m_ExportPipe.CompleteAdding();
							m_AuditPipe.CompleteAdding();
							m_FailedAuditPipe.CompleteAdding();

							// Each consumer's GetConsumingEnumerable ends only once its pipe has
							// been marked complete and drained, so this wait depends on the
							// CompleteAdding calls above.
							Task.WaitAll(proc);
						}
					}
					catch (AggregateException ex)
					{
						foreach (Exception e in ex.InnerExceptions)
						{
							ExceptionHandler.ShowGUI = false;
							HandleException(e, "Flatenning AggregateException in HandleMessageProcessing");
						}
					}
					catch (Exception e)
					{
						exceptionMsgStr = UtilityFunctions.RecursiveExceptionMessage(e);
						Logger.Trace(m_LogWriter, "NextMDPHRBackFillProcessor: In HandleMessageProcessing(), Error :\r\n" + exceptionMsgStr);
						ExceptionHandler.ShowGUI = false;
						ExceptionHandler.HandleException(e, m_LogName);
					}	
				}
				else
				{
					Logger.Trace(String.Format("HandleMessage called outside of the allowed time interval. Current time: {0}, defined start time: {1}, defined end time: {2}", DateTime.Now.ToLongTimeString(), m_StartTime.ToString(), m_EndTime.ToString()));
				}
				
				return MessageStatuses.SUCCESS;
			}
			finally
			{
				Logger.Trace(m_LogWriter, "Finishing MessageHandle processing, cleaning up resources.");
				// Cleanup runs even after an exception and before the guard is cleared. The next
				// run therefore finds null pipes and rebuilds them in Initializeprocess.
				Cleanup();
				lock (m_Lock)
				{
					m_IsProcessing = false;
				}
			}
		}

		/// <summary>
		/// Each slot is set to null after disposal, so a later call skips slots that were already
		/// disposed.
		/// </summary>
		private void DisposeRosettaEngines()
		{
			if (m_Proxys == null)
				return;

			for (int i=0;i<m_Proxys.Length;i++)
			{
				if (m_Proxys[i] != null)
				{
					m_Proxys[i].Dispose();
					m_Proxys[i] = null;
				}
			}
		}

		/// <summary>
		/// Replaces every engine in place, keeping the array length set by Initializeprocess, and
		/// marks each new engine free. A slot whose construction throws keeps its old value and
		/// flag.
		/// </summary>
		private void ResetRosettaEngines(bool disposeOld, string dbVersion)
		{
			try
			{
				if (disposeOld)
					DisposeRosettaEngines();
			}
			catch (Exception ex)
			{
				Logger.Error(m_LogWriter, "ResetRosettaEngines: Unable to dispose existing engines: " + UtilityFunctions.RecursiveExceptionMessage(ex));
			}

			// Before the first Initializeprocess call there is no pool, so nothing is created.
			if (m_Proxys == null)
				return;

			for (int ind = 0; ind < m_Proxys.Length; ind++)
			{
				try
				{
					// Each engine gets its index as an identifier and a database name with that
					// index appended. For example, index 1 on database X gets X_1.
					m_Proxys[ind] = new NGRosettaProxy(Config, this, UtilityFunctions.RosettaDirectoryLocation(dbVersion), ind.ToString());
					m_Proxys[ind].DBName = m_DBName + "_" + ind.ToString();
					
					m_ProxyFlags[ind]    = false;

					// Setting Global Options
					try
					{
						// Without global options, both report options are set to No.
						if (m_GlobalOptions != null)
						{
							if (m_GlobalOptions.IncludePatientDiagnosis)
								m_Proxys[ind].AddPHRStringOption("Include_Patient_Diagnosis_In_Problems_Section", "Yes");
							else
								m_Proxys[ind].AddPHRStringOption("Include_Patient_Diagnosis_In_Problems_Section", "No");

							if (m_GlobalOptions.IncludeCareGuideLines)
								m_Proxys[ind].AddPHRStringOption("Include_ClinicalGuidelines_In_PlanofCare", "Yes");
							else
								m_Proxys[ind].AddPHRStringOption("Include_ClinicalGuidelines_In_PlanofCare", "No");
						}
						else
						{
							m_Proxys[ind].AddPHRStringOption("Include_Patient_Diagnosis_In_Problems_Section", "No");
							m_Proxys[ind].AddPHRStringOption("Include_ClinicalGuidelines_In_PlanofCare", "No");
						}

						// Setting Service account user id as internal id option
						m_Proxys[ind].AddPHRStringOption("Interface_User_Id", m_ServiceAccount.Id);
					}
					catch (Exception ex)
					{
						// Option errors are logged, and the engine stays in the pool with whatever
						// options were already set.
						Logger.Error(m_LogWriter, "Unable to set Rosetta Options from Global Options: " + UtilityFunctions.RecursiveExceptionMessage(ex));
					}
				}
				catch (Exception ex)
				{
					Logger.Error(m_LogWriter, "ResetRosettaEngines: Unable to initialize Rosetta engine (" + ind.ToString() + "): " + UtilityFunctions.RecursiveExceptionMessage(ex));
				}
			}
		}

		/// <summary>
		/// Builds the pipes and engines only on the first call after Cleanup, but starts three new
		/// consumer tasks on every call.
		/// </summary>
		private Task[] Initializeprocess(ClientDatabaseConnection cdb)
		{
			if (string.IsNullOrEmpty(m_RosettaDir))
			{
				m_RosettaDir = UtilityFunctions.RosettaDirectoryLocation(cdb.Version.VersionNumber);
				m_DBName = cdb.DBConnection.Database;
			}

			if (m_ExportPipe == null)
			{
				// Each pipe holds at most 10 items, so Add blocks the producers while the single
				// consumer falls behind.
				m_ExportPipe = new BlockingCollection<NGWebObject>(10); //10
				m_AuditPipe = new BlockingCollection<ExportAuditKeyValues>(10); //10
				m_FailedAuditPipe = new BlockingCollection<ExportAuditKeyValues>(10);
				//Maximum number of Rosetta engines to create
				m_Proxys = new NGRosettaProxy[Config.ThreadNumber];
				m_ProxyFlags = new bool[m_Proxys.Length];

				// initialize Rosetta engines
				ResetRosettaEngines(false, cdb.Version.VersionNumber);
			}

			// LongRunning asks for dedicated threads, since each consumer blocks in
			// GetConsumingEnumerable for the whole run.
			var taskFac = Task.Factory;
			Task[] tasks = new Task[]
			    {
			        taskFac.StartNew(FetchExportMessages, TaskCreationOptions.LongRunning),
			        taskFac.StartNew(FetchAuditMessages, TaskCreationOptions.LongRunning),
			        taskFac.StartNew(FetchFailedAuditMessages, TaskCreationOptions.LongRunning)
			    };

			return tasks;
		}

		/// <summary>
		/// Disposes the pipes before the engines and sets each pipe field to null. A null field
		/// makes Initializeprocess rebuild the pipes and makes the Enque methods log and drop later
		/// items.
		/// </summary>
		private void Cleanup()
		{

			try
			{
				if (m_ExportPipe != null)
				{
					m_ExportPipe.Dispose();
					m_ExportPipe = null;
				}

				if (m_AuditPipe != null)
				{
					m_AuditPipe.Dispose();
					m_AuditPipe = null;
				}

				if (m_FailedAuditPipe != null)
				{
					m_FailedAuditPipe.Dispose();
					m_FailedAuditPipe = null;
				}

				
			}
			catch (AggregateException ex)
			{
				foreach (Exception e in ex.InnerExceptions)
				{
					ExceptionHandler.ShowGUI = false;
					HandleException(e, "Flatenning AggregateException in Cleanup()");
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex, LogTargetName);
			}

			try
			{
				DisposeRosettaEngines();
			}
			catch (Exception ex)
			{
				Logger.Error(m_LogWriter, "Cleanup: Unable to dispose existing engines: " + UtilityFunctions.RecursiveExceptionMessage(ex));
			}
		}

		/// <summary>
		/// Handles two window shapes. When start is before end, the window is the same day and
		/// inclusive at both ends: 08:00 to 18:00 admits 12:00 and 18:00. When start is after end,
		/// the window crosses midnight and excludes both ends: 22:00 to 06:00 admits 23:00 and
		/// 02:00 but not 22:00. Equal start and end never match.
		/// </summary>
		private bool IsInTimeInterval()
		{
			TimeSpan currentTime = DateTime.Now.TimeOfDay;

			return (m_StartTime < m_EndTime && currentTime >= m_StartTime && currentTime <= m_EndTime) ||
				  ((m_StartTime > m_EndTime) && ((currentTime > m_StartTime && currentTime.Hours < 24) || (currentTime < m_StartTime && currentTime < m_EndTime)));
		}

		/// <summary>
		/// Runs once per request on a Parallel.ForEach worker. It serializes the request, borrows
		/// an engine, runs the import and then passes the document and error text to the save path
		/// chosen by m_ParallelismLevel. Any exception that escapes marks the request failed and
		/// writes a failed audit directly.
		/// </summary>
		private void GeneratePHR(PHRRequestExtended req, ParallelLoopState pls)
		{
			string phrDocument = string.Empty;
			string outErrMsg = string.Empty;
			NGRosettaProxy re = null; 
			int reInd = -1;
			
			try
			{	
				if (!IsInTimeInterval())
				{
					// Break only stops iterations at higher indexes from starting, so this request
					// continues. The engine wait below then sees the closed window and returns
					// without touching the request.
					pls.Break();
				}

				string inputXml = GetPHRRequestDataString(req);
				
				try
				{ 
					// Polls once a second until an engine is free. If the window closes first,
					// reInd stays -1 and the request is left pending.
					while (reInd < 0 && IsInTimeInterval())
					{
						reInd = GetFreeEngine();
						if (reInd < 0)
						{
							Thread.Sleep(1000);
						}
					}
					if (reInd < 0)
					{
						return;
					}
					

					re = m_Proxys[reInd];
					// This overload fills both phrDocument and outErrMsg. If it throws, the catch
					// below releases the engine instead.
					re.RunPHRImport(req.EnterpriseId, req.PracticeID, inputXml, out phrDocument, out outErrMsg, 1, null);
					ReleaseEngine(reInd);
				}
				catch (Exception ex)
				{
					// Walks the chain of inner exceptions. If any level is a RemotingException and
					// an engine was obtained, the import is retried once with an overload that
					// does not set outErrMsg. Other exceptions end here, and the empty phrDocument
					// leads the save path to record a failure.
					for (Exception e = ex; e != null; e = e.InnerException)
					{
						if (e is RemotingException && re != null)
						{
							re.RunPHRImport(req.EnterpriseId, req.PracticeID, inputXml, out phrDocument);
							break;
						}
					}
					ReleaseEngine(reInd);
				}

				//Saving and enqueing tasks are done on separate thread.
				if (m_ParallelismLevel == 2)
				{
					// The lambda captures req, phrDocument and outErrMsg. The task is queued so
					// HandleMessageProcessing can wait for it before closing the pipes.
					m_SaveTasks.Enqueue(Task.Factory.StartNew(() => { 
												CreateExportRecords(req, phrDocument, outErrMsg);
											}, TaskCreationOptions.PreferFairness));
				}
				else if (m_ParallelismLevel == 1)
				{			
					// Level 1 runs the synchronous save path on its own task, also queued for the
					// wait at the end of the run.
					m_SaveTasks.Enqueue(Task.Factory.StartNew(() => { 
												CreateAndSaveExportMsgs(req, phrDocument, outErrMsg);
				}															));
			
				}
				else
				{
					// Any other level, including the default 0, saves inline on the loop thread
					// before the iteration ends.
					CreateAndSaveExportMsgs(req, phrDocument, outErrMsg);
					phrDocument = string.Empty;
				}
				
			}
			catch (Exception ex)
			{
				// Set request status to failed and save it to DB
				try
				{
					// The audit is written straight to the database rather than through a pipe, so
					// this path works at every level, even if the pipes were never created.
					using (ClientDatabaseConnection cdb = GetDBConnection())
					{
						req.Status = PHRRequest.RequestStatus.requestFailed;
						string mess = ex.Message;
						// A message of 1000 or more characters is cut to its first 999. For
						// example, a 1500-character message keeps 999 characters.
						req.LastErrorMessage = (mess.Length < 1000) ? mess : mess.Substring(0, 999);
						req.Save(cdb, m_ServiceAccount);

						//Adding note to indicate that phr generation is failed
						ExportAuditKeyValues audit = new ExportAuditKeyValues
						{
							UniqId = req.Id,
							ItemCreateTimestamp = DateTime.Now,
							ItemModifyTimestamp = DateTime.Now
						};

						string errMsg;
						ExportAuditData.AddAuditRecord(cdb, ExportAudit.ExportType.Process, audit, ExportAudit.ExportStatus.Failed, out errMsg);
						if (!String.IsNullOrEmpty(errMsg))
						{
							Logger.Error(Config.LogTargetName, string.Format("Failed to Generate Export Audit for Inital PHR Document for request {0}: {1}", req.Id, errMsg));
						}
					}
				}
				catch (Exception e2)
				{
					HandleException(e2, "Catch block in GeneratePHR");
				}
				
				HandleException(ex, "GeneratePHR");
			}
		}

		/// <summary>
		/// Serializes the base request object, not the extended one, to XML for the engine.
		/// </summary>
		private string GetPHRRequestDataString(PHRRequestExtended req)
		{
			//We need to recreate the XML strings generated in PHRv2 library
			return SerializationUtility.ToXml(req.GetBase());
		}
		
		/// <summary>
		/// Scans from index 0 and claims the first free slot. The check and the set happen under
		/// m_EngineLock, so two threads cannot claim the same slot. For example, with slots 0 and 2
		/// busy it returns 1. It returns -1 when every slot is busy or no pool exists.
		/// </summary>
		private int GetFreeEngine()
		{
			int retval = -1;

			if (m_Proxys != null)
			{ 
				for (int i=0;i<m_ProxyFlags.Length;i++)
				{
					lock (m_EngineLock)
					{
						if (!m_ProxyFlags[i])
						{
							m_ProxyFlags[i] = true;
							retval = i;
							break;
						}
					}
				}
			}
				
			return retval;
		}

		/// <summary>
		/// An index of -1 fails the first test before the array is read, so callers can release
		/// after a failed wait.
		/// </summary>
		private void ReleaseEngine(int i)
		{
			if (i >= 0 && i < m_ProxyFlags.Length)
			{
				lock (m_EngineLock)
				{
					m_ProxyFlags[i] = false;
				}
			}
		}

		/// <summary>
		/// The synchronous save path, on its own connection. With a document, it marks the request
		/// complete, saves and exports both the request and a Backfill PHRDocument, writes a
		/// Complete audit and starts a PHI log task. Without a document, it marks the request
		/// failed and writes a Failed audit.
		/// </summary>
		private void CreateAndSaveExportMsgs(PHRRequestExtended req, string phrDocument, string errorMsg)
		{
			try
			{
				using (var serverDB = GetDBConnection())
				{
					
					if (!String.IsNullOrEmpty(errorMsg))
					{
						// The cut error text stays on the request and is stored by the Save calls
						// below.
						req.LastErrorMessage = (errorMsg.Length < 1000) ? errorMsg : errorMsg.Substring(0, 999);
					}

					if (!String.IsNullOrEmpty(phrDocument))
					{
						req.Status = PHRRequest.RequestStatus.requestComplete;
						req.Save(serverDB, m_ServiceAccount);
						req.GetBase().Export(serverDB, m_ServiceAccount);

						Logger.Trace(Config.LogTargetName, "Saving the record");
						PHRDocument phr = new PHRDocument(req.Id, req.NxPracticeId, req.PersonID, phrDocument);
						try
						{
							phr.DocumentType = PHRDocument.CCDType.Backfill;
							phr.Save(serverDB, m_ServiceAccount);
							phr.Export(serverDB, m_ServiceAccount);
							// The finally block disposes the document even if Save or Export
							// throws. The outer catch then marks the request failed.
							phr.Content = string.Empty;
						}
						finally
						{
							if(phr != null)
							{
								phr.Dispose();
							}
						}
						string errMsg = string.Empty;
						ExportAuditKeyValues audit = new ExportAuditKeyValues
						{
							UniqId = req.Id,
							ItemCreateTimestamp = DateTime.Now,
							ItemModifyTimestamp = DateTime.Now
						};

						ExportAuditData.AddAuditRecord(serverDB, ExportAudit.ExportType.Process, audit, ExportAudit.ExportStatus.Complete, out errMsg);
						if (!String.IsNullOrEmpty(errMsg))
						{
							Logger.Error(Config.LogTargetName, string.Format("Failed to Generate Export Audit for Inital PHR Document for request {0}: {1}", audit.UniqId, errMsg));
						}
						// Runs on a task that is not added to m_SaveTasks, using its own
						// connection. TryToAddPhiLog logs its own errors.
						Task.Factory.StartNew(() => TryToAddPhiLog(req.PersonID, req.NxPracticeId));
					}
					else
					{	
						try
						{
							req.Status = PHRRequest.RequestStatus.requestFailed;
							req.Save(serverDB, m_ServiceAccount);

							//Adding note to indicate that phr generation is failed
							string errMsg = string.Empty;
							ExportAuditKeyValues audit = new ExportAuditKeyValues
							{
								UniqId = req.Id,
								ItemCreateTimestamp = DateTime.Now,
								ItemModifyTimestamp = DateTime.Now
							};

							ExportAuditData.AddAuditRecord(serverDB, ExportAudit.ExportType.Process, audit, ExportAudit.ExportStatus.Failed, out errMsg);
							if (!String.IsNullOrEmpty(errMsg))
							{
								Logger.Error(Config.LogTargetName, string.Format("Failed to Generate Export Audit for Inital PHR Document for request {0}: {1}", audit.UniqId, errMsg));
							}
						}
						catch (Exception e)
						{
							HandleException(e, "Saving Audit Message record");
						}
						Logger.Error(Config.LogTargetName, "Failed to Generate PHR Document for request : " + req.Id);
					}
				}
			}
			catch (Exception ex)
			{
				// Set request status to failed and save it to DB
				try
				{
					using (ClientDatabaseConnection cdb = GetDBConnection())
					{
						req.Status = PHRRequest.RequestStatus.requestFailed;
						string mess = ex.Message;
						req.LastErrorMessage = (mess.Length < 1000) ? mess : mess.Substring(0, 999);
						req.Save(cdb, m_ServiceAccount);

						//Adding note to indicate that phr generation is failed
						ExportAuditKeyValues audit = new ExportAuditKeyValues
						{
							UniqId = req.Id,
							ItemCreateTimestamp = DateTime.Now,
							ItemModifyTimestamp = DateTime.Now
						};

						// This failure path sends its audit through the failed pipe instead of
						// writing it directly. If the pipes are closed or absent, the audit is
						// dropped with a logged error.
						EnqueAuditMessage(audit, true);
					}
				}
				catch (Exception e2)
				{
					HandleException(e2, "Catch block in GeneratePHR");
				}
				HandleException(ex, "GeneratePHR");
			}
		}

		/// <summary>
		/// Writes a PHI log only when a person and an enterprise for the practice are both found,
		/// using the first match of each. persons and proxies refer to one collection, so person is
		/// persons[0] whenever a person exists. A missing address falls back to an empty
		/// NGWebPersonAddress.
		/// </summary>
		private void TryToAddPhiLog(string personId, string NXPractId)
		{
			try
			{
				using (ClientDatabaseConnection cdb = GetDBConnection())
				{
					NGWebPersonCollection persons = new NGWebPersonCollection(cdb, personId, false);
					Logger.Trace("personId: " + personId + " persons.count: " + persons.Count);
					NGWebPersonCollection proxies = persons;

					Logger.Trace(" proxyId: " + personId + " proxies.count: " + proxies.Count);

					NGWebPerson person = new NGWebPerson();

					if (proxies.Count > 0)
					{
						person = proxies[0];
					}

					GaldaRelEnterpriseCollection enterprises = new GaldaRelEnterpriseCollection();
					GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, NXPractId);
					if (practices.Count > 0)
					{
						Logger.Trace("pra Id: " + practices[0].PracticeId);
						enterprises = new GaldaRelEnterpriseCollection(cdb, practices[0]);
						Logger.Trace("enterprises.count: " + enterprises.Count);
					}

					//If practice or enterprise are defaults, there will be nothing to add to the data.
					if (enterprises.Count > 0 && persons.Count > 0)
					{
						NGWebPersonAddressCollection address = new NGWebPersonAddressCollection(cdb, persons[0]);
						Logger.Trace("address.count: " + address.Count);
						NGWebPersonAddress addr = new NGWebPersonAddress();
						if (address.Count > 0)
						{
							addr = address[0];
						}
						Logger.Trace(string.Format("values: enterprise id: {0}, practiceId: {1}", enterprises[0].EMRId, practices[0].PracticeId));
						var log = new PHILog(enterprises[0].EMRId, practices[0].PracticeId, persons[0], person, addr, PHRMode.PrePopulate, null, null);

						var retVal = log.Save(cdb, m_ServiceAccount);
						Logger.Trace("after saving PHI_Log_Popup_ record" + retVal.ToString());
					}
				}
			}
			catch (Exception e)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(e, LogTargetName);
				Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(e));
			}
}

		/// <summary>
		/// The level-2 save path, which writes to the database only in its outer catch. A document
		/// goes onto the export pipe followed by the base request, plus a success audit. Without a
		/// document, the request gets failed status and the noexport indicator, its base object is
		/// queued alone, and a failed audit is queued.
		/// </summary>
		private void CreateExportRecords(PHRRequestExtended req, string phrDocument, string errorMsg)
		{
			try
			{
				if (!String.IsNullOrEmpty(errorMsg))
				{
					req.LastErrorMessage = (errorMsg.Length < 1000) ? errorMsg : errorMsg.Substring(0, 999);
				}

				if (!String.IsNullOrEmpty(phrDocument))
				{
					req.Status = PHRRequest.RequestStatus.requestComplete;
					Logger.Trace(Config.LogTargetName, "Saving the record");
					PHRDocument phr = new PHRDocument(req.Id, req.NxPracticeId, req.PersonID, phrDocument);
					phr.DocumentType = PHRDocument.CCDType.Backfill;
					// Because the document is queued before its request and the consumer takes
					// items in the order they were added, the document is saved before the
					// request. A full pipe blocks this task until there is room.
					EnqueExportMessage(phr, req.GetBase());
					string errMsg = string.Empty;
					ExportAuditKeyValues audit = new ExportAuditKeyValues
					{
						UniqId = req.Id,
						ItemCreateTimestamp = DateTime.Now,
						ItemModifyTimestamp = DateTime.Now
					};

					
					EnqueAuditMessage(audit);

				}
				else
				{
					try
					{
						req.Status = PHRRequest.RequestStatus.requestFailed;
						req.RestrictionIndicator = RestrIndicatorStr;
						EnqueExportMessage(req.GetBase());

						//Adding note to indicate that phr generation is failed
						ExportAuditKeyValues audit = new ExportAuditKeyValues
						{
							UniqId = req.Id,
							ItemCreateTimestamp = DateTime.Now,
							ItemModifyTimestamp = DateTime.Now
						};

						EnqueAuditMessage(audit, true);
					}
					catch (Exception e)
					{
						HandleException(e, "Saving Audit Message record");
					}
					Logger.Error(Config.LogTargetName, "Failed to Generate PHR Document for request : " + req.Id);
				}
			}
			catch (Exception ex)
			{
				// Set request status to failed and save it to DB
				try
				{
					using (ClientDatabaseConnection cdb = GetDBConnection())
					{
						req.Status = PHRRequest.RequestStatus.requestFailed;
						string mess = ex.Message;
						req.LastErrorMessage = (mess.Length < 1000) ? mess : mess.Substring(0, 999);
						req.Save(cdb, m_ServiceAccount);

						//Adding note to indicate that phr generation is failed
						ExportAuditKeyValues audit = new ExportAuditKeyValues
						{
							UniqId = req.Id,
							ItemCreateTimestamp = DateTime.Now,
							ItemModifyTimestamp = DateTime.Now
						};

						EnqueAuditMessage(audit, true);
					}
				}
				catch (Exception e2)
				{
					HandleException(e2, "Catch block in GeneratePHR");
				}
				HandleException(ex, "GeneratePHR");
			}
		}

		/// <summary>
		/// isFailed picks the pipe, and so the status the consumer writes. Both kinds are gated on
		/// the state of m_AuditPipe. IsCompleted turns true only once adding is complete and the
		/// pipe is empty.
		/// </summary>
		private void EnqueAuditMessage(ExportAuditKeyValues audit, bool isFailed = false)
		{
			if (m_AuditPipe == null || m_AuditPipe.IsCompleted)
			{
				GalraNo.Core.Logging.Logger.Error(Config.LogTargetName, "Attempt to add audit record to closed audit collection, item_id : '" + audit.UniqId + "', status: " + (isFailed ? "failed" : "success"));
				return;
			}

			try
			{
				if (isFailed)
				{
					m_FailedAuditPipe.Add(audit);
				}
				else
				{
					m_AuditPipe.Add(audit);
				}
				
			}
			catch (Exception e)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(e, LogTargetName);
				Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(e));
			}
		}

		/// <summary>
		/// Adds the objects in argument order. Once CompleteAdding has run, a pipe that still holds
		/// items passes the IsCompleted check, but Add then throws InvalidOperationException, which
		/// the catch logs along with dropping the remaining objects.
		/// </summary>
		private void EnqueExportMessage(params NGWebObject[] args)
		{
			if (m_ExportPipe == null || m_ExportPipe.IsCompleted)
			{
				GalraNo.Core.Logging.Logger.Error(Config.LogTargetName, "Attempt to add a set of export record to closed audit collection.");
				return;
			}

			try
			{
				foreach (var obj in args)
				{ 
					m_ExportPipe.Add(obj);
				}
			}
			catch (Exception e)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(e, LogTargetName);
				Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(e));
			}
		}

		/// <summary>
		/// Single consumer of the export pipe. It saves each object, exports it unless it is marked
		/// "noexport", writes a PHI log for requests and frees document content. A failure in one
		/// item's PHI or dispose step does not stop the loop. A failure in Save or Export is logged
		/// and the consumer moves on to the next item.
		/// </summary>
		private void FetchExportMessages()
		{ 
			try
			{
				using (var serverDB = GetDBConnection())
				{
					foreach (var phrDoc in m_ExportPipe.GetConsumingEnumerable())
					{
						try
						{
						// One connection is held for the whole run and reopened if it has dropped.
						if (!serverDB.IsConnected)
						{
							serverDB.DBConnection.Open();
						}

						phrDoc.Save(serverDB, m_ServiceAccount);
						
						if (phrDoc.RestrictionIndicator != RestrIndicatorStr)
						{

							phrDoc.Export(serverDB, m_ServiceAccount);
						}
						}
						catch (Exception e)
						{
							ExceptionHandler.ShowGUI = false;
							ExceptionHandler.HandleException(e, LogTargetName);
							Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(e));
							continue;
						}
                        
                        // Add PHI log record for the request
                        try
						{
							// Only request objects lead to a PHI log, and the lookups run on this
							// consumer's connection.
							if (phrDoc is PHRRequest)
							{
								var req = phrDoc as PHRRequest;
								
                                if (req != null)
                                {
									string personId = req.PersonID;
									string NXPractId = req.NxPracticeId;

                                    NGWebPersonCollection persons = new NGWebPersonCollection(serverDB, personId, false);
                                    Logger.Trace("personId: " + personId + " persons.count: " + persons.Count);
                                    NGWebPersonCollection proxies = new NGWebPersonCollection(serverDB, personId, false);

                                    Logger.Trace(" proxyId: " + personId + " proxies.count: " + proxies.Count);

                                    NGWebPerson person = new NGWebPerson();

                                    if (proxies.Count > 0)
                                    {
                                        person = proxies[0];
                                    }

                                    GaldaRelEnterpriseCollection enterprises = new GaldaRelEnterpriseCollection();
                                    GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(serverDB, NXPractId);
                                    if (practices.Count > 0)
                                    {
                                        Logger.Trace("pra Id: " + practices[0].PracticeId);
                                        enterprises = new GaldaRelEnterpriseCollection(serverDB, practices[0]);
                                        Logger.Trace("enterprises.count: " + enterprises.Count);

                                    }

                                    //If practice or enterprise are defaults, there will be nothing to add to the data.
                                    if (enterprises.Count > 0 && persons.Count > 0)
                                    {
                                        NGWebPersonAddressCollection address = new NGWebPersonAddressCollection(serverDB, persons[0]);
                                        Logger.Trace("address.count: " + address.Count);
                                        NGWebPersonAddress addr = new NGWebPersonAddress();
                                        if (address.Count > 0)
                                        {
                                            addr = address[0];
                                        }
                                        Logger.Trace(string.Format("values: enterprise id: {0}, practiceId: {1}", enterprises[0].EMRId, practices[0].PracticeId));
                                        var log = new PHILog(enterprises[0].EMRId, practices[0].PracticeId, persons[0], person, addr, PHRMode.PrePopulate, null, null);

                                        var retVal = log.Save(serverDB, m_ServiceAccount);
                                        Logger.Trace("after saving PHI_Log_Popup_ record" + retVal.ToString());
                                    }
                                }
                            }
                            else if (phrDoc is PHRDocument)
							{
								((PHRDocument)phrDoc).Content = string.Empty;
								phrDoc.Dispose();
							}
						}
						catch (Exception e)
						{
							ExceptionHandler.ShowGUI = false;
							ExceptionHandler.HandleException(e, LogTargetName);
							Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(e));
						}
					}
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex, LogTargetName);
				Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
			}
		}

		/// <summary>
		/// The single consumer of m_AuditPipe, writing each item as a Complete audit row. A failing
		/// item is logged and the loop continues. The loop ends once the pipe is completed and
		/// drained, or when an exception escapes the per-item block.
		/// </summary>
		private void FetchAuditMessages()
		{ 
			try
			{
				using (var serverDB = GetDBConnection())
				{
					foreach (ExportAuditKeyValues audit in m_AuditPipe.GetConsumingEnumerable())
					{
						try
						{ 
							if (!serverDB.IsConnected)
							{
								serverDB.DBConnection.Open();
							}

							string errMsg;
							ExportAuditData.AddAuditRecord(serverDB, ExportAudit.ExportType.Process, audit, ExportAudit.ExportStatus.Complete, out errMsg);
							if (!String.IsNullOrEmpty(errMsg))
							{
								Logger.Error(Config.LogTargetName, string.Format("Failed to Generate Export Audit for Inital PHR Document for request {0}: {1}", audit.UniqId, errMsg));
							}
						}
						catch (Exception ex)
						{
							HandleException(ex, "Saving Audit Message record");
						}
	
					}
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex, LogTargetName);
				Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
			}
		}

		/// <summary>
		/// Works like FetchAuditMessages, but for m_FailedAuditPipe. Rows are written with Failed
		/// status, and a failure line is logged for every item, even when the audit write itself
		/// failed.
		/// </summary>
		private void FetchFailedAuditMessages()
		{
			try
			{
				using (var serverDB = GetDBConnection())
				{
					foreach (ExportAuditKeyValues audit in m_FailedAuditPipe.GetConsumingEnumerable())
					{
						try
						{
							if (!serverDB.IsConnected)
							{
								serverDB.DBConnection.Open();
							}

							string errMsg;
							ExportAuditData.AddAuditRecord(serverDB, ExportAudit.ExportType.Process, audit, ExportAudit.ExportStatus.Failed, out errMsg);
							if (!String.IsNullOrEmpty(errMsg))
							{
								Logger.Error(Config.LogTargetName, string.Format("Failed to Generate Export Audit for Inital PHR Document for request {0}: {1}", audit.UniqId, errMsg));
							}
						}
						catch (Exception ex)
						{
							HandleException(ex, "Saving Audit Message record");
						}
						Logger.Error(Config.LogTargetName, "Failed to Generate PHR Document for request : " + audit.UniqId);
					}
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex, LogTargetName);
				Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
			}
		}

		/// <summary>
		/// Returns the ids of practices whose first setting named PHRV2 (compared
		/// case-insensitively) is enabled and not deleted. The scan stops at that first match
		/// either way, so later settings with the same name are not checked. Returns null rather
		/// than an empty array when no practice qualifies.
		/// </summary>
		private string[] GetPHRPractices(ClientDatabaseConnection cdb)
		{
			List<string> practiceWithPhr = new List<string>();

			GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb);

			foreach (GaldaRelPractice practice in practices)
			{
				bool webSettingsExist = false;
				GaldaRelPracticeWebSettingsCollection webSettings = new GaldaRelPracticeWebSettingsCollection(cdb, practice);
				if (webSettings != null && webSettings.Count > 0)
				{
					foreach (GaldaRelPracticeWebSetting setting in webSettings)  // Scan list of settings per practice
					{
						if (setting.Name.ToUpper() == "PHRV2")						   // found PHRV2 setting
						{	
							if (!setting.Enabled || setting.IsDeleted)				  // found PHRV2 is disabled or marked as deleted
							{
								break;												  // not adding the practice into returning list
							}
							else
							{
								practiceWithPhr.Add(practice.Id);					  // found enabled PHRV2 - adding to returning list
								webSettingsExist = true;
								break;
							}
						}
					}

					// Traces only practices that have settings but no enabled PHRV2. Practices
					// with no settings at all are skipped without a trace.
					if (!webSettingsExist)
					{
						Logger.Trace(Config.LogTargetName, String.Format("PHR functionality is not enabled for {0} ({1}. Backfill CCD would not be generated for this practice.)", practice.Name, practice.Id));
					}
				}
			}

			if (practiceWithPhr.Count > 0)
			{
				return practiceWithPhr.ToArray();
			}
			else
			{
				return null;
			}
		}
	}
}

/*
 * Imports documents on a server through a polling queue processor that works through two batches
 * of messages per cycle. The config class keeps per-instance settings: batch size, notification
 * address, fetch order, thread count and a message-type filter. SetValue reads those settings back
 * by key, and Save writes them in one transaction after the base settings. HandleMessageProcessing
 * first loads an import collection and processes it in parallel, then dequeues rows from the base
 * queue and processes those the same way. Each message goes to a handler chosen by a
 * GUID-plus-type key. A failed message is written as XML to a rejected folder, and support may be
 * emailed.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using GalraNo.NextMD;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Core.Collections;
using GalraNo.NextMD.Contracts;
using System.Collections;
using GalraNo.Data;
using GalraNo.NextMD.Properties;
using GalraNo.NextMD.Attributes;
using System.ComponentModel;
using System.Threading.Tasks;



namespace GalraNo.NextMD.Plugins
{
	/// <summary>
	/// Each setting is stored as a named string. SetValue and Save must use the same key constants,
	/// or a saved value will never be read back.
	/// </summary>
	[Serializable, GlobalizedName("NameNextMDServerDocumentImport", typeof(NextMDServerDocumentImportConfig), "GalraNo.NextMD.Properties.Resources"), GlobalizedDescription("DescriptionNextMDServerDocumentImport", typeof(NextMDServerDocumentImportConfig), "GalraNo.NextMD.Properties.Resources"), GlobalizedCategory("CategoryNextMD", typeof(NextMDServerDocumentImportConfig), "GalraNo.NextMD.Properties.Resources"), QueueProcessorMinDBVersion]
	public class NextMDServerDocumentImportConfig: QueueProcessorConfigServer
	{
		   /// <summary>
		   /// This is the limit for each of the two fetches in a cycle. SetDefaultValues does not
		   /// touch it, so 100 stays in effect unless a stored setting or the property replaces it.
		   /// </summary>
		   private long m_MaxRecordsPerCycle = 100;
		/// <summary>
		/// SetValue compares keys against the trimmed, upper-cased field name, so every key
		/// constant has to be written in upper case to ever match.
		/// </summary>
		const string ConfigMaxRecordsPerCycle	= "MAX RECORDS PER CYCLE";

        /// <summary>
        /// notifySupport sends failure emails to this address, passed as a one-element recipient
        /// list.
        /// </summary>
        [Category("Email Notification"), Description("Notification Email Address")]
        public string NotificationEmailAddress
        {
            get { return m_NotificationEmailAddress; }
            set
            {
                m_NotificationEmailAddress = value;
            }
        }
        const string ConfigToEmail = "NOTIFICATION EMAIL ADDRESS";

		private string m_NotificationEmailAddress;

        private bool m_UseAscendingOrder = true;

        /// <summary>
        /// Only the first batch uses this value, through NextMDImportMessageCollection. The second
        /// batch from Queue.DeQueue takes no ordering argument.
        /// </summary>
        [Browsable(true), Description("Fetch records in Ascending or Descending Order. Default Ascending Order"), Category("Message Processing")]
        public bool UseAscendingOrder
        {
            get { return m_UseAscendingOrder; }
            set
            {
                m_UseAscendingOrder = value;
            }
        }

        const string UseAscOrder = "USE ASCENDING ORDER";

        [DisplayName("Number of Threads"), Description("How many threads should be created"), Category("Message Processing"), Browsable(true)]
        public int ThreadNumber
        {
            get { return m_ThreadNumber; }
            set
            {
                // Zero or negative values become 1 when set through this property. For example, 0
                // becomes 1 and 8 stays 8, which keeps MaxDegreeOfParallelism positive.
                m_ThreadNumber = value > 0 ? value : 1;
            }
        }

        const string NumOfThreadsName = "NUMBER OF THREADS";

        /// <summary>
        /// This stays 0 until SetDefaultValues sets it to 4 or a stored setting is applied.
        /// </summary>
        private int m_ThreadNumber;

        private string m_ProcessMsgs = string.Empty;

        /// <summary>
        /// The comma-separated text is handed unparsed to NextMDImportMessageCollection, which is
        /// what applies the filter.
        /// </summary>
        [Browsable(true), DisplayName("Process Messages Of Type"), Description("Use a comma seperated value here. No value indicates all the records of will be fetched."), Category("Message Processing")]
        public string ProcessMsgs
        {
            get { return m_ProcessMsgs.Trim(); }
            set
            {
                // The setter trims before storing, and the getter trims again for any value that
                // reaches the field another way.
                m_ProcessMsgs = value.Trim().ToString();
            }
        }
        const string processMsgsName = "PROCESS MESSAGES OF TYPE";


		/// <summary>
		/// Every constructor marks the queue type as outbound after the base constructor runs, and
		/// each subclass reaches one of these through its own base call.
		/// </summary>
		public NextMDServerDocumentImportConfig() :base()
		{
			m_QueueType = MessagesQueues.Outbound;
		}

		public NextMDServerDocumentImportConfig(OdbcDataSource dsn, string instanceId) :base(dsn, Resources.NameNextMDServerDocumentImport, instanceId)
		{
			m_QueueType = MessagesQueues.Outbound;
		}

		/// <summary>
		/// The queue class uses this overload so that each queue instance's config carries that
		/// queue's own name.
		/// </summary>
		public NextMDServerDocumentImportConfig(OdbcDataSource dsn, string name, string instanceId) :base(dsn, name, instanceId)
		{
			m_QueueType = MessagesQueues.Outbound;
		}

		/// <summary>
		/// Base defaults are applied first so that the values set here override them: hourly
		/// polling, ascending order, four threads and no type filter.
		/// </summary>
		protected override void SetDefaultValues()
		{
			base.SetDefaultValues();
			Interval = PollingInterval.Hours;
            PollingPeriod = 1;

            m_NotificationEmailAddress = "portal-notifications@mail.example";
			this.SMTPFromEMAILAddress = "portal-notifications@mail.example";
            UseAscendingOrder = true;
            ThreadNumber = 4;
            ProcessMsgs = string.Empty;
		}

		/// <summary>
		/// Maps one stored setting onto its field and passes unknown names to the base class. If a
		/// value fails to convert, such as "abc" for the thread count, the exception is logged and
		/// printed. The field then keeps its previous value, and true is still returned.
		/// </summary>
		protected override bool SetValue(string FldName, string val)
		{
			bool RC = true;
			try
			{
				// Because the name is normalised here, " number of threads " matches
				// NumOfThreadsName.
				switch (FldName.Trim().ToUpper())
				{				
				    case ConfigMaxRecordsPerCycle:
					    m_MaxRecordsPerCycle = Convert.ToInt32( val.Trim());
					    break;

				    case ConfigToEmail:
					    m_NotificationEmailAddress = val.Trim();
					    break;

                    case UseAscOrder:
                        m_UseAscendingOrder = UtilityFunctions.ConvertToBool(val.Trim());
                        break;

                    case NumOfThreadsName:
                        m_ThreadNumber = Convert.ToInt32(val.Trim());
                        break;

                    case processMsgsName:
                        m_ProcessMsgs = val.Trim();
                        break;
				    default:
					    RC = base.SetValue (FldName, val);
					    break;
				}
			}
			catch (Exception exc)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc, LogTargetName);
				Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(exc));
			}
			return RC;
		}

		[Browsable(true), Description("Maximum Number of records to process in a single polling cycle"), Category("Message Processing")]
		public virtual long MaxRecordsPerCycle
		{
			get{return m_MaxRecordsPerCycle;}
			set 
			{ 
				m_MaxRecordsPerCycle = value; 
			}
		}

		/// <summary>
		/// The base settings are saved before, and outside, the transaction. The five settings here
		/// are written inside it only if the base save succeeded. The first failure skips the rest
		/// and aborts the transaction. The flat settings file is then written whatever RC holds,
		/// and any exception makes the result false.
		/// </summary>
		public override bool Save(ref ClientDatabaseConnection cdb)
		{
			bool RC = true;
			try
			{
				RC = base.Save (ref cdb);
                using (TransactionalBlock transaction = new TransactionalBlock(cdb))
				{
					// Each step runs only while RC is still true, so the transaction is completed
					// only if all five writes succeed.
					if (RC) RC = this.SaveSetting(ref cdb, ConfigMaxRecordsPerCycle, this.m_MaxRecordsPerCycle.ToString());

					if (RC) RC = this.SaveSetting(ref cdb, ConfigToEmail, m_NotificationEmailAddress.ToString());
                    if (RC) RC = this.SaveSetting(ref cdb, UseAscOrder, m_UseAscendingOrder.ToString());
                    if (RC) RC = this.SaveSetting(ref cdb, NumOfThreadsName, ThreadNumber.ToString());
                    if (RC) RC = this.SaveSetting(ref cdb, processMsgsName, ProcessMsgs);

					if (RC)
						transaction.Complete();
					else
						transaction.Abort();
				}
				this.SaveFlatSettingsFile();
			}
			catch (Exception exc)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc);
				RC = false;
			}
			return RC;
		}
	}

	/// <summary>
	/// This subclass differs only in its attributes and in the resource name it passes down. Its
	/// parameterless constructor leaves the name to the base.
	/// </summary>
	[Serializable, QueueProcessorMinDBVersion, GlobalizedName("NameNextMDServerPHRDocumentImport", typeof(NextMDServerPHRDocumentImportConfig), "GalraNo.NextMD.Properties.Resources"), GlobalizedDescription("DescriptionNextMDServerDocumentImport", typeof(NextMDServerPHRDocumentImportConfig), "GalraNo.NextMD.Properties.Resources"), GlobalizedCategory("CategoryNextMD", typeof(NextMDServerPHRDocumentImportConfig), "GalraNo.NextMD.Properties.Resources")]
	public class NextMDServerPHRDocumentImportConfig: NextMDServerDocumentImportConfig
	{
		public NextMDServerPHRDocumentImportConfig() :base()
		{
			
		}

		public NextMDServerPHRDocumentImportConfig(OdbcDataSource dsn, string instanceId) :base(dsn, Resources.NameNextMDServerPHRDocumentImport, instanceId)
		{
			
		}
	}

	/// <summary>
	/// This subclass differs only in its attributes and the bulk CCD resource name passed to the
	/// base constructor.
	/// </summary>
	[Serializable, GlobalizedDescription("DescriptionNextMDServerDocumentImport", typeof(NextMDServerBulkCCDImportConfig), "GalraNo.NextMD.Properties.Resources"), GlobalizedName("NameNextMDServerBulkCCDImport", typeof(NextMDServerBulkCCDImportConfig), "GalraNo.NextMD.Properties.Resources"), QueueProcessorMinDBVersion, GlobalizedCategory("CategoryNextMD", typeof(NextMDServerBulkCCDImportConfig), "GalraNo.NextMD.Properties.Resources")]
	public class NextMDServerBulkCCDImportConfig: NextMDServerDocumentImportConfig
	{
		public NextMDServerBulkCCDImportConfig() :base()
		{
			
		}

		public NextMDServerBulkCCDImportConfig(OdbcDataSource dsn, string instanceId) :base(dsn, Resources.NameNextMDServerBulkCCDImport, instanceId)
		{
			
		}
	}

	/// <summary>
	/// This subclass differs only in its attributes and the partial CCD resource name passed to the
	/// base constructor.
	/// </summary>
	[Serializable, GlobalizedName("NameNextMDServerPartialCCDImport", typeof(NextMDServerPartialCCDImportConfig), "GalraNo.NextMD.Properties.Resources"), QueueProcessorMinDBVersion, GlobalizedDescription("DescriptionNextMDServerDocumentImport", typeof(NextMDServerPartialCCDImportConfig), "GalraNo.NextMD.Properties.Resources"), GlobalizedCategory("CategoryNextMD", typeof(NextMDServerPartialCCDImportConfig), "GalraNo.NextMD.Properties.Resources")]
	public class NextMDServerPartialCCDImportConfig: NextMDServerDocumentImportConfig
	{
	    public NextMDServerPartialCCDImportConfig() : base()
	    {
			
	    }

	    public NextMDServerPartialCCDImportConfig(OdbcDataSource dsn, string instanceId) : base(dsn, Resources.NameNextMDServerPartialCCDImport, instanceId)
	    {
			
	    }
	}
	
	/// <summary>
	/// This subclass differs only in its attributes and the normal-document resource name passed to
	/// the base constructor.
	/// </summary>
	[Serializable, GlobalizedDescription("DescriptionNextMDServerDocumentImport", typeof(NextMDServerNormalDocumentImportConfig), "GalraNo.NextMD.Properties.Resources"), QueueProcessorMinDBVersion, GlobalizedCategory("CategoryNextMD", typeof(NextMDServerNormalDocumentImportConfig), "GalraNo.NextMD.Properties.Resources"), GlobalizedName("NameNextMDServerNormalDocumentImport", typeof(NextMDServerNormalDocumentImportConfig), "GalraNo.NextMD.Properties.Resources")]
	public class NextMDServerNormalDocumentImportConfig: NextMDServerDocumentImportConfig
	{
		public NextMDServerNormalDocumentImportConfig() :base()
		{
			
		}

		public NextMDServerNormalDocumentImportConfig(OdbcDataSource dsn, string instanceId) :base(dsn, Resources.NameNextMDServerNormalDocumentImport, instanceId)
		{
			
		}
	}

	/// <summary>
	/// Every constructor here builds a NextMDServerDocumentImportConfig and passes
	/// NextMDTransactionTypes.xml to the base. The subclasses below change only the name and the
	/// message priority.
	/// </summary>
	public class NextMDServerDocumentImportQueue: QueueProcessorWithMessageHandlersBase<NextMDServerDocumentImportConfig>
	{

        /// <summary>
        /// This counts down the items still left in the first batch. It is decremented with
        /// Interlocked because several worker threads update it at once.
        /// </summary>
        private int m_Queue1Size;

        /// <summary>
        /// This is the same countdown for the second batch, which holds rows from Queue.DeQueue.
        /// </summary>
        private int m_Queue2Size;

		private bool m_UseAscendingOrder = true;

	    /// <summary>
	    /// The three subclasses use this overload to supply their own name and priority.
	    /// </summary>
	    public NextMDServerDocumentImportQueue(OdbcDataSource dsn, string instanceId, string name, MessagePriority priority) : base(dsn, new NextMDServerDocumentImportConfig(dsn, name, instanceId), name, new string[] { "NextMDTransactionTypes.xml" }, priority)
	    {


	    }

        public NextMDServerDocumentImportQueue(OdbcDataSource dsn, string instanceId) : 
            base(dsn, new NextMDServerDocumentImportConfig(dsn, Properties.Resources.NameNextMDServerDocumentImport, instanceId), Properties.Resources.NameNextMDServerDocumentImport, 
            new string[] { "NextMDTransactionTypes.xml" }, MessagePriority.Normal)
        {
        }

		public NextMDServerDocumentImportQueue(OdbcDataSource dsn, string instanceId, string name, MessagePriority priority, bool useAscendingOrder) : base(dsn, new NextMDServerDocumentImportConfig(dsn, name, instanceId), name, new string[] { "NextMDTransactionTypes.xml" }, priority)
		{
		     m_UseAscendingOrder = useAscendingOrder;
		}
        
        /// <summary>
        /// Runs one polling cycle with two batches, waiting for each to finish before going on. It
        /// returns an empty string on success. If either batch throws, it returns the flattened
        /// exception message after emailing support. If the first batch throws, the second source
        /// is not dequeued in that cycle. The ending event fires on both paths.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            List<string> list = new List<string>();
            list.Add("NONE");
            string[] MessageTypes;

            string RetVal = string.Empty;

            try
            {
                // When MessageTypesNTier is empty, the dequeue filter becomes the single value
                // "NONE" rather than an empty array. Only the DeQueue call uses this local; the
                // import collection gets base.MessageTypes.
                if (MessageTypesNTier.Length == 0)
                {
                    MessageTypes = list.ToArray();
                }
                else
                {
                    MessageTypes = MessageTypesNTier;
                }

                FireEvent("Beginning Patient Portal Document Import Poll : " + Name, enumQueueProcessorMessageType.Information);

                NextMDImportMessageCollection ImportItems = null;

                // The connection is held only while the collection is built. Each message later
                // asks GetDBConnection for its own connection inside PerformMessageImport.
                using (ClientDatabaseConnection cdb = this.GetDBConnection())
                {
                    ImportItems = new NextMDImportMessageCollection(cdb, (int) Config.MaxRecordsPerCycle, base.MessageTypes, Config.UseAscendingOrder, Config.ProcessMsgs);

                    if (ImportItems == null)
                        throw new Exception("Can not create import list!");
                }

                // One options object caps both batches. For example, with ThreadNumber 4 and 100
                // items, at most 4 imports run at the same time.
                var parllelOptions = new ParallelOptions() {MaxDegreeOfParallelism= Config.ThreadNumber};

                if (ImportItems != null && ImportItems.Count > 0)
                {
                    m_Queue1Size = ImportItems.Count;
                    // The batch runs on a task that is waited for, so this method returns and
                    // fires the ending event only after the messages have been processed;
                    // exceptions inside the loop reach the catch below.
                    Task.Factory.StartNew(() => Parallel.For(0, ImportItems.Count, parllelOptions,
                                                             x =>
                                                                 {
                                                                     Console.WriteLine(Environment.CurrentManagedThreadId);
                                                                     Console.WriteLine(ImportItems[x].Id);
                                                                     // The call resolves to the iNextMDMessage overload,
                                                                     // which prefers the message's own type GUID when
                                                                     // looking up its handler.
                                                                     PerformMessageImport(ImportItems[x]);
                                                                     // Interlocked.Decrement returns the new value, so
                                                                     // 100 items print 99 down to 0. Because the threads
                                                                     // run in parallel, the lines can appear out of
                                                                     // order.
                                                                     Console.WriteLine(@"Total Processed {0}", Interlocked.Decrement(ref m_Queue1Size));
                                                                 })).Wait();
                }
                // The second source is dequeued after the first batch has finished; each batch is
                // limited by the same degree of parallelism.
                var rows = Queue.DeQueue((int)Config.MaxRecordsPerCycle, MessageTypes);
                // The second batch uses the same MaxRecordsPerCycle limit, so one cycle can handle
                // twice that number. At the default of 100, that is up to 200 messages.
                if (rows.Length > 0)
                {
                    m_Queue2Size = rows.Length;
                    // Waited for like the first batch, so a second cycle cannot start before this
                    // one finishes.
                    Task.Factory.StartNew(() => Parallel.For(0, rows.Length, parllelOptions,
                        x =>
                            {
                                Console.WriteLine(Environment.CurrentManagedThreadId);
                                Console.WriteLine(rows[x].Id);
                                // The cast selects the QueuedMessage overload, which always builds
                                // its handler key from the fixed GUID prefix.
                                PerformMessageImport((QueuedMessage)rows[x]);
                                Console.WriteLine(@"Total Processed {0}", Interlocked.Decrement(ref m_Queue2Size));
                            })).Wait();
                }
            }
            catch (Exception ex)
            {
                // This is reached when a batch throws as a whole, or when building the collection
                // or dequeuing fails. Errors inside single messages are caught in
                // PerformMessageImport.
                FireEvent("Error During  Patient Portal Document Import Poll : " + Name, enumQueueProcessorMessageType.Error);

                RetVal = UtilityFunctions.RecursiveExceptionMessage(ex);
                notifySupport(RetVal);
            }
            finally
            {
                FireEvent("Ending Patient Portal Document Import Poll : " + Name, enumQueueProcessorMessageType.Information);
            }
            return RetVal;
        }

        /// <summary>
        /// Builds an HTML email naming this machine and sends it with the config's recipient,
        /// sender and server. Worker threads can call it concurrently. A send failure is logged and
        /// swallowed, so it does not break the import or the error path that called it.
        /// </summary>
        private void notifySupport(string errorMessage = "")
        {
            try
            {
                string subject = String.Format("Document QueueProcessor Failed On Server:{0}", System.Environment.MachineName);
                string body = "Attention required: Document queueprocessor has been failed.<br>" +
                              "Server: " + System.Environment.MachineName +
                              "<br/>Error: " + errorMessage;
                const bool isHtmlBody = true;

                Communications.Notification.SendEmailNotification(
                 new List<string>() { Config.NotificationEmailAddress },
                  Config.SMTPFromEMAILAddress, subject, body, Config.EmailServer, isHtmlBody);
            }
            catch (Exception exc)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc, m_LogName);
            }
        }

        /// <summary>
        /// Imports one item from the import collection. It picks a handler by key, creates a
        /// processor and runs ProcessMessageServer. A false result writes the message to the
        /// rejected folder, and support is emailed only once attempts reach the configured maximum.
        /// A thrown exception emails support every time. The finally block always reports the
        /// elapsed ticks and the result.
        /// </summary>
        private string PerformMessageImport(iNextMDMessage iImport)
        {
            string RetVal = "";

            // The config reference is copied into a local because CreateObject takes it by ref.
            // Any reassignment by the callee changes only this local, not this.Config.
            iQueueProcessorConfig Config = this.Config;
            int t = 0;

            bool RC = true;

            try
            {
                using (ClientDatabaseConnection cdb = this.GetDBConnection())
                {
                    t = Environment.TickCount;
                    
                    Logger.Trace(m_LogWriter, string.Format("Processing Document Import Message {0}, {1}",  iImport.Id, iImport.Type));
                    Logger.Trace(m_LogWriter, iImport.ToString());
                    
                    // The key is the type GUID passed through ReplaceGuidChars, followed by the
                    // upper-cased type. A null GUID is treated as an empty string, so the key then
                    // depends on the type alone plus whatever ReplaceGuidChars returns for an
                    // empty string.
                    MessageHandler RetHandler = this.Handlers[UtilityFunctions.ReplaceGuidChars((iImport.MessageTypeGUID ?? string.Empty).ToUpper()) + iImport.Type.ToUpper()];
                   
                    // work around for migration to new messageversionnuber format
                    if (RetHandler == null && string.IsNullOrEmpty(iImport.MessageTypeGUID))
                    {
                        // This fixed GUID is the same prefix that the QueuedMessage overload
                        // always uses.
                        RetHandler = this.Handlers[UtilityFunctions.ReplaceGuidChars("A008110D-5C45-4753-A286-0C88DAD7526A") + iImport.Type.ToUpper()];
                    }

                    if (RetHandler == null)
                    {
                        throw new Exception("No registered message processor for type : " + iImport.Type);
                    }
                    iMessageProcessor o = RetHandler.CreateObject(ref Config, ref iImport, false);

                    if (o == null)
                    {
                        throw new Exception("Can not create message processing object for type : " + iImport.Type);
                    }
                    // The processor reports failure either by returning false, which is handled
                    // below, or by throwing, which the catch handles.
                    RC = ((iQueuedMessageProcessor)o).ProcessMessageServer();
                    if (!RC)
                    {
                        RetVal = "ProcessMessageServer(L) Exception : " + ((iQueuedMessageProcessor)o).LastErrorMsg ;

						MoveToFailedFolder(iImport);

						// For example, with MaxProcessingAttempts of 3, a count of 3 sends mail
						// and a count of 2 does not. The rejected copy is written on every failure
						// either way.
						if (iImport.SendAttemptCount >= ((QueueProcessorConfigBase)Config).MaxProcessingAttempts)
						    notifySupport(RetVal);

					}
					else
					{
                        // The thread id in the text ties the result to the worker that handled it.
                        RetVal = "Successfully Processed Message : " + Thread.CurrentThread.ManagedThreadId + " -- " + iImport.Id + " -- " + RetHandler.Name;
					}
                }
            }
            catch (Exception exc)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc, m_LogName);

                RC = false;
                RetVal = "Error Occured Handling Document Import Message : " +  iImport.Id + " -- " +  UtilityFunctions.RecursiveExceptionMessage(exc);

                FireEvent(UtilityFunctions.RecursiveExceptionMessage(exc), enumQueueProcessorMessageType.Error);
                notifySupport(RetVal);
            }
            finally
            {
                // This runs on success, on a false result and on exceptions, with the duration
                // measured from t.
                FireTransCompleteEvent(RetVal, enumQueueProcessorMessageType.EndSendMsg, Environment.TickCount - t, RC, iImport.Type);
            }
            return RetVal;
        }

        /// <summary>
        /// Follows the same flow for rows from Queue.DeQueue, with two differences. The handler key
        /// always uses the fixed GUID prefix and never a GUID from the message. The attempt count
        /// comes from SendAttempts.
        /// </summary>
        private string PerformMessageImport(QueuedMessage iImport)
        {
            string RetVal = "";

            iQueueProcessorConfig Config = this.Config;
            int t = 0;

            bool RC = true;

            try
            {
                using (ClientDatabaseConnection cdb = this.GetDBConnection())
                {
                    t = Environment.TickCount;

                    Logger.Trace(m_LogWriter, string.Format("Processing Document Import Message {0}, {1}", iImport.Id, iImport.Type));
                    Logger.Trace(m_LogWriter, iImport.ToString());
                    var key = UtilityFunctions.ReplaceGuidChars("A008110D-5C45-4753-A286-0C88DAD7526A") + iImport.Type.ToUpper();
                    MessageHandler RetHandler = this.Handlers[key];

                    if (RetHandler == null)
                    {
                        throw new Exception("No registered message processor for type : " + iImport.Type);
                    }
                    // As in the other overload, both arguments are locals, so reassignments by
                    // CreateObject stay inside this call.
                    iMessageProcessor o = RetHandler.CreateObject(ref Config, ref iImport, false);

                    if (o == null)
                    {
                        throw new Exception("Can not create message processing object for type : " + iImport.Type);
                    }
                    RC = ((iQueuedMessageProcessor)o).ProcessMessageServer();
                    if (!RC)
                    {
                        // The "(N)" tag marks this path in the error text, while the other
                        // overload writes "(L)". This lets the logs show which batch a failure
                        // came from.
                        RetVal = "ProcessMessageServer(N) Exception : " + ((iQueuedMessageProcessor)o).LastErrorMsg;

                        MoveToFailedFolder(iImport);

                        if (iImport.SendAttempts >= ((QueueProcessorConfigBase)Config).MaxProcessingAttempts)
                            notifySupport(RetVal);
                    }
                    else
                    {
                        RetVal = "Successfully Processed Message : " + Thread.CurrentThread.ManagedThreadId + " -- " + iImport.Id + " -- " + RetHandler.Name;
                    }
                }
            }
            catch (Exception exc)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc, m_LogName);

                RC = false;
                RetVal = "Error Occured Handling Import Message : " + iImport.Id + " -- " + UtilityFunctions.RecursiveExceptionMessage(exc);

                FireEvent(UtilityFunctions.RecursiveExceptionMessage(exc), enumQueueProcessorMessageType.Error);
                notifySupport(RetVal);
            }
            finally
            {
                FireTransCompleteEvent(RetVal, enumQueueProcessorMessageType.EndSendMsg, Environment.TickCount - t, RC, iImport.Type);
            }
            return RetVal;
        }

        /// <summary>
        /// Writes the message's XML to the rejected folder, under the DSN name and then "Import",
        /// creating the directories if needed. The file is named type, dot, id, ".xml", so type
        /// "CCD" with id 42 gives "CCD.42.xml". Nothing is removed from any queue here, and an
        /// existing file of the same name is overwritten. Errors are logged and swallowed, so a
        /// failed write does not change the import result.
        /// </summary>
        private void MoveToFailedFolder(iNextMDMessage ImportMessage)
        {
            try
            {
                string path = UtilityFunctions.NormalizePath(Config.RejectedMessagesFolder);
                path = System.IO.Path.Combine(path, Config.DSNEntry.Dsn);
                path = System.IO.Path.Combine(path, "Import");

                if (!System.IO.Directory.Exists(path))
                {
                    System.IO.Directory.CreateDirectory(path);
                }

                Logger.Info(m_LogWriter, "Moving " + ImportMessage.Id + " file to the Rejected Messages Folder.");
                System.IO.File.WriteAllText(System.IO.Path.Combine(path, ImportMessage.Type + "." + ImportMessage.Id + ".xml"), SerializationUtility.ToXml(ImportMessage));
            }
            catch (Exception exc)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI= false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc, m_LogName);
            }
        }

        /// <summary>
        /// Uses the same folder layout and naming for queued rows. A row and a collection item with
        /// the same type and id therefore end up in the same file.
        /// </summary>
        private void MoveToFailedFolder(QueuedMessage ImportMessage)
        {
            try
            {
                string path = UtilityFunctions.NormalizePath(Config.RejectedMessagesFolder);
                path = System.IO.Path.Combine(path, Config.DSNEntry.Dsn);
                path = System.IO.Path.Combine(path, "Import");

                if (!System.IO.Directory.Exists(path))
                {
                    System.IO.Directory.CreateDirectory(path);
                }

                Logger.Info(m_LogWriter, "Moving " + ImportMessage.Id + " file to the Rejected Messages Folder.");
                System.IO.File.WriteAllText(System.IO.Path.Combine(path, ImportMessage.Type + "." + ImportMessage.Id + ".xml"), SerializationUtility.ToXml(ImportMessage));
            }
            catch (Exception exc)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(exc, m_LogName);
            }
        }
    }

    /// <summary>
    /// Runs at Normal priority. Its config-class attribute names
    /// NextMDServerNormalDocumentImportConfig, while the base constructor builds a
    /// NextMDServerDocumentImportConfig.
    /// </summary>
    [GlobalizedDescription("DescriptionNextMDServerDocumentImport", typeof(NextMDServerNormalDocumentImportConfig), "GalraNo.NextMD.Properties.Resources"), QueueProcessorConfigClassAttribute(typeof(NextMDServerNormalDocumentImportConfig), QueueProcessorScope.Configuration), GlobalizedName("NameNextMDServerNormalDocumentImport", typeof(NextMDServerNormalDocumentImportConfig), "GalraNo.NextMD.Properties.Resources"), QueueProcessorMinDBVersion, GlobalizedCategory("CategoryNextMD", typeof(NextMDServerNormalDocumentImportConfig), "GalraNo.NextMD.Properties.Resources")]
    public class NextMDServerNormalDocumentImport: NextMDServerDocumentImportQueue
	{
        public NextMDServerNormalDocumentImport(OdbcDataSource dsn, string instanceId) : base(dsn, instanceId, Resources.NameNextMDServerNormalDocumentImport, MessagePriority.Normal)
	    {

	    }
	}

    /// <summary>
    /// Runs at Low priority with the partial CCD name. Otherwise it behaves exactly like the base
    /// queue.
    /// </summary>
    [GlobalizedDescription("DescriptionNextMDServerPartialCCDImport", typeof(NextMDServerPartialCCDImportConfig), "GalraNo.NextMD.Properties.Resources"), QueueProcessorConfigClassAttribute(typeof(NextMDServerPartialCCDImportConfig), QueueProcessorScope.Configuration), GlobalizedName("NameNextMDServerPartialCCDImport", typeof(NextMDServerPartialCCDImportConfig), "GalraNo.NextMD.Properties.Resources"), QueueProcessorMinDBVersion, GlobalizedCategory("CategoryNextMD", typeof(NextMDServerPartialCCDImportConfig), "GalraNo.NextMD.Properties.Resources")]
    public class NextMDServerPartialCCDImport : NextMDServerDocumentImportQueue
    {
        public NextMDServerPartialCCDImport(OdbcDataSource dsn, string instanceId) : base(dsn, instanceId, Resources.NameNextMDServerPartialCCDImport, MessagePriority.Low)
        {

        }
    }

    /// <summary>
    /// Runs at Lower priority with the bulk CCD name. Otherwise it behaves exactly like the base
    /// queue.
    /// </summary>
    [GlobalizedDescription("DescriptionNextMDServerBulkCCDImport", typeof(NextMDServerBulkCCDImportConfig), "GalraNo.NextMD.Properties.Resources"), GlobalizedName("NameNextMDServerBulkCCDImport", typeof(NextMDServerBulkCCDImportConfig), "GalraNo.NextMD.Properties.Resources"), QueueProcessorConfigClassAttribute(typeof(NextMDServerBulkCCDImportConfig), QueueProcessorScope.Configuration), QueueProcessorMinDBVersion, GlobalizedCategory("CategoryNextMD", typeof(NextMDServerBulkCCDImportConfig), "GalraNo.NextMD.Properties.Resources")]
    public class NextMDServerBulkCCDImport: NextMDServerDocumentImportQueue
	{
        public NextMDServerBulkCCDImport(OdbcDataSource dsn, string instanceId) : base(dsn, instanceId, Resources.NameNextMDServerBulkCCDImport, MessagePriority.Lower)
	    {
	    }
	}
}

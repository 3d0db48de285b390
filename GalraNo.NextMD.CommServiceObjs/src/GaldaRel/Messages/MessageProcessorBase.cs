/*
 * Processes one queued message by turning its XML payload into a typed saveable object and saving
 * it through a ClientDatabaseConnection, then records the outcome on the queued message. Every
 * entry point follows the same order: open the connection, run the file-attachment step that fills
 * m_GalraNoObject, check m_ValidationErrors, run the message-specific save, and call the matching
 * post-process method from a finally block. Post-processing raises the attempt count on failure,
 * archives the record once the attempt limit is reached, and deletes it on success or at the limit
 * when deletion is requested. Failures inside these steps go through HandleException and come back
 * as a false return rather than an exception.
 */
namespace GalraNo.GaldaRel.Messages
{
	using System;
	using System.IO;
	using System.Data.Odbc;
	using System.Security;
	using System.Web.Services.Protocols;
	using System.IO.Compression; 
	using System.Security.Cryptography;
	using GalraNo.GaldaRel;
	using GalraNo.GaldaRel.Practice;
	using GalraNo.GaldaRel.Data;
	using GalraNo.GaldaRel.Contracts;
	using GalraNo.GaldaRel.Messages.comService;

	using GalraNo.Core.Logging;

	/// <summary>
	/// Base processor for queued messages.
	/// </summary>
	public class MessageProcessorBase<TGaldaRelType>  : MessageProcessorCommonBase<iGaldaRelMessage>, GalraNo.GaldaRel.Contracts.iMessageProcessor, GalraNo.GaldaRel.Contracts.iQueuedMessageProcessor, IDisposable where TGaldaRelType : ISaveable
	{
		#region Protected Members

		/// <summary>
		/// This is the validation error count.
		/// </summary>
		protected int  m_ValidationErrors				= 0;
		/// <summary>
		/// Written by the file-attachment step and read by the message-specific step, so the
		/// attachment step must run first. It holds the type's default value when the payload is
		/// empty or fails to deserialize.
		/// </summary>
		protected TGaldaRelType m_GalraNoObject			= default (TGaldaRelType);

		/// <summary>
		/// This is the GaldaRel service user account (this is used as the security context for portal server).
		/// </summary>
		protected ServiceUserAccount m_ServiceUserAccount;

		#endregion

		#region Protected Properties

		/// <summary>
		/// The three notification settings are filled from app settings by each constructor. If
		/// reading configuration throws, all of them fall back to enabled.
		/// </summary>
		protected bool m_ExceptionNotificationEnabled { get; set; }

		protected string m_ExceptionNotificationToAddr { get; set; }

		protected bool m_EnableServerExceptionNotification { get; set; }

		#endregion


		#region Constructors

		/// <summary>
		/// Builds a processor without a queue configuration or message. Unlike the other two
		/// constructors, it chains to the base's parameterless constructor.
		/// </summary>
		public MessageProcessorBase()
		{
			m_GalraNoObject    = default (TGaldaRelType);

			m_ServiceUserAccount = new GalraNo.GaldaRel.Practice.ServiceUserAccount();

			// AppSettings returns null for an absent key, so only an exception from ConvertToBool
			// or from the configuration system reaches the catch below.
			try
			{
				// get notification log target and set to and from addresses.
				m_ExceptionNotificationEnabled = UtilityFunctions.ConvertToBool(System.Configuration.ConfigurationManager.AppSettings["EnableExceptionNotification"]) ;

				m_ExceptionNotificationToAddr  = System.Configuration.ConfigurationManager.AppSettings["ExceptionNotificationToAddr"] ;

				m_EnableServerExceptionNotification = UtilityFunctions.ConvertToBool(System.Configuration.ConfigurationManager.AppSettings["EnableServerExceptionNotification"]) ;
				
			}
			catch
			{
				// When configuration cannot be read, notification is switched on for both the
				// client and server paths.
				m_ExceptionNotificationEnabled = true;
				m_ExceptionNotificationToAddr = "alerts@mailhost.example";
				m_EnableServerExceptionNotification = true ;
			}

		}

		/// <summary>
		/// Passes the queue configuration, the message and the bulk flag through to the common
		/// base.
		/// </summary>
		public MessageProcessorBase(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
			:base(ref cfg, ref msg, isPartOfBulkMessage)
		{
			m_ServiceUserAccount = new GalraNo.GaldaRel.Practice.ServiceUserAccount();

			try
			{
				// get notification log target and set to and from addresses.
				m_ExceptionNotificationEnabled = UtilityFunctions.ConvertToBool(System.Configuration.ConfigurationManager.AppSettings["EnableExceptionNotification"]) ;

				m_ExceptionNotificationToAddr  = System.Configuration.ConfigurationManager.AppSettings["ExceptionNotificationToAddr"] ;

				m_EnableServerExceptionNotification = UtilityFunctions.ConvertToBool(System.Configuration.ConfigurationManager.AppSettings["EnableServerExceptionNotification"]) ;
				
			}
			catch
			{
				m_ExceptionNotificationEnabled = true;
				m_ExceptionNotificationToAddr = "alerts@mailhost.example";
				m_EnableServerExceptionNotification = true ;
			}


		}

		/// <summary>
		/// Also passes a message type name to the base; UnknownMessageProcessor uses this form.
		/// </summary>
		public MessageProcessorBase(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage, string MessageTypeName)
			:base(ref cfg, ref msg, isPartOfBulkMessage, MessageTypeName)
		{
			m_ServiceUserAccount = new GalraNo.GaldaRel.Practice.ServiceUserAccount();

			try
			{
				// get notification log target and set to and from addresses.
				m_ExceptionNotificationEnabled = UtilityFunctions.ConvertToBool(System.Configuration.ConfigurationManager.AppSettings["EnableExceptionNotification"]) ;

				m_ExceptionNotificationToAddr  = System.Configuration.ConfigurationManager.AppSettings["ExceptionNotificationToAddr"] ;

				m_EnableServerExceptionNotification = UtilityFunctions.ConvertToBool(System.Configuration.ConfigurationManager.AppSettings["EnableServerExceptionNotification"]) ;
				
			}
			catch
			{
				m_ExceptionNotificationEnabled = true;
				m_ExceptionNotificationToAddr = "alerts@mailhost.example";
				m_EnableServerExceptionNotification = true ;
			}

		}

		~MessageProcessorBase()
		{
			Dispose(true);
		}

		#endregion

		#region iMessageProcessor implementations

		// -- common to client & server processing

		public override bool ProcessMessageClient()
		{
			// By default the queued message is deleted once post-processing decides it is
			// finished.
			return ProcessMessageClient(true);
		}


		/// <summary>
		/// Runs the client pipeline inside one TransactionalBlock: attachment parsing, the
		/// validation check, then the typed save. Post-processing follows on the same connection,
		/// outside that block.
		/// </summary>
		protected override bool ProcessMessageClient(bool deleteMessageAfterProcessing)
		{

			bool RetVal = true;

			try
			{
				Logger.Info(string.Format("Processing Message ID : {0}, Practice {1}, Type {2}",
					this.MessageHeader.Id,
					this.MessageHeader.NXPracticeGUID,
					this.MessageHeader.Type),
					this.Configuration.LogTargetName) ;


				// The DSN entry is cast to OdbcDataSourceEntry to read IsPortalServerDB. A
				// DSNEntry of another type throws InvalidCastException here, and the outer catch
				// turns that into false with no post-processing.
				using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(this.Configuration.DSNEntry, ((OdbcDataSourceEntry)this.Configuration.DSNEntry).IsPortalServerDB, this.Configuration.LogTargetName))
				{
					// -- determine the file attachment for message type

					try
					{
						// -- create a database transaction
						using (TransactionalBlock trans = new TransactionalBlock(cdb))
						{
							// A true result is not enough, because any recorded validation errors
							// also reject the message before the save. For example, if parsing
							// succeeds but m_ValidationErrors is 2, the else branch throws the
							// validation rejection.
							RetVal = ClientProcessFileAttachment();

							// -- do the processing, call the message specific processing
							if (RetVal && m_ValidationErrors == 0)
							{
								RetVal = ClientMessageSpecificProcessing(cdb);

								// Turning a false save into an exception leaves the using block
								// before trans.Complete, so the block is never marked complete for
								// a failed message.
								if (!RetVal)
									throw new Exception(string.Format("{0} Message Being Rejected. Error occured during message processing: ID = {1}, Error = {2}",
										m_MessageTypeName,
										this.MessageHeader.Id,
										m_LastErrorMessage));
							}
							else
								throw new Exception(string.Format("{0} Message Being Rejected. Too many validation errors: ID = {1}, Error = {2}",
									m_MessageTypeName,
									this.MessageHeader.Id,
									m_LastErrorMessage));

							trans.Complete();
						}
					}
					catch (Exception exp)
					{
						// The catch runs before the finally, so RetVal is already false when the
						// finally chooses the failure path.
						HandleException(exp, "ProcessMessageClient");
						RetVal = false;

					}
					finally
					{
						if (RetVal)
						{
							// This runs after the TransactionalBlock above has been disposed, in
							// post-processing's own blocks on the same connection.
							PostProcessClientMessage(cdb, true, string.Format("Sucessfully Processed {0} : Message ID : {1} ",m_MessageTypeName, this.MessageHeader.Id), deleteMessageAfterProcessing);
						}
						else
						{
							// The failure text joins this class's m_LastErrorMessage with the
							// base's LastErrorMsg. The client post-process stores it on the header
							// when the record is archived.
							PostProcessClientMessage(cdb, false, m_LastErrorMessage + "\n" + this.LastErrorMsg, deleteMessageAfterProcessing); 
						}
					}
				}

			}
			catch (Exception exp)
			{
				// Reached only for failures outside the inner try, such as opening the connection
				// or logging. In that case no post-processing runs.
				HandleException(exp,"ProcessMessageClient");
				RetVal = false; 
			}

			return RetVal;

		}

		public override bool ProcessMessageClientNoTransaction()
		{
			return ProcessMessageClientNoTransaction(true);
		}

		/// <summary>
		/// Used to allow subclasses to not delete the message from the queue
		/// after being processed.
		/// </summary>
		/// <param name="deleteMessageAfterProcessing"></param>
		/// <returns></returns>
		protected bool ProcessMessageClientNoTransaction(bool deleteMessageAfterProcessing)
		{

			// Runs the same steps as ProcessMessageClient, but no TransactionalBlock wraps the
			// attachment and save steps.
			bool RetVal = true;

			try
			{
				Logger.Info(string.Format("Processing Message ID : {0}, Practice {1}, Type {2}",
					this.MessageHeader.Id,
					this.MessageHeader.NXPracticeGUID,
					this.MessageHeader.Type),
					this.Configuration.LogTargetName) ;

                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(this.Configuration.DSNEntry, ((OdbcDataSourceEntry)this.Configuration.DSNEntry).IsPortalServerDB, this.Configuration.LogTargetName))
				{
					// -- determine the file attachment for message type

					try
					{

							RetVal = ClientProcessFileAttachment();

							// -- do the processing, call the message specific processing
							if (RetVal && m_ValidationErrors == 0)
							{
								RetVal = ClientMessageSpecificProcessing(cdb);

								if (!RetVal)
									throw new Exception(string.Format("{0} Message Being Rejected. Error occured during message processing: ID = {1}, Error = {2}",
										m_MessageTypeName,
										this.MessageHeader.Id,
										m_LastErrorMessage));

							}
							else
								throw new Exception(string.Format("{0} Message Being Rejected. Too many validation errors: ID = {1}, Error = {2}",
									m_MessageTypeName,
									this.MessageHeader.Id,
									m_LastErrorMessage));
					}
					catch (Exception exp)
					{
						HandleException(exp, "ProcessMessageClient");
						RetVal = false;

					}
					finally
					{
						if (RetVal)
						{
							PostProcessClientMessage(cdb, true, string.Format("Sucessfully Processed {0} : Message ID : {1} ", m_MessageTypeName, this.MessageHeader.Id), deleteMessageAfterProcessing);
						}
						else
						{
							// Unlike the transactional variant, only m_LastErrorMessage is passed
							// on failure, so the base's LastErrorMsg is left out of the archived
							// text.
							PostProcessClientMessage(cdb, false, m_LastErrorMessage, deleteMessageAfterProcessing);
						}
					}
				}

			}
			catch (Exception exp)
			{
				HandleException(exp,"ProcessMessageClient");
				RetVal = false; 
			}
			return RetVal;
		}




		/// <summary>
		/// The useWrapperTrans flag decides whether SendNotification runs after post-processing or
		/// inside the try before it.
		/// </summary>
		protected override bool ProcessMessageServer(bool deleteMessageAfterProcessing, bool useWrapperTrans)
		{
			bool RetVal = true;

			try
			{
				// The check means the message text is only formatted when info logging is on.
				if (Logger.LevelSettings.LogInfo)
				{
					Logger.Info(this.Configuration.LogTargetName,string.Format("Processing File Attachement, Message ID : {0}, Practice {1}, Type {2}, IPAddress {3}, Server Name {4}, DBVersion {5}",
						this.MessageHeader.Id,
						this.MessageHeader.NXPracticeGUID,
						this.MessageHeader.Type,
						this.MessageHeader.SiteInfo.IPAddress,
						this.MessageHeader.SiteInfo.DBName,
						this.MessageHeader.SiteInfo.DBVersion));
				}

				using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(this.Configuration.DSNEntry, ((OdbcDataSourceEntry)this.Configuration.DSNEntry).IsPortalServerDB, this.Configuration.LogTargetName))
				{

					// In this branch SendNotification runs after post-processing and outside the
					// inner try. An exception from it reaches the outer catch after the message
					// has already been post-processed as successful.
					if (useWrapperTrans)
					{
						// -- setup a try catch finally and call Post Process regardless
						try
						{
								RetVal = ServerProcessFileAttachment();

								// -- do the processing, call the message specific processing
								if (RetVal && m_ValidationErrors == 0)
								{
									RetVal = ServerMessageSpecificProcessing(cdb);

									// Server rejection texts carry only the type name and ID,
									// while the client ones also append m_LastErrorMessage.
									if (!RetVal)
										throw new Exception(string.Format("{0} Message Being Rejected. Error occured during message processing: ID = {1}",m_MessageTypeName,this.MessageHeader.Id));
								}
								else
									throw new Exception(string.Format("{0} Message Being Rejected. Too many validation errors: ID = {1}",m_MessageTypeName,this.MessageHeader.Id));
						}
						catch (Exception exp)
						{
							HandleException(exp, "ProcessMessageServer");
							RetVal = false;

						}
						finally
						{
							if (RetVal)
							{
								PostProcessServerMessage(cdb, true, string.Format("Sucessfully Processed {0} : Message ID : {1} ",m_MessageTypeName, this.MessageHeader.Id), deleteMessageAfterProcessing);
							}
							else
							{
								PostProcessServerMessage(cdb, false, m_LastErrorMessage + "\n" + LastErrorMsg, deleteMessageAfterProcessing); 
							}
						}
						//the calling method has a built in transaction, if this one is used we will deadlock
						if (RetVal)
							//non transactional so it will calim a serperate connection
							SendNotification();
						}
					else
					{
						// Here SendNotification runs inside the try. If it throws, RetVal becomes
						// false and the finally post-processes the already saved message as a
						// failure.
						try
						{
							RetVal = ServerProcessFileAttachment();

							// -- do the processing, call the message specific processing
							if (RetVal && m_ValidationErrors == 0)
							{
								RetVal = ServerMessageSpecificProcessing(cdb);

								if (!RetVal)
									throw new Exception(string.Format("{0} Message Being Rejected. Error occured during message processing: ID = {1}",
										m_MessageTypeName,
										this.MessageHeader.Id));

							}
							else
								throw new Exception(string.Format("{0} Message Being Rejected. Too many validation errors: ID = {1}",
									m_MessageTypeName,
									this.MessageHeader.Id));

							//sends a notification to portal if need be, it will manage its own connection with the portal database
							if (RetVal)
								SendNotification();
						}
						catch (Exception exp)
						{
							HandleException(exp, "ProcessMessageServer");
							RetVal = false;

						}
						finally
						{
							if (RetVal)
							{
								PostProcessServerMessage(cdb, true, string.Format("Sucessfully Processed {0} : Message ID : {1} ",m_MessageTypeName, this.MessageHeader.Id), deleteMessageAfterProcessing);
							}
							else
							{
								PostProcessServerMessage(cdb, false, m_LastErrorMessage + "\n" + LastErrorMsg, deleteMessageAfterProcessing);
							}
						}
					}
				}//using


			}
			catch (Exception exp)
			{
				// Reached for failures outside the inner try, such as logging or opening the
				// connection, so no post-processing happens.
				HandleException(exp,"ProcessMessageServer");
				RetVal = false; 
			}
			return RetVal;
		}

		/// <summary>
		/// On the client, a missing typed object is not an error; the raw header is wrapped in
		/// GaldaRelImportMessage and saved instead. This happens, for example, when the payload was
		/// empty and the attachment step left the default value.
		/// </summary>
		protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			bool RetVal = true;
			try
			{
				if (m_GalraNoObject != null)
				{
					RetVal = m_GalraNoObject.Save(cdb, m_ServiceUserAccount);
				}
				else
				{
					// The cast requires MessageHeader to be a GaldaRelMessageBase; otherwise
					// InvalidCastException lands in the catch below.
					GaldaRelImportMessage importMessage = new GaldaRelImportMessage((GaldaRelMessageBase)MessageHeader);
					importMessage.Save(cdb, m_ServiceUserAccount);

					// Failure of the import save is detected through its LastErrorMessage text and
					// rethrown so that the catch records it.
					if (string.IsNullOrEmpty(importMessage.LastErrorMessage) == false)
					{
						throw new Exception(importMessage.LastErrorMessage);
					}
				}
			}
			catch (Exception e)
			{
				// Flattens the exception chain into m_LastErrorMessage, which the caller embeds in
				// its rejection text and passes on to post-processing.
				m_LastErrorMessage = GalraNo.GaldaRel.UtilityFunctions.RecursiveExceptionMessage(e);
				RetVal = false;
				HandleException(e, "ClientMessageSpecificProcessing");
			}
			return RetVal;
		}

		/// <summary>
		/// Unlike the client, an empty payload is a failure here, because a null typed object
		/// throws before any save. The catch does not set m_LastErrorMessage.
		/// </summary>
		protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			bool RetVal = true;
			try
			{
				if (Logger.LevelSettings.LogTrace)
					Logger.Trace(this.Configuration.LogTargetName,MessageHeader.ToString());

				if (m_GalraNoObject == null)
					throw new Exception(string.Format("Unable to Serialize {0} Object", typeof(TGaldaRelType).ToString()));

				if (Logger.LevelSettings.LogTrace)
					Logger.Trace(this.Configuration.LogTargetName,m_GalraNoObject.ToString());

				RetVal = m_GalraNoObject.Save(cdb, m_ServiceUserAccount);
			}
			catch (Exception e)
			{
				RetVal = false;
				HandleException(e, "ServerMessageSpecificProcessing");
			}
			return RetVal;
		}

		#endregion

		#region Virtual iMessageProcessor method implementations
		// overide this to implement a meesgae specific server message processing

		protected override bool ServerProcessFileAttachment()
		{
			bool RetVal = true;

			try
			{
                if (Logger.LevelSettings.LogTrace)
				{
					Logger.Trace(this.Configuration.LogTargetName,string.Format("Processing File Attachement, Message ID : {0}, Practice {1}, Type {2}, IPAddress {3}, Server Name {4}, DBVersion {5}",
						this.MessageHeader.Id,
						this.MessageHeader.NXPracticeGUID,
						this.MessageHeader.Type,
						this.MessageHeader.SiteInfo.IPAddress,
						this.MessageHeader.SiteInfo.DBName,
						this.MessageHeader.SiteInfo.DBVersion));
				}

				// A file attachment takes precedence and is decompressed. With no attachment, the
				// plain Message text is used as the XML.
				string galranoxml = (this.MessageHeader.FileAttachment == null ? this.MessageHeader.Message : this.MessageHeader.FileAttachment.DecompressedFileData());

				if (string.IsNullOrEmpty(galranoxml))
				{
					// An empty or null payload is not a failure: RetVal stays true and the default
					// object lets the next step decide. The client then imports the header, and
					// the server rejects the message.
					m_GalraNoObject = default(TGaldaRelType);
				}
				else
				{
					m_GalraNoObject = (TGaldaRelType)SerializationUtility.FromXml(ref galranoxml, typeof(TGaldaRelType));
				}
			}
			catch (Exception e)
			{
				RetVal = false;
				HandleException(e, "ServerProcessFileAttachment");
				// Resetting on failure keeps an object parsed earlier from being saved for this
				// message.
				m_GalraNoObject = default(TGaldaRelType);
			}

			return RetVal;
		}

		// overide this to implement a client specific per message file attachment process
		protected override bool ClientProcessFileAttachment()
		{
			bool RetVal = true;
			try
			{
				//get the xml from compressed field in the message header
                if (Logger.LevelSettings.LogTrace)
				{
					Logger.Trace(this.Configuration.LogTargetName,string.Format("Processing File Attachement, Message ID : {0}, Practice {1}, Type {2}, IPAddress {3}, Server Name {4}, DBVersion {5}",
						this.MessageHeader.Id,
						this.MessageHeader.NXPracticeGUID,
						this.MessageHeader.Type,
						this.MessageHeader.SiteInfo.IPAddress,
						this.MessageHeader.SiteInfo.DBName,
						this.MessageHeader.SiteInfo.DBVersion));
				}

				// Selection and deserialization are identical to the server variant; only the
				// HandleException label differs.
				string galranoxml = (this.MessageHeader.FileAttachment == null ? this.MessageHeader.Message : this.MessageHeader.FileAttachment.DecompressedFileData());

				if (string.IsNullOrEmpty(galranoxml))
				{
					m_GalraNoObject = default(TGaldaRelType);
				}
				else
				{
					m_GalraNoObject = (TGaldaRelType)SerializationUtility.FromXml(ref galranoxml, typeof(TGaldaRelType));
				}
			}
			catch (Exception e)
			{
				RetVal = false;
				HandleException(e, "ClientProcessFileAttachment");
				m_GalraNoObject = default(TGaldaRelType);
			}
			return RetVal;

		}
		/// <summary>
		/// Post processing based on the WasTransSuccessful flag; the message is deleted when done.
		/// </summary>
		/// <param name="WasTransSuccessful"></param>
		public override bool PostProcessServerMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
		{
			// Deletes by default.
			return PostProcessServerMessage(cdb, WasTransSuccessful, success_msg, true);
		}

		/// <summary>
		/// Applies the outcome in three separately completed TransactionalBlocks: attempt count,
		/// archive, delete. The first two catch their own errors, so a failed count update still
		/// lets archiving and deletion run. An error in the delete block goes to the outer catch
		/// and returns false.
		/// </summary>
		public override bool PostProcessServerMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg, bool deleteMessage)
		{
			bool RetVal = true;

			try
			{
                if (Logger.LevelSettings.LogTrace)
				{
					Logger.Trace(this.Configuration.LogTargetName,string.Format("Post Process Server Message, Message ID : {0}, Practice {1}, Type {2}, IPAddress {3}, Server Name {4}, DBVersion {5}",
						this.MessageHeader.Id,
						this.MessageHeader.NXPracticeGUID,
						this.MessageHeader.Type,
						this.MessageHeader.SiteInfo.IPAddress,
						this.MessageHeader.SiteInfo.DBName,
						this.MessageHeader.SiteInfo.DBVersion));
				}

				using (TransactionalBlock tb = new TransactionalBlock(cdb, this.Configuration.LogTargetName, false))
				{
					try
					{
						// if the transaction did success dont update the message type, otherwise update the message type and 
						// update the errorCode and  message fields ;otherwise
						if (!WasTransSuccessful)
						{
							MessageHeader.UpdateProcessAttemptCount(cdb);
						}
					}
					catch (Exception processAttemptCountUpdateException)
					{
						HandleException(processAttemptCountUpdateException, "PostProcessServerMessage");
					}

					tb.Complete() ;
				}

				using (TransactionalBlock tb = new TransactionalBlock(cdb, this.Configuration.LogTargetName, false))
				{
					try
					{
						// On success, archiving is skipped whatever the count. A failure below the
						// limit, say a SendAttemptCount of 2 against MaxProcessingAttempts of 3,
						// is neither archived nor deleted and stays queued.
						if (!WasTransSuccessful && MessageHeader.SendAttemptCount >= this.Configuration.MaxProcessingAttempts)
						{
							MessageHeader.ArchiveFailedRecord(cdb);
						}
					}
					catch (Exception archiveException)
					{
						HandleException(archiveException, "PostProcessServerMessage");
					}

					tb.Complete() ;
				}

				using (TransactionalBlock tb = new TransactionalBlock(cdb, this.Configuration.LogTargetName, false))
				{
					// Deletion uses >= like archiving. With a limit of 3, the third
					// failure is archived and deleted on the same attempt.
					if (WasTransSuccessful || MessageHeader.SendAttemptCount >= this.Configuration.MaxProcessingAttempts)
					{
						// With deleteMessage false, the message stays queued even after success or
						// after reaching the limit.
						if (deleteMessage)
						{
							MessageHeader.Delete(cdb);
						}
					}

					tb.Complete() ;
				}
			}
			catch (Exception e)
			{
				HandleException(e, "PostProcessServerMessage");
				RetVal = false;
			}

			return RetVal;


		}

		public override bool PostProcessClientMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
		{
			return PostProcessClientMessage(cdb, WasTransSuccessful, success_msg, true);

		}

		/// <summary>
		/// Same three steps as the server version, with two differences. The attempt-count block
		/// has no inner catch, so an error there skips archiving and deletion and returns false.
		/// The failure text is also stored on the header before archiving.
		/// </summary>
		public override bool PostProcessClientMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg, bool deleteMessage)
		{
			// process the result based on the flag
			// set some message stuff for sucessful and failed messages
			bool RetVal = true;

			try
			{
                if (Logger.LevelSettings.LogTrace)
				{
					Logger.Trace(this.Configuration.LogTargetName,string.Format("Post Process Client Message, Message ID : {0}, Practice {1}, Type {2}, IPAddress {3}, Server Name {4}, DBVersion {5}",
						this.MessageHeader.Id,
						this.MessageHeader.NXPracticeGUID,
						this.MessageHeader.Type,
						this.MessageHeader.SiteInfo.IPAddress,
						this.MessageHeader.SiteInfo.DBName,
						this.MessageHeader.SiteInfo.DBVersion));
				}

				using (TransactionalBlock tb = new TransactionalBlock(cdb))
				{
					// if the transaction did success dont update the message type, otherwise update the message type and 
					// update the errorCode and  message fields ;otherwise
					if (!WasTransSuccessful)
					{
						this.MessageHeader.UpdateProcessAttemptCount(cdb);
					}

					tb.Complete() ;
				}

				using (TransactionalBlock tb = new TransactionalBlock(cdb, this.Configuration.LogTargetName, false))
				{
					try
					{
						// On this failure path, success_msg carries the error text built by the
						// caller, not a success message.
						if (!WasTransSuccessful && MessageHeader.SendAttemptCount >= this.Configuration.MaxProcessingAttempts)
						{
							// save the error message and error code
							MessageHeader.ErrorMessage = success_msg;
							MessageHeader.ArchiveFailedRecord(cdb);
						}
					}
					catch (Exception archiveException)
					{
						HandleException(archiveException, "PostProcessServerMessage");
					}

					tb.Complete() ;
				}

				using (TransactionalBlock tb = new TransactionalBlock(cdb))
				{
					// Deleted on success, or on failure once SendAttemptCount reaches
					// MaxProcessingAttempts, the same rule as the server path.
					if (WasTransSuccessful || MessageHeader.SendAttemptCount >= this.Configuration.MaxProcessingAttempts)
					{
						// protect against mulitprocess thread works sharing the same configuration object
						if (deleteMessage)
						{
							this.MessageHeader.Delete(cdb);
						}
					}

					tb.Complete() ;
				}
			}
			catch (Exception e)
			{
				RetVal = false;
				HandleException(e, "PostProcessClientMessage");
			}

			return RetVal;
		}


		#endregion
	}
}

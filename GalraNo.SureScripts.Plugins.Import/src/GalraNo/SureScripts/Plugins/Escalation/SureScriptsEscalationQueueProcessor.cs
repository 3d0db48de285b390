/*
 * Sends queued escalation messages to a SureScripts web service one at a time and applies each
 * reply to the client database. UploadData and RetryErrors each pick a stored procedure and hand
 * it to GetMessages, which loads the queue rows, fills in the provider ID for enrollment messages,
 * posts the row through SendMessageToSureScripts and then routes on the reply type. Replies drive
 * eligibility rows, provider SPI and enrollment dates, message history and the queue status. Every
 * database step opens and disposes its own connection through OpenDBConnection. Counters and the
 * last message type name carry over between calls and are reported to the parent queue through
 * FireTransCompleteEvent.
 */
using System;
using System.Data;
using GalraNo.NextMD.Messages;
using SureScriptsERX.SureScripts;

namespace GalraNo.SureScripts.Plugins.Escalation
{
	public class SureScriptsEscalationQueueProcessor : IDisposable
	{
		/// <summary>
		/// Callback shape carrying a thread identifier, processed and error counts, a text message
		/// and a log level.
		/// </summary>
		public delegate void DelegateMessageFromThread(enumThreads eThreadId, int Processed, int Error, string Msg, GalraNo.Core.Logging.LogLevel evtLevel);
		//delegate declaration

		private SureScriptsERXEscalationQueue mParent;
		private string msSiteID;
		/// <summary>
		/// Running totals kept across every UploadData and RetryErrors call. Nothing in this class
		/// resets them, so they count from construction onward.
		/// </summary>
		private int iErrorCount = 0;
		private int iMessageCount = 0;
		private string msProxyAddress;
		/// <summary>
		/// Display name of the type of the row being processed, set inside the GetMessages loop.
		/// CatchHandler and the completion event read it, so an error raised after a row was
		/// handled is tagged with that row's type; before the first row it is null, and
		/// CatchHandler sends an empty string instead.
		/// </summary>
		private string messageTypeName;

		#region public properties
		public string SiteId
		{
			get { return msSiteID; }
			set { msSiteID = value; }
		}

		public int ErrorCount
		{
			get { return iErrorCount; }
		}

		public int MessageCount
		{
			get { return iMessageCount; }
		}
		#endregion

		/// <summary>
		/// Data source kept for every later OpenDBConnection call; each database step opens a fresh
		/// connection from it.
		/// </summary>
		private OdbcDataSource m_dsn;
		/// <summary>
		/// ERX user ID loaded once in the constructor. It is written as created_by and modified_by
		/// on eligibility rows and passed as the user to the history helpers.
		/// </summary>
		private int miUserID = 0;
		private string msWebServiceURL;
		private int miWebServiceTimeout;
		/// <summary>
		/// Random GUID written between tildes at the start of every log line, so lines from
		/// different processor instances writing to one log can be told apart.
		/// </summary>
		private string msThreadID;
		/// <summary>
		/// Filled by GetMessages after it connects. ProcessEligibilityResponse compares it against
		/// its own minimum version, so it is only meaningful once GetMessages has run.
		/// </summary>
		private string msDatabaseVersion;
		private ProcessorLog EscalationLog;
		private bool mbEnableLogFile;

		/// <summary>
		/// Copies the endpoint, proxy, timeout and logging settings out of Config and keeps the
		/// shared log. It then opens a short-lived connection only to read the ERX user ID. A
		/// failure there is not caught here, so it stops construction.
		/// </summary>
		public SureScriptsEscalationQueueProcessor(OdbcDataSource dsn, SureScriptsERXEscalationConfig Config, SureScriptsERXEscalationQueue parent, ProcessorLog EscalationLog)
		{
			SiteId = Config.SiteID;
			msProxyAddress = Config.ServerProxyServerAddress;
			mParent = parent;
			msWebServiceURL = Config.ExportUrl;
			miWebServiceTimeout = Config.WebServiceTimeout;
			msThreadID = System.Guid.NewGuid().ToString();
			this.EscalationLog = EscalationLog;
			mbEnableLogFile = Config.EnableLogFile;

			m_dsn = dsn;
			using (GalraNo.NextMD.Data.ClientDatabaseConnection clientDB = this.OpenDBConnection())
				miUserID = GalraNo.SureScripts.Plugins.ProcessorUtility.GetERXUserID(clientDB);
		}

		/// <summary>
		/// Handles errors for this class. With a null exception it only builds a message and does
		/// nothing with it. Otherwise it writes the exception to the log file and raises an
		/// Exception event on the parent, where the text is the function name, a tab and the
		/// exception message. It does not change the error counter; callers do that themselves.
		/// </summary>
		void CatchHandler(Exception eEx, string sFunction)
		{
			string sMessage = string.Empty;

			if (eEx == null)
			{
				sMessage = sFunction + ": No Message";
			}
			else
			{
				sMessage = sFunction + "\t" + eEx.Message;

				//Log error to file
				EscalationLog.CatchHandler(eEx, sFunction);

				//Safe call to update UI
				mParent.FireTransCompleteEvent(sMessage, enumQueueProcessorMessageType.Exception, 0L, false, messageTypeName ?? string.Empty);
			}
		}

		/// <summary>
		/// Runs the same pipeline as UploadData against the retry stored procedure and returns the
		/// same codes. Errors that escape GetMessages are counted here as well as reported.
		/// </summary>
		public int RetryErrors()
		{
			try
			{
				EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "Retrying messages"));

				string sSQL = "ng_erx_retry_escalation";
				return GetMessages(sSQL);
			}
			catch (Exception eEx)
			{
				CatchHandler(eEx, "RetryErrors");
				iErrorCount++;
				return -1;
			}
		}

		private int GetMessages(string StoredProcedureName)
		{
			DataSet MasterDataSet = null;
			GalraNo.Erx.enumMessageType eMsgType = GalraNo.Erx.enumMessageType.NotApplicable;
			GalraNo.Erx.enumMessageType msgTypeResponse = GalraNo.Erx.enumMessageType.NotApplicable;
			string sMessage = String.Empty;
			string sMessageID = String.Empty;
			DataRow oDataRow = null;
			string practiceID = string.Empty;
			string providerID = string.Empty;
			GalraNo.Erx.enumMessageSchema eSchema = GalraNo.Erx.enumMessageSchema.v1_0;

			try
			{
				EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, StoredProcedureName));

				int iRespCode = 0;
				DataSet UploadDS = new DataSet();
				GalraNo.Data.SmartDataTable RespST;

				using (GalraNo.NextMD.Data.ClientDatabaseConnection clientDB = OpenDBConnection())
				{
					if (clientDB != null && clientDB.IsConnected)
					{
						// This is the only place msDatabaseVersion is set, and the eligibility
						// code later checks it again.
						msDatabaseVersion = clientDB.Version.VersionNumber;

						if (GalraNo.SureScripts.Plugins.ProcessorUtility.ValidateVersion(
							EscalationLog,
							msDatabaseVersion,
							"5.5.27.1",
							"running the escalation queue processor") == false)
						{
							return -20; //Incorrect client db version
						}
						else
						{
							RespST = new GalraNo.Data.SmartDataTable(StoredProcedureName, clientDB);

							using (RespST)
							{
								//Update the column lengths
								RespST.DataTable.Columns["response_status"].MaxLength = RespST.DataTable.Columns["response_text"].MaxLength = RespST.DataTable.Columns["message"].MaxLength;
								// Only the DataSet is kept past the using block; later steps read
								// its first table.
								MasterDataSet = RespST.DataTable.DataSet;
							}
						}
					}
					else
					{
						EscalationLog.LogInfo(string.Format("~{0}~ {1}", msThreadID, "Unable to get message queue."));
						return -10; //Unable to connect to client db
					}
				}

				if (MasterDataSet.Tables[0] != null)
				{
					EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, string.Format("Escalation queue count {0}", MasterDataSet.Tables[0].Rows.Count)));
				}

				// An empty queue skips the loop and returns with iRespCode still 0.
				if (MasterDataSet.Tables[0] != null && MasterDataSet.Tables[0].Rows.Count > 0)
				{
					EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "Marking columns not read-only"));

					//Mark all columns as NOT READ-ONLY
					foreach (DataColumn dc in MasterDataSet.Tables[0].Columns)
					{
						// The loop writes the provider ID into the "data" column of each row. That
						// assignment fails on a read-only column, so every column is unlocked
						// first.
						dc.ReadOnly = false;
					}

					//Create a message queue to process
					UploadDS = MasterDataSet.Clone();
					foreach (DataRow oMasterRow in MasterDataSet.Tables[0].Rows)
					{
						// Reinitialize back to default, as their might be several records in QueueProcessor
						sMessage = oMasterRow["message"].ToString();
						sMessageID = oMasterRow["message_id"].ToString();
						string entID = oMasterRow["enterprise_id"].ToString();
						practiceID = oMasterRow["practice_id"].ToString();

						// The message type is read from the stored XML text of the message, not
						// from any column of the row.
						GalraNo.Erx.MessageIdentifier oMessageIdentifier = new GalraNo.Erx.MessageIdentifier(sMessage);
						eMsgType = oMessageIdentifier.GetMessageType();
						eSchema = GalraNo.Erx.Utility.GetSchemaFileName(sMessage);
						EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, string.Format("Escalation message type: {0} \t message id:{1}", eMsgType.ToString(), oMasterRow["message_id"].ToString())));

						//Set the message type
						messageTypeName = GalraNo.SureScripts.Plugins.ProcessorUtility.GetMessageType(eMsgType);

						#region update the proper PrescriberENAID depending on the message type
						// Chooses what happens to a row before it is sent. Fill messages are
						// marked as sent (status "S") without being posted. Any type not listed is
						// logged and marked the same way. Only the four enrollment types go on to
						// the web service.
						switch (eMsgType)
						{
							case GalraNo.Erx.enumMessageType.FillStatus:
							case GalraNo.Erx.enumMessageType.RxFill:
								RemoveFromQueue(sMessageID);
								continue;

							case GalraNo.Erx.enumMessageType.PrescriberEnrollmentRequest:
							case GalraNo.Erx.enumMessageType.PrescriberEnrollmentUpdate:
							case GalraNo.Erx.enumMessageType.PrescriberUnenrollmentRequest:
							case GalraNo.Erx.enumMessageType.PrescriberEnrollmentNotification:
								//Get the SPI number from the XML
								GalraNo.Erx.PrescriberEnrollmentRequestReader oEnrollRequestReader = new GalraNo.Erx.PrescriberEnrollmentRequestReader(eSchema);
								GalraNo.Erx.PrescriberEnrollmentRequest oEnrollRequest = oEnrollRequestReader.GetPrescriberEnrollmentRequest(sMessage, eMsgType);

								//Get the provider pm ID from provider info
								using (GalraNo.NextMD.Data.ClientDatabaseConnection clientDB = OpenDBConnection())
								{
									if (clientDB != null && clientDB.IsConnected)
									{
										providerID = GalraNo.Erx.Utility.GetProviderID(GalraNo.Erx.Utility.GetID(oEnrollRequest.Prescriber.PrescriberIDs, GalraNo.Erx.Data.enumSureScriptsIDType.SPI),
											GalraNo.Erx.Utility.GetID(oEnrollRequest.Prescriber.PrescriberIDs, GalraNo.Erx.Data.enumSureScriptsIDType.SureScriptsENAID),
											GalraNo.Erx.Utility.GetID(oEnrollRequest.Prescriber.PrescriberIDs, GalraNo.Erx.Data.enumSureScriptsIDType.DEA), clientDB);

										// The provider ID travels to the service in the "data"
										// column. The same providerID also feeds
										// UpdateProviderInfo further down. If the connection fails
										// here, the variable keeps the value from the previous
										// row.
										oMasterRow["data"] = providerID;
										EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, string.Format("Provider ID: {0}", providerID)));
									}
								}
								break;

							default:
								EscalationLog.LogInfo(string.Format("~{0}~ {1}", msThreadID, string.Format("Unexpected message in the queue: Type:{0} MessageID:{1}", eMsgType.ToString(), oMasterRow["message_id"].ToString())));
								RemoveFromQueue(sMessageID);
								continue;
						}
						#endregion

						// Clearing first makes each UploadData call carry exactly one row.
						// ImportRow copies the row's values into the cloned table even though the
						// row belongs to MasterDataSet.
						UploadDS.Tables[0].Rows.Clear();
						UploadDS.Tables[0].ImportRow(oMasterRow);

						#region Uploading Data to Surescripts
						// The call passes the DataSet by ref, so the service may hand back a
						// different DataSet. Every field below is read from row 0 of whatever
						// comes back, not from oMasterRow.
						iRespCode = SendMessageToSureScripts(ref UploadDS);
						if (UploadDS.Tables[0] != null)
						{
							oDataRow = UploadDS.Tables[0].Rows[0];
						}
						else
						{
							// A reply with no table is reported but not counted in either total.
							// The queue status is left unchanged, so the row is picked up again on
							// a later run.
							CatchHandler(new Exception("No data returned from GalraNo WebService"), "GetMessages");
							continue;
						}

						// "Message_id", "Description", "code" and "Data" are looked up by name.
						// The ADO.NET column indexer falls back to a case-insensitive match, so
						// these resolve against the lower-case columns.
						string responseMsgID = oDataRow["Message_id"].ToString();
						string status = oDataRow["status"].ToString();
						string respstatus = oDataRow["response_status"].ToString();
						string resptext = oDataRow["response_text"].ToString();
						string dbDescription = oDataRow["Description"].ToString();
						string dbCode = oDataRow["code"].ToString();
						string dbData = oDataRow["Data"].ToString();

						EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, string.Format("WS Response: {0} Message ID: {1}", iRespCode, responseMsgID)));
						#endregion Uploading Data to Surescripts

						#region Escalation Queue Processing
						// An empty reply gives NotApplicable. No branch of the response switch
						// matches that, but the history row is still updated.
						if (string.IsNullOrEmpty(resptext))
						{
							msgTypeResponse = GalraNo.Erx.enumMessageType.NotApplicable;
						}
						else
						{
							GalraNo.Erx.MessageIdentifier oMessageResponseIdentifier = new GalraNo.Erx.MessageIdentifier(resptext);
							msgTypeResponse = oMessageResponseIdentifier.GetMessageType();
						}

						EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, string.Format("Message Response: {0}", msgTypeResponse)));

						// History is updated using the ID of the original queued message,
						// converted to GUID form, and not the reply's Message_id.
						UpdateHistoryTable(resptext, msgTypeResponse, GalraNo.Erx.Utility.ToGuid(sMessageID));
						string responsePersonID = string.Empty;

						#region Eligibilty, Prescriber Enrollment Processing
						switch (msgTypeResponse)
						{
							case GalraNo.Erx.enumMessageType.EligibilityResponse:
								GalraNo.Erx.EligibilityResponseReader oEligResponseReader = new GalraNo.Erx.EligibilityResponseReader(eSchema);
								GalraNo.Erx.EligibilityResponse oEligibilityResponse = oEligResponseReader.GetEligibilityResponse(sMessage);
								// The header MessageID is parsed from the outgoing message
								// sMessage, and that ID is used to find the person_id recorded in
								// message history. The reply itself, resptext, is what gets
								// stored.
								responsePersonID = GetPersonIDFromMsgHistory(GalraNo.Erx.Utility.ToGuid(oEligibilityResponse.Header.MessageID));
								ProcessEligibilityResponse(resptext, responsePersonID, eSchema);
								break;

							case GalraNo.Erx.enumMessageType.CommunicationMessage:
								GalraNo.Erx.CommunicationMessageReader oCommView3 = new GalraNo.Erx.CommunicationMessageReader(eSchema);
								GalraNo.Erx.Data.CommunicationMessage commMsg3 = oCommView3.GetCommunicationMessage(resptext);
								// The code from a communication reply replaces the response_status
								// value. The status checks below therefore act on this code.
								respstatus = commMsg3.Code;
								break;

							case GalraNo.Erx.enumMessageType.PrescriberEnrollmentResponse:
							case GalraNo.Erx.enumMessageType.PrescriberUnenrollmentResponse:
								GalraNo.Erx.PrescriberEnrollmentResponseReader oEnrollResponseReader = new GalraNo.Erx.PrescriberEnrollmentResponseReader(eSchema);
								GalraNo.Erx.PrescriberEnrollmentResponse oEnrollResponse = oEnrollResponseReader.GetPrescriberEnrollmentResponse(resptext, msgTypeResponse);

								// Only the first SPI identifier in the reply is used. The inner
								// break leaves the foreach loop, not the switch.
								foreach (GalraNo.Erx.Data.Identification ID in oEnrollResponse.Prescriber.PrescriberIDs)
								{
									if (ID.IDType == GalraNo.Erx.Data.enumSureScriptsIDType.SPI)
									{
										UpdateProviderInfo(ID.ID, providerID, practiceID, oEnrollResponse.DirecotryInfo.ActiveStartTime, oEnrollResponse.DirecotryInfo.ActiveEndTime);
										break;
									}
								}
								break;
						}
						#endregion Eligibilty, Prescriber Enrollment Processing

						//Update the spi_nbr for provider enrollment/update request with service level 0
						if (msgTypeResponse == GalraNo.Erx.enumMessageType.Status)
						{
							if (eMsgType == GalraNo.Erx.enumMessageType.PrescriberEnrollmentRequest || eMsgType == GalraNo.Erx.enumMessageType.PrescriberEnrollmentUpdate)
							{
								GalraNo.Erx.PrescriberEnrollmentRequestReader oUpdateRequestReader = new GalraNo.Erx.PrescriberEnrollmentRequestReader(eSchema);
								GalraNo.Erx.PrescriberEnrollmentRequest oUpdateRequest = oUpdateRequestReader.GetPrescriberEnrollmentRequest(sMessage, eMsgType);

								// A Status reply to an enrollment request or update with service
								// level "0" writes an empty SPI over spi_nbr and stores the
								// request's active start and end times.
								if (oUpdateRequest.DirecotryInfo.ServiceLevel == "0")
								{
									//Update the provider info
									UpdateProviderInfo(string.Empty, providerID, practiceID, oUpdateRequest.DirecotryInfo.ActiveStartTime, oUpdateRequest.DirecotryInfo.ActiveEndTime);
								}
							}
						}

						#region message response status logging
						// A row counts as failed here only when both checks are true: the code is
						// below 1 and response_status is empty. For example, code 0 with an empty
						// status marks the row "E". Code 0 with status "600" falls through to the
						// else branch.
						if (iRespCode < 1 && respstatus.Length == 0)
						{
							EscalationLog.LogInfo(string.Format("~{0}~ {1}", msThreadID, "Error communicating with Retail - response was invalid"));
							UpdateStatus(sMessageID, "E");
							iErrorCount++;
						}
						else
						{
							if (msgTypeResponse == GalraNo.Erx.enumMessageType.CommunicationMessage)
							{
								// After a communication reply, codes "600" and "602" leave the row
								// alone. Code "220" sets status "X" on the reply's Message_id. Any
								// other code marks the original message with "S".
								switch (respstatus)
								{
									case "600":
									case "602":
										break;

									case "220":
										EscalationLog.LogInfo(string.Format("~{0}~ {1}", msThreadID, string.Format("Message ID: {0} failed with a error code of {1} - {2}.", responseMsgID, respstatus, dbDescription)));
										UpdateStatus(responseMsgID, "X");
										break;

									default:
										//Remove the original communication message from the queue
										EscalationLog.LogInfo(string.Format("~{0}~ {1}", msThreadID, string.Format("Message ID: {0} failed with a error code of {1} - {2}.", responseMsgID, respstatus, dbDescription)));
										RemoveFromQueue(sMessageID);
										break;
								}
							}

							//Increment Error or Messages Sent messages
							if (status.ToUpper() == "E")
								iErrorCount++;
							else
							{
								iMessageCount++;
								RemoveFromQueue(sMessageID);
							}
						}
						#endregion message response status logging

						// The success flag follows the same "E" test used for the counters. A row
						// that skipped the service through a continue raises no event.
						mParent.FireTransCompleteEvent("Transaction Complete", enumQueueProcessorMessageType.Transaction, 0L, status.ToUpper() == "E" ? false : true, messageTypeName.ToString());
						#endregion esclation queue processing
					}
				}
				return iRespCode;
			}
			catch (System.Web.Services.Protocols.SoapException SoapEx)
			{
				CatchHandler(SoapEx, "GetMessages");
				return -1;
			}
			catch (System.Net.WebException weEx)
			{
				// Web exceptions go only to the log's own handler. They raise no parent event and
				// do not change the counters.
				EscalationLog.WebExceptionCatchHandler(weEx, "GetMessages");
				return -1;
			}
			catch (Exception eEx)
			{
				CatchHandler(eEx, "GetMessages");
				iErrorCount++;
				return -1;
			}
		}

		/// <summary>
		/// Builds a new web service client for this one call and disposes it afterwards. The client
		/// uses the configured URL, proxy and timeout. If the upload throws, the exception passes
		/// up to GetMessages' handlers, and the -1 start value is never returned.
		/// </summary>
		private int SendMessageToSureScripts(ref DataSet UploadDS)
		{
			EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "Sending message to Web Service"));
			int iRespCode = -1;

			using (SureScriptsWebServicev4 webService = GalraNo.SureScripts.Plugins.ProcessorUtility.InitializeWS(msWebServiceURL, msProxyAddress, miWebServiceTimeout))
			{
				EscalationLog.LogTrace(string.Format("~{0}~ Before web service post", msThreadID));
				iRespCode = webService.UploadData(msSiteID, ref UploadDS);
				EscalationLog.LogTrace(string.Format("~{0}~ After web service post", msThreadID));
			}

			EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, string.Format("Web service returned {0}", iRespCode)));

			return iRespCode;
		}

		/// <summary>
		/// Stores the eligibility outcome for PersonID in patient_eligibility. It deletes that
		/// person's SURESCRIPTS rows and inserts one new row, inside a single transaction. A
		/// communication reply becomes an error row marked not eligible. A real eligibility reply
		/// becomes a full row with plan, cardholder and patient details. Any other reply type is
		/// ignored.
		/// </summary>
		void ProcessEligibilityResponse(string ResponseText, string PersonID, GalraNo.Erx.enumMessageSchema Schema)
		{
			string error = string.Empty;

			try
			{
				EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "ProcessEligibilityResponse()"));

				GalraNo.Erx.MessageIdentifier mid = new GalraNo.Erx.MessageIdentifier(ResponseText);
				if (mid.GetMessageType() == GalraNo.Erx.enumMessageType.CommunicationMessage)
				{
					GalraNo.Erx.CommunicationMessageReader oComReader = new GalraNo.Erx.CommunicationMessageReader(Schema);
					GalraNo.Erx.Data.CommunicationMessage oCommMsg = oComReader.GetCommunicationMessage(ResponseText);
					// The free-text description is used when present. When it is empty, a
					// description is looked up from the description code.
					error = oCommMsg.Description;
					if (string.IsNullOrEmpty(error))
					{
						error = GalraNo.Erx.Utility.GetErrorDescription(oCommMsg.DescriptionCode);
					}

					// Error rows are written only when ValidateVersion accepts the database
					// version captured in GetMessages against 5.6.5.8. Otherwise the communication
					// reply is dropped without a database write.
					if (GalraNo.SureScripts.Plugins.ProcessorUtility.ValidateVersion(
						EscalationLog, msDatabaseVersion, "5.6.5.8", "add eligibility error"))
					{
						#region Insert query
						string sSQLInsert = "INSERT INTO patient_eligibility ( erx_id, erx_type, eligibility_id, pbm_id, pbm_name, person_id, request_timestamp, error_message_in_response_ind, eligible_ind, error_description, created_by, modified_by, create_timestamp, modify_timestamp) VALUES (erxid, erxtype, eligid, pbmid, pbmname, personid, requesttimestamp, errorind, eligibleind, errdescription, createdby, modifiedby, createtimestamp, modifytimestamp ) ";
						#endregion Insert query

						using (GalraNo.NextMD.Data.ClientDatabaseConnection clientDB = OpenDBConnection())
						{
							if (clientDB != null && clientDB.IsConnected)
							{
								try
								{
									clientDB.BeginSmartTransaction();
									EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "Starting transaction"));

									// The delete and the insert share one transaction. A failed
									// insert rolls the delete back, so the person keeps the
									// earlier eligibility row.
									clientDB.ExecuteNonQuery("DELETE FROM patient_eligibility WHERE person_id = perid AND erx_type = erxtype",
										new GalraNo.Data.SmartParam("perid", PersonID),
										new GalraNo.Data.SmartParam("erxtype", "SURESCRIPTS"));
									EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "deleted old eligibility record"));

									clientDB.ExecuteNonQuery(sSQLInsert,
										new GalraNo.Data.SmartParam("erxid", GalraNo.Erx.Utility.ToGuid(oCommMsg.Header.RelatesToMessageID)),
										new GalraNo.Data.SmartParam("erxtype", "SURESCRIPTS"),
										new GalraNo.Data.SmartParam("eligid", GalraNo.Erx.Utility.ToGuid(oCommMsg.Header.RelatesToMessageID)),
										new GalraNo.Data.SmartParam("pbmid", "SSSREG"),
										new GalraNo.Data.SmartParam("pbmname", "SureScripts"),
										new GalraNo.Data.SmartParam("personid", PersonID),
										new GalraNo.Data.SmartParam("requesttimestamp", DateTime.Now),
										new GalraNo.Data.SmartParam("errorind", "N"),
										new GalraNo.Data.SmartParam("eligibleind", "N"),
										new GalraNo.Data.SmartParam("errdescription", error),
										new GalraNo.Data.SmartParam("createdby", miUserID),
										new GalraNo.Data.SmartParam("modifiedby", miUserID),
										new GalraNo.Data.SmartParam("createtimestamp", DateTime.Now),
										new GalraNo.Data.SmartParam("modifytimestamp", DateTime.Now));
									EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "added new eligibility record"));

									clientDB.CommitSmartTransaction();
									EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "committed transaction"));
								}
								catch (Exception eEx)
								{
									// The failure is reported before the rollback. If the rollback
									// itself throws, the outer catch reports that too.
									CatchHandler(eEx, "ProcessEligibilityResponse():ErrorResponse");
									clientDB.RollbackSmartTransaction();
								}
							}
						}
					}
				}
				else if (mid.GetMessageType() == GalraNo.Erx.enumMessageType.EligibilityResponse)
				{
					GalraNo.Erx.EligibilityResponseReader oEligReader = new GalraNo.Erx.EligibilityResponseReader(Schema);
					GalraNo.Erx.EligibilityResponse oEligResponse = oEligReader.GetEligibilityResponse(ResponseText);

					#region Insert query
					string sSQLInsert = "INSERT INTO patient_eligibility ( erx_id, erx_type, eligibility_id, person_id, person_code, request_timestamp, eligible_ind, pbm_id, pbm_name, provider_last_name, provider_first_name, provider_middle_name, plan_id, plan_name, group_id, pbm_member_id, cardholder_id, cardholder_last_name, cardholder_middle_name, cardholder_first_name, patient_last_name, patient_first_name, patient_middle_name, patient_adders_1, patient_adders_2, patient_city, patient_state, patient_zip, patient_dob, patient_gender, created_by, modified_by, create_timestamp, modify_timestamp) VALUES (erxid, erxtype, eligid, personid, personcode, requesttimestamp, eligibleind, pbmid, pbmname, provlastname, provfirstname, provmiddlename, planid, planname, groupid, pbmmemberid, cardholderid, cardholderlastname, cardholdermiddlename, cardholderfirstname, patientlastname, patientfirstname, patientmiddlename, patientadders1, patientadders2, patientcity, patientstate, patientzip, patientdob, patientgender, createdby, modifiedby, createtimestamp, modifytimestamp ) ";
					#endregion Insert query

					using (GalraNo.NextMD.Data.ClientDatabaseConnection clientDB = OpenDBConnection())
					{
						if (clientDB != null && clientDB.IsConnected)
						{
							try
							{
								clientDB.BeginSmartTransaction();
								EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "Starting transaction"));

								clientDB.ExecuteNonQuery("DELETE FROM patient_eligibility WHERE person_id = perid AND erx_type = erxtype",
									new GalraNo.Data.SmartParam("perid", PersonID),
									new GalraNo.Data.SmartParam("erxtype", "SURESCRIPTS"));
								EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "deleted old eligibility record"));

								clientDB.ExecuteNonQuery(sSQLInsert,
									new GalraNo.Data.SmartParam("erxid", GalraNo.Erx.Utility.ToGuid(oEligResponse.Header.RelatesToMessageID)),
									new GalraNo.Data.SmartParam("erxtype", "SURESCRIPTS"),
									new GalraNo.Data.SmartParam("eligid", GalraNo.Erx.Utility.ToGuid(oEligResponse.Header.RelatesToMessageID)),
									new GalraNo.Data.SmartParam("personid", PersonID),
									new GalraNo.Data.SmartParam("personcode", GalraNo.Erx.Utility.GetID(oEligResponse.Patient.PatientIds, GalraNo.Erx.Data.enumSureScriptsIDType.ExternalPatientCode)),
									new GalraNo.Data.SmartParam("requesttimestamp", DateTime.Now),
									new GalraNo.Data.SmartParam("eligibleind", new GalraNo.Data.SmartValue(oEligResponse.ResponseStatus.Approved).GetBooleanString()),
									new GalraNo.Data.SmartParam("pbmid", oEligResponse.SDPI.ToUpper()),
									new GalraNo.Data.SmartParam("pbmname", oEligResponse.OrganizationName),
									new GalraNo.Data.SmartParam("provlastname", oEligResponse.Prescriber.Name.LastName),
									new GalraNo.Data.SmartParam("provfirstname", oEligResponse.Prescriber.Name.FirstName),
									new GalraNo.Data.SmartParam("provmiddlename", oEligResponse.Prescriber.Name.MiddleName),
									new GalraNo.Data.SmartParam("planid", GalraNo.Erx.Utility.GetID(oEligResponse.Patient.PatientIds, GalraNo.Erx.Data.enumSureScriptsIDType.PlanID)),
									new GalraNo.Data.SmartParam("planname", oEligResponse.OrganizationName),
									new GalraNo.Data.SmartParam("groupid", GalraNo.Erx.Utility.GetID(oEligResponse.Patient.PatientIds, GalraNo.Erx.Data.enumSureScriptsIDType.GroupID)),
									new GalraNo.Data.SmartParam("pbmmemberid", GalraNo.Erx.Utility.GetID(oEligResponse.Patient.PatientIds, GalraNo.Erx.Data.enumSureScriptsIDType.BIN)),
									new GalraNo.Data.SmartParam("cardholderid", GalraNo.Erx.Utility.GetID(oEligResponse.Patient.PatientIds, GalraNo.Erx.Data.enumSureScriptsIDType.CardHolder)),
									new GalraNo.Data.SmartParam("cardholderlastname", oEligResponse.Patient.Name.LastName),
									new GalraNo.Data.SmartParam("cardholdermiddlename", oEligResponse.Patient.Name.MiddleName),
									new GalraNo.Data.SmartParam("cardholderfirstname", oEligResponse.Patient.Name.FirstName),
									new GalraNo.Data.SmartParam("patientlastname", oEligResponse.Patient.Name.LastName),
									new GalraNo.Data.SmartParam("patientfirstname", oEligResponse.Patient.Name.FirstName),
									new GalraNo.Data.SmartParam("patientmiddlename", oEligResponse.Patient.Name.MiddleName),
									new GalraNo.Data.SmartParam("patientadders1", oEligResponse.Patient.Address.AddressLine1),
									new GalraNo.Data.SmartParam("patientadders2", oEligResponse.Patient.Address.AddressLine2),
									new GalraNo.Data.SmartParam("patientcity", oEligResponse.Patient.Address.City),
									new GalraNo.Data.SmartParam("patientstate", oEligResponse.Patient.Address.State),
									new GalraNo.Data.SmartParam("patientzip", oEligResponse.Patient.Address.Zip),
									new GalraNo.Data.SmartParam("patientdob", GalraNo.Erx.Utility.FormatDate(oEligResponse.Patient.DateOfBirth, Schema)),
									new GalraNo.Data.SmartParam("patientgender", oEligResponse.Patient.Gender.ToString().Substring(1)),
									new GalraNo.Data.SmartParam("createdby", miUserID),
									new GalraNo.Data.SmartParam("modifiedby", miUserID),
									new GalraNo.Data.SmartParam("createtimestamp", DateTime.Now),
									new GalraNo.Data.SmartParam("modifytimestamp", DateTime.Now));
								EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "added new eligibility record"));

								clientDB.CommitSmartTransaction();
								EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "committed transaction"));
							}
							catch (Exception eEx)
							{
								CatchHandler(eEx, "ProcessEligibilityResponse():ValidResponse");
								clientDB.RollbackSmartTransaction();
							}
						}
					}
				}
			}
			catch (Exception eEx)
			{
				CatchHandler(eEx, "ProcessEligibilityResponse()");
			}
		}

		/// <summary>
		/// Builds an empty one-table DataSet with nine string columns covering the fields of a
		/// queued message and its reply. Errors go to the library handler, not to CatchHandler, and
		/// whatever was built before the error is returned.
		/// </summary>
		private DataSet CreateMessageQueue()
		{
			DataSet oMessageQueue = null;
			DataTable oMessageQueueTable = null;

			EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "Creating message Queue"));

			try
			{
				//Create a dataset to hold the queue
				oMessageQueue = new DataSet();

				//Create a table to hold the queue
				oMessageQueueTable = new DataTable();

				//Add columns to the table which either the outgoing or ingoing message contains
				oMessageQueueTable.Columns.Add("message_id", typeof(string));
				oMessageQueueTable.Columns.Add("message_type", typeof(string));
				oMessageQueueTable.Columns.Add("status", typeof(string));
				oMessageQueueTable.Columns.Add("message", typeof(string));
				oMessageQueueTable.Columns.Add("response_text", typeof(string));
				oMessageQueueTable.Columns.Add("response_status", typeof(string));
				oMessageQueueTable.Columns.Add("code", typeof(string));
				oMessageQueueTable.Columns.Add("description", typeof(string));
				oMessageQueueTable.Columns.Add("data", typeof(string));

				//Add the queue table into the dataset
				oMessageQueue.Tables.Add(oMessageQueueTable);
			}
			catch (Exception eEx)
			{
				GalraNo.Erx.Utility.CatchHandler(eEx, "CreateMessageQueue()");
			}

			return oMessageQueue;
		}

		/// <summary>
		/// Records a message in ERX history as a doctor registration. The practice user is
		/// miUserID, and chart number and external account are left blank. Errors are reported and
		/// swallowed.
		/// </summary>
		void AddToHistoryTable(string Message, string MessageID, string ProviderID, string PersonID, string EnterpriseID, string PracticeID)
		{
			try
			{
				EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "AddToHistoryTable()"));

				using (GalraNo.NextMD.Data.ClientDatabaseConnection clientDB = OpenDBConnection())
				{
					GalraNo.Erx.Utility.AddToHistoryTable(
						GalraNo.Erx.Enrollment.enumEnrollmentType.DoctorRegistration,
						Message,	// msg text
						MessageID,	// msg id
						miUserID.ToString(),	// Practice user id
						"",			// Patient Chart #
						ProviderID,	// Provider id
						PersonID,	// person id
						"",			// External Account #
						EnterpriseID,	// enterprise id
					    PracticeID,	// practice id
						-1,	// patient perscriber id
						false,	
						clientDB);
				}
			}
			catch (Exception eEx)
			{
				CatchHandler(eEx, "AddToHistoryTable");
			}
		}

		/// <summary>
		/// Passes the reply text and type to the library history update for MessageID. A failure is
		/// reported and does not stop the queue loop.
		/// </summary>
		void UpdateHistoryTable(string MessageText, GalraNo.Erx.enumMessageType MessageType, string MessageID)
		{
			try
			{
				EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "UpdateHistoryTable()"));

				using (GalraNo.NextMD.Data.ClientDatabaseConnection clientDB = OpenDBConnection())
				{
					GalraNo.Erx.Utility.UpdateHistoryTable(MessageText, MessageType, MessageID, miUserID.ToString(), false, clientDB);
				}
			}
			catch (Exception eEx)
			{
				CatchHandler(eEx, "UpdateHistoryTable");
			}
		}

		/// <summary>
		/// Entry point for the main queue. It runs GetMessages against the procedure that returns
		/// pending escalation messages and returns its code. Unlike RetryErrors, errors caught here
		/// are not counted.
		/// </summary>
		public int UploadData()
		{
			try
			{
				EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "Getting messages"));

				string sSQL = "ng_erx_get_escalation_msg";
				return GetMessages(sSQL);
			}
			catch (Exception e)
			{
				CatchHandler(e, "UploadData");
				return -1;
			}
		}

		/// <summary>
		/// Writes Status for MessageID through ng_erx_update_escalation. An empty ID or a
		/// connection that fails to open makes it return without doing anything.
		/// </summary>
		void UpdateStatus(string MessageID, string Status)
		{
			try
			{
				EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, string.Format("Updating status for message: {0}:{1}", MessageID, Status)));

				if (MessageID != string.Empty)
				{
					using (GalraNo.NextMD.Data.ClientDatabaseConnection clientDB = OpenDBConnection())
					{
						GalraNo.Data.SmartParam smpMessageId = new GalraNo.Data.SmartParam("pi_message_id", MessageID);
						GalraNo.Data.SmartParam smpStatus = new GalraNo.Data.SmartParam("pi_status", Status);

						if (clientDB != null && clientDB.IsConnected)
						{
							EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, string.Format("ng_erx_update_escalation '{0}', '{1}'", MessageID, Status)));
							clientDB.ExecuteStoredProcedure("ng_erx_update_escalation", smpMessageId, smpStatus);
						}
					}
				}
			}
			catch (Exception eEx)
			{
				CatchHandler(eEx, "UpdateStatus");
			}
		}

		/// <summary>
		/// Removal means setting the status to "S" through the same procedure UpdateStatus uses; no
		/// row is deleted. Calling it twice for one message just writes "S" again.
		/// </summary>
		void RemoveFromQueue(string MessageID)
		{
			try
			{
				EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, string.Format("Removing message from queue: {0}", MessageID)));

				if (MessageID != string.Empty)
				{
					using (GalraNo.NextMD.Data.ClientDatabaseConnection clientDB = OpenDBConnection())
					{
						GalraNo.Data.SmartParam smpMessageId = new GalraNo.Data.SmartParam("pi_message_id", MessageID);
						GalraNo.Data.SmartParam smpStatus = new GalraNo.Data.SmartParam("pi_status", "S");

						if (clientDB != null && clientDB.IsConnected)
						{
							EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, string.Format("ng_erx_update_escalation '{0}'", MessageID)));
							clientDB.ExecuteStoredProcedure("ng_erx_update_escalation", smpMessageId, smpStatus);
						}
					}
				}
			}
			catch (Exception eEx)
			{
				CatchHandler(eEx, "RemoveFromQueue");
			}
		}

		//Open erx_user database connection
		GalraNo.NextMD.Data.ClientDatabaseConnection OpenDBConnection()
		{
			EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, "OpenDBConnection()"));
			// Every call opens a new connection. Callers dispose it with using and check for null
			// and IsConnected themselves.
			return GalraNo.SureScripts.Plugins.ProcessorUtility.OpenDBConnection(m_dsn, "SureScripts Escalation Queue", mbEnableLogFile);
		}

		/// <summary>
		/// Disposes the ProcessorLog that the constructor received, so the log cannot be used after
		/// this processor is disposed.
		/// </summary>
		public void Dispose()
		{
			if (EscalationLog != null)
			{
				EscalationLog.Dispose();
			}
		}

		/// <summary>
		/// Returns the person_id from the first matching SURESCRIPTS history row. It returns an
		/// empty string when MessageID is empty, no connection opens, no row matches or the query
		/// throws.
		/// </summary>
		string GetPersonIDFromMsgHistory(string MessageID)
		{
			string sPersonID = string.Empty;

			try
			{
				EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID, string.Format("Getting person_id from erx_message_history for message_id: {0}", MessageID)));

				if (MessageID != string.Empty)
				{
					using (GalraNo.NextMD.Data.ClientDatabaseConnection clientDB = OpenDBConnection())
					{
						if (clientDB != null && clientDB.IsConnected)
						{
							using (GalraNo.Data.SmartDataTable dt = new GalraNo.Data.SmartDataTable(
								"SELECT person_id FROM erx_message_history WHERE message_id = msgid AND erx_type = 'SURESCRIPTS'",
								clientDB,
								new GalraNo.Data.SmartParam("msgid", MessageID)))
							{
								if (dt.Count > 0)
								{
									sPersonID = dt[0][0].ToString();
								}
							}
						}
					}
				}
			}
			catch (Exception eEx)
			{
				CatchHandler(eEx, "GetPersonIDFromMsgHistory");
			}

			return sPersonID;
		}

		/// <summary>
		/// Sets the SPI and the enrollment and unenrollment dates for one provider within one
		/// practice. Passing an empty SPI stores an empty string. Errors are reported, not
		/// rethrown.
		/// </summary>
		void UpdateProviderInfo(string SPI, string ProviderID, string PracticeID, DateTime EnrollmentDate, DateTime UnenrollmentDate)
		{
			try
			{
				using (GalraNo.NextMD.Data.ClientDatabaseConnection clientDB = OpenDBConnection())
				{
					if (clientDB != null && clientDB.IsConnected)
					{
						// The values are put into the SQL text only for the trace line. The
						// statement that actually runs passes them as SmartParam values.
						EscalationLog.LogTrace(string.Format("~{0}~ {1}", msThreadID,
							string.Format("UPDATE erx_provider_mstr SET spi_nbr = {0}, enroll_date = {1}, unenroll_date = {2} WHERE provider_id = {3} AND practice_id = {4}", SPI, EnrollmentDate, UnenrollmentDate, ProviderID, PracticeID)));
						clientDB.ExecuteNonQuery(
							"UPDATE erx_provider_mstr SET spi_nbr = spinbr, enroll_date = startdate, unenroll_date = enddate WHERE provider_id = providerid AND practice_id = practiceid",
							new GalraNo.Data.SmartParam("spinbr", SPI),
							new GalraNo.Data.SmartParam("startdate", EnrollmentDate),
							new GalraNo.Data.SmartParam("enddate", UnenrollmentDate),
							new GalraNo.Data.SmartParam("providerid", ProviderID),
							new GalraNo.Data.SmartParam("practiceid", PracticeID));
					}
				}
			}
			catch (Exception eEx)
			{
				CatchHandler(eEx, "UpdateProviderInfo() - erx_provider_mstr");
			}
		}
	}
}

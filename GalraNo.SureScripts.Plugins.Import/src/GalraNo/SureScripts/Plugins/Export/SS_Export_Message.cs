using System;
using System.Collections.Generic;
using System.Data;
using System.Net;
using System.Web.Services.Protocols;
using System.Xml;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.EMR;
using GalraNo.Erx;
using GalraNo.NextMD.CommServiceObjs;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using SureScriptsERX.PharmacyDirect;
using SureScriptsERX.SureScripts;

namespace GalraNo.SureScripts.Plugins.Export
{
    /// <summary>
    /// Sends queued messages one row at a time to the retail web service, or to Pharmacy Direct
    /// when the recipient's SPI is a loaded NCPDP id. It records each response, status and history
    /// entry back to the site database. The counters accumulate across UploadData and RetryErrors
    /// calls on the same instance.
    /// </summary>
    public class SS_Export_Message : IDisposable
    {
        SureScriptsERXExportQueue mParent = null;

        string msSiteID = null;
        public string SiteId
        {
            get { return msSiteID; }
            set { msSiteID = value; }
        }
        
        /// <summary>
        /// Both counters start at zero here and again in the constructor. They are only ever
        /// incremented, never reset between runs.
        /// </summary>
        int iErrorCount, iMessageCount = 0;

        /// <summary>
        /// Returns the number of messages that failed uploading to sureScripts
        /// </summary>
        public int ErrorCount
        {
            get { return iErrorCount; }
        }

        /// <summary>
        /// Returns the number of messages that were uploaded to sureScripts
        /// </summary>
        public int MessageCount
        {
            get { return iMessageCount; }                       		
        }
        /// <summary>
		/// The Proxy URL to be used when retrieving messages from the SureScripts Web Services
		/// </summary>
		string msProxyAddress = null;
        string messageTypeName = null;
        /// <summary>
        /// The site's ODBC connection
        /// </summary>
        OdbcDataSource m_dsn;
        /// <summary>
        /// The URL to be used for Surescripts (Retail)
        /// </summary>
        string msWebServiceURL = null;
        /// <summary>
		/// The value used to timeout the connection to the Retail SureScripts Web Services.  The value is in seconds.
		/// </summary>
        int miWebServiceTimeout;

        /// <summary>
        /// The name of the Site that is running this Export Queue
        /// </summary>
        string msSiteName = null;

        public SS_Export_Message(OdbcDataSource dsn, SureScriptsERXExportConfig Config, SureScriptsERXExportQueue parent, ProcessorLog Log)
        {
            iErrorCount = 0;
            iMessageCount = 0;
            SiteId = Config.SiteID;
            msProxyAddress = Config.ServerProxyServerAddress;
            mParent = parent;
            msWebServiceURL = Config.ExportUrl;
            miWebServiceTimeout = Config.WebServiceTimeout; 
            messageTypeName = ProcessorUtility.GetMessageType(enumMessageType.Message);
            msSiteName = Config.SiteName;
            msPharmacyDirectURL = Config.PharmacyDirectUrl;

            ExportLog = Log;

            m_dsn = dsn;

            mbEnableLogFile = Config.EnableLogFile;

			// The ERX user id is read once and reused for every history update. Messages no longer
			// carry a user id, so it has to come from the database.
			using (ClientDatabaseConnection dbClient = OpenDBConnection())
			{
				miUserID = ProcessorUtility.GetERXUserID(dbClient);						
			}

            // Must run after m_dsn and ExportLog are assigned, since it opens a connection and
            // logs. A failure leaves the dictionary empty, so every message then goes to the
            // retail service.
            LoadPharmacyDirectPharmacies();
        }

        Dictionary<string, string> mdicPharmacyDirect = new Dictionary<string, string>();


		/// <summary>
		/// The user to use when updating the user_log and user_info_text table to 
		/// indicate that an export was made.  Get's passed into the 
		/// UpdateHistoryTable method.
		/// </summary>
		int miUserID;

        /// <summary>
        /// The URL to PharmacyDirect
        /// </summary>
        string msPharmacyDirectURL = null;

        ProcessorLog ExportLog;

        bool mbEnableLogFile;

        /// <summary>
        /// Delegate used to return messages from this class to the framework class
        /// </summary>
        /// <param name="Processed"></param>
        /// <param name="Error"></param>
        /// <param name="Msg"></param>
        /// <param name="evtLevel"></param>
        public delegate void DelegateMessageFromThread(enumThreads eThreadId, int Processed, int Error, String Msg, LogLevel evtLevel);

        /// <summary>
        /// Destructor Cleans up everything
        /// </summary>
        public void Dispose()
		{
            // Disposes the ProcessorLog passed in by the caller, so that log must not be used
            // after this instance is disposed.
            if (ExportLog != null)
            {
                ExportLog.Dispose();
            }
        }


		/// <summary>
		/// Handler for raising catch exceptions
		/// </summary>
		/// <param name="Function">run time diagnostics to help determining the point of error</param>
		/// <param name="eEx">C# exception class</param>
		private void CatchHandler(Exception eEx, string sFunction) 
		{
            string Msg = string.Empty;

            if (eEx == null)
            {
                Msg = sFunction + ": No Message";
            }
            else
            {
                Msg = sFunction + "\t" + eEx.Message;
            }

            //write the trace
            ExportLog.CatchHandler(eEx, sFunction);

            mParent.FireTransCompleteEvent(
                Msg,
                enumQueueProcessorMessageType.Error,
                0,
                false,
                messageTypeName.ToString());

            // Event Viewer Exception Handler
            GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(eEx);
        }

        /// <summary>
		///  Resends erroneous messages to SureScripts Web Services
		/// </summary>
		/// <returns>Records affected in SureScripts Web Services</returns>
		public int RetryErrors()
		{
			try
			{
				ExportLog.LogTrace("Retrying messages");
				return GetMessages("ng_ss_get_retry_msg");
			}
			catch(Exception objExp)
			{
				CatchHandler(objExp, "RetryErrors");
				iErrorCount += 1;
				return -1;
			}
		}

		/// <summary>
		///  Uploads messages to SureScripts Web Services
		/// </summary>
		/// <returns>Records affected in SureScripts Web Services</returns>
		private int GetMessages(string StoredProcedureName)
		{
			DataSet objDataSet = null;
			enumMessageType eMsgType = enumMessageType.Message;
            string sMessage = string.Empty;
            string sDBversion = string.Empty;
            string sDBName = string.Empty;
            int iLoopCount = 0;
            enumMessageSchema eSchemaType = enumMessageSchema.xml;
            string sSPI = string.Empty;

			SureScriptsWebServicev4 objProxy = null;
			try
			{
                ExportLog.LogTrace(StoredProcedureName);

				int iRetVal = 0;

				DataSet objNewDS = new DataSet();

				using (ClientDatabaseConnection Conn = OpenDBConnection())
				{
					if (Conn != null && Conn.IsConnected)
					{
						sDBversion = Conn.Version.VersionNumber;
                        sDBName = Conn.NGDatabase;
                        using (SmartDataTable sdt = new SmartDataTable(StoredProcedureName, Conn))
                        {
                            objDataSet = sdt.DataTable.DataSet;
                        }
						
					}
					else
					{
						ExportLog.LogInfo("Unable to get message queue.");
						// Returns before the finally block logs anything other than a processed
						// count of 0.
						return -10;
					}
				}

                if (objDataSet.Tables[0] != null)
                {
                    ExportLog.LogTrace(string.Format("Export queue count {0} for {1}", objDataSet.Tables[0].Rows.Count, StoredProcedureName));
                }

                // Audit columns are added before the clone so that objNewDS carries them into
                // every upload.
                AddAuditData(ref objDataSet, sDBversion, sDBName);

                if (objDataSet.Tables[0] != null && objDataSet.Tables[0].Rows.Count > 0)
                {
                    // Clone copies only the schema. It gives a one-row container with the same
                    // columns as the queue.
                    objNewDS = objDataSet.Clone();

				// Loops to get messages.
				foreach (DataRow dar in objDataSet.Tables[0].Rows)
				{
                    //Grab the message contents for tracking and updating only applicable messages
                    sMessage = dar["message"].ToString();

                    MessageIdentifier msgIdentifier = new MessageIdentifier(sMessage);

					eMsgType = msgIdentifier.GetMessageType();
                    eSchemaType = Utility.GetSchemaFileName(sMessage);

                    //get the SPI
                    sSPI = Utility.GetIDFromEMail(msgIdentifier.GetMessageHeader(eSchemaType).To);

                    #region Version related code for adding NDC to NewRx
                    // The NDC step and the substitution step below each catch their own failures,
                    // so a failure only leaves the message unchanged and the row is still sent.
                    try
                    {
                        //if (5.6.2.30 <= version, and this is a new rx).  We are only adding
                        //the NDC to new rx SS MessageTypes
                        if (!ProcessorUtility.ValidateVersion(ExportLog, sDBversion, "5.6.2.30", "adding NDC to NewRx") &&
                            eMsgType == enumMessageType.NewRx)
                        {
                            //open a connection before updating the data
                            using (ClientDatabaseConnection dbClient = OpenDBConnection())
                            {
                                //Update the message
                                string updatedSureScriptMessage = Utility.AddNDCToNewRx(sMessage, eSchemaType, string.Empty,
                                    dbClient);

                                ExportLog.LogTrace(string.Format("Message before applying the NDC: {0}",
                                    dar["message"]));
                                ExportLog.LogTrace(string.Format("Message after applying the NDC: {0}", updatedSureScriptMessage));

                                dar["message"] = updatedSureScriptMessage;
                            }
                        }
                    }
                    catch (Exception exp)
                    {
                        CatchHandler(exp, "GetMessages() - Adding NDC to NewRx");
                    }

                    #endregion

                    #region Version related code for checking substitution status in RefillResponse

                    try
                    {
                        //if (5.6.4.1 <= version).  We are only checking
                        //substitutions on RefillResponse SS MessageTypes
                        if( ProcessorUtility.ValidateVersion(ExportLog, "5.6.4.1",sDBversion,"checking substitutions RefillResponse")&&
                            eMsgType == enumMessageType.RefillResponse )
                        {
                            //open a connection before updating the data
                            using (ClientDatabaseConnection dbClient = OpenDBConnection())
                            {
                                //Update the message
                                string updatedSureScriptMessage = Utility.CheckSubstitutions(sMessage, eSchemaType,
                                    dbClient);

                                ExportLog.LogTrace(string.Format("Message before checking substitution: {0}",
                                    dar["message"]));
                                ExportLog.LogTrace(string.Format("Message after checking substitution: {0}", updatedSureScriptMessage));

                                dar["message"] = updatedSureScriptMessage;
                            }
                        }
                    }
                    catch (Exception exp)
                    {
                        CatchHandler(exp, "GetMessages() - Checking substitution in RefillResponse");
                    }

                    #endregion


                    ExportLog.LogTrace(string.Format("SPI {0}",Utility.GetIDFromEMail(msgIdentifier.GetMessageHeader(eSchemaType).From)));
					messageTypeName = ProcessorUtility.GetMessageType(eMsgType);
					// The single-row table is emptied before each import, so every upload sends
					// exactly the current row. The row is imported after the edits to
					// dar["message"], so the edited text is what gets sent.
					objNewDS.Tables[0].Clear();
                    //only export 1 message for each proxy
                    objNewDS.Tables[0].ImportRow(dar);

                    ExportLog.LogTrace(
                        string.Format("Export message type: {0} \r\n message id:{1}", eMsgType.ToString(),
                            dar["message_id"].ToString()));

                    // Routing uses the recipient SPI taken from the header's To address, matched
                    // against NCPDP ids from erx_pd_pharmacy_mstr.
                    if (mdicPharmacyDirect.ContainsKey(sSPI))
                    {
                        ExportLog.LogTrace("Sending via Pharmacy Direct");

                        //initialize proxy, this needs to be one per message, need to resolve deadlocks/
                        if (!string.IsNullOrEmpty(msPharmacyDirectURL))
                        {
                            using (erxhandler PharmacyDirectProxy = 
                                ProcessorUtility.InitializePharmacyDirectWS(
                                    msPharmacyDirectURL, 
                                    msProxyAddress, 
                                    miWebServiceTimeout))
                            {
                                //use proxy to export messages
                                DataTable ResultSet = PharmacyDirectProxy.UploadData(msSiteID, objNewDS.Tables[0]);

                                //set loop count to number of messages really exported.
                                iRetVal = ResultSet.Rows.Count;

                                //refresh message export table for writing results back to database.
                                objNewDS.Tables[0].Clear();
                                foreach (DataRow drResult in ResultSet.Rows)
                                {
                                    objNewDS.Tables[0].ImportRow(drResult);
                                }
                            }
                        }
                        else
                        {
                            // Nothing is sent in this case. The imported row is still present, so
                            // it is then processed below as if it were a response row.
                            ExportLog.LogInfo("A Pharmacy Direct NCPDPID has been detected however the Pharmacy Direct URL is blank. Please add this setting in the Configuration Wizard. ");
                        }
                    }
                    else
                    {
                        ExportLog.LogTrace("Sending via Retail Surescripts");

                        //initialize proxy, this needs to be one per message, need to resolve deadlocks/
                        using (objProxy = ProcessorUtility.InitializeWS(msWebServiceURL, msProxyAddress, miWebServiceTimeout))
                        {
                            //use proxy to export messages
                            iRetVal = objProxy.UploadData(msSiteID, ref objNewDS);
                        }
                    }

                    DataRow drProcessed = null;

                    if (objNewDS.Tables[0] != null && objNewDS.Tables[0].Rows.Count > 0)
				    {
                        drProcessed = objNewDS.Tables[0].Rows[0];
                    }
                    else
                    {
                        // An empty result stops the whole loop. The remaining queued rows stay
                        // unsent until the next run.
                        CatchHandler(new Exception("No data returned from GalraNo WebService"), "GetMessages");
                        break;
                    }

                    // From here on sMessage holds the message id from the response row, not the
                    // message text.
                    sMessage = drProcessed["Message_id"].ToString();
					string sStatus = drProcessed["status"].ToString();
					string sResponseStatusFromSS = drProcessed["response_status"].ToString();
					string sResponseTextFromSS = drProcessed["response_text"].ToString();
					string sResponseDescriptionFromSS = drProcessed["Description"].ToString();
					string sResponseCodeFromSS = drProcessed["code"].ToString();
					string sResponseDataFromSS = drProcessed["Data"].ToString();

					ExportLog.LogTrace(string.Format("WS Response: {0} Message ID: {1}", iRetVal, sMessage));

					using (ClientDatabaseConnection dbClient = OpenDBConnection())
					{
                        //UserID was previously parsed from the DataFile and used, but since data files are no longer exported the userID can no longer
                        //be included in the message.  In order to resolve this we pulled the UserID from the database in the constructor, which is where the 
						// "Version Specific" was added making this the version specific code.
						ProcessorUtility.UpdateHistoryTable(sResponseTextFromSS, dar["message_id"].ToString(), dbClient, miUserID.ToString(), false,
							ExportLog);
					}

					// A result is treated as a communication failure only when there is no row
					// count and no response status. In that case neither the response nor the
					// status is written back.
					if (iRetVal < 1 && sResponseStatusFromSS.Length == 0)
					{
						ExportLog.LogInfo("Error communicating with Retail - response was invalid");
						iErrorCount += 1;
					}
					else
					{
						//either Success or Failure (Invalid schema,Header Or Xml, Insert Internal, Duplicate Id), Need to update to Y
						UpdateResponse(sMessage, sResponseTextFromSS, sResponseStatusFromSS,
							sResponseDescriptionFromSS, sResponseCodeFromSS, sResponseDataFromSS);
						UpdateStatus(sMessage, sStatus, sResponseTextFromSS);

						enumMessageType eType = enumMessageType.Message;

						//Additional failsafe in case the response text is weird - we don't know yet
                        if (!string.IsNullOrEmpty(sResponseTextFromSS))
						{
                            MessageIdentifier idFromResp = new MessageIdentifier(sResponseTextFromSS);
                            eType = idFromResp.GetMessageType();
                        }

						if (eType == enumMessageType.Acknowledgement)
						{
							switch (sResponseStatusFromSS)
							{
								// 600 and 602 leave the status set by UpdateStatus above.
								case "600":
								case "602":
									break;
								// 220 overwrites the status just written with "X" instead of
								// failing the message.
								case "220": // This signals the transmission was successful, but we are not telling the prescriber.
									//log
                                    ExportLog.LogInfo(string.Format("Message ID: {0} failed with a error code of {1} - {2}. :{3}:", sMessage, sResponseStatusFromSS, sResponseDescriptionFromSS, System.Threading.Thread.CurrentThread.ManagedThreadId));
									UpdateStatus(sMessage, "X", sResponseTextFromSS);
									break;
								default:
									//log
									ExportLog.LogInfo(string.Format("Message ID: {0} failed with a error code of {1} - {2}. :{3}:", sMessage, sResponseStatusFromSS, sResponseDescriptionFromSS, System.Threading.Thread.CurrentThread.ManagedThreadId));
									// Every other acknowledgement code calls ng_ss_fail_message. A
									// plain failing response code would leave the message Pending
									// instead.
									FailMessage(sMessage);
									break;
							}
						}

						// Counts by the status column of the response row, not by the
						// acknowledgement code. A failed acknowledgement whose status is not "E"
						// still adds to MessageCount.
						if (sStatus.ToUpper() == "E")
						{
							iErrorCount += 1;
						}
						else
						{
							iMessageCount += 1;
						}
					}

                    iLoopCount++;
                    // Raised once per row that was processed, including the invalid-response case.
                    // The success flag is true for any status other than "E".
                    mParent.FireTransCompleteEvent(
                        "Transaction Complete",
                        enumQueueProcessorMessageType.Processed,
                        0,
                        sStatus.ToUpper() != "E",
                        messageTypeName.ToString());
				}
                }
				return iRetVal;
			}
			catch(SoapException objSoapException)
			{
				CatchHandler(objSoapException, "GetMessages");
				return -1;
			}
			catch(WebException objWebExp)
			{
				ExportLog.WebExceptionCatchHandler(objWebExp, "GetMessages");
				return -1;
			}
			catch(Exception objExp)
			{
				CatchHandler(objExp, "GetMessages");
				iErrorCount += 1;
				return -1;
			}
			finally
			{
                // Runs on every path. iLoopCount counts the rows that reached the end of the loop.
                ExportLog.LogTrace(string.Format("Processed {0} messages for {1}.", iLoopCount, StoredProcedureName));
			}
		}

		/// <summary>
		/// This method fails the message and is different than insert response with an invalid code
		/// The database (NG) upon updateresponse with invalid code will set it to "Pending"
		/// We mostly use this method for 400 (internal error)
		/// </summary>
		/// <param name="MessageID"></param>
		public bool FailMessage(string sMessageID)
		{
			bool bRetVal = false;
			try
			{
				ExportLog.LogTrace(string.Format("Failing message: {0}", sMessageID));

				using (ClientDatabaseConnection Conn = OpenDBConnection())
				{
					SmartParam MessageID = new SmartParam("MessageID", sMessageID);

					if (Conn != null)
					{
						//let it die here.
						Conn.ExecuteStoredProcedure("ng_ss_fail_message", MessageID);
						bRetVal = true;
					}
				}
			}
			catch(Exception objExp)
			{
				bRetVal= false;
				CatchHandler(objExp, "FailMessage");
			}

			ExportLog.LogTrace(string.Format("FailMessage: {0}", bRetVal));

			return bRetVal;
		}

        /// <summary>
        /// Wrapper function for sending updating a message with a DataRow Row from a returned DataSet
        /// Updates based on what will hopefully be an agreed upon format for the Response data to be returned
        /// </summary>
        /// <param name="sMessageID"></param>
        /// <param name="dRow"></param>
        /// <returns></returns>
        public bool UpdateResponse(string sMessageID, DataRow dRow)
        {
            return UpdateResponse(sMessageID,
                dRow["response_text"].ToString(),
                dRow["response_Status"].ToString(),
                dRow["Description"].ToString(), 
                dRow["code"].ToString(), 
                dRow["Data"].ToString());
        }

		/// <summary>
		/// This method updates the return value of the message	
		/// </summary>
		/// <param name="MessageID"></param>
		/// <param name="Response"></param>
		/// <param name="Status"></param>
		/// <param name="LoggingHandler"></param>
		public bool UpdateResponse(string sMessageID, string sResponse, string sRspStatus, string sRspDesc, string sRspCode, string sRspData)
		{
			bool bRetVal = false;
			try
			{
				ExportLog.LogTrace(string.Format("Updating response for message: {0}", sMessageID));

				using (ClientDatabaseConnection Conn = OpenDBConnection())
				{
                    SmartParam MessageID = new SmartParam("MessageID", sMessageID);
                    SmartParam ResponseStatus = new SmartParam("ResponseStatus", sRspStatus);
                    SmartParam MessageRespText = new SmartParam("ResponseMessage", sResponse);
					SmartParam Description = new SmartParam("Description", sRspDesc);
					SmartParam DescriptionCode = new SmartParam("DescriptionCode", sRspCode);
					SmartParam ReturnData = new SmartParam("ReturnData", sRspData);

					if (Conn != null && Conn.IsConnected)
					{
						Conn.ExecuteStoredProcedure("ng_ss_insert_response", MessageID, ResponseStatus, MessageRespText, Description, DescriptionCode, ReturnData);
						bRetVal = true;
					}
				}
			}
			catch(Exception objExp)
			{
				bRetVal = false;
				CatchHandler(objExp, "UpdateResponse");
			}

			ExportLog.LogTrace(string.Format("UpdateResponse: {0}", bRetVal));

			return bRetVal;
		}


		/// <summary>
		///  Uploads messages to SureScripts Web Services
		/// </summary>
		/// <returns>Records affected in SureScripts Web Services</returns>
		public int UploadData()
		{
			try
			{
				ExportLog.LogTrace("Getting messages");
				return GetMessages("ng_ss_get_export_msg");
			}
			catch(Exception objExp)
			{
				CatchHandler(objExp, "UploadData");
				return -1;
			}

		}


		/// <summary>
		/// This method updates the Status of the message 	
		/// </summary>
		/// <param name="MessageID"></param>
		/// <param name="Status"></param>
		/// <param name="ResponseText"></param>
		/// <param name="LoggingHandler"></param>
		private bool UpdateStatus(string MessageIDs, string Status, string ResponseText)
		{
			bool bResult = false;
			try
			{
				ExportLog.LogTrace(string.Format("Updating status for message: {0}:{1}", MessageIDs,Status));

                if (MessageIDs != string.Empty)
                {
                    using (ClientDatabaseConnection Conn = OpenDBConnection())
                    {
                        SmartParam MessageID = new SmartParam("MessageID", MessageIDs);
                        SmartParam MessageStatus = new SmartParam("MessageStatus", Status);
                        SmartParam MessageRespText = new SmartParam("MessageRespText", ResponseText);

                        if (Conn != null && Conn.IsConnected)
                        {
                            Conn.ExecuteStoredProcedure("ng_ss_update_status", MessageID, MessageStatus, MessageRespText);
                            bResult = true;
                        }
                    }
                }
			}
			catch(Exception objExp)
			{
				bResult= false;
				CatchHandler(objExp, "UpdateStatus");
			}

			ExportLog.LogTrace(string.Format("UpdateStatus: {0}", bResult));

			return bResult;
		}

        /// <summary>
        /// This method opens a DB connection.
        /// </summary>
        /// <param name="ConnString"></param>
        /// <param name="LogHandler"></param>
        /// <returns></returns>
        private ClientDatabaseConnection OpenDBConnection()
        {
            return ProcessorUtility.OpenDBConnection(m_dsn, "Retail Export Queue", mbEnableLogFile);
        }

        /// <summary>
        /// Add Audit columns to the DataSet
        /// </summary>
        /// <param name="DS"></param>
        private void AddAuditData(ref DataSet DS, string DatabaseVersion, string DatabaseName)
        {
            string sZENDAVOVersion = string.Empty;

            try
            {
                //Initalize audit data
                sZENDAVOVersion = GetType().Assembly.GetName().Version.ToString();

                //Add Columns to DataSet
                DS.Tables[0].Columns.Add("database_version", typeof(string));
                DS.Tables[0].Columns.Add("database_name", typeof(string));
                DS.Tables[0].Columns.Add("zendavo_version", typeof(string));
                DS.Tables[0].Columns.Add("site_name", typeof(string));

                //Log
                ExportLog.LogTrace(string.Format("DB Version: {0} - DB Name: {1} - ZENDAVO Version: {2} - Site Name: {3}",
                    DatabaseVersion, DatabaseName, sZENDAVOVersion, msSiteName));

                //Insert Audit Data
                foreach (DataRow dRow in DS.Tables[0].Rows)
                {
                    dRow["database_version"] = DatabaseVersion;
                    dRow["database_name"] = DatabaseName;
                    dRow["zendavo_version"] = sZENDAVOVersion;
                    dRow["site_name"] = msSiteName;
                }
            }
            catch (Exception exp)
            {
                CatchHandler(exp, "AddAuditData");
            }
        }

        /// <summary>
        /// Rebuilds the set of NCPDP ids routed to Pharmacy Direct. The SQL returns an empty result
        /// when erx_pd_pharmacy_mstr does not exist, so older databases route everything to the
        /// retail service.
        /// </summary>
        void LoadPharmacyDirectPharmacies()
        {
            try
            {
                mdicPharmacyDirect.Clear();

                using (DatabaseClient cdc = OpenDBConnection())
                {
                    using (SmartDataTable sdt = new SmartDataTable(@"IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[erx_pd_pharmacy_mstr]') AND type in (N'U')) BEGIN SELECT ncpdp_id FROM erx_pd_pharmacy_mstr; END ELSE BEGIN SELECT '' ncpdp_id FROM sys.objects WHERE 1 = 2; END", cdc))
                    {
                        foreach (GalraNo.Data.SmartRow sr in sdt)
                        {
                            // Dictionary.Add throws on a duplicate id, and the catch then leaves
                            // only the ids added before it.
                            mdicPharmacyDirect.Add(sr["ncpdp_id"].GetString(), sr["ncpdp_id"].GetString());
                        }
                    }
                }

                ExportLog.LogTrace(string.Format("{0} Pharmacy Direct pharmacies", mdicPharmacyDirect.Count));
            }
            catch (Exception exp)
            {
                CatchHandler(exp, "LoadEmdeonPharmacies()");
            }
        }

    }
}

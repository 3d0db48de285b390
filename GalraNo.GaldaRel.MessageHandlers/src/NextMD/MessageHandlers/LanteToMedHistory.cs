/*
 * Handles mail-order medication-history exchanges for a queue processor. Before a client message
 * is sent, PreProcessClientMessage may replace a NewRx's PBMMemberID with a value looked up in the
 * database. After sending, PostProcessClientMessage dispatches on the reply's message type. A
 * medication history reply goes to ProcessRxHistoryResponse, which pages through further replies
 * with SendMessageToLanteTo and CreateRxHistoryRequest and then stores every page. Fields set by
 * LoadPreferneces (payer name, password, test mode) feed each follow-up request, and miUserID,
 * filled by GetERXUserID, tags history-table writes; many methods log exceptions through
 * CatchHandler instead of rethrowing.
 */
using System;
using System.Data;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.IO;

using GalraNo.Erx.Exceptions;
using GalraNo.Erx;
using GalraNo.Erx.Data;
using GalraNo.Erx.Enrollment;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Security;
using GalraNo.NextMD.Transport;
using GalraNo.NextMD.TypeInfoClasses;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Core.IO;
using GalraNo.Core.Logging;
using GalraNo.Core.Utility;
using GalraNo.NextMD.WebService.Client.ClientMessageExchangeService;

using Utility = GalraNo.Erx.Utility;


namespace GalraNo.NextMD.MessageHandlers
{
	[MessageProcessorClassCategory(MessageProcessorProductCategory.MailOrderIntegrator)]
	[MessageProcessorClass("RXMEDHIST", "A008110D-5C45-4753-A286-0C88DAD7526A", "Mail-Order Medicaton History Request", "Eligibility Request", true)]
	public partial class LanteToMedHistory:MessageProcessorBase<NGWebObject>
	{
		public LanteToMedHistory(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
			: base(ref cfg, ref msg, isPartOfBulkMessage, "Mail-Order Medication History Request") { }


        #region server message operations
		/// <summary>
		/// Clears m_GalraNoObject and reports success without reading any attachment content.
		/// </summary>
		protected override bool ServerProcessFileAttachment()
		{
			m_GalraNoObject = null;
			return true;
		}

		/// <summary>
		/// Dispatches on the type of success_msg, the reply, while MessageHeader.Message still
		/// holds the original request; exceptions inside are logged and the base implementation's
		/// result is returned either way.
		/// </summary>
		public override bool PostProcessClientMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
		{
			enumMessageType messageType = enumMessageType.Unknown;
			enumMessageType resultMessageType = enumMessageType.Unknown;
			string sRequestMessage = string.Empty;
			string sMessageID = string.Empty;
			string sPracticeID = string.Empty;
			string sEnterpriseID = string.Empty;
			string sProviderID = string.Empty;
			string sPersonID = string.Empty;
			enumMessageSchema schemaVersion = enumMessageSchema.Unknown;
			try
			{
				// With an empty request, messageType, schemaVersion and sMessageID stay Unknown or
				// empty, so the branches that depend on them do nothing useful.
				if (MessageHeader.Message != null && !string.IsNullOrEmpty(MessageHeader.Message))
				{
					schemaVersion = Utility.GetSchemaFileName(MessageHeader.Message);
					MessageIdentifier miHeader = new MessageIdentifier(MessageHeader.Message);
					messageType = miHeader.GetMessageType();
					// sMessageID is the request's header ID normalised by ToGuid; it keys the
					// history-table updates for general and denied replies.
					sMessageID = Utility.ToGuid(miHeader.GetMessageHeader(schemaVersion).MessageID);
				}
				if (success_msg != null && !string.IsNullOrEmpty(success_msg))
				{
					MessageIdentifier miResultHeader = new MessageIdentifier(success_msg);
					resultMessageType = miResultHeader.GetMessageType();
				}

				sRequestMessage = MessageHeader.Message;
				Log(string.Format("Response type: {0}", resultMessageType));
				// Preferences must be loaded before the switch because follow-up history requests
				// are built from msPayerName, msLanteToPassword and mbLanteToTestMode.
				LoadPreferneces(cdb);

				switch (resultMessageType)
				{
					case enumMessageType.MedicationHistoryResponse:
						// The request is parsed with the request's own schema version, which was
						// read above.
						RxHistoryRequestReader rxhrr = new RxHistoryRequestReader(schemaVersion);
						RxHistoryRequest rxhRequestMessage = rxhrr.GetRxHistoryRequest(sRequestMessage);

						// The provider is resolved from the prescriber's ClinicID and DEANumber in
						// the original request, with an empty first argument.
						sProviderID = Utility.GetProviderID(string.Empty,
															Utility.GetID(rxhRequestMessage.Prescriber.PrescriberIDs,enumSureScriptsIDType.ClinicID),
															Utility.GetID(rxhRequestMessage.Prescriber.PrescriberIDs,enumSureScriptsIDType.DEANumber),
								cdb);
						// Enterprise and practice IDs come from the history row saved for this
						// request; if no row matches they stay empty strings.
						GetIDs(cdb, Utility.ToGuid(rxhRequestMessage.Header.MessageID), ref sEnterpriseID, ref sPracticeID);

						// The request's RelatesToMessageID becomes the InterchangeControlNumber
						// that every follow-up request relates to, and its MessageID keys the
						// first history update.
						ProcessRxHistoryResponse(cdb, success_msg,
							Utility.GetID(rxhRequestMessage.Patient.PatientIds,enumSureScriptsIDType.PatientID),
							sProviderID, sEnterpriseID, sPracticeID, rxhRequestMessage.Header.RelatesToMessageID, rxhRequestMessage.Header.MessageID);
						break;
					case enumMessageType.GeneralMessageResponse:
						// The reply is parsed with its own schema version, which may differ from
						// the request's.
						CommunicationMessageReader cmr = new CommunicationMessageReader(Utility.GetSchemaFileName(success_msg));
						CommunicationMessage commMsg = cmr.GetCommunicationMessage(success_msg);
						UpdateHistoryTable(cdb, success_msg, enumMessageType.GeneralMessageResponse, sMessageID);
						if (messageType == enumMessageType.MedicationHistoryRequest)
						{
							RxHistoryRequestReader rxhrr1 = new RxHistoryRequestReader(Utility.GetSchemaFileName(sRequestMessage));
							RxHistoryRequest rxhRequest = rxhrr1.GetRxHistoryRequest(sRequestMessage);
							// A general reply to a history request is stored as a single
							// medication-history entry, part 1 of 1.
							Utility.AddMedHistory(Utility.GetID(rxhRequest.Patient.PatientIds, enumSureScriptsIDType.PatientID), 1, 1, success_msg, DateTime.Now, enumEnrollmentType.None, rxhRequest.Header.To, Utility.ToGuid(rxhRequest.Header.MessageID), cdb);
						}
						else if (messageType == enumMessageType.NewRx)	// Check their response to see if there is an error
						{
							// The free-text description is preferred; only when it is empty is
							// DescriptionCode mapped to text.
							string strDescription = commMsg.Description;
							if (string.IsNullOrEmpty(strDescription))	// use code value
							{
								strDescription = Utility.GetErrorDescription(commMsg.DescriptionCode);
							}
							// Send a task
							try
							{
								// Task creation has its own catch so a failure is logged under a
								// distinct label.
								LanteToUtility.CreateErrorTask(cdb, Utility.ToGuid(sMessageID), sRequestMessage, strDescription);
							}
							catch(Exception ex)
							{
								CatchHandler(ex, "PostProcessClientMessage() - Creating Task");
							}
						}
						break;
					case enumMessageType.CancelRxResponseDenied:
						UpdateHistoryTable(cdb, success_msg, enumMessageType.CancelRxResponseDenied, sMessageID);
						break;
					// Fill status updates and the types below are accepted and ignored; any type
					// not listed, including Unknown, also falls through with no action.
					case enumMessageType.ReferenceLevelFillStatusUpdate:      // currently, no handling
						break;				
					//***** MMM 3.0 messages - not supported *****
					case enumMessageType.GenericRequest:
					case enumMessageType.GenericResponse:
					case enumMessageType.DrugFormularyRxBenefitCoverageRequest:
					case enumMessageType.DrugFormularyRxBenefitCoverageResponse:
					case enumMessageType.EligibilityRequest:
					case enumMessageType.EligibilityResponse:
					case enumMessageType.RxFillIndicatorChange:
					case enumMessageType.RxFillIndicatorChangeAcknowledgement:
					case enumMessageType.PatientCommunicationRequest:
						break;
				}

			}
			catch(Exception ex)
			{
				CatchHandler(ex, "PostProcessClientMessage");
			}

			return base.PostProcessClientMessage(cdb, WasTransSuccessful, success_msg);
		}

		/// <summary>
		/// Runs before the message is sent and only alters NewRx messages; the base result is
		/// returned whether or not an exception was caught.
		/// </summary>
		public override bool PreProcessClientMessage(ClientDatabaseConnection cdb)
		{
			try
			{
				string sNDC = string.Empty;
				string sPBMMemberID = string.Empty;
				enumMessageType retMessageType = enumMessageType.Unknown;

				// Get the message type
				if (MessageHeader.Message != null && !string.IsNullOrEmpty(MessageHeader.Message))
				{
					MessageIdentifier miHeader = new MessageIdentifier(MessageHeader.Message);
					retMessageType = miHeader.GetMessageType();
				}

				if (retMessageType == enumMessageType.NewRx)
				{
					NewRxReader nrr = new NewRxReader(Utility.GetSchemaFileName(MessageHeader.Message));
					NewRxRequest newRxMsg = nrr.GetNewRxRequest(MessageHeader.Message);

					if (LanteToUtility.CheckVersion(cdb.Version.VersionNumber, "5.6.3.4"))	// change PBMMemberID to NDC # for transfers
					{
						sPBMMemberID = Utility.GetID(newRxMsg.Patient.PatientIds, enumSureScriptsIDType.PBMMemberID);
						if (!string.IsNullOrEmpty(sPBMMemberID))
						{
							// The looked-up value replaces the member ID only if it is non-empty
							// and different; for example, "A1" mapping back to "A1" leaves the
							// message untouched.
							sNDC = LanteToUtility.GetPBMMemberID(cdb, sPBMMemberID);
							if (!string.IsNullOrEmpty(sNDC) && sPBMMemberID != sNDC)
							{
								Log(string.Format("Replaced PBMMemberID {0} with {1}", sPBMMemberID, sNDC));

								// MessageHeader is cast to NextMDExportMessage to write Message;
								// if the cast throws, the catch below logs it and the message is
								// left as it was.
								Trace(string.Format("Old message: {0}", ((NextMDExportMessage)MessageHeader).Message));
								((NextMDExportMessage)MessageHeader).Message = Utility.AddNDCToNewRx(((NextMDExportMessage)MessageHeader).Message, Utility.GetSchemaFileName(MessageHeader.Message), sNDC, cdb);
								Trace(string.Format("New message: {0}", ((NextMDExportMessage)MessageHeader).Message));
							}
						}
					}
				}
			}
			catch(Exception ex)
			{
				CatchHandler(ex, "PreProcessClientMessage");
			}

			return base.PreProcessClientMessage(cdb);
		}

		/// <summary>
		/// Reads the user ID from the stored procedure's output parameter into miUserID; on an
		/// exception miUserID is reset to 0, and without a connection it is left unchanged.
		/// </summary>
		public void GetERXUserID(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
		{

			try
			{
				SmartParam param_id = new SmartParam("po_user_id", typeof(int), ParameterDirection.Output);

				if (cdb != null && cdb.IsConnected)
				{
					Trace("ng_erx_get_user");
					cdb.ExecuteStoredProcedure("ng_erx_get_user", new SmartParam[]{param_id});
					miUserID = param_id.Value.GetInt32();
				}//end if loaded new

			}//try
			catch (Exception e)
			{
				miUserID = 0;
				CatchHandler(e, "GetERXUserID");
			}//end catch
		}//end GetERXUserID

		#endregion

		#region script message processing
		/// <summary>
		/// Gathers a possibly multi-part history. While the current response is approved with
		/// reason "AQ" (any case), a new request is sent and the reply becomes the current
		/// response. The loop ends when the reason changes, a reply has the same MessageHash as the
		/// one before it, a send returns nothing, or a non-history reply arrives. All pages
		/// gathered so far are then stored.
		/// </summary>
		private void ProcessRxHistoryResponse(ClientDatabaseConnection cdb, string ResponseText, 
			string PersonID, string ProviderID, string EnterpriseID,
			string PracticeID, string InterchangeControlNumber, string RequestMessageID)
		{
			List<string> sMessages = null;
			DateTime dtReceivedDate = DateTime.Now;
			string sMessage = string.Empty;
			string sNewResponseMessage = string.Empty;
			string sErrorMessage = "Unknown Error Occurred";
			List<string> sHistoryFrom = null;
			enumMessageSchema ver = enumMessageSchema.Unknown;
			string sPreviousResponseMsgHashValue = string.Empty;

			try
			{
				Log("Processing Rx History Response");

				// Need to check if PersonID is null
				if (string.IsNullOrEmpty(PersonID))
				{
					EscalationLogFile(string.Format("Unable to find FileID in message: {0}", ResponseText));
					// Without a patient ID nothing is recorded, not even the history-table update.
					return; // cannot process with PersonID
				}
				PersonID = Utility.ToGuid(PersonID);

				ver = Utility.GetSchemaFileName(ResponseText);

				sMessages = new List<string>();	// Set up a list of messages to be stored in the database
				RxHistoryResponseReader rxhrr = new RxHistoryResponseReader(ver);

				RxHistoryResponse rxh = rxhrr.GetRxHistoryResponse(ResponseText);
				sHistoryFrom = new List<string>();

				// sMessages and sHistoryFrom grow in step so that index i of one pairs with index
				// i of the other in the final storing loop.
				sMessages.Add(ResponseText);	// Record first message
				sHistoryFrom.Add(rxh.Header.From);

				UpdateHistoryTable(cdb, ResponseText, enumMessageType.MedicationHistoryResponse, RequestMessageID);

				if (rxh.ResponseStatus.Approved)	// Begin of 'if l_approved'
				{
					Trace("History was approved");
					// sPreviousResponseMsgHashValue starts empty, so the first pass depends only
					// on the reason code. Example: response A has hash h1; after the send, the
					// previous hash becomes h1, and if reply B also has hash h1 the loop stops.
					while (rxh.ResponseStatus.ApprovalReasonCode.ToUpper() == "AQ" && sPreviousResponseMsgHashValue != rxh.MessageHash)
					{
						Trace("AQ received.  More messages to retrieve.");
						//> 1. Get the Rx History Request
						RxHistoryRequest rxhReq = CreateRxHistoryRequest(rxh, InterchangeControlNumber);
						//> 2. Construct the xml
						RxHistoryRequestXMLWriter rxhReqXMLGenerator = new RxHistoryRequestXMLWriter(ver);
						// ver is the first response's schema version and is reused both for
						// writing requests and for parsing later replies.
						sMessage = rxhReqXMLGenerator.WriteXML(rxhReq);
						//> 3. Store the request and it's MessageID
						AddToHistoryTable(cdb, sMessage, 
							rxhReq.Header.MessageID,
							ProviderID, PersonID, EnterpriseID, PracticeID);
						//> 4. Send to Mail-Order and get the response
						sNewResponseMessage = SendMessageToLanteTo(sMessage);
						//> 5. Add the response message
						if (!string.IsNullOrEmpty(sNewResponseMessage))
						{
							// The reply is added before its type is known and is removed again
							// below if it is not a history response, so only history pages are
							// stored.
							sMessages.Add(sNewResponseMessage);
							enumMessageType retMessageType = enumMessageType.Unknown;
							// Get the message type
							if (!string.IsNullOrEmpty(sNewResponseMessage))
							{
								MessageIdentifier miHeader = new MessageIdentifier(sNewResponseMessage);
								retMessageType = miHeader.GetMessageType();
							}
							// Each reply updates the history row of the request just sent, matched
							// by that request's new MessageID.
							UpdateHistoryTable(cdb, sNewResponseMessage, retMessageType, rxhReq.Header.MessageID);
							Trace(string.Format("Mail-Order returned a {0} message", retMessageType.ToString()));

							if (retMessageType == enumMessageType.MedicationHistoryResponse)
							{
								// The hash of the response being replaced is saved first so that
								// the loop condition can compare it with the new one.
								sPreviousResponseMsgHashValue = rxh.MessageHash;
								rxh = rxhrr.GetRxHistoryResponse(sNewResponseMessage);
							}
							else
							{
								if (retMessageType == enumMessageType.GeneralMessageResponse)
								{
									CommunicationMessageReader cmr = new CommunicationMessageReader(ver);
									CommunicationMessage commMsg = cmr.GetCommunicationMessage(sNewResponseMessage);
									// For a general reply the error text becomes its description;
									// for any other type the default text is logged.
									sErrorMessage = commMsg.Description;
								}

								// Removes the non-history reply that was added above, keeping
								// sMessages aligned with sHistoryFrom.
								sPreviousResponseMsgHashValue = string.Empty;
								sMessages.RemoveAt(sMessages.Count - 1);

								Log(sErrorMessage);
								break;
							}

							// The sender is recorded only after a history reply has been parsed,
							// matching the page just added.
							sHistoryFrom.Add(rxh.Header.From);
						}
						else
						{
							// An empty reply ends paging with the default error text; the pages
							// already gathered are still stored below.
							Log(sErrorMessage);
							break;
						}
					}	// End of loop
				} // End of 'if l_approved'

				// We have all the messages and need to store them
				for (int i = 0; i < sMessages.Count; i++)
				{
					// Each stored page is re-parsed for its RelatesToMessageID, and all pages
					// share dtReceivedDate. With three pages the parts are 1 of 3, 2 of 3 and 3 of
					// 3.
					MessageIdentifier miResult = new MessageIdentifier(sMessages[i]);

					Utility.AddMedHistory(PersonID, i + 1, sMessages.Count, sMessages[i], dtReceivedDate, enumEnrollmentType.None,
						sHistoryFrom[i], Utility.ToGuid(miResult.GetMessageHeader(Utility.GetSchemaFileName(sMessages[i])).RelatesToMessageID), cdb);
				}
			} // End of Try
			catch (Exception ex)
			{
				CatchHandler(ex, "ProcessRxHistoryResponse");
			}
		}

		/// <summary>
		/// Sends one message synchronously over a new transport connection and returns the reply
		/// text, or an empty string on any failure. The message is wrapped with a fresh upper-case
		/// GUID and the site and NX GUIDs of the current header. In the finally block the
		/// connection is closed only if Ping succeeds, and any error there is ignored.
		/// </summary>
		private string SendMessageToLanteTo(string Message)
		{
			Trace("Sending message to Web Service");
			string message = string.Empty;
			string messageKey = string.Empty;
			NextMDTransportLayer transportLayer = null;
			MessageHandler mh = null;
			iMessageProcessor imp = null;
			iNextMDMessageResult result = null;
			NextMDMessageBase oNextMDMessage = null;
			iNextMDMessage m = null;

			try
			{				
				transportLayer = new NextMDTransportLayer((iClientCommunicationsConfig)(Configuration as QueueProcessorConfigClient),
					string.Empty,
					(Configuration as QueueProcessorConfigClient).ServerDBProfile, 
					Configuration.LogTargetName);

				if (transportLayer.Connect())
				{
					Trace("Connected to transport layer.");

					oNextMDMessage = new NextMDExportMessage();
					oNextMDMessage.Id = System.Guid.NewGuid().ToString().ToUpper();
					oNextMDMessage.Type = enumNextMDMessageType.LanteToIntegratorMessage.ToString();
					oNextMDMessage.SendAttemptCount = 0;
					oNextMDMessage.Message = Message;
					oNextMDMessage.SiteInfo = MessageHeader.SiteInfo;
					oNextMDMessage.NXSystemGUID = MessageHeader.NXSystemGUID;
					oNextMDMessage.NXEnterpriseGUID = MessageHeader.NXEnterpriseGUID;
					oNextMDMessage.NXPracticeGUID = MessageHeader.NXPracticeGUID;
					oNextMDMessage.NXPatientGUID = MessageHeader.NXPatientGUID;
					oNextMDMessage.MessageTypeGUID = Utility.LANTETO_MESSAGE_TYPE_ID;
					Log("NextMDMessageBase Created");
					m = new NextMDExportMessage(oNextMDMessage);
					Log("NextMDExportMessage Created");

					// The key joins the type GUID, after ReplaceGuidChars, with the upper-case
					// type name; it has to match a key in ParentHandlerList.
					messageKey = UtilityFunctions.ReplaceGuidChars(m.MessageTypeGUID.Trim().ToUpper()) + m.Type.Trim().ToUpper();
					Log(string.Format("messageKey: {0}", messageKey));
					Log("ReplaceGuidChars");
					mh = ParentHandlerList[messageKey];
					Trace("Message Handler obtained");
					if(mh!=null)
					{	
						// imp is only checked for null here; the post itself sends m through the
						// transport layer.
						imp = mh.CreateObject(ref Configuration, ref m, false);
						Trace("Message Processor created");
						if(imp!=null)
						{
							// The first message parameter flags the data source: 1 for a
							// production database, otherwise 0.
							m.MessageParams[0]=(((OdbcDataSourceEntry) Configuration.DSNEntry).IsProductionDatabase)?1:0;
							result = transportLayer.PostMessage(m, mh.IgnoreFileAttachmentName);
							Trace(string.Format("Post Message Success: {0}", result.WasSuccessful));
							if(result.WasSuccessful)
							{
								// Only a successful post yields text; otherwise the empty result
								// tells the caller to stop paging.
								message = result.Message;
							}
						}							
						else
						{
							Log(string.Format("Can not create message processing object for type : {0}", m.Type));
						}
					}
					else
					{
						Log(string.Format("No registered message processor for type : {0}", m.Type));
					}
				}
				else
				{
					Log("Unable to connect to the Transport Layer");
				}
			}//try
			catch (Exception e)
			{
				CatchHandler(e, "SendMessageToLanteTo");
			}//end catch
			finally 
			{
				try 
				{
					if (transportLayer.Ping()) 
					{
						transportLayer.Disconnect();
					}
				} 
				catch 
				{
				}
			}
			return message;
		}

		/// <summary>
		/// Returns true when SIG has 103 or more characters; a null SIG throws, the exception is
		/// logged, and false is returned.
		/// </summary>
		private bool CheckSIGLength(string SIG)
		{
			bool retCheckSIGLength = false;
			try
			{
				retCheckSIGLength = SIG.Length >= 103;
			}
			catch(Exception ex)
			{
				CatchHandler(ex, "CheckSIGLength()");
			}

			return retCheckSIGLength;
		}

		#endregion

		#region common methods
		/// <summary>
		/// Logs the function name and the exception message on two lines; for a null exception it
		/// returns without logging.
		/// </summary>
		private void CatchHandler(Exception eEx, string sFunction)
		{
			string sMsg = string.Empty;
			if (eEx == null)
			{
				sMsg = sFunction + " : No Message";
				return;
			}
			else
			{
				sMsg = sFunction + "\n " + eEx.Message;
			}

			Log(sMsg);
		}
		private void EscalationLogFile(string Message)
		{
			Log(Message);
		}
		/// <summary>
		/// Title is not used; only Message is logged.
		/// </summary>
		private void ShowError(string Message, string Title)
		{
			Log(Message);
		}
		/// <summary>
		/// Writes to the configured log target and makes sure a log folder exists beside the
		/// executing assembly; every exception is swallowed, so calling Log never throws.
		/// </summary>
		private void Log(string Message)
		{
			try
			{
				Logger.Info(Configuration.LogTargetName, Message);
				if (!Directory.Exists(GetCurrentDirectory()))
				{
					Directory.CreateDirectory(GetCurrentDirectory());
				}

			}
			catch
			{ }
		}

		private string GetCurrentDirectory()
		{
			// The result is the assembly's folder with "\log\" appended.
			return Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + @"\log\";
		}

		/// <summary>
		/// Writes through Log, so trace text goes to the same log target.
		/// </summary>
		private void Trace(string Message)
		{
			try
			{
				Log(Message);
			}
			catch (Exception e)
			{
				CatchHandler(e, "Trace()");
			}
		}//end Trace

		/// <summary>
		/// Reads appSettings; a missing key yields Default, but an exception yields an empty string
		/// rather than Default.
		/// </summary>
		private string GetSetting(string SettingKey, string Default)
		{
			string sSetting = string.Empty;
			try
			{
				if(ConfigurationManager.AppSettings[SettingKey]!=null)
				{
					sSetting = ConfigurationManager.AppSettings[SettingKey];
				}
				else
				{
					sSetting = Default;
				}
			}
			catch (Exception e)
			{
				CatchHandler(e, string.Format("GetSetting('{0}')", SettingKey));
			}//end catch

			return sSetting;
		}

		private string GetSetting(string SettingKey)
		{
			return GetSetting(SettingKey, string.Empty);
		}
	
		/// <summary>
		/// Builds a follow-up request by swapping the response's From and To, so it goes back to
		/// the sender. It copies patient, prescriber and benefits, assigns a new MessageID and
		/// relates the request to InterchangeControlNumber. Test mode, password and payer name come
		/// from the loaded preferences.
		/// </summary>
		private RxHistoryRequest CreateRxHistoryRequest(RxHistoryResponse Response, string InterchangeControlNumber)
		{
			RxHistoryRequest rxhrReq = null;

			try
			{
				rxhrReq = new RxHistoryRequest();

				rxhrReq.Patient = Response.Patient;
				rxhrReq.Prescriber = Response.Prescriber;

				rxhrReq.Header.To = Utility.GetIDFromEMail(Response.Header.From);
				rxhrReq.Header.ToMailType = enumERxMailType.LanteTo;
				rxhrReq.Header.From = Utility.GetIDFromEMail(Response.Header.To);
				rxhrReq.Header.FromMailType = enumERxMailType.LanteTo;
				rxhrReq.Header.MessageID = Utility.ToSSGuid(System.Guid.NewGuid());
				rxhrReq.Header.RelatesToMessageID = InterchangeControlNumber;
				rxhrReq.BenefitsCoordination = Response.BenefitsCoordination;
				rxhrReq.Header.TestMessageInd = mbLanteToTestMode;
				rxhrReq.Header.Sender.SecondaryIdentification = msLanteToPassword;
				rxhrReq.Header.Receiver.SecondaryIdentification = msPayerName;

				// Only the first coordination entry gets dates: effective two years before now and
				// expiring on the last listed medication's LastFillDate. With no medications the
				// index throws, the exception is logged, and the expiration date stays unset.
				if (rxhrReq.BenefitsCoordination.Count > 0)
				{
					rxhrReq.BenefitsCoordination[0].EffectiveDate = DateTime.Now.AddYears(-2);
					rxhrReq.BenefitsCoordination[0].ExpirationDate = Response.Medications[Response.Medications.Count - 1].LastFillDate;
				}
			}
			catch(Exception ex)
			{
				CatchHandler(ex, "CreateRxHistoryRequest");
			}

			return rxhrReq;
		}

		/// <summary>
		/// Returns a DataSet holding one unnamed table with nine string columns and no rows.
		/// </summary>
		private System.Data.DataSet CreateMessageQueue()
		{
			DataSet dsMessageQueue = null;
			DataTable tblMessageQueue = null;
			try
			{
				Trace("Creating message Queue");
				dsMessageQueue = new System.Data.DataSet();
				tblMessageQueue = new DataTable();
				tblMessageQueue.Columns.Add("message_id", typeof(System.String));
				tblMessageQueue.Columns.Add("message_type", typeof(System.String));
				tblMessageQueue.Columns.Add("status", typeof(System.String));
				tblMessageQueue.Columns.Add("message", typeof(System.String));
				tblMessageQueue.Columns.Add("response_text", typeof(System.String));
				tblMessageQueue.Columns.Add("response_status", typeof(System.String));
				tblMessageQueue.Columns.Add("code", typeof(System.String));
				tblMessageQueue.Columns.Add("description", typeof(System.String));
				tblMessageQueue.Columns.Add("data", typeof(System.String));
				dsMessageQueue.Tables.Add(tblMessageQueue);

			}
			catch(Exception ex)
			{
				Utility.CatchHandler(ex, "CreateMessageQueue()");
			}
			return dsMessageQueue;
		}

		/// <summary>
		/// Records a sent request under miUserID as text, with fixed arguments -1 and false and
		/// empty strings for the slots not set here.
		/// </summary>
		private void AddToHistoryTable(ClientDatabaseConnection cdb, 
			string Message, string MessageID,
			string ProviderID, string PersonID,
			string EnterpriseID, string PracticeID)
		{
			Utility.AddToHistoryTable(enumEnrollmentType.None, Message,
				MessageID, miUserID.ToString(), string.Empty,
				ProviderID, PersonID, string.Empty,
				EnterpriseID, PracticeID, -1, false, cdb);
		}

		/// <summary>
		/// Updates the history row for MessageID with the reply text and its type, under miUserID.
		/// </summary>
		private void UpdateHistoryTable(ClientDatabaseConnection cdb, string MessageText, enumMessageType MessageType, 
			string MessageID)
		{
			Utility.UpdateHistoryTable(MessageText, MessageType, MessageID, miUserID.ToString(), false, cdb);
		}

		/// <summary>
		/// Takes enterprise and practice IDs from the first erx_message_history row whose
		/// message_id matches; without a connection or a matching row the ref arguments keep their
		/// values.
		/// </summary>
		private void GetIDs(ClientDatabaseConnection cdb, string MessageID, ref string EnterpriseID, ref string PracticeID)
		{
			try
			{
				if (cdb != null && cdb.IsConnected)
				{
					Trace("GetIDs");
					using (SmartDataTable sdt = new SmartDataTable("SELECT enterprise_id, practice_id FROM erx_message_history WHERE message_id = mid", cdb, new SmartParam("mid", MessageID)))
					{
						if (sdt != null && sdt.Count > 0)
						{
							EnterpriseID = sdt[0]["enterprise_id"].ToString();
							PracticeID = sdt[0]["practice_id"].ToString();
						}

					}
				}
			}
			catch(Exception ex)
			{
				CatchHandler(ex, "GetIDs()");
			}
		}

		/// <summary>
		/// The version check selects one of two preference-ID ranges, each read for user_id -1.
		/// Each setting has one ID in each range (1442 and 1710, 1472 and 1716, 1473 and 1717), so
		/// the switch works for either query. IDs not in the switch are ignored.
		/// </summary>
		private void LoadPreferneces(ClientDatabaseConnection cdb)
		{
			try
			{
				string query = string.Empty;
				if(LanteToUtility.CheckVersion(cdb.Version.VersionNumber, "5.6.6.4"))
                {
                    query = "SELECT pl.preference_id, pl.preference_value FROM preference_list pl WHERE pl.user_id = -1 AND pl.preference_id BETWEEN 1699 AND 1801";
                }
                else
                {
                    query = "SELECT pl.preference_id, pl.preference_value FROM preference_list pl WHERE pl.user_id = -1 AND pl.preference_id BETWEEN 1399 AND 1501";
                }

                if (cdb != null && cdb.IsConnected)
				{
					Trace(string.Format("GetIDs - {0}", query));
					using (SmartDataTable sdt = new SmartDataTable(query, cdb))
					{
						if (sdt != null && sdt.Count > 0)
						{
							foreach (SmartRow dr in sdt)
							{
								int iPrefID = dr["preference_id"].GetInt32Safe();
								switch (iPrefID)
								{
									case 1442:
                                    case 1710:
                                        msPayerName = dr["preference_value"].GetString();
										break;
                                    case 1472:
                                    case 1716:
                                        msLanteToPassword = dr["preference_value"].GetString();
										break;
                                    case 1473:
                                    case 1717:
                                        // Test mode is on only when the preference value reads as
                                        // exactly 1.
                                        mbLanteToTestMode = dr["preference_value"].GetInt32Safe() == 1;
										break;
								}
							}
						}


					}
				}
			}
			catch(Exception ex)
			{
				CatchHandler(ex, "LoadPreferneces()");
			}
		}

		#endregion
	}

}

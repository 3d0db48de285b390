/*
 * Processes an X12 270 eligibility request on the server and handles the 271 reply on the client,
 * as one message processor in a queue pipeline. On the server, ServerProcessFileAttachment puts
 * the request text in msg_body. ServerMessageSpecificProcessing then parses it and answers stale
 * requests with a locally built rejection. Otherwise it swaps a DEA number for an NPI, stamps a
 * database-issued control number, up-converts 4010 to 5010 when configured, posts to the chosen
 * URL and down-converts the reply. The reply travels in m_InformationMessage, which
 * PostProcessServerMessage hands to the base class. On the client, PreProcessClientMessage records
 * the message id, and PostProcessClientMessage decodes the reply, writes history and, for benefit
 * responses, has ClientSave rebuild the patient_eligibility rows.
 */
#region NameSpaces

using System;
using System.Collections.Generic;
using System.Collections;
using System.Data;
using System.Text;
using GalraNo.Erx;
using GalraNo.Erx.MailOrder.X12;
using GalraNo.NextMD;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Network;
using GalraNo.LanteTo;
using GalraNo.Data;
using GalraNo.Core.Logging;
using GalraNo.Core;

#endregion

namespace GalraNo.NextMD.MessageHandlers
{
    /// <summary>
    /// This class contain methods used to process 
    /// ENHANCED PBM & ERX END USER COMMUNICATIONS PROTOCOL eligibility requests and responses
    /// </summary>
    [MessageProcessorClassAttribute("RX270V2","A008110D-5C45-4753-A286-0C88DAD7526A","Mail-Order Eligibility Request","Eligibility Requested",true)]
	[MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.GalraNoServices)]
	public sealed partial class EligibityCheckV2 : MessageProcessorBase<NGWebObject>
	{
		/// <summary>
		/// Hands the configuration, message and bulk flag to the base processor by reference,
		/// together with the fixed description for this processor; the constructor does nothing
		/// else.
		/// </summary>
		public EligibityCheckV2(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
			: base(ref cfg, ref msg, isPartOfBulkMessage, "Mail-Order Eligibility Request") { }

		#region "Public Methods"

        public override bool ProcessMessageServer()
        {
            // Delegates to the base overload with two fixed flags; what those flags select is
            // decided in the base class.
            return ProcessMessageServer(true, false);
        }

		/// <summary>
        /// Prepare x12 message for submission
		/// </summary>
		/// <returns></returns>
		protected override bool ServerProcessFileAttachment()
		{
			// Stays true unless reading or trimming the body throws; a false return tells the
			// caller the attachment step failed, after HandleException has dealt with the
			// exception.
			bool lbReturn = true;

			try
			{
                // An inline Message takes priority, and the file attachment is only decompressed
                // when Message is null or empty, so a message carrying both uses the inline text.
                if (!string.IsNullOrEmpty(MessageHeader.Message))
                {
                    msg_body = MessageHeader.Message;
                }
                else
                {
                    msg_body = MessageHeader.FileAttachment.DecompressedFileData();
                }
                // Only one trailing CRLF pair is removed, so the parser sees the final segment
                // without a line break; a body ending in two CRLF pairs keeps one of them.
                if (msg_body.EndsWith("\r\n"))
                    msg_body = msg_body.Substring(0, msg_body.Length-2);
            }
            catch (Exception ex)
            {
                // Reaching here means the body could not be read, for example when decompression
                // throws; msg_body may then be unset and the later empty check fails the
                // transaction.
                lbReturn = false;
                this.HandleException(ex, "EligibityCheck.ServerProcessFileAttachment");
            }
			return lbReturn;
		}

        /// <summary>
        /// Modify the request
        /// </summary>
        /// <returns></returns>
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // Cleared only by the outer catch; the early time-rejection return, the duplicate path
            // and an empty reference id all leave it true.
            bool lbTransResult = true;

            // Holds the reference id left-padded to nine digits; it is the duplicate-check key and
            // the text later replaced in the reply.
            string ErxId = string.Empty;
            string referenceId = string.Empty;
            // Set by CheckForDuplicate; when true the request is not posted, the stored response
            // is reused, and results are not saved a second time.
            bool alreadyProcessed = false;
            // Receives the incoming interchange control number before it is overwritten, so the
            // reply can be given back the caller's own number at the end.
            string originalId;

            // The timer wraps the entire method body, and because using disposes on every exit,
            // the early return for stale messages is timed as well.
            using (new DurationTimer("EntireTransaction", Configuration.LogTargetName, LogLevel.Performance))
            {
                try
                {
                    X12Message responseMessage = null;
                    X12Message requestMessage = null;
                    // Marks that a 4010 request went out as 5010, which tells the reply handling
                    // to run ConvertTo4010 and rewrite the response as 4010.
                    bool upConvert = false;

                    // This parameterless instance is replaced by one built with credentials only
                    // when the request is actually posted; on the duplicate path its
                    // LastErrorMessage is what gets checked later.
                    GalraNo.NextMD.Network.URLFileReader URLFileReader = new GalraNo.NextMD.Network.URLFileReader();

                    string UserName = string.Empty;
                    string Password = string.Empty;
                    string URL = string.Empty;
                    // Version passed to the request writer; each of the three version branches
                    // below sets it explicitly before writing.
                    enumX12MessageVersion VersionToUse = enumX12MessageVersion.Latest;

                    // Patient identifier copied from the third hierarchical level before that
                    // level's id is blanked; it keys the duplicate check and the stored result.
                    string personId = string.Empty;

                    // An empty body cannot be parsed, so the thrown exception goes to the outer
                    // catch, which empties m_InformationMessage and makes the method return false.
                    if (string.IsNullOrEmpty(msg_body))
                    {
                        Logger.Info(Configuration.LogTargetName, "msg_body is empty");
                        throw new Exception("No Eligibility Information");
                    }
                    else
                    {
                        Logger.Trace(Configuration.LogTargetName, "A");
                        // This parser instance is reused later to read the reply, so both request
                        // and response go through the same reader object.
                        X12MessageReader parser = new X12MessageReader();
                        requestMessage = parser.GetX12Message(msg_body);

                        // Interchange date and time must match yyMMdd and HHmm exactly; any other
                        // layout makes ParseExact throw and fails the transaction. The result has
                        // no time zone kind, so it is treated as local server time.
                        DateTime dt = DateTime.ParseExact(string.Format("{0} {1}", requestMessage.X12MessageHeader.InterchangeDate, requestMessage.X12MessageHeader.InterchangeTime), "yyMMdd HHmm", System.Globalization.CultureInfo.InvariantCulture);
                        // The message age is the current UTC time minus the interchange time
                        // converted from local to UTC.
                        TimeSpan ts = DateTime.UtcNow.Subtract(dt.ToUniversalTime() );
                        // What is the message age in hours.  If the message is 24 hours old, sending it to Mail-Order will be rejected and a different error message will be returned, so don't
                        // even bother sending it
                        if (ts.TotalMinutes > (Configuration as QueueProcessorConfigServer).MessageAge * 60)
                        {
                            // CreateTimeRejection returns text that is already base64 encoded, and
                            // the method reports success, so PostProcessServerMessage forwards the
                            // rejection like a normal reply. No eligibility record has been
                            // created at this point.
                            m_InformationMessage = CreateTimeRejection(requestMessage);
                            return true;
                        }

                        Logger.Trace(Configuration.LogTargetName, "B");
                        Logger.Trace(Configuration.LogTargetName, "B -- " + MessageHeader.Id);
                        //Lookup NPI using DEA when the provider id is not an NPI
                        if (requestMessage.TransactionSetHeader[0].InformationLevel[1].InformationName.IdentificationCodeQualifier.ToUpper() != "XX")
                        {
                            Logger.Trace("Replacing DEA with NPI");

                            // ReplaceDEAwithNPI returns an empty string when the practice has no
                            // matching provider with an NPI, which the next check turns into a
                            // failure.
                            requestMessage.TransactionSetHeader[0].InformationLevel[1].InformationName.IdentificationCode = ReplaceDEAwithNPI(cdb, this.MessageHeader.NXPracticeGUID, requestMessage.TransactionSetHeader[0].InformationLevel[1].InformationName.IdentificationCode );
                        }

                        Logger.Trace(Configuration.LogTargetName, "C");

                        // Catches both a failed DEA lookup and a request that arrived with
                        // qualifier XX but no id; either way the outer catch fails the
                        // transaction.
                        if (string.IsNullOrEmpty(requestMessage.TransactionSetHeader[0].InformationLevel[1].InformationName.IdentificationCode))
                        {
                            Logger.Info(Configuration.LogTargetName, String.Format("ID: {0}, Qualifier {1}  NPI not found for the requesting provider.  Unable to submit message.", requestMessage.TransactionSetHeader[0].InformationLevel[1].InformationName.IdentificationCode, requestMessage.TransactionSetHeader[0].InformationLevel[1].InformationName.IdentificationCodeQualifier));
                            throw new Exception("NPI not found for the requesting provider.  Unable to submit message.");
                        }

                        // After the lookup the id is an NPI, so the qualifier is forced to XX; a
                        // request that arrived with lowercase xx is also normalized here.
                        requestMessage.TransactionSetHeader[0].InformationLevel[1].InformationName.IdentificationCodeQualifier = "XX";

                        originalId = requestMessage.X12MessageHeader.InterchangeControlNumber;

                        Logger.Trace(Configuration.LogTargetName, "Fetching Unique Id");
                        // The stored procedure creates the server-side eligibility record for this
                        // message and returns its reference id. An empty result, including any
                        // database error the helper swallows, skips the entire send block, and the
                        // method then returns true.
                        referenceId = ServerInsertEligibilityBaseData(cdb, (NextMDMessageBase)this.MessageHeader, originalId);
                        if (!string.IsNullOrEmpty(referenceId))
                        {
                            Logger.Trace(Configuration.LogTargetName, "D");

                            /*
                             Changed from HHMMSS to NNNNNNNNN because we were getting error code 34 due to the control id starting with 15 zeros
                             */ 
                            ErxId = referenceId.PadLeft(9, '0');

                            // The same reference id is written into all five control positions the
                            // writer emits: interchange header and trailer, group header and
                            // trailer, and the hierarchical transaction reference, so they agree
                            // with each other.
                            requestMessage.X12MessageHeader.InterchangeControlNumber = referenceId ;
                            requestMessage.FunctionalGroupHeader.GroupControlNumber = referenceId;
                            requestMessage.TransactionSetHeader[0].BeginningofHierarchicalTransaction.ReferenceIdentification = referenceId;
                            requestMessage.FunctionalGroupTrailer.GroupControlNumber = referenceId;
                            requestMessage.InterchangeControlTrailer.InterchangeControlNumber = referenceId;

                            Logger.Trace(Configuration.LogTargetName, "E");

                            //saving the person id jut in case the server code is changed in the future.  the database code for this is flawed
                            personId = requestMessage.TransactionSetHeader[0].InformationLevel[2].InformationName.IdentificationCode;
                            // The subscriber's identification code and its qualifier are both
                            // blanked in the outgoing request after the id was saved above.
                            requestMessage.TransactionSetHeader[0].InformationLevel[2].InformationName.IdentificationCode = string.Empty;
                            requestMessage.TransactionSetHeader[0].InformationLevel[2].InformationName.IdentificationCodeQualifier = string.Empty;
                            // Only the first additional identifier is examined. If it is an SY
                            // entry whose value is empty, whitespace or one of three
                            // repeated-digit placeholder strings, it is removed so the request
                            // does not carry it.
                            if (requestMessage.TransactionSetHeader[0].InformationLevel[2].InformationAdditionalIdentificationCollection.Count > 0)
                                if (requestMessage.TransactionSetHeader[0].InformationLevel[2].InformationAdditionalIdentificationCollection[0].ReferenceIdentificationQualifier == "SY")
                                    if (string.IsNullOrEmpty(requestMessage.TransactionSetHeader[0].InformationLevel[2].InformationAdditionalIdentificationCollection[0].ReferenceIdentification)
                                        || string.IsNullOrWhiteSpace(requestMessage.TransactionSetHeader[0].InformationLevel[2].InformationAdditionalIdentificationCollection[0].ReferenceIdentification)
                                        || requestMessage.TransactionSetHeader[0].InformationLevel[2].InformationAdditionalIdentificationCollection[0].ReferenceIdentification == "999999999"
                                        || requestMessage.TransactionSetHeader[0].InformationLevel[2].InformationAdditionalIdentificationCollection[0].ReferenceIdentification == "000000000"
                                        || requestMessage.TransactionSetHeader[0].InformationLevel[2].InformationAdditionalIdentificationCollection[0].ReferenceIdentification == "111111111"
                                        )
                                        requestMessage.TransactionSetHeader[0].InformationLevel[2].InformationAdditionalIdentificationCollection.RemoveAt(0);

                            Logger.Trace(Configuration.LogTargetName, "Finished Setting Unique Id");

                           
                            //Get the clearinghouse info
                            ClearingHouse chInfo = null;

                            Logger.Trace(Configuration.LogTargetName, string.Format("Processor Name: {0}",  (Configuration as QueueProcessorConfigServer).Name));

                            Logger.Trace(Configuration.LogTargetName, "Configure environment settings");

                            //Determine if this message is for a production site or a development site
                            if (Configuration.DSNEntry.IsProductionDatabase)
                            {
                                Logger.Trace(Configuration.LogTargetName, "Server Is Production Database");
                                requestMessage.X12MessageHeader.UsageIndicator = "P";

                                Logger.Trace(Configuration.LogTargetName, string.Format("UpconvertX12MessagesTo5010 {0}", (Configuration as QueueProcessorConfigServer).UpconvertX12MessagesTo5010.ToString()));
                                //Determine if the message needs up converted or down converted before sending it to Mail-order
                                if (requestMessage.X12MessageVersion == enumX12MessageVersion.Default && (Configuration as QueueProcessorConfigServer).UpconvertX12MessagesTo5010)
                                {
                                    //need to up convert before sending message to Mail-order
                                    Logger.Info(Configuration.LogTargetName, "Up-converting message");

                                    // The clearinghouse entry is looked up by the enum's numeric
                                    // value rendered as a string.
                                    chInfo = GetClearingHouse(((int)ClearingHouse.enumClearingHouse.SureScripts5010).ToString());
                                    UserName = chInfo.ProdUserID;
                                    Password = chInfo.ProdPassword;
                                    VersionToUse = enumX12MessageVersion.Latest;
                                    ConvertTo5010(ref requestMessage, UserName, Password, chInfo.ProdInterchangeID);
                                    upConvert = true; //mark that the message was up-converted so the response can be down-converted back so LanteTo doesn't vomit
                                }
                                else if (requestMessage.X12MessageVersion == enumX12MessageVersion.Latest)
                                {
									// it is already 5010, store version to use and username and password (unchanged)
									Logger.Info(Configuration.LogTargetName, "Native 5010 message");
                                    UserName = requestMessage.X12MessageHeader.InterchangeSenderID;
                                    Password = requestMessage.X12MessageHeader.SecurityInformation;
                                    chInfo = GetClearingHouse(((int)ClearingHouse.enumClearingHouse.SureScripts5010).ToString());
                                    VersionToUse = enumX12MessageVersion.Latest;
                                }
                                else if (requestMessage.X12MessageVersion == enumX12MessageVersion.Default)
                                {
									// it is 4010 message, must make it look like it is going to surescripts response server so we get a response back in the correct format, store user name, password and version to use
									Logger.Info(Configuration.LogTargetName, "Native 4010 message");
                                    chInfo = GetClearingHouse(((int)ClearingHouse.enumClearingHouse.SureScripts4010).ToString());
                                    UserName = chInfo.ProdUserID;
                                    Password = chInfo.ProdPassword;
                                    VersionToUse = enumX12MessageVersion.Default;
                                    requestMessage.X12MessageHeader.InterchangeSenderID = UserName;
                                    requestMessage.X12MessageHeader.SecurityInformation = Password;
                                    requestMessage.FunctionalGroupHeader.ApplicationSendersCode = UserName;
                                }
                                // The post target is the Prod URL of whichever clearinghouse entry
                                // the version branch selected.
                                URL = chInfo.ProdURL;
                            }
                            else // testing message
                            {
                                Logger.Trace(Configuration.LogTargetName, "Server Is Test Database");
                                // Test databases mark the interchange T and repeat the production
                                // logic with the Test user id, password, receiver id and URL.
                                requestMessage.X12MessageHeader.UsageIndicator = "T";

                                Logger.Info(Configuration.LogTargetName, string.Format("UpconvertX12MessagesTo5010 {0}", (Configuration as QueueProcessorConfigServer).UpconvertX12MessagesTo5010.ToString()));
                                //Determine if the message needs up converted or down converted before sending it to Mail-order
                                if (requestMessage.X12MessageVersion == enumX12MessageVersion.Default && (Configuration as QueueProcessorConfigServer).UpconvertX12MessagesTo5010)
                                {
                                    //need to up convert before sending message to Mail-order
                                    Logger.Info(Configuration.LogTargetName, "Up-converting message");

                                    chInfo = GetClearingHouse(((int)ClearingHouse.enumClearingHouse.SureScripts5010).ToString());
                                    UserName = chInfo.TestUserID;
                                    Password = chInfo.TestPassword;
                                    VersionToUse = enumX12MessageVersion.Latest;
                                    ConvertTo5010(ref requestMessage, UserName, Password, chInfo.TestInterchangeID);
                                    upConvert = true; //mark that the message was up-converted so the response can be down-converted back so LanteTo doesn't vomit
                                }
                                else if (requestMessage.X12MessageVersion == enumX12MessageVersion.Latest)
                                {
                                    // it is already 5010, store version to use and username and password (unchanged)
                                    Logger.Info(Configuration.LogTargetName, "Native 5010 message");
                                    UserName = requestMessage.X12MessageHeader.InterchangeSenderID;
                                    Password = requestMessage.X12MessageHeader.SecurityInformation;
                                    chInfo = GetClearingHouse(((int)ClearingHouse.enumClearingHouse.SureScripts5010).ToString());
                                    VersionToUse = enumX12MessageVersion.Latest;
                                }
                                else if (requestMessage.X12MessageVersion == enumX12MessageVersion.Default)
                                {
                                    // it is 4010 message, must make it look like it is going to surescripts response server so we get a response back in the correct format, store user name, password and version to use
                                    Logger.Info(Configuration.LogTargetName, "Native 4010 message");
                                    chInfo = GetClearingHouse(((int)ClearingHouse.enumClearingHouse.SureScripts4010).ToString());
                                    UserName = chInfo.TestUserID;
                                    Password = chInfo.TestPassword;
                                    VersionToUse = enumX12MessageVersion.Default;
                                    requestMessage.X12MessageHeader.InterchangeSenderID = UserName;
                                    requestMessage.X12MessageHeader.SecurityInformation = Password;
                                    requestMessage.FunctionalGroupHeader.ApplicationSendersCode = UserName;
                                }
                                // The post target is the Test URL of whichever clearinghouse entry
                                // the version branch selected.
                                URL = chInfo.TestURL;
                            }

                            // everything is in place, now stream out the x12 message
                            X12MessageWriter requestMessageWriter = new X12MessageWriter (GetSettings (requestMessage), VersionToUse);                 //request message version is already set
                            
                            // If writing fails, msg_body keeps the original incoming text, and
                            // that text is what gets stored and posted.
                            if (requestMessageWriter.WriteX12(requestMessage))
                            {
                                msg_body = requestMessageWriter.ToString();

                            }

                            // The duplicate check uses the padded id, the provider NPI and the
                            // saved patient id. m_InformationMessage is passed by reference, so a
                            // match loads the earlier response text straight into it.
                            alreadyProcessed = CheckForDuplicate(cdb, ErxId, requestMessage.TransactionSetHeader[0].InformationLevel[1].InformationName.IdentificationCode, personId, ref m_InformationMessage);

                            if (!alreadyProcessed)
                            {
                                // The outgoing request text is stored before posting, so it is
                                // recorded on the server record even if the post throws.
                                ServerUpdateEligibilityRequest(cdb, (NextMDMessageBase)this.MessageHeader, msg_body);

                                try
                                {
                                    Logger.Trace(Configuration.LogTargetName, string.Format("Sending Message To {0} Database", Configuration.DSNEntry.IsProductionDatabase ? "Production" : "Test"));
                                    //Move to unique identity and password for each server
                                    URLFileReader = new URLFileReader(UserName, Password);
                                    // The reader's local address comes from the server
                                    // configuration's IISIPAdress setting.
                                    URLFileReader.LocalIPAddress = (Configuration as QueueProcessorConfigServer).IISIPAdress;
                                    using (new DurationTimer("Post to Mail-Order server", Configuration.LogTargetName, LogLevel.Debug))
                                        m_InformationMessage = URLFileReader.PostHTMLToURL(URL, msg_body, Configuration.LogTargetName);
                                }
                                catch (Exception ex)
                                {
                                    // Post failures are logged with the stack trace and the full
                                    // chain of inner exception messages, then rethrown so the
                                    // outer catch fails the transaction.
                                    Logger.Trace(Configuration.LogTargetName, " Post Error Message " + ex.StackTrace);
                                    Logger.Error(Configuration.LogTargetName, " Post Error Message " + UtilityFunctions.RecursiveExceptionMessage(ex));

                                    throw (ex);
                                }

                                Logger.Trace(Configuration.LogTargetName, "Information Message " + m_InformationMessage);

                                // A reader error is only logged at this point; it fails the
                                // transaction below, after the reply has been parsed and saved.
                                if (!string.IsNullOrEmpty(URLFileReader.LastErrorMessage))
                                {
                                    Logger.Error(Configuration.LogTargetName, "URL Post Error Message : " + URLFileReader.LastErrorMessage);
                                }
                            }
                            else
                            {
                                Logger.Trace(Configuration.LogTargetName, "Duplicate request found.  Returning original response instead of submitting to Mail-Order.");

                            }
                            
                            try
                            {
                                // A reply containing NAK anywhere, compared after upper-casing,
                                // skips parsing, conversion and storage. It is still id-replaced
                                // and base64 encoded below and returned as received.
                                if (!m_InformationMessage.ToUpper().Contains("NAK"))
                                {
                                    X12MessageReader responseReader = new X12MessageReader();
                                    // The reply is parsed with the same reader that parsed the
                                    // request.
                                    responseMessage = parser.GetX12Message(m_InformationMessage);

                                    if (upConvert)
                                    {

										Logger.Info(Configuration.LogTargetName, "Original Message " + m_InformationMessage);

										//message was up-converted at the beginning of the process,
                                        //must down-convert the response message back to 4010
                                        ConvertTo4010(ref responseMessage);

                                        // The response writer takes its envelope settings from the
                                        // reply's own header and writes version Default; if
                                        // writing fails, the 5010 reply text is kept.
                                        X12MessageWriter responseMessageWriter = new X12MessageWriter(GetSettings(responseMessage), enumX12MessageVersion.Default);
                                        if(responseMessageWriter.WriteX12(responseMessage))
                                        {
                                            m_InformationMessage = responseMessageWriter.ToString();
                                        }
										Logger.Info(Configuration.LogTargetName, "Converted Message " + m_InformationMessage);

                                    }

                                    // A duplicate was stored when it was first processed, so
                                    // results are saved only for a request that was freshly
                                    // posted.
                                    if (!alreadyProcessed)
                                    {
                                        if (!SaveTransactionResults(cdb, (NextMDMessageBase)this.MessageHeader, personId, m_InformationMessage))
                                            Logger.Trace(Configuration.LogTargetName, "Error Saving Response File");
                                    }
                                }
                            }
                            catch (Exception e)
                            {
                                // Parsing, conversion or save failures are reported but do not
                                // fail the transaction; the raw reply still continues to be
                                // encoded and returned.
                                this.HandleException(e, "Parsing Eligibility Repsonse Pase");
                            }
                            // Any error the reader recorded fails the transaction here, after the
                            // reply has already been handled and saved above.
                            if (URLFileReader.LastErrorMessage.Trim() != "")
                            {
                                throw new Exception(URLFileReader.LastErrorMessage);
                            }

                            Logger.Info(Configuration.LogTargetName, "Raw Response : " + MessageHeader.Id + " -- " + m_InformationMessage);
                            // Every occurrence of the padded id in the reply becomes the original
                            // control number without leading zeros. For example, with ErxId
                            // 000004321 and original 000000123, each 000004321 in the reply turns
                            // into 123.
                            Logger.Info(Configuration.LogTargetName, "Replacing : " + ErxId + " with " + originalId.TrimStart('0'));
                            m_InformationMessage = m_InformationMessage.Replace(ErxId, originalId.TrimStart('0'));
                            //always Base64 encode the response message
                            m_InformationMessage = UtilityFunctions.Base64Encode(m_InformationMessage);
                        }
                    }
                }
                catch (Exception e)
                {
                    // Any failure empties the reply and returns false, so PostProcessServerMessage
                    // takes its failure path and forwards success_msg instead.
                    Logger.Error(Configuration.LogTargetName, e.Message);
                    m_InformationMessage = string.Empty;
                    lbTransResult = false;
                    this.HandleException(e, "EligibityCheck.ServerMessageSpecificProcessing");
                }
            }

            return lbTransResult;
        }

        #region Helper Functions

        /// <summary>
        /// Rewrites a parsed 4010 request in place into a 5010 270. It sets the envelope version
        /// and separators, the group and transaction versions, and renumbers the three hierarchical
        /// levels 1-2-3 with parent links. It replaces the source level's identity with the
        /// receiver id and swaps the benefit inquiries for a single service type 30 inquiry. The
        /// request must already have three information levels and an additional identifier on the
        /// provider level, because those are indexed directly.
        /// </summary>
        private void ConvertTo5010(ref X12Message x12Request, string UserName, string Password, string InterchangeReceiverID)
        {
            Logger.Trace(Configuration.LogTargetName, "5010 conversion started");

            x12Request.X12MessageHeader.InterchangeControlVersionNumber = "00501";
            x12Request.X12MessageHeader.InterchangeReceiverID = InterchangeReceiverID;
            x12Request.X12MessageHeader.InterchangeSenderID = UserName;
            x12Request.X12MessageHeader.SecurityInformation = Password;
            // The repetition and component separators are fixed single-byte characters;
            // GetSettings uses the same two byte values, so the header and the writer agree.
            x12Request.X12MessageHeader.RepetitionSeparator = Encoding.ASCII.GetString(new byte[] { (byte)31 });
            x12Request.X12MessageHeader.ComponentElementSeparator = Encoding.ASCII.GetString(new byte[] { (byte)28 });
            // The group version and the transaction's implementation reference carry the same 5010
            // guide identifier.
            x12Request.FunctionalGroupHeader.Version = "005010X279A1";
            x12Request.FunctionalGroupHeader.ApplicationSendersCode = UserName;
            x12Request.FunctionalGroupHeader.ApplicationReceiversCode = InterchangeReceiverID;
            x12Request.TransactionSetHeader[0].ImplementationConventionReference = "005010X279A1";
            x12Request.TransactionSetHeader[0].TransactionSetIdentifierCode = "270";
            // The transaction set control number is fixed at 0001 and written again into the
            // trailer below, so header and trailer always match.
            x12Request.TransactionSetHeader[0].TransactionSetControlNumber = "0001";
            // Level 1 is the information source (code 20) with children and no parent.
            x12Request.TransactionSetHeader[0].InformationLevel[0].HierarchicalIDNumber = "1";
            x12Request.TransactionSetHeader[0].InformationLevel[0].HierarchicalLevelCode = "20";
            x12Request.TransactionSetHeader[0].InformationLevel[0].HierarchicalChildCode = "1";
            x12Request.TransactionSetHeader[0].InformationLevel[0].HierarchicalParentIDNumber = string.Empty;
            // The source level is identified by the receiver id passed in, with qualifier PI and a
            // fixed organization name, replacing whatever the 4010 request carried there.
            x12Request.TransactionSetHeader[0].InformationLevel[0].InformationName.EntityIdentifierCode = "2B";
            x12Request.TransactionSetHeader[0].InformationLevel[0].InformationName.EntityTypeQualifier = "2";
            x12Request.TransactionSetHeader[0].InformationLevel[0].InformationName.IdentificationCode = InterchangeReceiverID;
            x12Request.TransactionSetHeader[0].InformationLevel[0].InformationName.IdentificationCodeQualifier = "PI";
            x12Request.TransactionSetHeader[0].InformationLevel[0].InformationName.Name.LastName = "SURESCRIPTS LLC";
            // Level 2 is the information receiver (code 21) with parent 1.
            x12Request.TransactionSetHeader[0].InformationLevel[1].HierarchicalIDNumber = "2";
            x12Request.TransactionSetHeader[0].InformationLevel[1].HierarchicalLevelCode = "21";
            x12Request.TransactionSetHeader[0].InformationLevel[1].HierarchicalChildCode = "1";
            x12Request.TransactionSetHeader[0].InformationLevel[1].HierarchicalParentIDNumber = "1";
            // The provider's first additional identifier is set to the sender user name, and its
            // description is cleared.
            x12Request.TransactionSetHeader[0].InformationLevel[1].InformationAdditionalIdentificationCollection[0].ReferenceIdentification = UserName;
            x12Request.TransactionSetHeader[0].InformationLevel[1].InformationAdditionalIdentificationCollection[0].Description = string.Empty;
            // Level 3 is the subscriber (code 22) with parent 2 and no children.
            x12Request.TransactionSetHeader[0].InformationLevel[2].HierarchicalIDNumber = "3";
            x12Request.TransactionSetHeader[0].InformationLevel[2].HierarchicalLevelCode = "22";
            x12Request.TransactionSetHeader[0].InformationLevel[2].HierarchicalChildCode = "0";
            x12Request.TransactionSetHeader[0].InformationLevel[2].HierarchicalParentIDNumber = "2";
            // Only the date qualifier is changed to 291; the subscriber date value from the
            // request is kept.
            x12Request.TransactionSetHeader[0].InformationLevel[2].SubscriberDate.DateTimeQualifier = "291";
            // Any inquiries from the 4010 request are dropped, so the converted request asks about
            // service type 30 only.
            x12Request.TransactionSetHeader[0].BenefitInquiry.Clear();
            x12Request.TransactionSetHeader[0].BenefitInquiry.Add(new BenefitInquiry("30"));
            x12Request.TransactionSetHeader[0].TransactionSetTrailer.TransactionSetControlNumber = "0001";

            Logger.Trace(Configuration.LogTargetName, "5010 conversion ended");
        }

        /// <summary>
        /// Rewrites a parsed 5010 reply in place into the 4010 shape the client reads. The envelope
        /// and versions are set back to 4010. In each 271 transaction set, identifiers are moved
        /// from active service type 30 benefits up to the patient level, requalified and trimmed to
        /// 4010 lengths. Other transaction sets, such as acknowledgments, only get the envelope
        /// changes.
        /// </summary>
        private void ConvertTo4010(ref X12Message x12Request)
        {
            Logger.Trace(Configuration.LogTargetName, "4010 conversion started");

            // Stays -1 while no patient level has been identified; only the level counts checked
            // below set it.
            int PersonIndex = -1;
            bool bHasFOund = false;

            // The standards id U, the 00401 version and the fixed repetition byte restore the 4010
            // interchange header fields.
            x12Request.X12MessageHeader.InterchangeControlStandardsID = "U";
            x12Request.X12MessageHeader.RepetitionSeparator = Encoding.ASCII.GetString(new byte[] { (byte)31 });
            x12Request.X12MessageHeader.InterchangeControlVersionNumber = "00401";
            x12Request.FunctionalGroupHeader.Version = "004010X092A1";
            x12Request.TransactionSetHeader[0].ImplementationConventionReference = "004010X092A1";
            foreach (TransactionSetHeader tsHeader in x12Request.TransactionSetHeader)
            {
                bHasFOund = false;
                //Modify the 5010 benefit response to what 4010 expects remove "1"
                if (tsHeader.TransactionSetIdentifierCode == "271")
                {
                    // The provider level's first additional identifier is given a fixed
                    // description when it is present.
                    if (tsHeader.InformationLevel[1].InformationAdditionalIdentificationCollection[0] != null)
                        tsHeader.InformationLevel[1].InformationAdditionalIdentificationCollection[0].Description = "GALRANO";

                    // Three levels means source, provider and patient; four means a separate
                    // subscriber level sits at index 2 and the patient is at index 3, matching how
                    // ClientSaveRecord reads them.
                    if (tsHeader.InformationLevel.Count == 3)
                        PersonIndex = 2;
                    else if (tsHeader.InformationLevel.Count == 4)
                        PersonIndex = 3;

                    if (PersonIndex != -1)
                    {
                        // The patient last name is cut to its first 36 characters with the utility
                        // substring helper.
                        tsHeader.InformationLevel[PersonIndex].InformationName.Name.LastName = Erx.Utility.SubString(tsHeader.InformationLevel[PersonIndex].InformationName.Name.LastName, 0, 36);

                        foreach (BenefitInformation benefit in tsHeader.InformationLevel[PersonIndex].BenefitInformation)
                        {
                            string planDescription = string.Empty;
                            // Only active entries (eligibility code 1) whose service type contains
                            // 30 are handled. Contains is a substring test, so a combined code
                            // list that includes 30 also matches.
                            if (benefit.ServiceTypeCode.Contains("30") && benefit.EligibilityorBenefitInformation == "1")
                            {
                                if (!string.IsNullOrEmpty(benefit.PlanCoverageDescription))
                                    planDescription = benefit.PlanCoverageDescription;
                                // The benefit's identifiers are copied into a new ArrayList and
                                // appended to the patient level, then cleared from the benefit.
                                // That level is where the 4010 reader in ClientSaveRecord starts
                                // looking.
                                tsHeader.InformationLevel[PersonIndex].InformationAdditionalIdentificationCollection.AddRange(new ArrayList(benefit.InformationAdditionalIdentificationCollection));
                                benefit.InformationAdditionalIdentificationCollection.Clear();

                                //change the qualifiers back to what they were for 4010 version and reset the lengths of elements.  X12 validation fails if the length is too long
                                foreach (InformationAdditionalIdentification addInfo in tsHeader.InformationLevel[PersonIndex].InformationAdditionalIdentificationCollection)
                                {
                                    // A plan entry (18) gets the benefit's plan description and an
                                    // id of at most 36 characters, and records that a plan entry
                                    // exists for the check below.
                                    if (addInfo.ReferenceIdentificationQualifier == "18")
                                    {
                                        addInfo.Description = benefit.PlanCoverageDescription;
                                        addInfo.ReferenceIdentification = Erx.Utility.SubString(addInfo.ReferenceIdentification, 0, 36);

                                        bHasFOund = true;
                                    }
                                    // A CLI entry becomes 1L, with the value moved into the
                                    // description and the id replaced by a literal. For example,
                                    // CLI with id ABC123 becomes 1L with id COVERAGEID and
                                    // description ABC123, which is where ClientSaveRecord reads
                                    // the 4010 coverage id.
                                    if (addInfo.ReferenceIdentificationQualifier == "CLI")
                                    {
                                        addInfo.ReferenceIdentificationQualifier = "1L";
                                        addInfo.Description = Erx.Utility.SubString(addInfo.ReferenceIdentification, 0, 32);
                                        addInfo.ReferenceIdentification = "COVERAGEID";
                                    }
                                    // IG gets the same treatment: the value moves into the
                                    // description, capped at 32 characters, and the id becomes the
                                    // literal COPAYID.
                                    if (addInfo.ReferenceIdentificationQualifier == "IG")
                                    {
                                        addInfo.Description = Erx.Utility.SubString(addInfo.ReferenceIdentification, 0, 32);
                                        addInfo.ReferenceIdentification = "COPAYID";
                                    }
                                    if (addInfo.ReferenceIdentificationQualifier == "ALS")
                                    {
                                        addInfo.ReferenceIdentification = Erx.Utility.SubString(addInfo.ReferenceIdentification, 0, 30);
                                    }
                                    // FO is renamed IF, and its description is cut to 30
                                    // characters; ClientSaveRecord treats IF and FO the same way.
                                    if (addInfo.ReferenceIdentificationQualifier == "FO")
                                    {
                                        addInfo.ReferenceIdentificationQualifier = "IF";
                                        addInfo.Description = Erx.Utility.SubString(addInfo.Description, 0, 30);
                                    }
                                    // HJ is renamed 1W, and its description becomes the patient
                                    // name text. Because the rename happens first, the 1W test
                                    // below then trims both fields of this entry to 36 characters.
                                    if (addInfo.ReferenceIdentificationQualifier == "HJ")
                                    {
                                        addInfo.ReferenceIdentificationQualifier = "1W";
                                        addInfo.Description = tsHeader.InformationLevel[PersonIndex].InformationName.Name.ToString();
                                    }
                                    if (addInfo.ReferenceIdentificationQualifier == "N6")
                                    {
                                        addInfo.ReferenceIdentification = Erx.Utility.SubString(addInfo.ReferenceIdentification, 0, 36);
                                    }
                                    // This test runs after the HJ rename, so original 1W entries
                                    // and renamed ones are both trimmed to 36 characters here.
                                    if (addInfo.ReferenceIdentificationQualifier == "1W" || addInfo.ReferenceIdentificationQualifier == "HJ")
                                    {
                                        addInfo.ReferenceIdentification = Erx.Utility.SubString(addInfo.ReferenceIdentification, 0, 36);
                                        addInfo.Description = Erx.Utility.SubString(addInfo.Description, 0, 36);
                                    }
                                    // A group entry (6P) keeps its qualifier; the id is limited to
                                    // 30 characters and the description to 80.
                                    if (addInfo.ReferenceIdentificationQualifier == "6P")
                                    {
                                        addInfo.ReferenceIdentification = Erx.Utility.SubString(addInfo.ReferenceIdentification, 0, 30);
                                        addInfo.Description = Erx.Utility.SubString(addInfo.Description, 0, 80);
                                    }
                                }
                                // A benefit with a plan description but no 18 entry gets a new 18
                                // entry holding that description with an empty id, so
                                // ClientSaveRecord can still read the plan name for 4010.
                                if (!string.IsNullOrEmpty(planDescription) && !bHasFOund)
                                {
                                    //add the plan name as an identifier if some where was not found
                                    InformationAdditionalIdentification addInfo = new InformationAdditionalIdentification();
                                    addInfo.Description = planDescription;
                                    addInfo.ReferenceIdentificationQualifier = "18";
                                    tsHeader.InformationLevel[PersonIndex].InformationAdditionalIdentificationCollection.Add(addInfo);
                                }
                            }
                        }

                        //Remove the service type code "30" if there is more than 1
                        for (int i = 0; i < tsHeader.InformationLevel[PersonIndex].BenefitInformation.Count - 1; i++)
                        {
                            if (tsHeader.InformationLevel[PersonIndex].BenefitInformation[i].ServiceTypeCode == "30")
                            {
                                tsHeader.InformationLevel[PersonIndex].BenefitInformation.Remove(tsHeader.InformationLevel[PersonIndex].BenefitInformation[i]);
                                break;
                            }
                        }
                    }
                }
            }

            Logger.Trace(Configuration.LogTargetName, "4010 conversion ended");
        }

        /// <summary>
        /// Builds a 5010 271 rejection locally for a stale request instead of posting it. Envelope
        /// identities come from the request header, and one control number taken from the request's
        /// group header fills every control position. The three hierarchical levels hold a fixed
        /// source, the requesting provider and a subscriber level with a service type 30 benefit
        /// and a request validation entry. The written text is base64 encoded; an empty string
        /// comes back if building or writing throws, or if the writer reports failure.
        /// </summary>
        private string CreateTimeRejection(X12Message x12Request)
        {
            string rejectResponse = string.Empty;

            try
            {
                X12Message x12Response = new X12Message();
                // Local server time stamps the interchange, group, hierarchical transaction and
                // subscriber dates of the rejection.
                DateTime sendTime = DateTime.Now;
                // Settings are taken before the header is edited below, so the writer uses the
                // request's original sender, receiver and security values.
                X12Settings settings = GetSettings(x12Request);
                // This one number fills the group, transaction set, hierarchical reference,
                // trailers and interchange trailer, keeping every control number in the rejection
                // consistent.
                string groupControlNumber = x12Request.FunctionalGroupHeader.GroupControlNumber;

                x12Response.X12MessageHeader = x12Request.X12MessageHeader;
                x12Response.X12MessageHeader.InterchangeDate = sendTime.ToString("yyMMdd");
                x12Response.X12MessageHeader.InterchangeTime = sendTime.ToString("HHmm");
                x12Response.X12MessageHeader.InterchangeSenderID = x12Request.X12MessageHeader.InterchangeReceiverID;
                x12Response.X12MessageHeader.ReceiverInterchangeIDQualifier = "ZZ";
                x12Response.X12MessageHeader.InterchangeReceiverID = x12Request.X12MessageHeader.InterchangeSenderID;
                x12Response.FunctionalGroupHeader.ApplicationReceiversCode = x12Request.X12MessageHeader.InterchangeSenderID;
                x12Response.FunctionalGroupHeader.ApplicationSendersCode = x12Request.X12MessageHeader.InterchangeReceiverID;
                x12Response.FunctionalGroupHeader.Date = sendTime.ToString("yyyyMMdd");
                x12Response.FunctionalGroupHeader.Time = sendTime.ToString("HHmm");
                x12Response.FunctionalGroupHeader.GroupControlNumber = groupControlNumber;
                x12Response.FunctionalGroupHeader.ResponsibleAgencyCode = "X";
                // The group version is always 5010, matching the Latest version given to the
                // writer, even when the request was 4010.
                x12Response.FunctionalGroupHeader.Version = "005010X279A1";
                                
                TransactionSetHeader tsHeader = new TransactionSetHeader();
                tsHeader.TransactionSetIdentifierCode = "271";
                tsHeader.TransactionSetControlNumber = groupControlNumber;
                tsHeader.BeginningofHierarchicalTransaction.HierarchicalStructureCode = "0022";
                tsHeader.BeginningofHierarchicalTransaction.TransactionSetPurposeCode = "13";
                tsHeader.BeginningofHierarchicalTransaction.ReferenceIdentification = groupControlNumber;
                tsHeader.BeginningofHierarchicalTransaction.Date = sendTime.ToString("yyyyMMdd");
                tsHeader.BeginningofHierarchicalTransaction.Time = sendTime.ToString("HHmm");

                // The first level carries a fixed source identity with qualifier PI; the levels
                // are numbered 1, 2 and 3.
                InformationLevel infoLevel = new InformationLevel();
                infoLevel.HierarchicalLevelCode = string.Empty;
                infoLevel.HierarchicalChildCode = "20";
                infoLevel.HierarchicalIDNumber = "1";
                infoLevel.InformationName.EntityIdentifierCode = "2B";
                infoLevel.InformationName.EntityTypeQualifier = "2";
                infoLevel.InformationName.IdentificationCode = "LANTETO";
                infoLevel.InformationName.IdentificationCodeQualifier = "PI";
                infoLevel.InformationName.Name.LastName = "LANTETO";
                tsHeader.InformationLevel.Add(infoLevel);

                InformationLevel infoLevel2 = new InformationLevel();
                infoLevel2.HierarchicalLevelCode = "1";
                infoLevel2.HierarchicalChildCode = "21";
                infoLevel2.HierarchicalIDNumber = "2";
                infoLevel2.InformationName.EntityIdentifierCode = "1P";
                infoLevel2.InformationName.EntityTypeQualifier = "1";
                // The provider level copies the request provider's id and name with qualifier XX
                // and adds an EO identifier holding the original sender id from the settings.
                infoLevel2.InformationName.IdentificationCode = x12Request.TransactionSetHeader[0].InformationLevel[1].InformationName.IdentificationCode;
                infoLevel2.InformationName.IdentificationCodeQualifier = "XX";
                infoLevel2.InformationName.Name = x12Request.TransactionSetHeader[0].InformationLevel[1].InformationName.Name;
                InformationAdditionalIdentification addid = new InformationAdditionalIdentification();
                addid.Description = "GALRANO";
                addid.ReferenceIdentification = settings.InterchangeSenderID;
                addid.ReferenceIdentificationQualifier = "EO";
                infoLevel2.InformationAdditionalIdentificationCollection.Add(addid);
                tsHeader.InformationLevel.Add(infoLevel2);

                // The subscriber level carries today's date in D8 (yyyyMMdd) form under qualifier
                // 472.
                InformationLevel infoLevel3 = new InformationLevel();
                infoLevel3.HierarchicalLevelCode = "2";
                infoLevel3.HierarchicalChildCode = "22";
                infoLevel3.HierarchicalIDNumber = "3";
                infoLevel3.SubscriberDate.DateTimePeriod = sendTime.ToString("yyyyMMdd");
                infoLevel3.SubscriberDate.DateTimePeriodFormatQualifier = "D8";
                infoLevel3.SubscriberDate.DateTimeQualifier = "472";

                // The benefit carries code V for service type 30, and the validation entry carries
                // codes Y, 62 and N; these are the values the client reads as the reject reason.
                BenefitInformation BenefitInfo = new BenefitInformation();
                BenefitInfo.EligibilityorBenefitInformation = "V";
                BenefitInfo.ServiceTypeCode = "30";
                infoLevel3.BenefitInformation.Add(BenefitInfo);
                infoLevel3.RequestValidation.ResponseCode = "Y";
                infoLevel3.RequestValidation.RejectReasonCode = "62";
                infoLevel3.RequestValidation.FollowupActionCode = "N";
                tsHeader.InformationLevel.Add(infoLevel3);

                tsHeader.TransactionSetTrailer.TransactionSetControlNumber = groupControlNumber;
                x12Response.TransactionSetHeader.Add(tsHeader);

                x12Response.FunctionalGroupTrailer.GroupControlNumber = groupControlNumber;
                x12Response.InterchangeControlTrailer.InterchangeControlNumber = groupControlNumber;

                X12MessageWriter x12ResponseWriter = new X12MessageWriter(settings, enumX12MessageVersion.Latest);
                
                if (x12ResponseWriter.WriteX12(x12Response))
                {
                    // The rejection is encoded here, so the caller stores it in
                    // m_InformationMessage without further processing.
                    rejectResponse = UtilityFunctions.Base64Encode(x12ResponseWriter.ToString());
                }
            }
            catch (Exception e)
            {
                Logger.Error(Configuration.LogTargetName, e.Message);
                this.HandleException(e, "CreateTimeRejection");
            }

            return rejectResponse;
        }

        /// <summary>
        /// On success the base class receives m_InformationMessage, which holds the encoded reply
        /// or rejection, instead of success_msg. On failure it receives success_msg unchanged,
        /// because the failing path emptied m_InformationMessage.
        /// </summary>
        public override bool PostProcessServerMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
        {
            bool lbReturn = true;

            if (WasTransSuccessful)
            {
                //OK to save the actual properly encoded response
                lbReturn = base.PostProcessServerMessage(cdb, WasTransSuccessful, this.m_InformationMessage);
            }
            else
            {
                //Something bad happened - create an error message
                lbReturn = base.PostProcessServerMessage(cdb, WasTransSuccessful, success_msg);
            }

            return lbReturn;
        }

        /// <summary>
        /// Save the responses
        /// </summary>
        /// <param name="cdb"></param>
        /// <param name="WasTransSuccessful"></param>
        /// <param name="success_msg"></param>
        /// <returns></returns>
        public override bool PostProcessClientMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
        {
            bool lbReturn = true;

            // Holds the decoded reply; it stays empty if decoding throws, and it is what the
            // history record, the parser and the base call all receive.
            string js = string.Empty;

            //handle base64 encoding of text
            try
            {
                // Text containing "error" in any case is treated as a failure and passed on
                // without decoding; this test runs before the empty check.
                if (success_msg.ToLower().Contains("error"))
                {
                    js = success_msg;
                    WasTransSuccessful = false;
                }
                else if (string.IsNullOrEmpty(success_msg))
                {
                    // An empty reply is replaced by a small error element and marked failed, so
                    // the history and base call still get meaningful text.
                    js = "<error>No message returned from server</error>";
                    WasTransSuccessful = false;
                }
                else
                {
                    // Normal replies are base64 text produced on the server side, so they are
                    // decoded here before any parsing.
                    js = UtilityFunctions.Base64Decode(success_msg);
                }
            }
            catch (Exception e)
            {
                //Could be any number of things
                //  the information string is not encoded - such as if the return is a file or html
                //  there was an error and the information string holds a string with the error message

                //Log it
                if (Logger.LevelSettings.LogTrace)
                    Logger.Trace(Configuration.LogTargetName, "Base 64 Encoded Information String : " + success_msg);

                // A decoding failure is reported with the request id, and processing continues
                // with js left as it was.
                this.HandleException(e, string.Format("Error Decoding string - MessageID: {0}", msRequestMessageID));
            }
            try
            {
                #region Create Prescription History record
                // A history record is written for every reply, successful or not, using the
                // message type detected from the decoded text.
                MessageIdentifier messageIdentifier = new MessageIdentifier(js);
                GalraNo.Erx.Utility.UpdateHistoryTable(js, messageIdentifier.GetMessageType(), msRequestMessageID, "0",false,cdb );
                #endregion

                Logger.Trace( string.Format("WasTransSuccessfull: {0}", WasTransSuccessful));
                Logger.Trace( string.Format("RequestID: {0}", msRequestMessageID));
                // Only successful replies identified as benefit responses are parsed and stored;
                // error text and other message types reach only the history and the base call.
                if (WasTransSuccessful)
                {
                    //save the response information
                    //NOTE: nothing special has to be done as changes were not made to the date field (the sender's date)
                    //      the database date is exact so time zones do not matter
                    if (Logger.LevelSettings.LogTrace)
                        Logger.Trace(Configuration.LogTargetName, success_msg);

                    //Base 64 decode
                    if (Logger.LevelSettings.LogTrace)
                        Logger.Trace(Configuration.LogTargetName, js);

                    Logger.Trace( string.Format("Message Type: {0}", messageIdentifier.GetMessageType().ToString()));

                    if (messageIdentifier.GetMessageType() == enumMessageType.RX_BENEFIT_RESPONSE)
                    {
                        //Load the response
                        X12MessageReader parser = new X12MessageReader();

                        X12Message response = parser.GetX12Message(js);

                        Logger.Info(Configuration.LogTargetName, "Processing a " + response.X12MessageVersion.ToString() + " version message");

                        Logger.Trace( string.Format("Message Type: {0}", messageIdentifier.GetMessageType().ToString()));
                        Logger.Trace( string.Format("Processing a {0} version message", response.X12MessageVersion.ToString()));

                        // The request message id captured in PreProcessClientMessage is the erx_id
                        // that ClientSave uses to find the pending eligibility row.
                        ClientSave(cdb, response, msRequestMessageID);
                    }
                }
            }
            catch (Exception e)
            {
                //same as server, if a failure happens see if we can just save the actual response
                this.HandleException(e, "PostProcessClientMessage");

                // A failure while writing history or saving makes the base call below receive
                // false.
                lbReturn = false;
            }
            finally
            {
                // The base call always runs, in the finally block, with lbReturn and the decoded
                // text. Only the catch above clears lbReturn, and the base call's result is what
                // the method returns.
                lbReturn = base.PostProcessClientMessage(cdb, lbReturn, js);
            }

            return lbReturn;
        }

        public override bool PreProcessClientMessage(ClientDatabaseConnection cdb)
        {
            // The incoming message id is captured before base pre-processing, because
            // PostProcessClientMessage later needs it for the history record and ClientSave needs
            // it as the lookup key.
            msRequestMessageID = MessageHeader.Id;

            return base.PreProcessClientMessage(cdb);
        }

        /// <summary>
        /// Asks the rxh_check_eligibility procedure how often this padded id, NPI and person id
        /// were already sent. A positive count returns true and replaces Message with the stored
        /// response text. When the details table is missing the check is skipped, and any exception
        /// empties m_InformationMessage and reports no duplicate.
        /// </summary>
        private bool CheckForDuplicate(ClientDatabaseConnection cdb, string TransactionID, string NPI, string PersonID, ref string Message)
        {
            bool DuplicateFound = false;

            try
            {
                if (cdb.DoesTableExist("rxh_eligibility_details"))
                {
                    int count = 0;
                    // call server side stored procedure rxh_check_eligibility
                    SmartParam po_number_sent = new SmartParam("po_number_sent", count, ParameterDirection.Output);
                    //NOTE!!!! Output parameters of string data types must be typeof(string)
                    SmartParam po_response_text = new SmartParam("po_response_text", Message, typeof(string), ParameterDirection.Output);

                    cdb.ExecuteStoredProcedure("rxh_check_eligibility", new SmartParam("pi_rxh_unique_trans_id", TransactionID),
                                                                        new SmartParam("pi_npi", NPI),
                                                                        new SmartParam("pi_person_id", PersonID),
                                                                        po_number_sent,
                                                                        po_response_text);

                    // Any positive count, read with the safe integer conversion, marks the request
                    // as a duplicate.
                    if (((NGValue)po_number_sent.Value).GetInt32Safe() > 0)
                    {
                        DuplicateFound = true;
                        Message = ((NGValue)po_response_text.Value).GetString();
                        Logger.Trace(Configuration.LogTargetName, Message);
                    }
                }

            }
            catch (Exception e)
            {
                m_InformationMessage = string.Empty;
                DuplicateFound = false;
                this.HandleException(e, "CheckForDuplicate");
            }

            return DuplicateFound;
        }

        /// <summary>
        /// Counts RXH_ELIGIBILITIES rows whose TRANS_ID equals the message id passed as a GUID
        /// parameter. A null scalar is treated as zero, so the method returns true only for one or
        /// more matches.
        /// </summary>
        public bool HasAlreadyBeenProcessed(ClientDatabaseConnection cdb, string MessageID)
        {
            string sqlstr = "SELECT COUNT(*) AS CNT FROM RXH_ELIGIBILITIES WHERE TRANS_ID = @Id";
            DBCommand paysourcecommand = cdb.CreateDBCommand(sqlstr, new SmartParamNextMDGuid("@Id", MessageID, cdb));
            using (paysourcecommand)
            {

                object obj = paysourcecommand.ExecuteScalar();
                if (obj == null) { obj = "0"; }
                return !(Convert.ToInt32(obj) == 0);
            }
        }

        /// <summary>
        /// Looks up the national provider id recorded for this practice and DEA number in
        /// rxh_providers, considering only rows with a non-empty NPI. Returns the scalar value as
        /// text, or an empty string when nothing or an empty value comes back; the caller treats
        /// empty as a fatal missing NPI.
        /// </summary>
        public string ReplaceDEAwithNPI(ClientDatabaseConnection cdb, string PracticeID, string DEA)
        {
            string lsReturn = string.Empty;
            object obj = cdb.GetScalar(  "SELECT national_provider_id FROM rxh_providers WHERE nx_practice_id = p1 AND  dea_nbr = p2 AND national_provider_id IS NOT NULL AND LEN(national_provider_id) > 0 ",
                                         new SmartParam("p1", PracticeID),
                                         new SmartParam("p2", DEA));
            if ((obj != null) && (!string.IsNullOrEmpty(obj.ToString())))
            { 
                lsReturn = obj.ToString();
            }
            else
            {
                Logger.Trace("No NPI found");
            }
 
            return lsReturn;
        }

        /// <summary>
        /// Builds writer settings from a message header. Sender, receiver and security information
        /// come from the message; the qualifiers, the acknowledgment flag and the four separators
        /// are fixed values. The component and repetition bytes are the same ones ConvertTo5010
        /// writes into the header.
        /// </summary>
        private X12Settings GetSettings(X12Message x12)
        {
            X12Settings settings = new X12Settings();

            settings.InterchangeSenderID = x12.X12MessageHeader.InterchangeSenderID;
            settings.SecurityInformation = x12.X12MessageHeader.SecurityInformation;
            settings.InterchangeReceiverID = x12.X12MessageHeader.InterchangeReceiverID;
            settings.AcknowledgmentRequested = "1";
            settings.AuthorizationInformation = string.Empty;
            settings.AuthorizationInformationQualifier = "00";
            settings.ComponentElementSeparator = Encoding.ASCII.GetString(new byte[] { (byte)28 });
            settings.RepetitionSeparator = Encoding.ASCII.GetString(new byte[] { (byte)31 });
            settings.InterchangeControlVersionNumber = x12.X12MessageHeader.InterchangeControlNumber;
            settings.SecurityInformationQualifier = "01";
            settings.ElementSeparator = Encoding.ASCII.GetString(new byte[] { (byte)29 });
            settings.SegmentSeparator = Encoding.ASCII.GetString(new byte[] { (byte)30 });

            return settings;
        }

        /// <summary>
        /// Save the response information.  All of it
        /// </summary>
        /// <param name="cdb"></param>
        /// <param name="msg"></param>
        /// <param name="PersonID"></param>
        /// <param name="ResponseText"></param>
        /// <returns></returns>
        public bool SaveTransactionResults(ClientDatabaseConnection cdb, NextMDMessageBase msg, string PersonID, string ResponseText)
		{
			bool lbReturn = true;

			//Always save the response back in the transaction
            ServerUpdateEligibilityResponse(cdb, msg, ResponseText);

            if (cdb.DoesTableExist("rxh_eligibility_details"))
            {
			    // The update matches on person id only, so all detail rows for that person receive
			    // the same response text.
			    DBCommand dbcommand = cdb.CreateDBCommand("UPDATE rxh_eligibility_details SET response_text = p1 WHERE person_id = p3",
					    								   new SmartParam("p1", ResponseText ),
							    						   new SmartParam("p3", PersonID));
                using (dbcommand)
                {
                    dbcommand.CommandType = CommandType.Text;
                    dbcommand.ExecuteNonQuery();
                }
            }
			return lbReturn;
		}

        /// <summary>
        /// Finds the pending patient_eligibility row whose erx_id is the client message id and
        /// takes its person id, creator and transaction id. It deletes the pending rows with pbm_id
        /// '0', then inserts one row per transaction set through ClientSaveRecord, returning true
        /// if any insert reported success. With no pending row, a warning is logged and the inserts
        /// still run with empty ids.
        /// </summary>
        public bool ClientSave(ClientDatabaseConnection cdb, X12Message ResponseMessage, string ErxID )
        {
            bool lbReturn = false;
            string EligibilityID = string.Empty;
            string PersonId = string.Empty;
            string CreatedBy = string.Empty;
            string TransactionId = string.Empty;

            Logger.Trace(Configuration.LogTargetName, string.Format("Response Headers: {0}", ResponseMessage.TransactionSetHeader.Count ));

            string sqlstr = "SELECT erx_id, eligibility_id,person_id,created_by, trans_id FROM patient_eligibility WHERE erx_id = ErxId";
            using (SmartDataTable dt = new SmartDataTable(sqlstr, cdb, new SmartParam("ErxId", ErxID)))
            {
                if (dt.Count > 0)
                {
                    Logger.Trace(Configuration.LogTargetName, dt.Count + " records returned");
                    // The eligibility id stored on new rows is the erx id itself, not the
                    // eligibility_id column of the row that was found.
                    EligibilityID = ErxID;
                    PersonId = dt[0]["person_id"].GetString();
                    CreatedBy = dt[0]["created_by"].GetString();
                    TransactionId = dt[0]["trans_id"].GetString();
                    Logger.Trace(Configuration.LogTargetName, "Eligibility Id: " + ErxID + " Person Id: " + PersonId);

                    // The delete only removes rows whose pbm_id is '0', which is the default
                    // ClientSaveRecord writes when no payer level is read.
                    sqlstr = "DELETE FROM patient_eligibility WHERE erx_id = p1 AND pbm_id='0'";
                    cdb.ExecuteNonQuery(sqlstr, new SmartParam("p1", ErxID));
                }
                else
                {
                    Logger.Warning(Configuration.LogTargetName, "0 records returned for ErxId: " + ErxID);
                }
            }
            foreach (TransactionSetHeader TSHeader in ResponseMessage.TransactionSetHeader)
            {
                Logger.Trace(string.Format("Processing header: {0}",  TSHeader.TransactionSetControlNumber ));
                if (ClientSaveRecord(cdb, TSHeader, ResponseMessage.X12MessageVersion, EligibilityID, PersonId, CreatedBy,TransactionId, ResponseMessage.X12MessageHeader.InterchangeControlNumber))
                {
                    lbReturn = true;
                }
            }

            return lbReturn;
        }

        /// <summary>
        /// Flattens one transaction set into a single patient_eligibility insert. Reject reasons
        /// from every level are gathered first. An acknowledgment set (997/999) stores its syntax
        /// error, a 271 with rejects stores only the error, and a clean 271 reads payer, provider,
        /// patient, benefit and identifier data. Every path ends with the insert, so error replies
        /// are stored too, and the method returns true unless the insert throws.
        /// </summary>
        private bool ClientSaveRecord(ClientDatabaseConnection cdb,
                                      TransactionSetHeader TSHeader,
                                      enumX12MessageVersion X12Version,
                                      string EligibilityID,
                                      string PersonId,
                                      string CreatedBy,
                                      string TransactionId,
                                      string InterchangeControlNumber)
        {
            List<SmartParam> smartParams = new List<SmartParam>();

            string patientPersonCode = string.Empty;
            string errMessage = string.Empty;
            string sqlstr = string.Empty;

            bool success = true;

            // mailAuth and retailAuth come from active 90 and 88 benefits. opAuth comes from
            // active 30 benefits, and for 4010 also from 90 or 88; it fills both eligible_ind and
            // health_authorized_ind.
            bool mailAuth = false;
            bool retailAuth = false;
            bool demoChange = false;
            bool opAuth = false;
			
			// Stays "0" for error replies and for sets without a readable payer level, which is
			// the value ClientSave's delete matches on.
			string PBM_ID = "0";
            string PBM_Name = string.Empty;
            string ProviderLastName = string.Empty;
            string ProviderFirstName = string.Empty;
            string ProviderMiddleName = string.Empty;
            string GroupId = string.Empty;
            string GroupName = string.Empty;
            string PlanName = string.Empty;
            string PlanId = string.Empty;
            string AltFormularyId = string.Empty;
            string CoverageId = string.Empty;
            string CoPayId = string.Empty;
            string FormularyId = string.Empty;
            string BinLocationNumber = string.Empty;
            string CardholderLastName = string.Empty;
            string CardholderMiddleName = string.Empty; 
            string CardholderFirstName = string.Empty; 
            string CardholderSuffix = string.Empty;
            string CardholderID = string.Empty;
            string PatientLastName = string.Empty;
            string PatientFirstName = string.Empty;
            string PatientMiddleName = string.Empty;
            string PatientSufix = string.Empty;
            string PatientAddressLine1 = string.Empty;
            string patientAddressLine2 = string.Empty;
            string PatientCity = string.Empty;
            string PatientState = string.Empty;
            string PatientZip = string.Empty;
            string PatientDOB = string.Empty;
            string PatientGender = string.Empty;
            string CarholderMemberID = string.Empty;
            string ServiceTypeCodes = string.Empty;
            string NCPDPSpecialtyPharmacySiteNumber = string.Empty;
            bool LTCInd = false;
            bool SpecialtyPharmacyInd = false;
            string LTCDescription = string.Empty;
            string SpecialtyPharmacyDescription = string.Empty;
            string ProcessorControlNumber = string.Empty;

            int LocationIndex = -1;
            // Reject codes are concatenated with no separator, so codes "72" and "42" give "7242";
            // only whether it is empty is used, to set error_message_in_response_ind.
            string RejectCodes = string.Empty; //use this to look up rejection codes if there is a systematic problem

            //Satisfy not null fields in the DB             
            if (string.IsNullOrEmpty(CreatedBy))
                CreatedBy = LanteToUtility.GetERXUser(cdb);

            //Satisfy nullable fields 
            foreach (InformationLevel InfoLevel in TSHeader.InformationLevel)
            {
                // Each rejecting level adds its description followed by CRLF, so two rejecting
                // levels produce a two-line error_description.
                if (!string.IsNullOrEmpty(InfoLevel.RequestValidation.RejectReasonCode))
                {
                    errMessage += string.Format("{0}\r\n", InfoLevel.RequestValidation.RejectReasonCodeDescription);
                    RejectCodes += InfoLevel.RequestValidation.RejectReasonCode; //we'll need this to look up error codes for analysis
                }
            }

            // Acknowledgment sets replace any gathered text with the syntax error description
            // followed by the bad data element in quotes.
            if (TSHeader.TransactionSetIdentifierCode == "999" || TSHeader.TransactionSetIdentifierCode == "997")
            {
                errMessage = string.Format("{0} \"{1}\"", TSHeader.ImplementationDataElementNote.ImplementationDataElementSyntaxErrorCodeDescription, TSHeader.ImplementationDataElementNote.CopyofBadDataElement);
                Logger.Error(Configuration.LogTargetName, string.Format("Eligibility Error: {0} - {1}", EligibilityID, errMessage));
            }
            else if (TSHeader.TransactionSetIdentifierCode == "271" && (!string.IsNullOrEmpty(errMessage)))
            {
                Logger.Error(Configuration.LogTargetName, string.Format("Eligibility Error: {0} - {1}", EligibilityID, errMessage));
            }
            else if (TSHeader.TransactionSetIdentifierCode == "271")
            {
                // Same level-count rule as ConvertTo4010: three levels put the patient at index 2,
                // four put it at index 3, and any other count leaves -1.
                if (TSHeader.InformationLevel.Count == 3)
                    LocationIndex = 2;
                else if (TSHeader.InformationLevel.Count == 4)
                    LocationIndex = 3;

                if (LocationIndex != -1)
                {
                    // The demographic change flag is Y only when the patient level's maintenance
                    // type code is exactly 001.
                    demoChange = (TSHeader.InformationLevel[LocationIndex].BenefitRelationship.MaintenanceTypeCode == "001") ? true : false;

                    //Organization Information
                    Logger.Info(Configuration.LogTargetName, "Checking pbm data");
                    // Payer id and name come from level 0, and provider names come from level 1.
                    if (TSHeader.InformationLevel[0] != null)
                    {
                        PBM_ID = TSHeader.InformationLevel[0].InformationName.IdentificationCode;
                        PBM_Name = TSHeader.InformationLevel[0].InformationName.Name.LastName;
                    }
                    //Provider Information
                    Logger.Info(Configuration.LogTargetName, "Checking provider data");
                    if (TSHeader.InformationLevel[1] != null)
                    {
                        ProviderLastName = TSHeader.InformationLevel[1].InformationName.Name.LastName;
                        ProviderFirstName = TSHeader.InformationLevel[1].InformationName.Name.FirstName;
                        ProviderMiddleName = TSHeader.InformationLevel[1].InformationName.Name.MiddleName;
                    }
                    //Patient/Cardholder Information
                    Logger.Info(Configuration.LogTargetName, "Checking subscriber/patient data");
                    if (LocationIndex != -1 )
                    {
                        if (TSHeader.InformationLevel[LocationIndex] != null)
                        {
                            InformationAdditionalIdentificationCollection alIdentifiers = null;

                            // For 4010 replies the patient level's identifier list is the starting
                            // source. An active service type 30 benefit below replaces it with
                            // that benefit's own list in either version, and for 5010 that benefit
                            // list is the only source.
                            if (X12Version == enumX12MessageVersion.Default)
                                alIdentifiers = TSHeader.InformationLevel[LocationIndex].InformationAdditionalIdentificationCollection;

                            Logger.Info(Configuration.LogTargetName, "Checking benefit data");
                            foreach (BenefitInformation benefit in TSHeader.InformationLevel[LocationIndex].BenefitInformation)
                            {
                                // Each matched code is appended after a colon when codes are
                                // already present, so active 90, 88 and 30 benefits in that order
                                // give 90:88:30.
                                if (benefit.ServiceTypeCode.Contains("90") && benefit.EligibilityorBenefitInformation == "1")
                                {
                                    if (!string.IsNullOrEmpty(ServiceTypeCodes))
                                        ServiceTypeCodes += ":";

                                    mailAuth = true;
                                    ServiceTypeCodes += "90";
                                    if (X12Version == enumX12MessageVersion.Default)
                                        opAuth = true; //it's never passed back in previous version
                                }
                                if (benefit.ServiceTypeCode.Contains("88") && benefit.EligibilityorBenefitInformation == "1")
                                {
                                    if (!string.IsNullOrEmpty(ServiceTypeCodes))
                                        ServiceTypeCodes += ":";

                                    retailAuth = true;
                                    ServiceTypeCodes += "88";
                                    if (X12Version == enumX12MessageVersion.Default)
                                        opAuth = true; //it's never passed back in previous version
                                }
                                if (benefit.ServiceTypeCode.Contains("30") && benefit.EligibilityorBenefitInformation == "1")
                                {
                                    alIdentifiers = benefit.InformationAdditionalIdentificationCollection;
                                    if (!string.IsNullOrEmpty(ServiceTypeCodes))
                                        ServiceTypeCodes += ":";

                                    opAuth = true;
                                    ServiceTypeCodes += "30";
                                    if (X12Version == enumX12MessageVersion.Latest)
                                    {
                                        // For 5010 the plan name comes from the active 30
                                        // benefit's coverage description; for 4010 it comes from
                                        // the 18 identifier's description below.
                                        PlanName = benefit.PlanCoverageDescription;
                                    }
                                }
                                // An active benefit with no service type is checked for the free
                                // text LTC or SPECIALTY PHARMACY, in any case, which sets the
                                // matching flag, keeps the text as its description and appends ^^
                                // or __ to the code list.
                                if (benefit.EligibilityorBenefitInformation == "1" && string.IsNullOrEmpty(benefit.ServiceTypeCode) )
                                {
                                    if (!string.IsNullOrEmpty(ServiceTypeCodes))
                                        ServiceTypeCodes += ":";

                                    if (benefit.MessageText.FreeFormMessageText1.ToUpper() == "LTC")
                                    {
                                        LTCInd = true;
                                        LTCDescription = benefit.MessageText.FreeFormMessageText1;
                                        ServiceTypeCodes += "^^";
                                    }
                                    else if (benefit.MessageText.FreeFormMessageText1.ToUpper() == "SPECIALTY PHARMACY")
                                    {
                                        SpecialtyPharmacyInd = true;
                                        SpecialtyPharmacyDescription = benefit.MessageText.FreeFormMessageText1;
                                        ServiceTypeCodes += "__";
                                    }
                                }
                            }

                           //Patient DEmographic Information
                            Logger.Info(Configuration.LogTargetName, "Checking subscriber/patient demographics");
                            PatientLastName = TSHeader.InformationLevel[LocationIndex].InformationName.Name.LastName;
                            PatientFirstName = TSHeader.InformationLevel[LocationIndex].InformationName.Name.FirstName;
                            PatientMiddleName = TSHeader.InformationLevel[LocationIndex].InformationName.Name.MiddleName;
                            PatientSufix = TSHeader.InformationLevel[LocationIndex].InformationName.Name.SuffixName;
                            PatientAddressLine1 = TSHeader.InformationLevel[LocationIndex].Address.AddressLine1;
                            patientAddressLine2 = TSHeader.InformationLevel[LocationIndex].Address.AddressLine2;
                            PatientCity = TSHeader.InformationLevel[LocationIndex].Address.City;
                            PatientState = TSHeader.InformationLevel[LocationIndex].Address.State;
                            PatientZip = TSHeader.InformationLevel[LocationIndex].Address.Zip;
                            PatientDOB = TSHeader.InformationLevel[LocationIndex].DemographicInformation.DateTimePeriod;
                            // The gender code is compared after upper-casing; only M and F map to
                            // names, and anything else, including empty, becomes Unknown.
                            switch (TSHeader.InformationLevel[LocationIndex].DemographicInformation.GenderCode.ToUpper())
                            {
                                case "M":
                                    PatientGender = "Male";
                                    break;
                                case "F":
                                    PatientGender = "Female";
                                    break;
                                default:
                                    PatientGender = "Unknown";
                                    break;
                            }

                            Logger.Info(Configuration.LogTargetName, "Checking subscriber/patient member ids");
                            // Both ZZ and MI qualifiers on the patient level put the id into
                            // CarholderMemberID, which is bound to pbm_member_id.
                            if (TSHeader.InformationLevel[LocationIndex].InformationName.IdentificationCodeQualifier == "ZZ")
                            {
                                CarholderMemberID = TSHeader.InformationLevel[LocationIndex].InformationName.IdentificationCode;
                            }
                            else if (TSHeader.InformationLevel[LocationIndex].InformationName.IdentificationCodeQualifier == "MI")
                            {
                                CarholderMemberID = TSHeader.InformationLevel[LocationIndex].InformationName.IdentificationCode;
                            }

                            Logger.Info(Configuration.LogTargetName, "Checking subscriber/patient plan ids");
                            // Identifiers are mapped by qualifier: 49 person code, 18 plan id, 6P
                            // group, 1L or CLI coverage, IG copay, N6 BIN and processor control
                            // number, IF or FO formulary, ALS alternative formulary, 1W or HJ
                            // cardholder. When a qualifier appears twice, the later entry wins.
                            if (alIdentifiers != null)
                            {
                                foreach (InformationAdditionalIdentification id in alIdentifiers)
                                {
                                    if (id.ReferenceIdentificationQualifier == "49")
                                        patientPersonCode = id.ReferenceIdentification;
                                    if (id.ReferenceIdentificationQualifier == "18")
                                    {
                                        PlanId = id.ReferenceIdentification;
                                        if (X12Version == enumX12MessageVersion.Default)
                                            PlanName = id.Description;
                                    }
                                    if (id.ReferenceIdentificationQualifier == "6P")
                                    {
                                        GroupId = id.ReferenceIdentification;
                                        GroupName = id.Description;
                                    }
                                    if (id.ReferenceIdentificationQualifier == "1L" || id.ReferenceIdentificationQualifier == "CLI") //1L or CLI
                                    {
                                        // For 4010 the coverage value is read from the
                                        // description, matching ConvertTo4010, which moves the
                                        // value there and replaces the id with a literal.
                                        if (X12Version == enumX12MessageVersion.Default)
                                            CoverageId = id.Description;
                                        else
                                            CoverageId = id.ReferenceIdentification;
                                    }
                                    if (id.ReferenceIdentificationQualifier == "IG")
                                    {
                                        if (X12Version == enumX12MessageVersion.Default)
                                            CoPayId = id.Description;
                                        else
                                            CoPayId = id.ReferenceIdentification;
                                    }
                                    if (id.ReferenceIdentificationQualifier == "N6")
                                    {
                                        BinLocationNumber = id.ReferenceIdentification;
                                        ProcessorControlNumber = id.Description;
                                    }
                                    // For 4010 the formulary entry's description also sets the
                                    // alternative formulary id, so between that entry and an ALS
                                    // entry, whichever comes later in the list decides the value.
                                    if (id.ReferenceIdentificationQualifier == "IF" || id.ReferenceIdentificationQualifier == "FO")
                                    {
                                        FormularyId = id.ReferenceIdentification;
                                        if (X12Version == enumX12MessageVersion.Default)
                                            AltFormularyId = id.Description;
                                    }
                                    if (id.ReferenceIdentificationQualifier == "ALS")
                                    {
                                        AltFormularyId = id.ReferenceIdentification;
                                    }
                                    if (id.ReferenceIdentificationQualifier == "1W" || id.ReferenceIdentificationQualifier == "HJ")
                                    {
                                        CardholderID = id.ReferenceIdentification;
                                        if (X12Version == enumX12MessageVersion.Default)
                                            CardholderLastName = id.Description;
                                    }
                                }
                            }
                        }
                    }
                }
                else
                {
                    // When the level count is neither three nor four, only this message is
                    // recorded; the row is still inserted, with error_message_in_response_ind N
                    // because no reject code was gathered.
                    errMessage = "Patient segment not found";
                    Logger.Error(Configuration.LogTargetName, string.Format("Eligibility Error: {0} - {1}", EligibilityID, errMessage));
                }
                Logger.Info(Configuration.LogTargetName, "Checking cardholder demographics");
                // For 5010 with a separate subscriber level, cardholder names come from level 2,
                // and an MI id there overwrites the member id taken from the patient level.
                if (X12Version == enumX12MessageVersion.Latest && TSHeader.InformationLevel.Count == 4)
                {
                   
                    CardholderLastName  = TSHeader.InformationLevel[2].InformationName.Name.LastName;
                    CardholderFirstName = TSHeader.InformationLevel[2].InformationName.Name.FirstName;
                    CardholderMiddleName = TSHeader.InformationLevel[2].InformationName.Name.MiddleName;
                    CardholderSuffix = TSHeader.InformationLevel[2].InformationName.Name.SuffixName;
					
                    if (TSHeader.InformationLevel[2].InformationName.IdentificationCodeQualifier == "MI")
                    {
                        CarholderMemberID = TSHeader.InformationLevel[2].InformationName.IdentificationCode;
                    }
                }
            }
            if (new Version(cdb.Version.VersionNumber) >= new Version("5.8.0.64"))
            {
                sqlstr = @"INSERT INTO patient_eligibility (
                        erx_id, erx_type, eligibility_id, person_id, person_code, eligible_ind, pbm_id, pbm_name, 
                        provider_last_name, provider_first_name, provider_middle_name, plan_id, plan_name, group_id, group_name, 
                        pbm_member_id, cardholder_id, cardholder_last_name, cardholder_middle_name, cardholder_first_name, cardholder_suffix,
                        patient_last_name, patient_first_name, patient_middle_name, patient_suffix, patient_adders_1, patient_adders_2, patient_city, 
                        patient_state, patient_zip, patient_dob, patient_gender, cardholder_member_id,formulary_id, alt_formulary_id, 
                        trans_id, bin_location_number, error_message_in_response_ind, service_type_code, created_by, modified_by, create_timestamp,
                        modify_timestamp, request_timestamp, mail_order_authorized_ind, retail_authorized_ind, coverage_id, copay_id, error_description, 
                        demographic_change_ind, health_authorized_ind, specialty_authorized_ind, specialty_description, health_description,
                        ltc_authorized_ind, ltc_description, interchange_control_number, processor_control_number )
                        VALUES
                        ( @erx_id, @erx_type, @eligibility_id, @person_id, @person_code, @eligible_ind, @pbm_id, @pbm_name, 
                        @provider_last_name, @provider_first_name, @provider_middle_name, @plan_id, @plan_name, @group_id, @group_name, 
                        @pbm_member_id, @cardholder_id, @cardholder_last_name, @cardholder_middle_name, @cardholder_first_name, @cardholder_suffix,
                        @patient_last_name, @patient_first_name, @patient_middle_name, @patient_suffix, @patient_adders_1, @patient_adders_2, @patient_city, 
                        @patient_state, @patient_zip, @patient_dob, @patient_gender, @cardholder_member_id, @formulary_id, @alt_formulary_id, 
                        @trans_id, @bin_location_number, @error_message_in_response_ind, @service_type_code, @created_by, @modified_by, @create_timestamp,
                        @modify_timestamp, @request_timestamp, @mail_order_authorized_ind, @retail_authorized_ind, @coverage_id, @copay_id, @err_description, 
                        @demo_change_ind, @health_authorized_ind, @specialty_authorized_ind, @specialty_description, @health_description,
                        @ltc_authorized_ind, @ltc_description, @interchange_control_number, @processor_control_number )";
            }
            else if (new Version(cdb.Version.VersionNumber) >= new Version("5.7.1.27"))
            {
                sqlstr = @"INSERT INTO patient_eligibility (
                        erx_id, erx_type, eligibility_id, person_id, person_code, eligible_ind, pbm_id, pbm_name, 
                        provider_last_name, provider_first_name, provider_middle_name, plan_id, plan_name, group_id, group_name, 
                        pbm_member_id, cardholder_id, cardholder_last_name, cardholder_middle_name, cardholder_first_name, cardholder_suffix,
                        patient_last_name, patient_first_name, patient_middle_name, patient_suffix, patient_adders_1, patient_adders_2, patient_city, 
                        patient_state, patient_zip, patient_dob, patient_gender, cardholder_member_id,formulary_id, alt_formulary_id, 
                        trans_id, bin_location_number, error_message_in_response_ind, service_type_code, created_by, modified_by, create_timestamp,
                        modify_timestamp, request_timestamp, mail_order_authorized_ind, retail_authorized_ind, coverage_id, copay_id, error_description, 
                        demographic_change_ind, health_authorized_ind, specialty_authorized_ind, specialty_description, health_description,
                        ltc_authorized_ind, ltc_description )
                        VALUES
                        ( @erx_id, @erx_type, @eligibility_id, @person_id, @person_code, @eligible_ind, @pbm_id, @pbm_name, 
                        @provider_last_name, @provider_first_name, @provider_middle_name, @plan_id, @plan_name, @group_id, @group_name, 
                        @pbm_member_id, @cardholder_id, @cardholder_last_name, @cardholder_middle_name, @cardholder_first_name, @cardholder_suffix,
                        @patient_last_name, @patient_first_name, @patient_middle_name, @patient_suffix, @patient_adders_1, @patient_adders_2, @patient_city, 
                        @patient_state, @patient_zip, @patient_dob, @patient_gender, @cardholder_member_id, @formulary_id, @alt_formulary_id, 
                        @trans_id, @bin_location_number, @error_message_in_response_ind, @service_type_code, @created_by, @modified_by, @create_timestamp,
                        @modify_timestamp, @request_timestamp, @mail_order_authorized_ind, @retail_authorized_ind, @coverage_id, @copay_id, @err_description, 
                        @demo_change_ind, @health_authorized_ind, @specialty_authorized_ind, @specialty_description, @health_description,
                        @ltc_authorized_ind, @ltc_description )";
            }
            else if (new Version(cdb.Version.VersionNumber) >= new Version("5.7.1.15"))
            {
                sqlstr = @"INSERT INTO patient_eligibility (
                        erx_id, erx_type, eligibility_id, person_id, person_code, eligible_ind, pbm_id, pbm_name, 
                        provider_last_name, provider_first_name, provider_middle_name, plan_id, plan_name, group_id, group_name, 
                        pbm_member_id, cardholder_id, cardholder_last_name, cardholder_middle_name, cardholder_first_name, cardholder_suffix,
                        patient_last_name, patient_first_name, patient_middle_name, patient_suffix, patient_adders_1, patient_adders_2, patient_city, 
                        patient_state, patient_zip, patient_dob, patient_gender, cardholder_member_id,formulary_id, alt_formulary_id, 
                        trans_id, bin_location_number, error_message_in_response_ind, service_type_code, created_by, modified_by, create_timestamp,
                        modify_timestamp, request_timestamp, mail_order_authorized_ind, retail_authorized_ind, coverage_id, copay_id, error_description, demographic_change_ind )
                        VALUES
                        ( @erx_id, @erx_type, @eligibility_id, @person_id, @person_code, @eligible_ind, @pbm_id, @pbm_name, 
                        @provider_last_name, @provider_first_name, @provider_middle_name, @plan_id, @plan_name, @group_id, @group_name, 
                        @pbm_member_id, @cardholder_id, @cardholder_last_name, @cardholder_middle_name, @cardholder_first_name, @cardholder_suffix,
                        @patient_last_name, @patient_first_name, @patient_middle_name, @patient_suffix, @patient_adders_1, @patient_adders_2, @patient_city, 
                        @patient_state, @patient_zip, @patient_dob, @patient_gender, @cardholder_member_id, @formulary_id, @alt_formulary_id, 
                        @trans_id, @bin_location_number, @error_message_in_response_ind, @service_type_code, @created_by, @modified_by, @create_timestamp,
                        @modify_timestamp, @request_timestamp, @mail_order_authorized_ind, @retail_authorized_ind, @coverage_id, @copay_id, @err_description, @demo_change_ind)";
           }
           else if (new Version(cdb.Version.VersionNumber) >= new Version("5.6.5.8"))
           {
               sqlstr = @"INSERT INTO patient_eligibility (
                        erx_id, erx_type, eligibility_id, person_id, person_code, eligible_ind, pbm_id, pbm_name, 
                        provider_last_name, provider_first_name, provider_middle_name, plan_id, plan_name, group_id, group_name, 
                        pbm_member_id, cardholder_id, cardholder_last_name, cardholder_middle_name, cardholder_first_name, cardholder_suffix,
                        patient_last_name, patient_first_name, patient_middle_name, patient_suffix, patient_adders_1, patient_adders_2, patient_city, 
                        patient_state, patient_zip, patient_dob, patient_gender, cardholder_member_id,formulary_id, alt_formulary_id, 
                        trans_id, bin_location_number, error_message_in_response_ind, service_type_code, created_by, modified_by, create_timestamp,
                        modify_timestamp, request_timestamp, mail_order_authorized_ind, retail_authorized_ind, coverage_id, copay_id, error_description)
                        VALUES
                        ( @erx_id, @erx_type, @eligibility_id, @person_id, @person_code, @eligible_ind, @pbm_id, @pbm_name, 
                        @provider_last_name, @provider_first_name, @provider_middle_name, @plan_id, @plan_name, @group_id, @group_name, 
                        @pbm_member_id, @cardholder_id, @cardholder_last_name, @cardholder_middle_name, @cardholder_first_name, @cardholder_suffix,
                        @patient_last_name, @patient_first_name, @patient_middle_name, @patient_suffix, @patient_adders_1, @patient_adders_2, @patient_city, 
                        @patient_state, @patient_zip, @patient_dob, @patient_gender, @cardholder_member_id, @formulary_id, @alt_formulary_id, 
                        @trans_id, @bin_location_number, @error_message_in_response_ind, @service_type_code, @created_by, @modified_by, @create_timestamp,
                        @modify_timestamp, @request_timestamp, @mail_order_authorized_ind, @retail_authorized_ind, @coverage_id, @copay_id, @err_description)";
            }
            else
            {
                sqlstr = @"INSERT INTO patient_eligibility (
                        erx_id, erx_type, eligibility_id, person_id, person_code, eligible_ind, pbm_id, pbm_name, 
                        provider_last_name, provider_first_name, provider_middle_name, plan_id, plan_name, group_id, group_name, 
                        pbm_member_id, cardholder_id, cardholder_last_name, cardholder_middle_name, cardholder_first_name, cardholder_suffix,
                        patient_last_name, patient_first_name, patient_middle_name, patient_suffix, patient_adders_1, patient_adders_2, patient_city, 
                        patient_state, patient_zip, patient_dob, patient_gender, cardholder_member_id,formulary_id, alt_formulary_id, 
                        trans_id, bin_location_number, error_message_in_response_ind, service_type_code, created_by, modified_by, create_timestamp,
                        modify_timestamp, request_timestamp, mail_order_authorized_ind, retail_authorized_ind, coverage_id, copay_id)
                        VALUES
                        ( @erx_id, @erx_type, @eligibility_id, @person_id, @person_code, @eligible_ind, @pbm_id, @pbm_name, 
                        @provider_last_name, @provider_first_name, @provider_middle_name, @plan_id, @plan_name, @group_id, @group_name, 
                        @pbm_member_id, @cardholder_id, @cardholder_last_name, @cardholder_middle_name, @cardholder_first_name, @cardholder_suffix,
                        @patient_last_name, @patient_first_name, @patient_middle_name, @patient_suffix, @patient_adders_1, @patient_adders_2, @patient_city, 
                        @patient_state, @patient_zip, @patient_dob, @patient_gender, @cardholder_member_id, @formulary_id, @alt_formulary_id, 
                        @trans_id, @bin_location_number, @error_message_in_response_ind, @service_type_code, @created_by, @modified_by, @create_timestamp,
                        @modify_timestamp, @request_timestamp, @mail_order_authorized_ind, @retail_authorized_ind, @coverage_id, @copay_id)";
            }
            // The same full parameter list is built whichever statement was chosen; each statement
            // names only the placeholders for its own columns.
            smartParams.Add(new SmartParamNewId("@erx_id"));                
            smartParams.Add(new SmartParam("@erx_type", "LANTETO"));
            smartParams.Add(new SmartParam("@eligibility_id", EligibilityID));
            smartParams.Add(new SmartParam("@person_id", PersonId));
            smartParams.Add(new SmartParam("@person_code", patientPersonCode));
            // eligible_ind and health_authorized_ind both come from opAuth, so a 4010 reply with
            // only an active 90 or 88 benefit is still marked eligible.
            smartParams.Add(new SmartParam("@eligible_ind", (opAuth ? "Y" : "N")));
            smartParams.Add(new SmartParam("@pbm_id", PBM_ID));
            smartParams.Add(new SmartParam("@pbm_name", PBM_Name));
            smartParams.Add(new SmartParam("@provider_last_name", ProviderLastName));
            smartParams.Add(new SmartParam("@provider_first_name", ProviderFirstName));
            smartParams.Add(new SmartParam("@provider_middle_name", ProviderMiddleName));
            smartParams.Add(new SmartParam("@plan_id", PlanId));
            smartParams.Add(new SmartParam("@plan_name", PlanName));
            smartParams.Add(new SmartParam("@group_id", GroupId));
            smartParams.Add(new SmartParam("@group_name", GroupName));
            smartParams.Add(new SmartParam("@pbm_member_id", CarholderMemberID));
            smartParams.Add(new SmartParam("@cardholder_id", CardholderID));
            smartParams.Add(new SmartParam("@cardholder_last_name", CardholderLastName));
            smartParams.Add(new SmartParam("@cardholder_middle_name", CardholderMiddleName));
            smartParams.Add(new SmartParam("@cardholder_first_name", CardholderFirstName));
            smartParams.Add(new SmartParam("@cardholder_suffix", CardholderSuffix));                
            smartParams.Add(new SmartParam("@patient_last_name", PatientLastName));
            smartParams.Add(new SmartParam("@patient_first_name", PatientFirstName));
            smartParams.Add(new SmartParam("@patient_middle_name", PatientMiddleName));
            smartParams.Add(new SmartParam("@patient_suffix", PatientSufix));
            smartParams.Add(new SmartParam("@patient_adders_1", PatientAddressLine1));
            smartParams.Add(new SmartParam("@patient_adders_2", patientAddressLine2));
            smartParams.Add(new SmartParam("@patient_city", PatientCity));
            smartParams.Add(new SmartParam("@patient_state", PatientState));
            smartParams.Add(new SmartParam("@patient_zip", PatientZip));
            smartParams.Add(new SmartParam("@patient_dob", PatientDOB));
            smartParams.Add(new SmartParam("@patient_gender", PatientGender));
            // The cardholder_member_id column is given an empty string; the member id read from
            // the reply goes to pbm_member_id above.
            smartParams.Add(new SmartParam("@cardholder_member_id", string.Empty));
            smartParams.Add(new SmartParam("@formulary_id", FormularyId));
            smartParams.Add(new SmartParam("@alt_formulary_id", AltFormularyId));
            smartParams.Add(new SmartParam("@trans_id",TransactionId  ));
            smartParams.Add(new SmartParam("@bin_location_number", BinLocationNumber));
            // This is Y only when some level carried a reject reason; acknowledgment sets and a
            // missing patient level leave it N even though error_description is filled.
            smartParams.Add(new SmartParam("@error_message_in_response_ind", string.IsNullOrEmpty(RejectCodes) ? "N" : "Y"));
            smartParams.Add(new SmartParam("@service_type_code", ServiceTypeCodes));
            smartParams.Add(new SmartParam("@created_by", CreatedBy));
            smartParams.Add(new SmartParam("@modified_by", CreatedBy));
            smartParams.Add(new SmartParamDateTimeLocalNow("@create_timestamp"));
            smartParams.Add(new SmartParamDateTimeLocalNow("@modify_timestamp"));
            // request_timestamp uses local server time, while the create and modify timestamps
            // come from the local-now parameter type.
            smartParams.Add(new SmartParam("@request_timestamp", DateTime.Now));
            smartParams.Add(new SmartParam("@mail_order_authorized_ind", (mailAuth ? "Y" : "N")));
            smartParams.Add(new SmartParam("@retail_authorized_ind", (retailAuth ? "Y" : "N")));
            smartParams.Add(new SmartParam("@coverage_id", CoverageId));
            smartParams.Add(new SmartParam("@copay_id", CoPayId));
            smartParams.Add(new SmartParam("@err_description", errMessage));
            smartParams.Add(new SmartParam("@demo_change_ind", (demoChange ? "Y" : "N")));
            smartParams.Add(new SmartParam("@health_authorized_ind", (opAuth ? "Y" : "N")));
            smartParams.Add(new SmartParam("@specialty_authorized_ind", (SpecialtyPharmacyInd ? "Y" : "N")));
            smartParams.Add(new SmartParam("@specialty_description", SpecialtyPharmacyDescription));
            smartParams.Add(new SmartParam("@health_description", NCPDPSpecialtyPharmacySiteNumber));
            smartParams.Add(new SmartParam("@ltc_authorized_ind", (LTCInd ? "Y" : "N")));
            smartParams.Add(new SmartParam("@ltc_description", LTCDescription));
            smartParams.Add(new SmartParam("@interchange_control_number", InterchangeControlNumber));
            smartParams.Add(new SmartParam("@processor_control_number", ProcessorControlNumber));

            Logger.Info(sqlstr);
            
            cdb.ExecuteNonQuery(sqlstr, smartParams.ToArray());

            return success;
    }

    /// <summary>
    /// Creates the server-side eligibility record through erx_insert_eligibility and returns the
    /// procedure's unique id output as text. It passes the message id, practice, original control
    /// number, the UTC time, site details (UNK when SiteInfo is null) and this machine's name. Any
    /// exception is logged and yields an empty string, which makes the caller skip the send.
    /// </summary>
    private string ServerInsertEligibilityBaseData(ClientDatabaseConnection cdb, NextMDMessageBase msg, string OriginalTransactionID)
    {
        string sReturn = string.Empty;
        try
        {
            // call server side stored procedure erx_insert_eligibility
            SmartParam po_unique_id = new SmartParam("po_unique_id", typeof(string), System.Data.ParameterDirection.Output);
            cdb.ExecuteStoredProcedure("erx_insert_eligibility",
                                       new SmartParam("pi_trans_id", msg.Id),
                                       new SmartParam("pi_nx_practice_id", msg.NXPracticeGUID),
                                       new SmartParam("pi_rxh_trans_id", OriginalTransactionID),
                                       new SmartParamDateTimeUTCNow("pi_trans_date"),
                                       new SmartParam("pi_db_name", msg.SiteInfo != null ? msg.SiteInfo.DBName : "UNK"),
                                       new SmartParam("pi_db_version", msg.SiteInfo != null ? msg.SiteInfo.DBVersion : "UNK"),
                                       new SmartParam("pi_comm_server_version", msg.SiteInfo != null ? msg.SiteInfo.ClientVersion : "UNK"),
                                       new SmartParam("pi_server_name", Environment.MachineName),
                                       po_unique_id);

            if ((po_unique_id != null) && (po_unique_id.Value != null))
            {
                // Concatenating with string.Empty turns the output object into its string form.
                sReturn = po_unique_id.Value + string.Empty;
                Logger.Trace(Configuration.LogTargetName, string.Format("New Transaction ID: {0}", sReturn));
            }
        }
        catch (Exception e)
        {
            sReturn = string.Empty;
            Logger.Error(Configuration.LogTargetName, string.Format("Error saving eligibility base data: {0} ", e.Message));
        }

        return sReturn;
    }

    /// <summary>
    /// Stores the outgoing request text against this message id through
    /// erx_update_eligibility_request; a failure is only logged, so the post still goes ahead.
    /// </summary>
    private void ServerUpdateEligibilityRequest(ClientDatabaseConnection cdb, NextMDMessageBase msg, string MessageText)
    {
        try
        {
            // call server side stored procedure erx_update_eligibility_request

            cdb.ExecuteStoredProcedure("erx_update_eligibility_request",
                                       new SmartParam("pi_trans_id", msg.Id),
                                       new SmartParam("trans_data", MessageText));

        }
        catch (Exception e)
        {
            Logger.Error(Configuration.LogTargetName, string.Format("Error saving eligibility request text: {0} ", e.Message));
        }
    }

    /// <summary>
    /// Stores the reply text against this message id through erx_update_eligibility_result; a
    /// failure is only logged, so SaveTransactionResults continues to the details update.
    /// </summary>
    private void ServerUpdateEligibilityResponse(ClientDatabaseConnection cdb, NextMDMessageBase msg, string MessageText)
    {
        try
        {
            // call server side stored procedure erx_update_eligibility_result
            cdb.ExecuteStoredProcedure("erx_update_eligibility_result",
                                       new SmartParam("pi_trans_id", msg.Id),
                                       new SmartParam("pi_trans_result", MessageText));
        }
        catch (Exception e)
        {
            Logger.Error(Configuration.LogTargetName, String.Format("Error saving eligibility response text: {0} ", e.Message));
        }

    }

    #endregion        


        #endregion
    }
}

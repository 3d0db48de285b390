/*
 * Wraps calls to the COM client's Outbox so a caller can submit real-time requests and read their
 * responses back as typed batches. Each Transaction holds one request batch and one response batch
 * for each of eligibility, claim status, new referral and view referral. SubmitRequest picks and
 * counts the request batch for the kind, sets header fields on globalTransaction and sends it. The
 * returned transaction replaces globalTransaction, and SetResponse copies its response batch into
 * the matching response batch and into TransactionGUID, BatchId and X12. RequestPreviousResponse
 * and RetrieveBatchResponse load stored results through the same SetResponse, while the other
 * methods forward to the Outbox and signal failure through a ref error code, an empty string, -1,
 * false or "ERR:" text. The two view-referral classes wrap transaction objects so the batches can
 * hold them.
 */
using System;
using GalraNo.RT.TransactionsObject;
using GalraNo.RT.ErrorManager;
using GalraNo.RT.ComClient;

namespace GalraNo.RT.Client
{
    /// <summary>
    /// An instance keeps state between calls: SetResponse writes transactionGUID, batchId and x12
    /// and fills the response batches, and SubmitRequest reads batchId back. One instance used for
    /// several calls therefore carries values from the last response into the next request.
    /// </summary>
    public class Transaction
    {
        /// <summary>
        /// Public, and replaced wholesale by the object the Outbox returns in SubmitRequest,
        /// RequestPreviousResponse and RetrieveBatchResponse. SubmitRequest only sets header fields
        /// on it, so any other content the object already holds is handed to the Outbox as well.
        /// </summary>
        public TransactionsObject.Transaction globalTransaction = new TransactionsObject.Transaction();
        /// <summary>
        /// Request batches, one per request kind; SetCurrentTransaction picks one of these by type
        /// and reads its Count.
        /// </summary>
        private BatchBase<ClaimStatusRequest> claimStatusRequestBatch;
        private BatchBase<EligibilityRequest> eligibilityRequestBatch;
        private BatchBase<NewReferralRequest> newReferralRequestBatch;
        private BatchBase<ViewReferralRequest> viewReferralRequestBatch;

        /// <summary>
        /// Response batches that SetResponse fills from the transaction the Outbox returns; these
        /// fields are assigned only in the constructor and the setters, never reset between calls.
        /// </summary>
        private BatchBase<ClaimStatusResponse> claimStatusResponseBatch;
        private BatchBase<EligibilityResponse> eligibilityResponseBatch;
        private BatchBase<NewReferralResponse> newReferralResponseBatch;
        private BatchBase<ViewReferralResponse> viewReferralResponseBatch;

        /// <summary>
        /// Per-instance logger; IsTransactionSupported and SetClientReceivedResponseStatus also
        /// record their failures on its LastError.
        /// </summary>
        private GalraNo.RT.ErrorManager.Error RTSError = new GalraNo.RT.ErrorManager.Error();
        private Exception exception;
        /// <summary>
        /// Holds the request batch last chosen by SetCurrentTransaction, typed as object; null
        /// until a SubmitRequest with one of the four request kinds.
        /// </summary>
        private object currentTransaction;

        /// <summary>
        /// Set by SetResponse to the received response batch's TransactionGUID, or to BatchID for
        /// batch results as traced there.
        /// </summary>
        private string transactionGUID;
        /// <summary>
        /// Set only when the received transaction is a batch; SubmitRequest copies it into the next
        /// outgoing BatchID, so it is null until a batch response has been read.
        /// </summary>
        private string batchId;
        private string xml;
        /// <summary>
        /// Raw X12 text of the received response batch, set by SetResponse.
        /// </summary>
        private string x12;

        /// <summary>
        /// Builds all eight batches up front and passes this instance to each, so the properties
        /// return null only if a setter stored null.
        /// </summary>
        public Transaction()
        {
            claimStatusRequestBatch = new BatchBase<ClaimStatusRequest>(this);
            eligibilityRequestBatch = new BatchBase<EligibilityRequest>(this);
            newReferralRequestBatch = new BatchBase<NewReferralRequest>(this);
            viewReferralRequestBatch = new BatchBase<ViewReferralRequest>(this);

            claimStatusResponseBatch = new BatchBase<ClaimStatusResponse>(this);
            eligibilityResponseBatch = new BatchBase<EligibilityResponse>(this);
            newReferralResponseBatch = new BatchBase<NewReferralResponse>(this);
            viewReferralResponseBatch = new BatchBase<ViewReferralResponse>(this);
        }

        /// <summary>
        /// Replacing this batch changes what SetCurrentTransaction counts for Claim_Status on the
        /// next SubmitRequest; the same holds for the other request batch setters.
        /// </summary>
        public BatchBase<ClaimStatusRequest> ClaimStatusRequestBatch
        {
            get
            {
                return claimStatusRequestBatch;
            }
            set
            {
                claimStatusRequestBatch = value;
            }
        }

        public BatchBase<EligibilityRequest> EligibilityRequestBatch
        {
            get
            {
                return eligibilityRequestBatch;
            }
            set
            {
                eligibilityRequestBatch = value;
            }
        }

        public BatchBase<NewReferralRequest> NewReferralRequestBatch
        {
            get
            {
                return newReferralRequestBatch;
            }
            set
            {
                newReferralRequestBatch = value;
            }
        }

        public BatchBase<ViewReferralRequest> ViewReferralRequestBatch
        {
            get
            {
                return viewReferralRequestBatch;
            }
            set
            {
                viewReferralRequestBatch = value;
            }
        }

        /// <summary>
        /// The response batch setters let a caller swap in a new batch before the next response is
        /// loaded, since SetResponse fills whatever batch the field holds at that time.
        /// </summary>
        public BatchBase<ClaimStatusResponse> ClaimStatusResponseBatch
        {
            get
            {
                return claimStatusResponseBatch;
            }
            set
            {
                claimStatusResponseBatch = value;
            }
        }

        public BatchBase<EligibilityResponse> EligibilityResponseBatch
        {
            get
            {
                return eligibilityResponseBatch;
            }
            set
            {
                eligibilityResponseBatch = value;
            }
        }

        public BatchBase<NewReferralResponse> NewReferralResponseBatch
        {
            get
            {
                return newReferralResponseBatch;
            }
            set
            {
                newReferralResponseBatch = value;
            }
        }

        public BatchBase<ViewReferralResponse> ViewReferralResponseBatch
        {
            get
            {
                return viewReferralResponseBatch;
            }
            set
            {
                viewReferralResponseBatch = value;
            }
        }

        /// <summary>
        /// Returns the batch chosen for the last request as object; callers must cast it to the
        /// BatchBase type that matches the submitted kind.
        /// </summary>
        public object CurrentTransaction
        {
            get
            {
                return currentTransaction;
            }
        }

        /// <summary>
        /// For a batch result this is BatchID in the eligibility case or when no SetResponse case
        /// matches; otherwise it is the received response batch's TransactionGUID.
        /// </summary>
        public string TransactionGUID
        {
            get
            {
                return transactionGUID;
            }
        }

        public string BatchId
        {
            get
            {
                return batchId;
            }
        }

        public string Xml
        {
            get
            {
                return xml;
            }
        }

        public string X12
        {
            get
            {
                return x12;
            }
        }

        #region Global Methods and Functions

        /// <summary>
        /// Returns true only when errorCode is 0 at the end. The steps run in order: the request
        /// batch is chosen and counted, header fields are set, inputs are checked, the Outbox is
        /// called, and SetResponse loads the answer. Before the Outbox call errorCode is only
        /// written on failure paths, so a caller should pass 0. A nonzero value passed in that the
        /// Outbox call leaves in place makes the method return false.
        /// </summary>
        public bool SubmitRequest(rtTransactionType transactionType,
                                  bool batchInd,
                                  string practiceId,
                                  string databaseId,
                                  string UserId,
                                  string UserName,
                                  ref int errorCode)
        {
            bool sReturn = false;
            try
            {

                // Stays 0 for kinds other than the four request kinds, since SetCurrentTransaction
                // then returns without writing it.
                int TransactionCount = 0;
                string returnedGUID = string.Empty;

                // Runs before the checks below, so currentTransaction is updated even when the
                // request is then rejected.
                SetCurrentTransaction(transactionType, ref TransactionCount, ref errorCode);
                // The cast keeps the numeric value, so Eligibility (1) becomes the TransactionType
                // member with value 1; the two enums must stay numbered alike.
                globalTransaction.TransactionType = (TransactionsObject.TransactionType)transactionType;
                globalTransaction.PracticeId = practiceId;
                globalTransaction.UserId = UserId;
                globalTransaction.UserName = UserName;
                globalTransaction.Batch = batchInd;
                // batchId comes from the last batch response this instance read, not from the
                // arguments; it is null on a fresh instance.
                globalTransaction.BatchID = batchId;

                // A non-batch request may carry at most one item. With batchInd false, a count of
                // 3 fails with Singleton_Batch_Container_Conflict, while a count of 0 or 1 passes.
                // This check comes before the credential checks, so it decides the error code when
                // several problems occur at once.
                if (!batchInd && TransactionCount > 1)
                {
                    errorCode = (int)rtHubError.Singleton_Batch_Container_Conflict;
                    return sReturn;
                }

                // Only null or empty is rejected, so a whitespace UserId passes.
                if (string.IsNullOrEmpty(UserId))
                {
                    errorCode = (int)rtHubError.User_Credentials_Not_Supplied;
                    return sReturn;
                }

                if (string.IsNullOrEmpty(practiceId))
                {
                    errorCode = (int)rtHubError.Unknown_PracticeID;
                    return sReturn;
                }

                if (string.IsNullOrEmpty(databaseId))
                {
                    errorCode = (int)rtHubError.Unknown_DatabaseID;
                    return sReturn;
                }

                // A new Outbox is created for this call, as in each public method below; none is
                // kept on the instance.
                GalraNo.RT.ComClient.Outbox OutBox = new GalraNo.RT.ComClient.Outbox();
                object resp;
                // If the Outbox sets errorCode and still returns an object, the response is loaded
                // anyway and the method returns false.
                resp = OutBox.SubmitRequest(databaseId,
                                            globalTransaction,
                                            ref returnedGUID, ref errorCode);

                // A null response leaves the previous transaction in place. This cast throws if the
                // Outbox returns another type, and the catch below then turns that into
                // Internal_FCX_Error.
                if (resp == null)
                {
                    // Keeps any code the Outbox supplied; only a null return with no code becomes
                    // Internal_FCX_Error.
                    if (errorCode == 0) errorCode = (int)rtHubError.Internal_FCX_Error;
                    return sReturn;
                }
                globalTransaction = (GalraNo.RT.TransactionsObject.Transaction)resp;
                // The request kind is mapped to its response kind, e.g. Claim_Status (4) to
                // Claim_Status_Response (10). For any other kind the mapping gives Unknown, and
                // SetResponse then falls back to the type stored in the returned transaction.
                SetResponse(GetResponseTransactionType(transactionType, ref errorCode), ref errorCode);

                if (errorCode == 0) sReturn = true;
                return sReturn;

            }
            catch (Exception ex)
            {
                // Any exception, including a failed cast of the Outbox result, replaces whatever
                // code was set with Internal_FCX_Error.
                errorCode = (int)rtHubError.Internal_FCX_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.SubmitRequest]: " + ex.Message, "GalraNo.RT.Client", "SubmitRequest");
                return sReturn;
            }
        }

        /// <summary>
        /// Fetches a stored transaction by identifier and loads its response into the response
        /// batches. When the Outbox returns null with a code of 0, it returns false and leaves
        /// errorNumber at 0. Its catch reports No_Response_Available rather than
        /// Internal_FCX_Error.
        /// </summary>
        public bool RequestPreviousResponse(string databaseId,
                                            string transactionIdentifier,
                                            ref int errorNumber)
        {

            bool sReturn = false;

            try
            {

                if (string.IsNullOrEmpty(databaseId))
                {
                    errorNumber = (int)rtHubError.Unknown_DatabaseID;
                    return sReturn;
                }

                // The identifier must be exactly 9 or 36 characters long, 36 being the length of a
                // GUID written with hyphens. A 35- or 37-character value fails with
                // Invalid_Transaction_Identifier, and the content is not otherwise checked.
                if (string.IsNullOrEmpty(transactionIdentifier) || (transactionIdentifier.Length != 9 && transactionIdentifier.Length != 36))
                {
                    errorNumber = (int)rtHubError.Invalid_Transaction_Identifier;
                    return sReturn;
                }

                GalraNo.RT.ComClient.Outbox OutBox = new GalraNo.RT.ComClient.Outbox();
                object resp;

                resp = OutBox.RequestPreviousTransaction(databaseId, transactionIdentifier, ref errorNumber);
                // The returned object is used only when no error code came back; otherwise
                // globalTransaction keeps its previous value.
                if (resp != null && errorNumber == 0)
                {

                    globalTransaction = (GalraNo.RT.TransactionsObject.Transaction)resp;
                    rtTransactionType responseType;
                    responseType = rtTransactionType.Unknown;

                    // Only the four response kinds are mapped. A stored request or other kind
                    // leaves Unknown, which SetResponse resolves by casting the transaction's own
                    // type; a request kind then matches no case there, so nothing is loaded and
                    // the method still returns true.
                    switch (globalTransaction.TransactionType)
                    {
                        case GalraNo.RT.TransactionsObject.TransactionType.Claim_Status_Response:
                            responseType = rtTransactionType.Claim_Status_Response;
                            break;
                        case GalraNo.RT.TransactionsObject.TransactionType.Eligibility_Response:
                            responseType = rtTransactionType.Eligibility_Response;
                            break;
                        case GalraNo.RT.TransactionsObject.TransactionType.New_Referral_Response:
                            responseType = rtTransactionType.New_Referral_Response;
                            break;
                        case GalraNo.RT.TransactionsObject.TransactionType.View_Referral_Response:
                            responseType = rtTransactionType.View_Referral_Response;
                            break;
                    }

                    SetResponse(responseType, ref errorNumber);
                    // The result depends on errorNumber after loading. SetResponse sets it to
                    // Internal_FCX_Error on any exception, and each Add it makes may set it too.
                    if (errorNumber == 0 && globalTransaction != null)
                    {
                        sReturn = true;
                    }

                }

            }
            catch (Exception ex)
            {
                errorNumber = (int)rtHubError.No_Response_Available;
                RTSError.Log("[Error in GalraNo.RT.Client.RequestPreviousResponse]: " + ex.Message, "GalraNo.RT.Client", "RequestPreviousResponse");
                sReturn = false;
            }
            return sReturn;
        }

        /// <summary>
        /// Asks the Outbox whether the payer code is supported for the database and returns its
        /// answer directly. An exception gives false, recorded on RTSError.LastError as
        /// Internal_COM_Error and logged, so a false result alone does not tell an unsupported
        /// payer from a failed call.
        /// </summary>
        public bool IsTransactionSupported(string DatabaseId,
                                           rtTransactionType TransactionType,
                                           string PayerIdentificationCode,
                                           ref int Error)
        {

            try
            {

                GalraNo.RT.ComClient.Outbox OutBox = new GalraNo.RT.ComClient.Outbox();

                return OutBox.IsTransactionSupported(DatabaseId, PayerIdentificationCode);

            }
            catch (Exception ex)
            {
                RTSError.LastError = GalraNo.RT.ErrorManager.RTError.Internal_COM_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.Transaction.IsTransactionSupported]: " + ex.Message, "GalraNo.RT.Client.Transaction", "IsTransactionSupported");
                return false;
            }

        }

        /// <summary>
        /// Returns the data rules text from the Outbox, or an empty string when the Outbox signals
        /// an error through an "Err:" prefix; the transaction kind is sent as its int value.
        /// </summary>
        public string RetrieveDataRules(string DatabaseId,
                                        rtTransactionType TransactionType,
                                        string PayerId,
                                        bool Batch,
                                        ref int Error)
        {

            string sReturn = string.Empty;

            try
            {

                GalraNo.RT.ComClient.Outbox oOutBox = new GalraNo.RT.ComClient.Outbox();
                sReturn = oOutBox.RetrieveDataRules(DatabaseId,
                                                (int)TransactionType,
                                                PayerId,
                                                Batch);

                // Errors arrive inside the text. "Err:1234" sets Error to 1234 and returns an
                // empty string, and "Err:12.6" parses as a double that Convert.ToInt32 rounds to
                // 13. "Err:abc" leaves Error as passed in but still returns empty, while the bare
                // text "Err:" fails the length test and is returned unchanged. The prefix test is
                // case-sensitive, so "ERR:" text is returned as rules.
                if (sReturn.StartsWith("Err:") && sReturn.Length > 4)
                {
                    double dOut;
                    string sError = sReturn.Substring(4);
                    if (double.TryParse(sError, out dOut))
                    {
                        // A value beyond the int range makes Convert.ToInt32 throw; sReturn still
                        // holds the "Err:" text at that point, and the catch returns it with
                        // Internal_FCX_Error.
                        Error = Convert.ToInt32(dOut);
                    }
                    sReturn = string.Empty;
                }
                return sReturn;

            }
            catch (Exception ex)
            {
                Error = (int)rtHubError.Internal_FCX_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.RetrieveDataRules]: " + ex.Message, "GalraNo.RT.Client", "RetrieveDataRules");
                return sReturn;
            }

        }

        /// <summary>
        /// Fetches the responses of a submitted batch and loads them like a batch submit result;
        /// the retrieve option is sent as its int value, 0 to 2 as in rtRetrieveOption.
        /// </summary>
        public bool RetrieveBatchResponse(string DatabaseId,
                                          string BatchID,
                                          rtRetrieveOption RetrieveOption,
                                          ref int Error)
        {

            try
            {

                // BatchID is checked before DatabaseId, so when both are empty the error is
                // Invalid_BatchID.
                if (string.IsNullOrEmpty(BatchID))
                {
                    Error = (int)rtHubError.Invalid_BatchID;
                    return false;
                }

                if (string.IsNullOrEmpty(DatabaseId))
                {
                    Error = (int)rtHubError.Unknown_DatabaseID;
                    return false;
                }

                GalraNo.RT.ComClient.Outbox OutBox = new GalraNo.RT.ComClient.Outbox();
                object resp;
                // A fresh, empty transaction is passed to the Outbox alongside the ids; the object
                // used below is the returned one, not Tran.
                GalraNo.RT.TransactionsObject.Transaction Tran = new GalraNo.RT.TransactionsObject.Transaction();

                resp = OutBox.RetrieveBatchResponse(DatabaseId, BatchID, (int)RetrieveOption, Tran, ref Error);
                // Any nonzero code from the Outbox ends the call with false and a log entry before
                // the returned object is touched. A null return with code 0 reaches the cast, and
                // the Batch assignment below then throws into the catch, giving
                // Internal_FCX_Error.
                if (Error != 0)
                {
                    RTSError.Log("Error " + Error + " Returned in RetrieveBatchResponse", "Transaction", "RetrieveBatchResponse");
                    return false;
                }

                // Set up the transaction object
                globalTransaction = (GalraNo.RT.TransactionsObject.Transaction)resp;
                // Forcing Batch makes SetResponse take transactionGUID and batchId from BatchID,
                // whatever flag the returned transaction carried.
                globalTransaction.Batch = true;
                // Loaded by the type carried by the returned transaction; a request type there is
                // mapped to its response type, as in SubmitRequest. Error may be set here while the
                // method still returns true.
                SetResponse(GetResponseTransactionType((rtTransactionType)globalTransaction.TransactionType, ref Error), ref Error);

                return true;

            }
            catch (Exception ex)
            {
                Error = (int)rtHubError.Internal_FCX_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.RetrieveBatchResponse]: " + ex.Message, "GalraNo.RT.Client", "RetrieveBatchResponse");
                return false;
            }

        }

        /// <summary>
        /// Returns the Outbox's detail report text for a batch as is, and TransactionGuid is passed
        /// on unchecked. Error is written only by the checks and the catch, so a caller should
        /// start it at 0 to tell success from failure.
        /// </summary>
        public string RetrieveBatchDetails(string DatabaseId,
                                           string BatchID,
                                           string TransactionGuid,
                                           rtReportOption ReportOption,
                                           ref int Error)
        {

            try
            {


                if (string.IsNullOrEmpty(BatchID))
                {
                    Error = (int)rtHubError.Invalid_BatchID;
                    return string.Empty;
                }

                if (string.IsNullOrEmpty(DatabaseId))
                {
                    Error = (int)rtHubError.Unknown_DatabaseID;
                    return string.Empty;
                }

                GalraNo.RT.ComClient.Outbox OutBox = new GalraNo.RT.ComClient.Outbox();
                string resp;
                resp = OutBox.RetrieveDetailReport(DatabaseId, BatchID, TransactionGuid, (int)ReportOption);
                return resp;

            }
            catch (Exception ex)
            {
                Error = (int)rtHubError.Internal_FCX_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.RetrieveBatchDetails]: " + ex.Message, "GalraNo.RT.Client", "RetrieveBatchDetails");
                return string.Empty;
            }

        }

        /// <summary>
        /// Chooses the batch or the single error log by Batch and returns the Outbox text directly,
        /// with no input checks. Failures come back in the return value as "ERR:" plus the
        /// exception message, upper case unlike the "Err:" prefix RetrieveDataRules tests for, so
        /// callers must test the prefix themselves.
        /// </summary>
        public string GetErrorLog(string DatabaseId,
                                  string TransactionGUID,
                                  bool Batch)
        {

            try
            {

                GalraNo.RT.ComClient.Outbox OutBox = new GalraNo.RT.ComClient.Outbox();
                if (Batch)
                {
                    return OutBox.GetBatchErrorLog(DatabaseId, TransactionGUID);
                }
                else
                {
                    return OutBox.GetErrorLog(DatabaseId, TransactionGUID);
                }

            }
            catch (Exception ex)
            {
                RTSError.Log("[Error in GalraNo.RT.Client.GetErrorLog]: " + ex.Message, "GalraNo.RT.Client", "GetErrorLog");
                return "ERR:" + ex.Message;
            }

        }

        /// <summary>
        /// Forwards the received flag for a batch to the Outbox with no input checks; an exception
        /// gives false and sets RTSError.LastError to Internal_COM_Error.
        /// </summary>
        public bool SetClientReceivedResponseStatus(string DatabaseId,
                                                    string BatchId)
        {

            try
            {
                GalraNo.RT.ComClient.Outbox OutBox = new GalraNo.RT.ComClient.Outbox();
                return OutBox.SetClientReceivedResponseStatus(DatabaseId, BatchId);

            }
            catch (Exception ex)
            {
                RTSError.LastError = GalraNo.RT.ErrorManager.RTError.Internal_COM_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.SetClientReceivedResponseStatus]: " + ex.Message, "GalraNo.RT.Client", "SetClientReceivedResponseStatus");
                return false;
            }

        }

        /// <summary>
        /// -1 is produced here only on failure, with lError set by a check or the catch; any other
        /// value comes from the Outbox together with whatever lError it sets.
        /// </summary>
        public int GetBatchStatus(string DatabaseId,
                                  string BatchId, ref int lError)
        {
            try
            {
                // Checked in the same order as RetrieveBatchResponse, so an empty BatchId wins
                // over an empty DatabaseId.
                if (string.IsNullOrEmpty(BatchId))
                {
                    lError = (int)rtHubError.Invalid_BatchID;
                    return -1;
                }

                if (string.IsNullOrEmpty(DatabaseId))
                {
                    lError = (int)rtHubError.Unknown_DatabaseID;
                    return -1;
                }

                GalraNo.RT.ComClient.Outbox OutBox = new GalraNo.RT.ComClient.Outbox();
                return OutBox.GetBatchStatus(DatabaseId, BatchId, ref lError);
            }
            catch (Exception ex)
            {
                RTSError.Log("[Error in GalraNo.RT.Client.SetClientReceivedResponseStatus]: " + ex.Message, "GalraNo.RT.Client", "SetClientReceivedResponseStatus");
                lError = (int)rtHubError.Internal_FCX_Error;
                return -1;
            }
        }

        /// <summary>
        /// Forwards a report request to the Outbox and returns its text unchanged; parameters and
        /// their values are sent as two strings, not parsed here. Error is set only when an
        /// exception occurs, and an empty string is then returned.
        /// </summary>
        public string ExecuteReport(string client_id_or_username,
                                    Guid client_id,
                                    string practice_id,
                                    string reportname,
                                    string parameters,
                                    string parametervalues,
                                    ref int Error)
        {

            string sReturn = string.Empty;

            try
            {

                GalraNo.RT.ComClient.Outbox oOutBox = new GalraNo.RT.ComClient.Outbox();
                sReturn = oOutBox.ExecuteReport(client_id_or_username,
                                                client_id,
                                                practice_id,
                                                reportname,
                                                parameters,
                                                parametervalues);
                return sReturn;

            }
            catch (Exception ex)
            {
                Error = (int)rtHubError.Internal_FCX_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.ExecuteBatchReport]: " + ex.Message, "GalraNo.RT.Client", "ExecuteBatchReport");
                return sReturn;
            }

        }

        /// <summary>
        /// Same forwarding and error handling as ExecuteReport, but calls the Outbox's
        /// RetrieveReport with the same arguments.
        /// </summary>
        public string RetrieveReport(string client_id_or_username,
                                     Guid client_id,
                                     string practice_id,
                                     string reportname,
                                     string parameters,
                                     string parametervalues,
                                     ref int Error)
        {

            string sReturn = string.Empty;

            try
            {

                GalraNo.RT.ComClient.Outbox oOutBox = new GalraNo.RT.ComClient.Outbox();
                sReturn = oOutBox.RetrieveReport(client_id_or_username,
                                                client_id,
                                                practice_id,
                                                reportname,
                                                parameters,
                                                parametervalues);
                return sReturn;

            }
            catch (Exception ex)
            {
                Error = (int)rtHubError.Internal_FCX_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.RetrieveBatchReport]: " + ex.Message, "GalraNo.RT.Client", "RetrieveBatchReport");
                return sReturn;
            }

        }

        /// <summary>
        /// Forwards the month and year as given, with no range checks, so a month of 13 or a
        /// two-digit year reaches the Outbox unchanged. An exception sets Error and returns an
        /// empty string.
        /// </summary>
        public string ExecuteReconciliationReport(Guid client_id,
                                                  string practice_id,
                                                  int month_MM,
                                                  int year_yyyy,
                                                  ref int Error)
        {

            string sReturn = string.Empty;

            try
            {

                GalraNo.RT.ComClient.Outbox oOutBox = new GalraNo.RT.ComClient.Outbox();

                sReturn = oOutBox.ExecuteReconciliationReport(client_id,
                                                              practice_id,
                                                              month_MM,
                                                              year_yyyy);
                return sReturn;
            }
            catch (Exception ex)
            {
                Error = (int)rtHubError.Internal_FCX_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.ExecuteReconciliationReport]: " + ex.Message, "GalraNo.RT.Client", "ExecuteReconciliationReport");
                return sReturn;
            }

        }

        /// <summary>
        /// Counterpart of ExecuteReconciliationReport with the same arguments and error handling,
        /// calling the Outbox's RetrieveReconciliationReport.
        /// </summary>
        public string RetrieveReconciliationReport(Guid client_id,
                                                   string practice_id,
                                                   int month_MM,
                                                   int year_yyyy,
                                                   ref int Error)
        {

            string sReturn = string.Empty;

            try
            {

                GalraNo.RT.ComClient.Outbox oOutBox = new GalraNo.RT.ComClient.Outbox();

                sReturn = oOutBox.RetrieveReconciliationReport(client_id,
                                                              practice_id,
                                                              month_MM,
                                                              year_yyyy);
                return sReturn;
            }
            catch (Exception ex)
            {
                Error = (int)rtHubError.Internal_FCX_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.RetrieveReconciliationReport]: " + ex.Message, "GalraNo.RT.Client", "RetrieveReconciliationReport");
                return sReturn;
            }

        }

        #endregion

        #region Private Methods and Functions

        /// <summary>
        /// Points currentTransaction at the request batch for the given kind and reports its Count.
        /// Only the four request kinds match; any other kind, such as Patient_Information (5) or a
        /// response kind, returns false and leaves both currentTransaction and TransactionCount
        /// unchanged. A null batch stored through a property makes Count throw, which sets Error to
        /// Internal_FCX_Error and returns false.
        /// </summary>
        private bool SetCurrentTransaction(rtTransactionType TransactionType, ref int TransactionCount, ref int Error)
        {
            try
            {

                switch (TransactionType)
                {
                    case rtTransactionType.Claim_Status:
                        currentTransaction = claimStatusRequestBatch;
                        TransactionCount = claimStatusRequestBatch.Count;
                        break;

                    case rtTransactionType.Eligibility:
                        currentTransaction = eligibilityRequestBatch;
                        TransactionCount = eligibilityRequestBatch.Count;
                        break;

                    case rtTransactionType.New_Referral:
                        currentTransaction = newReferralRequestBatch;
                        TransactionCount = newReferralRequestBatch.Count;
                        break;

                    case rtTransactionType.View_Referral:
                        currentTransaction = viewReferralRequestBatch;
                        TransactionCount = viewReferralRequestBatch.Count;
                        break;

                    default:
                        return false;
                }

                return true;

            }
            catch (Exception ex)
            {
                Error = (int)rtHubError.Internal_FCX_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.SetCurrentTransaction]: " + ex.Message, "GalraNo.RT.Client", "SetCurrentTransaction");
                return false;
            }
        }

        /// <summary>
        /// Maps each request kind to its response kind: Eligibility (1) to 7, New_Referral (2) to
        /// 8, View_Referral (3) to 9 and Claim_Status (4) to 10. Every other input, including a
        /// response kind, gives Unknown, which SetResponse resolves from the transaction's stored
        /// type.
        /// </summary>
        private rtTransactionType GetResponseTransactionType(rtTransactionType TransactionType, ref int Error)
        {
            try
            {

                switch (TransactionType)
                {
                    case rtTransactionType.Claim_Status:
                        return rtTransactionType.Claim_Status_Response;
                    case rtTransactionType.Eligibility:
                        return rtTransactionType.Eligibility_Response;
                    case rtTransactionType.New_Referral:
                        return rtTransactionType.New_Referral_Response;
                    case rtTransactionType.View_Referral:
                        return rtTransactionType.View_Referral_Response;
                    default:
                        return rtTransactionType.Unknown;
                }

            }
            catch (Exception ex)
            {
                Error = (int)rtHubError.Internal_FCX_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.GetResponseTransactionType]: " + ex.Message, "GalraNo.RT.Client", "GetResponseTransactionType");
                return rtTransactionType.Unknown;
            }
        }

        /// <summary>
        /// Copies the received globalTransaction into this instance: first the batch ids, then the
        /// response batch for the kind found under clearinghouse id "0". From that batch it takes
        /// the envelope segments and X12 text, and adds one wrapper per contained response with its
        /// payer id. Kinds without a case, such as request kinds, load nothing and still return
        /// true. Any exception, including a missing clearinghouse or batch, sets Error to
        /// Internal_FCX_Error and returns false.
        /// </summary>
        private bool SetResponse(rtTransactionType TransactionType, ref int Error)
        {

            try
            {

                TransactionsObject.Clearinghouse responseBatches = new TransactionsObject.Clearinghouse();
                TransactionsObject.EligibilityResponseBatch respBatch;
                EligibilityResponse resp;

                TransactionsObject.ClaimStatusResponseBatch CShRHBatch;
                ClaimStatusResponse CShRH;

                TransactionsObject.NewReferralResponseBatch NRHBatch;
                NewReferralResponse NRH;

                TransactionsObject.ViewReferralResponseBatch VRHBatch;
                ViewReferralResponse VRH;


                // For batch transactions both ids start as BatchID; the cases below then overwrite
                // transactionGUID, and only the eligibility case sets it back to BatchID.
                if (globalTransaction.Batch)
                {
                    transactionGUID = globalTransaction.BatchID;
                    batchId = globalTransaction.BatchID;
                }

                // Unknown is resolved by a numeric cast of the transaction's own type, so a stored
                // Eligibility_Response (7) selects the eligibility case.
                if (TransactionType == rtTransactionType.Unknown)
                {
                    TransactionType = (rtTransactionType)globalTransaction.TransactionType;
                }

                switch (TransactionType)
                {
                    case rtTransactionType.Eligibility_Response:
                        // This first read is overwritten two lines later, yet it still runs, so a
                        // missing first clearinghouse or batch throws and ends in the catch.
                        transactionGUID = globalTransaction.Clearinghouses.Item(1).EligibilityResponseBatches.Item(1).TransactionGUID;
                        // The batch used from here on comes from the clearinghouse with id "0",
                        // which need not be the one read on the line above.
                        respBatch = globalTransaction.Clearinghouses.FindById("0").EligibilityResponseBatches[0];
                        transactionGUID = respBatch.TransactionGUID;
                        x12 = respBatch.X12;
                        // Only the eligibility case marks its response batch as a batch and
                        // restores transactionGUID to BatchID; the other cases leave
                        // transactionGUID as the response batch's GUID.
                        if (globalTransaction.Batch)
                        {
                            eligibilityResponseBatch.Batch = true;
                            transactionGUID = globalTransaction.BatchID;
                        }
                        eligibilityResponseBatch.BatchId = respBatch.BatchId;
                        eligibilityResponseBatch.ISA = respBatch.ISA;
                        eligibilityResponseBatch.IEA = respBatch.IEA;
                        eligibilityResponseBatch.GS = respBatch.GS;
                        eligibilityResponseBatch.GE = respBatch.GE;
                        // Only the eligibility case copies InterchangeAcknowledgment.
                        eligibilityResponseBatch.InterchangeAcknowledgment = respBatch.InterchangeAcknowledgment;
                        // Each received response is wrapped in a new client EligibilityResponse
                        // whose Transaction is replaced by the received object. Add may set Error,
                        // but the loop goes on and the method still returns true.
                        foreach (TransactionsObject.EligibilityResponse eliResp in respBatch)
                        {
                            resp = new EligibilityResponse();
                            resp.Transaction = eliResp;
                            eligibilityResponseBatch.Add(resp, eliResp.NgPayerId, ref Error);
                        }
                        break;

                    case rtTransactionType.Claim_Status_Response:
                        // As in the eligibility case, this first GUID read only has to succeed;
                        // the value kept is the found batch's.
                        transactionGUID = globalTransaction.Clearinghouses.Item(1).ClaimStatusResponseBatches.Item(1).TransactionGUID;
                        CShRHBatch = globalTransaction.Clearinghouses.FindById("0").ClaimStatusResponseBatches.Item(1);
                        transactionGUID = CShRHBatch.TransactionGUID;
                        x12 = CShRHBatch.X12;

                        // BatchId and the envelope segments overwrite earlier values on the same
                        // response batch; no Batch flag is set in this case.
                        claimStatusResponseBatch.BatchId = CShRHBatch.BatchId;
                        claimStatusResponseBatch.ISA = CShRHBatch.ISA;
                        claimStatusResponseBatch.IEA = CShRHBatch.IEA;
                        claimStatusResponseBatch.GS = CShRHBatch.GS;
                        claimStatusResponseBatch.GE = CShRHBatch.GE;
                        foreach (TransactionsObject.ClaimStatusResponse CShRespNR in CShRHBatch)
                        {
                            CShRH = new ClaimStatusResponse();
                            CShRH.Transaction = CShRespNR;
                            claimStatusResponseBatch.Add(CShRH, CShRespNR.NgPayerId, ref Error);
                        }
                        break;

                    case rtTransactionType.New_Referral_Response:
                        transactionGUID = globalTransaction.Clearinghouses.Item(1).NewReferralResponseBatches.Item(1).TransactionGUID;
                        NRHBatch = globalTransaction.Clearinghouses.FindById("0").NewReferralResponseBatches.Item(1);
                        transactionGUID = NRHBatch.TransactionGUID;
                        x12 = NRHBatch.X12;

                        newReferralResponseBatch.BatchId = NRHBatch.BatchId;
                        newReferralResponseBatch.ISA = NRHBatch.ISA;
                        newReferralResponseBatch.IEA = NRHBatch.IEA;
                        newReferralResponseBatch.GS = NRHBatch.GS;
                        newReferralResponseBatch.GE = NRHBatch.GE;
                        foreach (TransactionsObject.NewReferralResponse NRHResp in NRHBatch)
                        {
                            NRH = new NewReferralResponse();
                            NRH.Transaction = NRHResp;
                            newReferralResponseBatch.Add(NRH, NRHResp.NgPayerId, ref Error);
                        }
                        break;

                    case rtTransactionType.View_Referral_Response:
                        transactionGUID = globalTransaction.Clearinghouses.Item(1).ViewReferralResponseBatches.Item(1).TransactionGUID;
                        VRHBatch = globalTransaction.Clearinghouses.FindById("0").ViewReferralResponseBatches.Item(1);
                        transactionGUID = VRHBatch.TransactionGUID;
                        x12 = VRHBatch.X12;

                        viewReferralResponseBatch.BatchId = VRHBatch.BatchId;
                        viewReferralResponseBatch.ISA = VRHBatch.ISA;
                        viewReferralResponseBatch.IEA = VRHBatch.IEA;
                        viewReferralResponseBatch.GS = VRHBatch.GS;
                        viewReferralResponseBatch.GE = VRHBatch.GE;
                        foreach (TransactionsObject.ViewReferralResponse VRHResp in VRHBatch)
                        {
                            VRH = new ViewReferralResponse();
                            VRH.Transaction = VRHResp;
                            viewReferralResponseBatch.Add(VRH, VRHResp.NgPayerId, ref Error);
                        }
                        break;

                }

                return true;

            }
            catch (Exception ex)
            {
                Error = (int)rtHubError.Internal_FCX_Error;
                RTSError.Log("[Error in GalraNo.RT.Client.Transaction.SetResponse]: " + ex.Message, "GalraNo.RT.Client.Transaction.SetResponse", "SetResponse");
                return false;
            }

        }

        #endregion


    }

    /// <summary>
    /// Client wrapper holding a fresh view-referral request object; the Transaction property is
    /// read-only, so callers fill the object it returns rather than replace it.
    /// </summary>
    [Serializable()]
    public class ViewReferralRequest : TransBase
    {

        private TransactionsObject.ViewReferralRequest myType;

        public ViewReferralRequest()
        {
            myType = new TransactionsObject.ViewReferralRequest();
        }

        public TransactionsObject.ViewReferralRequest Transaction
        {
            get
            {
                return myType;
            }
        }

    }

    /// <summary>
    /// Client wrapper for a view-referral response; SetResponse replaces the constructor's empty
    /// object through the setter with the received one.
    /// </summary>
    [Serializable()]
    public class ViewReferralResponse : TransBase
    {

        private TransactionsObject.ViewReferralResponse myType;

        public ViewReferralResponse()
        {
            myType = new TransactionsObject.ViewReferralResponse();
        }

        public TransactionsObject.ViewReferralResponse Transaction
        {
            get
            {
                return myType;
            }
            set
            {
                myType = value;
            }
        }

    }
}

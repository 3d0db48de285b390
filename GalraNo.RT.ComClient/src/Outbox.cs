/*
 * Outbox is a COM-visible client that sends transactions, maintenance data and report requests to
 * a remote RT server through a web-service proxy. It turns the server's string replies back into
 * objects or error codes. The constructor reads connection settings from RTSInfo, fills blank
 * values from class constants, and calls Open, which builds the proxy that every other method
 * reaches through the shared rtsServer field. Objects travel as BinaryFormatter graphs encoded in
 * base64, and a reply is one of three shapes: a base64 graph, a string starting with "Err:", or an
 * empty string. Callers branch on that shape, and every read goes through a ResponseBinder that
 * admits only the graphs of the expected reply types. Older methods mostly report failure through
 * ref error numbers, empty results or the caller's own object, while the methods ending in New
 * mostly throw and log through the static Logger to RTCLog.txt.
 */
using System;
using System.Threading;
using System.Net;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.XPath;
using System.Security.Cryptography;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using GalraNo.RT.TransactionsObject;
using NCTrans = GalraNo.RT.TransactionsObject;
using GalraNo.RT.NPIObject;
using NCNPI = GalraNo.RT.NPIObject;
using GalraNo.Core.Logging;
using GalraNo.RT.ErrorManager;
using GalraNo.RT.MaintenanceObject;
using GalraNo.RT.ComClient.RTServerRef;
using GalraNo.Core;
using GalraNo.Core.Data;
using CustomException = GalraNo.RT.ErrorManager.CustomException;


namespace GalraNo.RT.ComClient
{
	/// <summary>
	/// With ClassInterfaceType.None no class interface is generated, so COM callers reach these
	/// members only through the IComClient interface the class implements.
	/// </summary>
	[System.Serializable, System.Runtime.InteropServices.ComVisible(true),
	System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class Outbox : GalraNo.RT.ComClient.IComClient
	{
		/// <summary>
		/// This URL is handed to the proxy in Open. Changing RTServerURL later has no effect on the
		/// existing rtsServer until Open is called again.
		/// </summary>
		private string rtServerURL;
		private string rtServerUserName;
		private string rtServerPassword;
		/// <summary>
		/// Copied onto rtsServer.Timeout each time Open builds the proxy.
		/// </summary>
		private int rtTimeout;
		private string proxyAddress;
		private string proxyUserName;
		private string proxyPassword;
		private string clientVersion;
        /// <summary>
        /// These are fallbacks the constructor uses when RTSInfo gives a null or empty URL, user
        /// name or password.
        /// </summary>
        private const string DEFAULT_RT_SERVER_URL = ""; //intentionally left blank
		private const string WEB_SERVICE_USER_NAME = ""; //intentionally left blank
		private const string WEB_SERVICE_PASSWORD = "";  //intentionally left blank
		/// <summary>
		/// This is the maximum number of calls each retrying loop makes. Every loop also stops as
		/// soon as a non-empty reply arrives, so three is an upper bound, not a fixed count.
		/// </summary>
		private const int RETRY_LIMIT = 3;
		/// <summary>
		/// Created by Open and replaced on every Open call. All server methods call through
		/// whichever instance is current.
		/// </summary>
		private RTSInbox rtsServer;
		/// <summary>
		/// Many methods set errorLog.LastError and then convert it to the integer they pass back
		/// through a ref parameter, so that value doubles as the caller-visible error code.
		/// </summary>
		private Error errorLog;
		private Trace traceLog;

		/// <summary>
		/// The signature matches rtsServer.SubmitRequest and SubmitRequestNew, so those proxy calls
		/// can be run through BeginInvoke/EndInvoke.
		/// </summary>
		public delegate string AsyncDelegate(string sDatabaseId, string encodedTransaction);
		/// <summary>
		/// The signature matches rtsServer.RetrieveBatchResponse and RetrieveBatchResponseNew for
		/// the same asynchronous invoke pattern.
		/// </summary>
		public delegate string GetBatchAsyncDelegate(string databaseID, string batchID, int retrieveOption);
		
		/// <summary>
		/// The constructor copies the RTSInfo settings into fields, trimming the user name and
		/// password, and applies the fallbacks. It calls Open last, so a failure to build the proxy
		/// surfaces as an exception from the constructor itself.
		/// </summary>
		public Outbox()
		{
           errorLog = new Error();
			traceLog = new Trace();
			RTSInfo rtsInfo = new RTSInfo();
			rtServerURL = rtsInfo.RTSUrl;
			rtServerUserName = rtsInfo.UserName.Trim();
			rtServerPassword = rtsInfo.Password.Trim();
			rtTimeout = rtsInfo.Timeout;
			proxyAddress = rtsInfo.ProxyAddress;
			proxyUserName = rtsInfo.ProxyUserName;
			proxyPassword = rtsInfo.ProxyPassword;
			//Client Version Implementation 11/2006  
			clientVersion = rtsInfo.Version;
			
			// The RTServerURL property reads the same rtServerURL field assigned just above.
			if(String.IsNullOrEmpty(RTServerURL))
			{
				rtServerURL = DEFAULT_RT_SERVER_URL; 
			}
			if(String.IsNullOrEmpty(rtServerUserName))
			{
				rtServerUserName = WEB_SERVICE_USER_NAME;
			}
			if(String.IsNullOrEmpty(rtServerPassword))
			{
				rtServerPassword = WEB_SERVICE_PASSWORD;
			}

			// Open must run after the fallbacks so the proxy is built with the final URL and
			// credentials.
			Open();
		}
	    
		/// <summary>
		/// The setters here and below only store the value. The proxy already in rtsServer keeps
		/// its earlier URL, credentials and proxy settings until Open runs again.
		/// </summary>
		public string RTServerURL
		{
			get{return this.rtServerURL;}
			set{this.rtServerURL=value;}
		}
		
		public string UserName
		{
			get{return this.rtServerUserName;}
			set{this.rtServerUserName=value;}
		}
		
		public string Password
		{
			get{return this.rtServerPassword;}
			set{this.rtServerPassword=value;}
		}
		
		public string ProxyAddress
		{
			get{return proxyAddress;}
			set{proxyAddress=value;}
		}
		
		public string ProxyUserName
		{
			get{return proxyUserName;}
			set{proxyUserName=value;}
		}
		
		public string ProxyPassword
		{
			get{return proxyPassword;}
			set{proxyPassword=value;}
		}
		
		/// <summary>
		/// Open builds a fresh proxy each time it runs. An HTTP proxy is attached only when
		/// proxyAddress is non-empty; the true argument makes WebProxy bypass it for local
		/// addresses. Server credentials and the timeout are always set, and PreAuthenticate lets
		/// later requests carry credentials without waiting for a challenge.
		/// </summary>
		public void Open()
		{
			try
			{	
				rtsServer = new RTSInbox(rtServerURL);
				
				if(!String.IsNullOrEmpty(proxyAddress))
				{
					WebProxy proxy = new WebProxy(proxyAddress, true);
					ICredentials proxyCred = new NetworkCredential(proxyUserName, proxyPassword);
					proxy.Credentials = proxyCred;
					rtsServer.Proxy = proxy;
				}
				ICredentials rtsCred = new NetworkCredential(rtServerUserName, rtServerPassword);
				rtsServer.PreAuthenticate = true;
				rtsServer.Credentials = rtsCred;
				rtsServer.Timeout = rtTimeout;

                traceLog.Log(string.Format("ComClient connection opened.  URL: {0}, Proxy Address: {1}", rtsServer.Url, proxyAddress),Trace.MSGType.Verbose);
			}
			
			catch(Exception err)
			{
				// Any failure is logged and replaced by a plain Exception that carries only the
				// message text. The original exception's type and stack trace are not kept.
				errorLog.LastError = RTError.ServerAccessFailure;
                errorLog.Log("[" + errorLog.Description + " in ComClient.Outbox.OpenConnection]: " + err.Message, "ComClient.Outbox", "Open");
				throw new Exception("[" + errorLog.Description + " in ComClient.Outbox.OpenConnection]: " + err.Message);
			}
		}
		
		/// <summary>
		/// TestConnection returns whatever string SimpleTest gives. A missing proxy is reported as
		/// a CustomException, and any other failure becomes a plain Exception.
		/// </summary>
		public string TestConnection(string databaseID)
		{
			try
			{
				if (rtsServer != null)
				{
				    traceLog.Log("ComClient.TestConnection() called; server=" + rtsServer.Url, Trace.MSGType.Status);
					return rtsServer.SimpleTest();
				}
				else
				{
					errorLog.LastError = RTError.ServerAccessFailure;
					errorLog.Log("[" + errorLog.Description + " in ComClient.Outbox.TestConnection]: The RTS server web reference is not set.", "ComClient.Outbox", "TestConnection");
					throw new CustomException("[" + errorLog.Description + " in ComClient.Outbox.TestConnection]: The RTS server web reference is not set.");
				}
			}
            catch (CustomException err)
            {
                // This lets the not-set error thrown above leave unchanged, instead of being
                // logged again and rewrapped by the general handler below.
                throw err;
            }
			catch(Exception err)
			{
				// Failures from SimpleTest are logged with the proxy URL, SOAP version, inner
				// exception message, source and stack trace. The exception then thrown holds only
				// errorLog.Description plus the location, not err.Message.
				errorLog.LastError = RTError.ServerAccessFailure;
				errorLog.Log("[" + errorLog.Description + " in ComClient.Outbox.TestConnection]: " + err.Message, "ComClient.Outbox", "TestConnection");
				errorLog.Log(string.Format(" -- REFERENCE URL: {0}, SOAP VERSION: {1}", rtsServer.Url, rtsServer.SoapVersion), "ComClient.Outbox", "TestConnection");
				if (err.InnerException != null)
				{
					errorLog.Log(string.Format(" -- INNER EXCEPTION: {0}", err.InnerException.Message), "ComClient.Outbox", "TestConnection");
				}
				errorLog.Log(string.Format(" -- SOURCE: {0}, STACK TRACE: {1}", err.Source, err.StackTrace), "ComClient.Outbox", "TestConnection");
				errorLog.Log(string.Format(" -- REFERENCE URL: {0}, SOAP VERSION: {1}", rtsServer.Url, rtsServer.SoapVersion), "ComClient.Outbox", "TestConnection");
				throw new Exception(errorLog.Description + " in ComClient.Outbox.TestConnection");
			}	
		}
	
		/// <summary>
		/// Asks the server for data rules and returns its base64 reply string unchanged. The string
		/// is decoded only to detect a serialized ErrorObject list. Another attempt is made only
		/// when the server returns an empty string without raising an exception. Any exception,
		/// including the CustomException raised for an error list, is logged, wrapped in a plain
		/// Exception and thrown at once. After three empty replies the method throws and sets
		/// LastError to ServerAccessFailure.
		/// </summary>
		public string RetrieveDataRulesNew(string sDatabaseId, int transactionType, string sPayerIdentificationCode, bool batch)
		{
			IFormatter formatter = new BinaryFormatter();
			// The binder admits only the List<ErrorObject> graph, because an error list is the
			// only object this method ever deserializes.
			formatter.Binder = new ResponseBinder(typeof(List<ErrorObject>));
			LogWriter logger = new XLogWriter("rtc_log", traceLog.AppPath + "\\RTCLog.txt", true);
			Logger.StartLogging(logger);
			
			Logger.Trace("RetrieveDataRulesWithX12VersionNew called; DatabaseId = " + sDatabaseId + ", transaction Type = " + Convert.ToString(transactionType) + ", PayerID = " + sPayerIdentificationCode + ", batch = " + batch);
			
			int retryCount = 0;
			string strRetVal=string.Empty;
			
			while (string.IsNullOrEmpty(strRetVal) && retryCount < RETRY_LIMIT)
			{
			    try
			    {
			        retryCount++;
					// A reply that starts with "Err:" is not valid base64 because ':' is not a
					// base64 character. FromBase64String then throws a FormatException, which the
					// catch below rewraps and throws.
					strRetVal = rtsServer.RetrieveDataRulesWithX12VersionNew(sDatabaseId, transactionType, sPayerIdentificationCode, batch);
					byte[] decodedStringBytes = new byte[strRetVal.Length];
					decodedStringBytes = Convert.FromBase64String(strRetVal);
					
					MemoryStream strm = new MemoryStream(decodedStringBytes);

					//determine if the return type is an Error object or a Transaction object
					string strRetType = CheckReturnType(strm);
					// CheckReturnType leaves the stream wherever its last Deserialize stopped, so
					// the stream must be rewound before it is read again.
					strm.Seek(0, SeekOrigin.Begin);
		
					// A Transaction or Undefined result is not read further. The loop then ends,
					// because strRetVal is non-empty, and the raw string is returned.
					if (strRetType == "ErrorObject")
					{
						//deserialize object
						IEnumerable<ErrorObject> err = (IEnumerable<ErrorObject>)formatter.Deserialize(strm);
						Logger.Error(string.Format("ComClient.Outbox.RetrieveDataRulesNew:[An error message was returned from the server after submitting a transaction - Retrycount: {1}]: Message={0}", strRetVal, retryCount));
						//cycle thru all errors and log to file.
						foreach (ErrorObject errObject in err)
						{
							Logger.Error(string.Format("ComClient.Outbox.RetrieveDataRulesNew: Error description: {0}, Error number: {1})", errObject.ErrorDescription, errObject.ErrorNumber));
						}
						// The message carries the description of the last ErrorObject in the list.
						// The catch below turns this into a plain Exception.
						throw new CustomException(string.Format("[An error message was returned from the server in ComClient.Outbox.RetrieveDataRulesNew]: Message={0}", err.Last<ErrorObject>().ErrorDescription));
					}
				}	    
			    catch (Exception err)
			    {
	                //log error
			        Logger.Error("[Error in ComClient.Outbox.RetrieveDataRulesNew]: " + err.Message);
			        // Every failure in the attempt, whatever its type, leaves the method as a
			        // plain Exception with a prefixed message.
			        throw new Exception("[Error in ComClient.Outbox.RetrieveDataRulesNew]: " + err.Message);
			    }
				finally
				{
					Logger.StopLogging();
					logger.Dispose();
		        }
			}
			
			// This is reached only when all three attempts returned an empty string without
			// throwing.
			if (String.IsNullOrEmpty(strRetVal))
			{
			    errorLog.LastError = RTError.ServerAccessFailure;
			    throw new Exception("[Error in ComClient.Outbox.RetrieveDataRulesNew]: Unable to connect to the Realtime Transaction Server");
			}

			return strRetVal;
		}

		/// <summary>
		/// The older variant retries on exceptions as well as on empty replies, logging each
		/// failure. After three attempts without a non-empty reply it returns "Err:" followed by
		/// the integer value of ServerAccessFailure instead of throwing, so callers test the result
		/// for that prefix.
		/// </summary>
		public string RetrieveDataRules(string sDatabaseId, int transactionType, string sPayerIdentificationCode, bool batch)
		{
			traceLog.Log("RetrieveDataRulesWithX12Version called; DatabaseId = " + sDatabaseId + ", transaction Type = " + Convert.ToString(transactionType) + ", PayerID = " + sPayerIdentificationCode + ", batch = " + batch, Trace.MSGType.Verbose);
			
			int retryCount = 0;
			string strRetVal=string.Empty;
			
			while (string.IsNullOrEmpty(strRetVal) && retryCount < RETRY_LIMIT)
			{
			    try
			    {
			        retryCount++;
					strRetVal = rtsServer.RetrieveDataRulesWithX12Version(sDatabaseId, transactionType, sPayerIdentificationCode, batch);
			    }	    
			    catch (Exception err)
			    {
			        errorLog.Log("[Error in ComClient.Outbox.RetrieveDataRules]: " + err.Message, "Outbox", "RetrieveDataRules");
			    }
			}
			
			if (String.IsNullOrEmpty(strRetVal))
			{
				errorLog.LastError = RTError.ServerAccessFailure;
				// The failure is encoded the same way the server encodes its own errors: "Err:"
				// followed by the numeric code.
				strRetVal="Err:" + Convert.ToInt32(errorLog.LastError).ToString();
			}

			return strRetVal;
		}

		/// <summary>
		/// Fills both ref outputs from GetPayerId and GetClearinghouseId, passing them the same
		/// carrier code, and returns true in every case.
		/// </summary>
		public bool GetPayerClearinghouseInfo(string sDatabaseId, string sCarrierCodeToTranslate, bool bBatch,
		                                             ref string sTranslatedCarrierCode, ref string sClearinghouseID)
		{
			sTranslatedCarrierCode = GetPayerId(sDatabaseId, sCarrierCodeToTranslate, bBatch);
			sClearinghouseID = GetClearinghouseId(sDatabaseId, sCarrierCodeToTranslate, bBatch);
			return true;
		}

		public string GetPayerId(string sDatabaseId, string sPayerIdentificationCode, bool bBatch)
		{
			return "WebMethod not implemented.";
		}
		
		public string GetClearinghouseId(string sDatabaseId, string sPayerIdentificationCode, bool bBatch)
		{	
			return "WebMethod not implemented.";
		}
		
		/// <summary>
		/// Makes a single call with no retry. A failure sets LastError to ServerAccessFailure, is
		/// logged, and is rethrown as a plain Exception carrying the message.
		/// </summary>
		public string GetClearinghouseList(string databaseID)
		{
			try
			{
				return rtsServer.GetListOfClearinghouses(databaseID);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerAccessFailure;
				errorLog.Log("[Error in Outbox.GetClearinghouseList]: " + err.Message, "Outbox", "GetClearinghouseList");
				throw new Exception("[Error in Outbox.GetClearinghouseList]: " + err.Message);
			}
		}
		
		/// <summary>
		/// Makes the same server call, GetListOfClearinghouses(databaseID), as the one-argument
		/// overload above.
		/// </summary>
		public string GetClearinghouseList(string databaseID, bool thisDBOnly)
		{
			try
			{
				return rtsServer.GetListOfClearinghouses(databaseID);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerAccessFailure;
				errorLog.Log("[Error in Outbox.GetClearinghouseList]: " + err.Message, "Outbox", "GetClearinghouseList");
				throw new Exception("[Error in Outbox.GetClearinghouseList]: " + err.Message);
			}
		}
		
		/// <summary>
		/// Returns the id the server assigns to the new database and logs it with the description.
		/// A failure is rethrown as a plain Exception after LastError is set.
		/// </summary>
		public string CreateDatabase(string databaseDescription)
		{
			string newDatabaseId=string.Empty;
			try
			{
				newDatabaseId = rtsServer.CreateNewDatabase(databaseDescription);
				traceLog.Log(string.Format("New Client Account Created.  New Id={0}, Description={1}", newDatabaseId, databaseDescription), Trace.MSGType.Verbose);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerAccessFailure;
				errorLog.Log("[Error in Outbox.CreateDatabase]: " + err.Message, "Outbox", "CreateDatabase");
				throw new Exception("[Error in Outbox.CreateDatabase]: " + err.Message);
			}
			return newDatabaseId;
		}
		
		/// <summary>
		/// Returns the server's list of databases as a string. There is no retry, and a failure is
		/// rethrown after logging.
		/// </summary>
		public string GetDatabaseInfo()
		{
			string resultsXML=string.Empty;
			try
			{
				resultsXML = rtsServer.GetListOfDatabases();
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerAccessFailure;
				errorLog.Log("[Error in Outbox.GetDatabaseInfo]: " + err.Message, "Outbox", "GetDatabaseInfo");
				throw new Exception("[Error in Outbox.GetDatabaseInfo]: " + err.Message);
			}
			return resultsXML;
		}

		/// <summary>
		/// Fetches one database's information in a single call. Failures are logged, LastError is
		/// set, and the error is rethrown.
		/// </summary>
		public string GetDatabaseInfo(string DatabaseId)
		{
			try
			{
			    //no call retry - real-time user interface call
				return rtsServer.GetDatabaseInfo(DatabaseId);
			}
			catch (Exception err)
			{
			    errorLog.Log("[Error in ComClient.Outbox.GetDatabaseInfo]: " + err.Message, "Outbox", "GetDatabaseInfo");
				errorLog.LastError = RTError.ServerAccessFailure;
			    throw new Exception("[Error in ComClient.Outbox.GetDatabaseInfo]: " + err.Message);
			}
		}
		
		/// <summary>
		/// Sends one transaction and returns the server's reply as an object, in three stages:
		/// serialize and base64-encode, send with up to three attempts, then decode. It does not
		/// rethrow. On every failure path it returns the caller's own transaction, perhaps
		/// facade-wrapped, and reports the cause through lError. A successful decode leaves lError
		/// as the caller passed it.
		/// </summary>
		public object SubmitRequest(string sDatabaseId, Transaction transaction, ref string xml, ref int lError)
		{
			Transaction objRetTransaction=null;
			string encodedTxStr=string.Empty;
			string RetVal=string.Empty;

			//serialize the object
			IFormatter formatter = new BinaryFormatter();
			// The binder admits only the Transaction graph, so any other serialized type in a
			// reply fails in the decode stage and is handled by the last catch.
			formatter.Binder = new ResponseBinder(typeof(Transaction));

			try 
			{
				traceLog.Log(string.Format("Submitting Transaction. Type = {0}, Batch = {1}, Billing Accont = {2}, Practice = {3}", transaction.TransactionType, transaction.Batch, transaction.BillingAccountID, transaction.PracticeId), Trace.MSGType.Verbose);
				//Indicate the version of the client, serialize, encode in base64 and send to the server.
				transaction.Version=clientVersion;

                using (MemoryStream serializedObjectStream1 = new MemoryStream())
                {
                    // A facade is turned into a plain Transaction through its XML form. The binary
                    // payload then names Transaction rather than the facade's own runtime type.
                    if (transaction is iFacadeObject)
                    {
                        string strXMLDocument = (transaction as iFacadeObject).SerializeObject();
                        Transaction objTransaction = null;

                        try
                        {
                            objTransaction = (Transaction)SerializationUtility.FromXml(ref strXMLDocument, typeof(Transaction));
                        }
                        catch (Exception ex)
                        {
                            traceLog.Log("Facade Serialization Error", Trace.MSGType.Status);
                            errorLog.Log(ex, string.Empty, string.Empty);
                            objTransaction = null;
                        }
                        // A failed conversion is logged above and then reported here as an
                        // exception, which the outer catch turns into
                        // TransactionSerializationFailure.
                        if (objTransaction == null)
                        {
                            throw new Exception("Unable to serialize Facade object");
                        }
                        formatter.Serialize(serializedObjectStream1, objTransaction);
                    }
                    else
                    {
                        formatter.Serialize(serializedObjectStream1, transaction);
                    }

                    byte[] encodedTxMemStrm = new byte[serializedObjectStream1.Length];
                    encodedTxMemStrm = serializedObjectStream1.GetBuffer();
                    encodedTxStr = Convert.ToBase64String(encodedTxMemStrm, 0, encodedTxMemStrm.Length);
                }
			}
			catch (Exception err)
			{
				// A serialization failure is only recorded. encodedTxStr stays empty, and the send
				// loop below still runs with that empty payload.
				errorLog.LastError = RTError.TransactionSerializationFailure;
				lError = Convert.ToInt32(errorLog.LastError);
				errorLog.Log("[Error serializing object in ComClient.Outbox.SubmitRequest]: " + err.Message, "Outbox", "SubmitRequest");
			}

			//submit transaction and wait for it to return using asynchronous call
			int intRetryCount = 0;
			RetVal = string.Empty;
			// Each pass catches and logs its own exception, so the loop ends on the first
			// non-empty reply or after the third pass.
			while (string.IsNullOrEmpty(RetVal) && intRetryCount < RETRY_LIMIT)
			{
				try
				{
					intRetryCount++;
					
					//http://msdn.microsoft.com/library/default.asp?url=/library/en-us/cpguide/html/cpconasynchronousprogrammingmodel.asp
					AsyncDelegate dlgt = new AsyncDelegate(rtsServer.SubmitRequest);
					// BeginInvoke runs the proxy call on a thread-pool thread. The infinite
					// WaitOne then blocks this thread until that call finishes, so the call is
					// effectively synchronous. EndInvoke returns the reply or rethrows the call's
					// exception into the catch below.
					IAsyncResult ar = dlgt.BeginInvoke(sDatabaseId, encodedTxStr, null, null);
					ar.AsyncWaitHandle.WaitOne(Timeout.Infinite, false);
					RetVal = dlgt.EndInvoke(ar);
				}
				catch (Exception err)
				{
					errorLog.Log(string.Format("[Error submitting request {0} in ComClient.Outbox.SubmitRequest]: {1}", intRetryCount, err.Message), "Outbox", "SubmitRequest");
				}
			}
			
			//decode and deserialize response
			try
			{
				// Three empty replies leave the result as the caller's transaction, with lError
				// set to TxSendEmptyStringFailure.
				if (RetVal=="")
				{
					objRetTransaction=transaction;
					lError = Convert.ToInt32(RTError.TxSendEmptyStringFailure);
					errorLog.Log("[Error processing response in ComClient.Outbox.SubmitRequest]: An empty response was returned from the server.", "Outbox", "SubmitRequest");
				}
				else if (RetVal.StartsWith("Err:"))
				{
					errorLog.Log(string.Format("[An error message was returned from the server after submitting a transaction]: Message={0}", RetVal), "Outbox", "SubmitRequest");
					// objRetTransaction now refers to the caller's object, so the batch id changes
					// below are made on the caller's transaction itself.
					objRetTransaction = transaction;

					// Error replies look like "Err:<number>" or "Err:<number>/<batch id>". For
					// example, "Err:17/B42" gives errPos 6, errNbr Substring(4,2) = "17" and
					// newBatchId "B42". "Err:17" has no slash, so IndexOf gives -1, errNbr is "17"
					// and newBatchId stays empty.
					int errPos = RetVal.IndexOf("/");
					string errNbr=string.Empty;
					string newBatchId=string.Empty;
					if (errPos>0)
					{
						errNbr=RetVal.Substring(4,errPos-4);
						newBatchId=RetVal.Substring(errPos+1);
					}
					else
					{
						errNbr=RetVal.Substring(4);
					}
					// A non-numeric error part makes Convert.ToInt32 throw a FormatException. The
					// last catch then sets lError to TransactionDeserializationFailure and returns
					// the transaction.
					lError = Convert.ToInt32(errNbr);
					
					// For a batch the id goes straight into BatchID. Otherwise a clearinghouse is
					// added if none exists, and the id is stored as TransactionGUID on the first
					// response batch of the list that matches the transaction type. Types not
					// listed in the switch get no entry.
					if(objRetTransaction.Batch)
					{
						objRetTransaction.BatchID = newBatchId;
					}
					else
					{
						if (objRetTransaction.Clearinghouses.Count<=0)
						{
							objRetTransaction.Clearinghouses.Append();
						}
						switch (objRetTransaction.TransactionType)
						{	
							case TransactionType.Eligibility:
								objRetTransaction.Clearinghouses[0].EligibilityResponseBatches.Append();
								// Append adds an entry, but index 0 is written. That is the
								// appended entry only when the list was empty before.
								objRetTransaction.Clearinghouses[0].EligibilityResponseBatches[0].TransactionGUID = newBatchId;
								break;
							case TransactionType.Claim_Status:
								objRetTransaction.Clearinghouses[0].ClaimStatusResponseBatches.Append();
								objRetTransaction.Clearinghouses[0].ClaimStatusResponseBatches[0].TransactionGUID = newBatchId;
								break;
							case TransactionType.New_Referral:
								objRetTransaction.Clearinghouses[0].NewReferralResponseBatches.Append();
								objRetTransaction.Clearinghouses[0].NewReferralResponseBatches[0].TransactionGUID = newBatchId;
								break;
							case TransactionType.View_Referral:
								objRetTransaction.Clearinghouses[0].ViewReferralResponseBatches.Append();
								objRetTransaction.Clearinghouses[0].ViewReferralResponseBatches[0].TransactionGUID = newBatchId;
								break;
						}
					}
				}
				else
				{
					// A non-error reply is decoded from base64 and deserialized as a Transaction.
					// Invalid base64 or a disallowed type throws into the catch below.
					byte[] decodedTxBytes = new byte[RetVal.Length];
					decodedTxBytes = Convert.FromBase64String(RetVal);
					MemoryStream memStrm = new MemoryStream(decodedTxBytes);
					objRetTransaction = (Transaction) formatter.Deserialize(memStrm);
				}
				
				// For a facade caller the result is rebuilt as the caller's runtime type through
				// that type's constructor taking a Transaction. This also happens on the empty and
				// "Err:" paths, where the caller's own object is wrapped. If no such constructor
				// exists, GetConstructor returns null and Invoke throws into the catch below.
				if (transaction is iFacadeObject)
				{
					Type tFacade = transaction.GetType();
					System.Reflection.ConstructorInfo ci = tFacade.GetConstructor(new Type[] { typeof(Transaction) });
					objRetTransaction = (Transaction)ci.Invoke(new object[] { objRetTransaction });
				}
				return objRetTransaction;
			}
			catch (Exception err)
			{
				// Any decode failure sets lError to TransactionDeserializationFailure, logs the
				// raw reply, and returns the caller's transaction without facade wrapping.
				errorLog.LastError = RTError.TransactionDeserializationFailure;
				lError = Convert.ToInt32(errorLog.LastError);
				errorLog.Log("[Error in processing response in ComClient.Outbox.SubmitRequest]: " + err.Message, "Outbox", "SubmitRequest");
				errorLog.Log("RESPONSE='" + RetVal + "'", "Outbox", "SubmitRequest");
				return transaction;
			}
		}
		
		
		/// <summary>
		/// This uses the same wire format and batch-id handling as SubmitRequest, but throws on
		/// every failure instead of returning the caller's object. lError is set before most
		/// throws. Server errors are thrown as CustomException, while other decode failures are
		/// rethrown as the original exception. The static Logger is started here and stopped in the
		/// finally at the end.
		/// </summary>
		public object SubmitRequestNew(string sDatabaseId, Transaction transaction, ref string xml, ref int lError)
		{
			Transaction objRetTransaction=null;
			string encodedTxStr=string.Empty;
			string RetVal=string.Empty;

			//serialize the object
			IFormatter formatter = new BinaryFormatter();
			// The binder admits both the Transaction and List<ErrorObject> graphs, because a
			// non-error reply may be either one.
			formatter.Binder = new ResponseBinder(typeof(Transaction), typeof(List<ErrorObject>));
			LogWriter logger = new XLogWriter("rtc_log", traceLog.AppPath + "\\RTCLog.txt", true);
			Logger.StartLogging(logger);
			
			try 
			{
				Logger.Trace(string.Format("Submitting Transaction. Type = {0}, Batch = {1}, Billing Accont = {2}, Practice = {3}", transaction.TransactionType, transaction.Batch, transaction.BillingAccountID, transaction.PracticeId));
				//Indicate the version of the client, serialize, encode in base64 and send to the server.
				transaction.Version=clientVersion;

                using (MemoryStream serializedObjectStream1 = new MemoryStream())
                {
                    if (transaction is iFacadeObject)
                    {
                        string strXMLDocument = (transaction as iFacadeObject).SerializeObject();
                        Transaction objTransaction = null;

                        try
                        {
                            objTransaction = (Transaction)SerializationUtility.FromXml(ref strXMLDocument, typeof(Transaction));
                        }
                        catch (Exception ex)
                        {
                            Logger.Error("Facade Serialization Error");
                            errorLog.Log(ex, string.Empty, string.Empty);
                            objTransaction = null;
                        }
                        if (objTransaction == null)
                        {
                            // This CustomException is caught by the catch below, which rethrows it
                            // as a new CustomException with a serialization-error prefix.
                            throw new CustomException("Unable to serialize Facade object");
                        }
                        formatter.Serialize(serializedObjectStream1, objTransaction);
                    }
                    else
                    {
                        formatter.Serialize(serializedObjectStream1, transaction);
                    }

                    byte[] encodedTxMemStrm = new byte[serializedObjectStream1.Length];
                    encodedTxMemStrm = serializedObjectStream1.GetBuffer();
                    encodedTxStr = Convert.ToBase64String(encodedTxMemStrm, 0, encodedTxMemStrm.Length);
                }
			}
			catch (Exception err)
			{
				// Unlike SubmitRequest, a serialization failure ends the method here and nothing
				// is sent.
				errorLog.LastError = RTError.TransactionSerializationFailure;
				lError = Convert.ToInt32(errorLog.LastError);
				Logger.Error("[Error serializing object in ComClient.Outbox.SubmitRequestNew]: " + err.Message);
				throw new CustomException("[Error serializing object in ComClient.Outbox.SubmitRequestNew]: " + err.Message);
			}

			//submit transaction and wait for it to return using asynchronous call
			int intRetryCount = 0;
			RetVal = string.Empty;
			// The catch in this loop throws, so the first exception from the proxy ends the
			// method. Only an empty reply with no exception leads to another attempt.
			while (string.IsNullOrEmpty(RetVal) && intRetryCount < RETRY_LIMIT)
			{
				try
				{
					intRetryCount++;
					
					//http://msdn.microsoft.com/library/default.asp?url=/library/en-us/cpguide/html/cpconasynchronousprogrammingmodel.asp
					AsyncDelegate dlgt = new AsyncDelegate(rtsServer.SubmitRequestNew);
					IAsyncResult ar = dlgt.BeginInvoke(sDatabaseId, encodedTxStr, null, null);
					ar.AsyncWaitHandle.WaitOne(Timeout.Infinite, false);
					RetVal = dlgt.EndInvoke(ar);
				}
				catch (Exception err)
				{
					Logger.Error(string.Format("[Error submitting request {0} in ComClient.Outbox.SubmitRequestNew]: {1}", intRetryCount, err.Message));
					throw new CustomException(string.Format("[Error submitting request {0} in ComClient.Outbox.SubmitRequestNew]: {1}", intRetryCount, err.Message));
				}
			}
			
			//decode and deserialize response
			try
			{
				// Three empty replies produce TxSendEmptyStringFailure in lError and a
				// CustomException.
				if (RetVal=="")
				{
					objRetTransaction=transaction;
					lError = Convert.ToInt32(RTError.TxSendEmptyStringFailure);
					Logger.Error("[Error processing response in ComClient.Outbox.SubmitRequestNew]: An empty response was returned from the server.");
					throw new CustomException("[Error processing response in ComClient.Outbox.SubmitRequestNew]: An empty response was returned from the server.");
				}
				else if (RetVal.StartsWith("Err:"))
				{
					Logger.Error(string.Format("[An error message was returned from the server after submitting a transaction in ComClient.Outbox.SubmitRequestNew]: Message={0}", RetVal));
					// As in SubmitRequest, the caller's object is updated in place. Because a
					// CustomException is thrown afterwards, the caller sees the new batch id only
					// through its own transaction and lError.
					objRetTransaction = transaction;

					int errPos = RetVal.IndexOf("/");
					string errNbr=string.Empty;
					string newBatchId=string.Empty;
					if (errPos>0)
					{
						errNbr=RetVal.Substring(4,errPos-4);
						newBatchId=RetVal.Substring(errPos+1);
					}
					else
					{
						errNbr=RetVal.Substring(4);
					}
					// The reply is parsed exactly as in SubmitRequest. For example, "Err:17/B42"
					// gives lError 17 and batch id "B42". A non-numeric number throws a
					// FormatException, which the general catch handles.
					lError = Convert.ToInt32(errNbr);
					
					//add a clearinghouse and batch object with the new batchId assigment
					if(objRetTransaction.Batch)
					{
						objRetTransaction.BatchID = newBatchId;
					}
					else
					{
						if (objRetTransaction.Clearinghouses.Count<=0)
						{
							objRetTransaction.Clearinghouses.Append();
						}
						switch (objRetTransaction.TransactionType)
						{	
							case TransactionType.Eligibility:
								objRetTransaction.Clearinghouses[0].EligibilityResponseBatches.Append();
								objRetTransaction.Clearinghouses[0].EligibilityResponseBatches[0].TransactionGUID = newBatchId;
								break;

							case TransactionType.Claim_Status:
								objRetTransaction.Clearinghouses[0].ClaimStatusResponseBatches.Append();
								objRetTransaction.Clearinghouses[0].ClaimStatusResponseBatches[0].TransactionGUID = newBatchId;
								break;

							case TransactionType.New_Referral:
								objRetTransaction.Clearinghouses[0].NewReferralResponseBatches.Append();
								objRetTransaction.Clearinghouses[0].NewReferralResponseBatches[0].TransactionGUID = newBatchId;
								break;

							case TransactionType.View_Referral:
								objRetTransaction.Clearinghouses[0].ViewReferralResponseBatches.Append();
								objRetTransaction.Clearinghouses[0].ViewReferralResponseBatches[0].TransactionGUID = newBatchId;
								break;
						}
					}
					throw new CustomException(string.Format("[An error message was returned from the server after submitting a transaction in ComClient.Outbox.SubmitRequestNew]: Message={0}", RetVal));
				}
				else
				{
					byte[] decodedTxBytes = new byte[RetVal.Length];
					decodedTxBytes = Convert.FromBase64String(RetVal);
					MemoryStream memStrm = new MemoryStream(decodedTxBytes);

					//determine if the return type is an Error object or a Transaction object
					string strRetType = CheckReturnType(memStrm);
					// The stream is rewound because CheckReturnType's deserialize attempts moved
					// its position.
					memStrm.Seek(0, SeekOrigin.Begin);
				
					// When CheckReturnType yields "Undefined", neither branch runs and
					// objRetTransaction stays null. The method then returns null, or for a facade
					// passes null to the facade's constructor.
					if (strRetType == "Transaction")
					{
						objRetTransaction = (Transaction) formatter.Deserialize(memStrm);
					}
					else if (strRetType == "ErrorObject")
					{
						//deserialize object
						IEnumerable<ErrorObject> err = (IEnumerable<ErrorObject>)formatter.Deserialize(memStrm);
						Logger.Error(string.Format("[An error message was returned from the server after submitting a transaction in ComClient.Outbox.SubmitRequestNew]: Message={0}", RetVal));
						objRetTransaction = transaction;
						//cycle thru all errors and log to file.
						foreach (ErrorObject errObject in err)
						{
							Logger.Error(string.Format("Error description: {0}, Error number: {1})", errObject.ErrorDescription, errObject.ErrorNumber));
						}
						// lError comes from the number of the last ErrorObject. The thrown message
						// uses that same entry's description.
						lError = err.Last<ErrorObject>().ErrorNumber;
						throw new CustomException(string.Format("[An error message was returned from the server after submitting a transaction in ComClient.Outbox.SubmitRequestNew]: Message={0}", err.Last<ErrorObject>().ErrorDescription));
					}
				}
				// Facade wrapping is the same as in SubmitRequest, but only the successful
				// Transaction path reaches it, since every error path above throws.
				if (transaction is iFacadeObject)
				{
					Type tFacade = transaction.GetType();
					System.Reflection.ConstructorInfo ci = tFacade.GetConstructor(new Type[] { typeof(Transaction) });
					objRetTransaction = (Transaction)ci.Invoke(new object[] { objRetTransaction });
				}
				return objRetTransaction;
			}
			catch (CustomException cex)
			{
				// Every CustomException from the stages above lands here, whatever its cause, and
				// LastError is set to TransactionDeserializationFailure. lError keeps the value
				// set where the exception was raised.
				errorLog.LastError = RTError.TransactionDeserializationFailure;
				Logger.Error("[Error in processing response in ComClient.Outbox.SubmitRequestNew]: " + cex.Message);
				Logger.Error("RESPONSE from ComClient.Outbox.SubmitRequestNew='" + RetVal + "'");
				throw cex;
			}
			catch (Exception err)
			{
				// Other failures, such as invalid base64, overwrite lError with
				// TransactionDeserializationFailure. They are logged with the raw reply and
				// rethrown as the same exception object.
				errorLog.LastError = RTError.TransactionDeserializationFailure;
				lError = Convert.ToInt32(errorLog.LastError);
				Logger.Error("[Error in processing response in ComClient.Outbox.SubmitRequestNew]: " + err.Message);
				Logger.Error("RESPONSE from ComClient.Outbox.SubmitRequestNew='" + RetVal + "'");
				throw err;
			}
			finally
			{
				// Stops the static Logger started at the top of the method and disposes its
				// writer.
				Logger.StopLogging();
				logger.Dispose();
			}
		}
				
		/// <summary>
		/// Fetches the Maintenance object for a database, retrying only on empty replies. A proxy
		/// exception throws at once as a CustomException. Every failure path throws; lError is set
		/// to 42 for an empty reply, to the server's number for an "Err:" reply, and to 8 for other
		/// failures.
		/// </summary>
		public Maintenance LoadMaintenanceInfo(string sDatabaseId, ref int lError)
		{	
			Maintenance objMaintenance=null;
			string resultsString=string.Empty;
			LogWriter logger = new XLogWriter("rtc_log", traceLog.AppPath + "\\RTCLog.txt", true);
			Logger.StartLogging(logger);
			
			try
			{
				Logger.Trace(string.Format("Requesting maintenance object for client {0}", sDatabaseId));
				int intRetryCount = 0;
				resultsString = string.Empty;
				
				// The catch inside this loop throws, so the first proxy exception stops the loop.
				// Only empty replies cause another attempt.
				while (string.IsNullOrEmpty(resultsString) && intRetryCount < RETRY_LIMIT)
				{
				    try
				    {
				        intRetryCount++;					
				        resultsString = rtsServer.LoadMaintenanceInfo(sDatabaseId);
				    }			    
					catch (Exception err)
					{
						Logger.Error("[Error requesting object in Outbox - LoadMaintenanceInfo]: " + err.Message);
						throw new CustomException("[Error requesting object in Outbox LoadMaintenanceInfo]: " + err.Message);
					}
				}
				
				if (String.IsNullOrEmpty(resultsString))
				{
					// 42 is the code returned for three empty replies. LastError is set to
					// TxStatusCheckError alongside it.
					lError = 42;
					errorLog.LastError = RTError.TxStatusCheckError;
					Logger.Error("[Error in Outbox - LoadMaintenanceInfo]: An empty response was returned from the RTS server.");
					throw new CustomException("[Error in Outbox LoadMaintenanceInfo]: An empty response was returned from the RTS server.");
				}
				
				//check if an error string was returned
				if (resultsString.StartsWith("Err:"))
				{
					// Everything after the "Err:" prefix is taken as the number, so "Err:12" gives
					// lError 12. A non-numeric suffix makes Convert.ToInt32 throw, and the general
					// catch then sets lError to 8.
					string errNbr = resultsString.Substring(4);
					lError = Convert.ToInt32(errNbr);
					Logger.Error(string.Format("[ComClient:Outbox - An error message was returned from the server after requesting the maintenance object]: Message={0}", resultsString));
					throw new CustomException(string.Format("[An error message was returned from the server after requesting the maintenance object]: Message={0} in {1} - {2}", resultsString, "ComClient", "LoadMaintenanceInfo"));
				}
				
				byte[] decodedTxBytes = new byte[resultsString.Length];
				decodedTxBytes = Convert.FromBase64String(resultsString);

				//decode the substring in the response
				IFormatter formatter1 = new BinaryFormatter();
				// The binder admits only the Maintenance graph, so a reply that holds any other
				// type fails here and reaches the general catch.
				formatter1.Binder = new ResponseBinder(typeof(Maintenance));
				MemoryStream memStrm1 = new MemoryStream(decodedTxBytes);
				objMaintenance = (Maintenance) formatter1.Deserialize(memStrm1);
				
				Logger.Trace(String.Format("ComClient:Outbox - Maintenance Object Returned.  Billing Account Qty = {0}, Master Clearinghouse Qty = {1}, Connection Info Qty = {2}", objMaintenance.BillingAccounts.Count, objMaintenance.MasterClearinghouses.Count, objMaintenance.ConnectionInfo.Count));
			}
			catch (CustomException cex)
			{
			    // CustomExceptions pass through untouched, so the lError set above is not
			    // overwritten with 8 by the general catch.
			    throw cex;
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				// 8 is the code for any failure not raised as a CustomException above, such as
				// invalid base64 or a disallowed type.
				lError = 8;
				Logger.Error("[Error in ComClient.Outbox.LoadMaintenanceInfo]: " + err.Message);
				throw new Exception("[Error in ComClient.Outbox.LoadMaintenanceInfo]: " + err.Message);
			}
			finally
			{
				Logger.StopLogging();
				logger.Dispose();
			}
			return objMaintenance;
		}
			
		/// <summary>
		/// Serializes the Maintenance object with a plain BinaryFormatter, base64-encodes it, and
		/// returns the server's boolean answer. Any failure, including a null objMaintenance when
		/// its counts are logged, sets LastError to ServerRequestFailure and is rethrown as a plain
		/// Exception.
		/// </summary>
		public bool UpdateRTMaintenanceInfo(string sDatbaseId, Maintenance objMaintenance)
		{
		    //returns whether the info could be updated or not.
		    //the client should be instructed to contact Technical Support 
		    //        if there is any error when updating

			bool blnRetVal=false;

			try
			{	
				traceLog.Log(string.Format("Updating Maintenance Information.  Billing Account Qty = {0}, Master Clearinghouse Qty = {1}, Connection Info Qty = {2}", 
				objMaintenance.BillingAccounts.Count, objMaintenance.MasterClearinghouses.Count, objMaintenance.ConnectionInfo.Count), Trace.MSGType.Verbose);
				//serialize the object
				IFormatter formatter1 = new BinaryFormatter();
				MemoryStream memStrm1 = new MemoryStream();
				formatter1.Serialize(memStrm1, objMaintenance);
				byte[] encodedMaintMemStrm = new byte[memStrm1.Length];
				encodedMaintMemStrm = memStrm1.GetBuffer();
				string encodedMaintStr = Convert.ToBase64String(encodedMaintMemStrm, 0, encodedMaintMemStrm.Length);

				//send client info to the server and return a response (if any)
				blnRetVal = rtsServer.UpdateRTMaintenanceInfo(sDatbaseId, encodedMaintStr);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.UpdateRTMaintenanceInfo]: " + err.Message, "Outbox", "UpdateRTMaintenanceInfo");
				throw new Exception("[Error in ComClient.Outbox.UpdateRTMaintenanceInfo]: " + err.Message);	
			}

			return blnRetVal;
		}
		
		/// <summary>
		/// Returns the server's answer for the database and payer code. A failure is logged and
		/// rethrown instead of being turned into false.
		/// </summary>
		public bool IsTransactionSupported(string sDatabaseId, string sPayerIdentificationCode)
		{
			bool blnRetVal=false;
			
			try
			{
				//sends client info to the RT server and returns a response
				blnRetVal = rtsServer.IsTransactionSupported(sDatabaseId, sPayerIdentificationCode);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.IsTransactionSupported]: " + err.Message, "Outbox", "IsTransactionSupported");
				throw new Exception("[Error in ComClient.Outbox.IsTransactionSupported]: " + err.Message);	
			}
			
			return blnRetVal;
		} 
		
		/// <summary>
		/// Returns the report string from a single proxy call with no retry. CustomExceptions are
		/// rethrown as they are, and any other failure is wrapped in a plain Exception. Both cases
		/// set LastError first. Logging goes through the static Logger for the duration of the
		/// call.
		/// </summary>
		public string RetrieveDetailReport(string databaseID, string batchID, string transactionGUID, int reportOption)
		{
			string returnMessage=string.Empty;
			IFormatter formatter = new BinaryFormatter();
			LogWriter logger = new XLogWriter("rtc_log", traceLog.AppPath + "\\RTCLog.txt", true);
			Logger.StartLogging(logger);
			
			try
			{	
				//sends client info to the RT server and returns a response
				returnMessage = rtsServer.RetrieveDetailReport(databaseID, batchID, transactionGUID, reportOption);
			}
			catch (CustomException cex)
			{
				// Both handlers set ServerRequestFailure. They differ only in whether the
				// exception is passed on as it is or wrapped with a prefix.
				errorLog.LastError = RTError.ServerRequestFailure;
				Logger.Error("[Error in ComClient.Outbox.RetrieveDetailReport]: " + cex.Message);
				throw cex;
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				Logger.Error("[Error in ComClient.Outbox.RetrieveDetailReport]: " + err.Message);
				throw new Exception("[Error in ComClient.Outbox.RetrieveDetailReport]: " + err.Message);	
			}
			finally
			{
				Logger.StopLogging();
				logger.Dispose();
			}
			return returnMessage;
		}

		/// <summary>
		/// Follows the same pattern as RetrieveDetailReport, except that it logs through a
		/// TextLogWriter to the same RTCLog.txt path. All six report arguments are passed to the
		/// server unchanged.
		/// </summary>
		public string RetrieveReport(string client_id_or_username, Guid client_id, string practice_id, string reportname, string parameters, string parametervalues)
		{
			string returnMessage=string.Empty;
			IFormatter formatter = new BinaryFormatter();
			LogWriter logger = new TextLogWriter("rtc_log", traceLog.AppPath + "\\RTCLog.txt");
			Logger.StartLogging(logger);
			
			try
			{	
				//sends client info to the RT server and returns a response
				returnMessage = rtsServer.RetrieveReport(client_id_or_username, client_id, practice_id, reportname, parameters, parametervalues);
			}
			catch (CustomException cex)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				Logger.Error("[Error in ComClient.Outbox.RetrieveReport]: " + cex.Message);
				throw cex;
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				Logger.Error("[Error in ComClient.Outbox.RetrieveReport]: " + err.Message);
				throw new Exception("[Error in ComClient.Outbox.RetrievReport]: " + err.Message);	
			}
			finally
			{
				Logger.StopLogging();
				logger.Dispose();
			}
			return returnMessage;
		}
		
		/// <summary>
		/// Same single-call pattern as RetrieveReport, calling the server's ExecuteReport with
		/// identical arguments.
		/// </summary>
		public string ExecuteReport(string client_id_or_username, Guid client_id, string practice_id, string reportname, string parameters, string parametervalues)
		{
			string returnMessage=string.Empty;
			IFormatter formatter = new BinaryFormatter();
			LogWriter logger = new TextLogWriter("rtc_log", traceLog.AppPath + "\\RTCLog.txt");
			Logger.StartLogging(logger);
			
			try
			{	
				//sends client info to the RT server and returns a response
				returnMessage = rtsServer.ExecuteReport(client_id_or_username, client_id, practice_id, reportname, parameters, parametervalues);
			}
			catch (CustomException cex)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				Logger.Error("[Error in ComClient.Outbox.ExecuteReport]: " + cex.Message);
				throw cex;
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				Logger.Error("[Error in ComClient.Outbox.ExecuteReport]: " + err.Message);
				throw new Exception("[Error in ComClient.Outbox.ExecuteReport]: " + err.Message);	
			}
			finally
			{
				Logger.StopLogging();
				logger.Dispose();
			}
			return returnMessage;
		}
		
		/// <summary>
		/// Month and year are passed to the server as given, with no range check here. Failures
		/// follow the same two-handler pattern as the report methods above.
		/// </summary>
		public string ExecuteReconciliationReport(Guid client_id, string practice_id, int month_MM, int year_yyyy)
		{
			string returnMessage=string.Empty;
			IFormatter formatter = new BinaryFormatter();
			LogWriter logger = new TextLogWriter("rtc_log", traceLog.AppPath + "\\RTCLog.txt");
			Logger.StartLogging(logger);
			
			try
			{	
				returnMessage = rtsServer.ExecuteReconciliationReport(client_id, practice_id, month_MM, year_yyyy);
			}
			catch (CustomException cex)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				Logger.Error("[Error in ComClient.Outbox.ExecuteReport]: " + cex.Message);
				throw cex;
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				Logger.Error("[Error in ComClient.Outbox.ExecuteReport]: " + err.Message);
				throw new Exception("[Error in ComClient.Outbox.ExecuteReport]: " + err.Message);	
			}
			finally
			{
				Logger.StopLogging();
				logger.Dispose();
			}
			return returnMessage;
		}

		/// <summary>
		/// Fetches the reconciliation report for the given month and year with one call. Errors are
		/// logged and then rethrown or wrapped, as in ExecuteReconciliationReport.
		/// </summary>
		public string RetrieveReconciliationReport(Guid client_id, string practice_id, int month_MM, int year_yyyy)
		{
			string returnMessage=string.Empty;		
			IFormatter formatter = new BinaryFormatter();
			LogWriter logger = new TextLogWriter("rtc_log", traceLog.AppPath + "\\RTCLog.txt");
			Logger.StartLogging(logger);
			try
			{	
				returnMessage = rtsServer.RetrieveReconciliationReport(client_id, practice_id, month_MM, year_yyyy);
			}
			catch (CustomException cex)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				Logger.Error("[Error in ComClient.Outbox.RetrieveReport]: " + cex.Message);
				throw cex;
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				Logger.Error("[Error in ComClient.Outbox.RetrieveReport]: " + err.Message);
				throw new Exception("[Error in ComClient.Outbox.RetrieveReport]: " + err.Message);	
			}
			finally
			{
				Logger.StopLogging();
				logger.Dispose();
			}
			return returnMessage;
		}

		/// <summary>
		/// Fetches a batch's response, retrying up to three times when the call or its decoding
		/// throws. The third failure throws. An empty reply, an "Err:" reply and a decode failure
		/// also throw. On success the decoded Transaction is returned, facade-wrapped when the
		/// caller's transaction is a facade and errorNumber is still zero.
		/// </summary>
		public object RetrieveBatchResponseNew(string databaseID, string batchID, int retrieveOption, Transaction transaction, ref int errorNumber)
		{
			Transaction objRetTransaction=null;
			string encodedTxStr=string.Empty;
			string RetVal=string.Empty;

			//serialize the object
			IFormatter formatter1 = new BinaryFormatter();
			// The binder admits both graphs because the reply is first checked for an ErrorObject
			// list inside the loop.
			formatter1.Binder = new ResponseBinder(typeof(Transaction), typeof(List<ErrorObject>));
			LogWriter logger = new XLogWriter("rtc_log", traceLog.AppPath + "\\RTCLog.txt", true);
			Logger.StartLogging(logger);
			
			int intRetryCount = 0;
			RetVal = string.Empty;
			while (string.IsNullOrEmpty(RetVal) && intRetryCount < RETRY_LIMIT)
			{
				try
				{
					intRetryCount++;
					Logger.Trace(string.Format("--[ComClient.Outbox.RetrieveBatchResponseNew]: Sending batch response request {0} to the server.  BatchID = {1}", intRetryCount, batchID));
					//http://msdn.microsoft.com/library/default.asp?url=/library/en-us/cpguide/html/cpconasynchronousprogrammingmodel.asp
					GetBatchAsyncDelegate dlgt = new GetBatchAsyncDelegate(rtsServer.RetrieveBatchResponseNew);
					IAsyncResult ar = dlgt.BeginInvoke(databaseID, batchID, retrieveOption, null, null);
					ar.AsyncWaitHandle.WaitOne(Timeout.Infinite, false);
					RetVal = dlgt.EndInvoke(ar);
					
					// An "Err:" reply is not valid base64, so FromBase64String throws here. The
					// catch logs it, and because RetVal is already non-empty the loop ends and the
					// "Err:" branch below handles the reply. On the third attempt, though, the
					// catch throws instead.
					byte[] decodedStringBytes = new byte[RetVal.Length];
					decodedStringBytes = Convert.FromBase64String(RetVal);
					
					MemoryStream strm = new MemoryStream(decodedStringBytes);

					//determine if the return type is an Error object or a Transaction object
					string strRetType = CheckReturnType(strm);
					// The stream is rewound after CheckReturnType so it can be deserialized again
					// from the start.
					strm.Seek(0, SeekOrigin.Begin);

					// This CustomException is caught by the loop's own catch, since every thrown
					// type derives from Exception, and the loop ends. The error list is then
					// deserialized again below as a Transaction, the cast fails, and the method
					// throws as a TransactionDeserializationFailure.
					if (strRetType == "ErrorObject")
					{
						//deserialize object
						IEnumerable<ErrorObject> err = (IEnumerable<ErrorObject>)formatter1.Deserialize(strm);
						Logger.Error(string.Format("Outbox:RetrieveBatchResponseNew:[An error message was returned from the server after submitting a transaction]: Message={0}", objRetTransaction));
						//cycle thru all errors and log to file.
						foreach (ErrorObject errObject in err)
						{
							Logger.Error(string.Format("Outbox:RetrieveBatchResponseNew: Error description: {0}, Error number: {1})", errObject.ErrorDescription, errObject.ErrorNumber));
						}
						throw new CustomException(string.Format("[An error message was returned from the server after submitting a transaction]: Message={0}", err.Last<ErrorObject>().ErrorDescription));
					}
				}
				catch (Exception err)
				{
					Logger.Error(string.Format("[Error retrieving response {0} in ComClient.Outbox.RetrieveBatchResponseNew]: {1}", intRetryCount, err.Message));
					// Earlier failures are only logged, and RetVal keeps whatever the last call
					// returned. The third failure records TxStatusCheckError in errorNumber and
					// throws.
					if (intRetryCount >=RETRY_LIMIT)
					{
						errorLog.LastError = RTError.TxStatusCheckError;
						errorNumber = Convert.ToInt32(errorLog.LastError);
						throw new Exception(string.Format("[Error retrieving response {0} in ComClient.Outbox.RetrieveBatchResponseNew]: {1}", intRetryCount, err.Message));
					}
					//result remains ""
				}
			}
			
			//decode and deserialize response
			try
			{
				Logger.Trace("--[ComClient.Outbox.RetrieveBatchResponseNew]: Response Received.  Response Length = " + Convert.ToString(RetVal.Length));
				// This branch is reached only if three attempts returned empty strings without
				// throwing.
				if (String.IsNullOrEmpty(RetVal))
				{
					objRetTransaction = transaction;
					errorNumber = Convert.ToInt32(RTError.TxSendEmptyStringFailure);
					Logger.Error("Outbox:RetrieveBatchResponse: Empty transaction returned from Webservice RetrieveBatchResponseNew");
					throw new CustomException("Empty transaction returned from Webservice RetrieveBatchResponseNew in the Outbox");
				}
				else if (RetVal.StartsWith("Err:"))
				{
					objRetTransaction = transaction;
					// Everything after "Err:" must be numeric. "Err:5" gives errorNumber 5, while
					// a non-numeric remainder throws a FormatException into the general catch
					// below.
					string errNbr = RetVal.Substring(4);
					errorNumber = Convert.ToInt32(errNbr);
					Logger.Error("Outbox:RetrieveBatchResponse: Error " + errNbr + " returned from Webservice RetrieveBatchResponseNew.  Batch = " + batchID);
					throw new CustomException("Error " + errNbr + " returned from Webservice RetrieveBatchResponseNew.  Batch = " + batchID + " in Output");
				}
				else
				{
					Logger.Trace("--[ComClient.Outbox.RetrieveBatchResponseNew]: Attempting to deserialize the batch response.");
					byte[] decodedTxBytes = new byte[RetVal.Length];
					decodedTxBytes = Convert.FromBase64String(RetVal);
					MemoryStream memStrm = new MemoryStream(decodedTxBytes);
					objRetTransaction = (Transaction) formatter1.Deserialize(memStrm);
					Logger.Trace("--[ComClient.Outbox.RetrieveBatchResponseNew]: Transaction deserialized from RetrieveBatchResponseNew");
				}
				// errorNumber is still the caller's value at this point, because the success path
				// never writes it. A caller that passes a nonzero value therefore gets the
				// unwrapped Transaction.
				if (errorNumber == 0)
				{
					Logger.Trace("--[ComClient.Outbox.RetrieveBatchResponseNew]: No errors detected, returning response.");
					if (transaction is iFacadeObject)
					{
						Logger.Trace("--[ComClient.Outbox.RetrieveBatchResponseNew]: Casting the response to the Facade object.");
						Type tFacade = transaction.GetType();
						System.Reflection.ConstructorInfo ci = tFacade.GetConstructor(new Type[] { typeof(Transaction) });
						objRetTransaction = (Transaction)ci.Invoke(new object[] { objRetTransaction });
					}
				}
				return objRetTransaction;
			}
			catch (CustomException py)
			{
				// CustomExceptions raised above keep their message, and the errorNumber they set
				// is not overwritten.
				throw py;
			}
			catch (Exception err)
			{
				// Decode failures, including a cast failure on an error list, set errorNumber to
				// TransactionDeserializationFailure and are rethrown wrapped.
				errorLog.LastError = RTError.TransactionDeserializationFailure;
				errorNumber = Convert.ToInt32(errorLog.LastError);
				Logger.Error("[Error processing response in ComClient.Outbox.RetrieveBatchResponseNew]: " + err.Message);
				throw new Exception("[Error processing response in ComClient.Outbox.RetrieveBatchResponseNew]: " + err.Message);
			}
			finally
			{
				Logger.StopLogging();
				logger.Dispose();
			}
		}


		/// <summary>
		/// The older variant never throws. Call failures are logged and retried up to three times.
		/// An empty or "Err:" reply, or a decode failure, returns the caller's transaction with
		/// errorNumber set. Only a successful decode with errorNumber still zero gets
		/// facade-wrapped.
		/// </summary>
		public object RetrieveBatchResponse(string databaseID, string batchID, int retrieveOption, Transaction transaction, ref int errorNumber)
		{
			Transaction objRetTransaction=null;
			string encodedTxStr=string.Empty;
			string RetVal=string.Empty;

			//serialize the object
			IFormatter formatter1 = new BinaryFormatter();
			formatter1.Binder = new ResponseBinder(typeof(Transaction));

			int intRetryCount = 0;
			RetVal = string.Empty;
			while (string.IsNullOrEmpty(RetVal) && intRetryCount < RETRY_LIMIT)
			{
				try
				{
					intRetryCount++;
					traceLog.Log(string.Format("--[ComClient.Outbox.RetrieveBatchResponse]: Sending batch response request {0} to the server.  BatchID = {1}", intRetryCount, batchID), Trace.MSGType.Verbose);
					//http://msdn.microsoft.com/library/default.asp?url=/library/en-us/cpguide/html/cpconasynchronousprogrammingmodel.asp
					GetBatchAsyncDelegate dlgt = new GetBatchAsyncDelegate(rtsServer.RetrieveBatchResponse);
					IAsyncResult ar = dlgt.BeginInvoke(databaseID, batchID, retrieveOption, null, null);
					ar.AsyncWaitHandle.WaitOne(Timeout.Infinite, false);
					RetVal = dlgt.EndInvoke(ar);
				}
				catch (Exception err)
				{
					errorLog.Log(string.Format("[Error retrieving response {0} in ComClient.Outbox.RetrieveBatchResponse]: {1}", intRetryCount, err.Message), "Outbox", "RetrieveBatchResponse");
					// After the third failure errorNumber is set to TxStatusCheckError. Since
					// RetVal is then empty, the empty branch below overwrites it with
					// TxSendEmptyStringFailure.
					if (intRetryCount >=RETRY_LIMIT)
					{
						errorLog.LastError = RTError.TxStatusCheckError;
						errorNumber = Convert.ToInt32(errorLog.LastError);
					}
					//result remains ""
				}
			}
			
			//decode and deserialize response
			try
			{
				traceLog.Log("--[ComClient.Outbox.RetrieveBatchResponse]: Response Received.  Response Length = " + Convert.ToString(RetVal.Length), Trace.MSGType.Verbose);
				if (String.IsNullOrEmpty(RetVal))
				{
					objRetTransaction = transaction;
					errorNumber = Convert.ToInt32(RTError.TxSendEmptyStringFailure);
					errorLog.Log("Empty transaction returned from Webservice RetreiveBatchResponse", "Output", "RetrieveBatchResponse");
				}
				else if (RetVal.StartsWith("Err:"))
				{
					objRetTransaction = transaction;
					// Everything after "Err:" becomes errorNumber. A non-numeric remainder throws
					// into the catch below, which reports TransactionDeserializationFailure
					// instead.
					string errNbr = RetVal.Substring(4);
					errorNumber = Convert.ToInt32(errNbr);
					errorLog.Log("Error " + errNbr + " returned from Webservice RetreiveBatchResponse.  Batch = " + batchID, "Output", "RetrieveBatchResponse");
				}
				else
				{
					traceLog.Log("--[ComClient.Outbox.RetrieveBatchResponse]: Attempting to deserialize the batch response.", Trace.MSGType.Verbose);
					byte[] decodedTxBytes = new byte[RetVal.Length];
					decodedTxBytes = Convert.FromBase64String(RetVal);
					MemoryStream memStrm = new MemoryStream(decodedTxBytes);
					objRetTransaction = (Transaction) formatter1.Deserialize(memStrm);
					traceLog.Log("--[ComClient.Outbox.RetrieveBatchResponse]: Transaction deserialized from RetreiveBatchResponse", Trace.MSGType.Verbose);
				}
				// errorNumber is the caller's value unless a branch above set it. A caller that
				// passes zero gets facade wrapping only for a successfully decoded reply.
				if (errorNumber == 0)
				{
					traceLog.Log("--[ComClient.Outbox.RetrieveBatchResponse]: No errors detected, returning response.", Trace.MSGType.Verbose);
					if (transaction is iFacadeObject)
					{
						traceLog.Log("--[ComClient.Outbox.RetrieveBatchResponse]: Casting the response to the Facade object.", Trace.MSGType.Verbose);
						Type tFacade = transaction.GetType();
						System.Reflection.ConstructorInfo ci = tFacade.GetConstructor(new Type[] { typeof(Transaction) });
						objRetTransaction = (Transaction)ci.Invoke(new object[] { objRetTransaction });
					}
				}
				return objRetTransaction;
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.TransactionDeserializationFailure;
				errorNumber = Convert.ToInt32(errorLog.LastError);
				errorLog.Log("[Error processing response in ComClient.Outbox.RetrieveBatchResponse]: " + err.Message, "Outbox", "RetrieveBatchResponse");
				// Any failure in decoding or wrapping returns the caller's transaction unwrapped,
				// with errorNumber set to TransactionDeserializationFailure.
				return transaction;
			}
		}
		
		/// <summary>
		/// This and the report methods below make one call each and never throw. On failure they
		/// log, set LastError to ServerRequestFailure and return an empty string. An empty result
		/// can therefore mean either an empty report or a failed call, and only LastError tells
		/// them apart.
		/// </summary>
		public string CreateBasicTransactionQuantitiesReport(string StartDate, string EndDate)
		{
			string Result=string.Empty;
			try
			{
				Result = rtsServer.CreateBasicTransactionQuantitiesReport(StartDate, EndDate);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.CreateBasicTransactionQuantitiesReport]: " + err.Message, "Outbox", "CreateBasicTransactionQuantitiesReport");
			}
			return Result;
		}
		
		/// <summary>
		/// Calls the server's CreateTransactionQuantitiesReportByPayer with the date strings as
		/// given. On failure it returns an empty string.
		/// </summary>
		public string CreateTransactionQuantitiesByPayerReport(string StartDate, string EndDate)
		{
			string Result=string.Empty;
			try
			{
				Result = rtsServer.CreateTransactionQuantitiesReportByPayer(StartDate, EndDate);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.CreateTransactionQuantitiesByPayerReport]: " + err.Message, "Outbox", "CreateBasicTransactionQuantitiesReport");
			}
			return Result;
		}

		/// <summary>
		/// Calls the server's CreateBasicTransactionQuantitiesReportByAccount. On failure it logs
		/// and returns an empty string.
		/// </summary>
		public string CreateTransactionQuantitiesByAccountReport(string StartDate, string EndDate)
		{
			string Result=string.Empty;
			try
			{
				Result = rtsServer.CreateBasicTransactionQuantitiesReportByAccount(StartDate, EndDate);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.CreateTransactionQuantitiesByAccountReport]: " + err.Message, "Outbox", "CreateTransactionQuantitiesByAccountReport");
			}
			return Result;
		}
		
		/// <summary>
		/// Passes the date range, billing account and Format code to the server's
		/// CreateTransactionDetailReport unchanged. Failures yield an empty string.
		/// </summary>
		public string CreateActivityDetailsReport(string StartDate, string EndDate, string BillingAccountId, int Format)
		{
			string Result=string.Empty;
			try
			{
				Result = rtsServer.CreateTransactionDetailReport(StartDate, EndDate, BillingAccountId, Format);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.CreateActivityDetailsReport]: " + err.Message, "Outbox", "CreateBasicTransactionQuantitiesReport");
			}
			return Result;
		}
		
		/// <summary>
		/// Returns the server's billing account list, or an empty string after logging on failure.
		/// </summary>
		public string LoadBillingAccounts()
		{
			string Result=string.Empty;
			try
			{
				Result = rtsServer.GetListOfBillingAccounts();
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.LoadBillingAccounts]: " + err.Message, "Outbox", "LoadBillingAccounts");
			}
			return Result;
		}
		
		/// <summary>
		/// Returns the server's support information string for the account and person. A failure
		/// yields an empty string.
		/// </summary>
		public string GetTransactionSupportInfo(string BillingAccountId, string PersonId)
		{
			string resultXML = string.Empty;
			
			try
			{
				resultXML = rtsServer.GetTransactionSupportInfo(BillingAccountId, PersonId);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.GetTransactionSupportInfo]: " + err.Message, "Outbox", "GetTransactionSupportInfo");
			}
			return resultXML;
		}
		
		/// <summary>
		/// Returns the server's boolean answer. A failure yields false, the same value as a
		/// refusal, with LastError set to ServerRequestFailure.
		/// </summary>
		public bool SetMaxErrors(string databaseID, int maxErrors)
		{
			bool intRetVal = false;
			try
			{
				intRetVal = rtsServer.SetMaximumErrorsAllowedPerBatch(databaseID, maxErrors);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.SetMaxErrors]: " + err.Message, "Outbox", "SetMaxErrors");
			}
			return intRetVal;
		}

		/// <summary>
		/// Same pattern as SetMaxErrors: false on failure, with the cause available only through
		/// LastError and the log.
		/// </summary>
		public bool SetDetailLogging(string databaseID, bool enableLogging)
		{
			bool intRetVal = false;
			try
			{
				intRetVal = rtsServer.SetDetailLogging(databaseID, enableLogging);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.SetDetailLogging]: " + err.Message, "Outbox", "SetDetailLogging");
			}
			return intRetVal;
		}

		/// <summary>
		/// Returns the server's activity log string for the date range. A failure yields an empty
		/// string.
		/// </summary>
		public string GetActivityLog(string databaseID, string startDate, string endDate)
		{
			string resultXML = string.Empty;
			try
			{
				resultXML = rtsServer.GetActivityLog(databaseID, startDate, endDate);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.GetActivityLog]: " + err.Message, "Outbox", "GetActivityLog");
			}
			return resultXML;
		}

		/// <summary>
		/// Returns the error log for one transaction GUID, or an empty string on failure.
		/// </summary>
		public string GetErrorLog(string databaseID, string transactionGUID)
		{
			string resultXML = string.Empty;
			try
			{
				resultXML = rtsServer.GetErrorLog(databaseID, transactionGUID);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.GetErrorLog]: " + err.Message, "Outbox", "GetErrorLog");
			}
			return resultXML;
		}

		/// <summary>
		/// Returns the error log for a batch, or an empty string after logging on failure.
		/// </summary>
		public string GetBatchErrorLog(string databaseID, string BatchId)
		{
			string resultXML = string.Empty;
			try
			{
				resultXML = rtsServer.GetBatchErrorLog(databaseID, BatchId);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.GetErrorLog]: " + err.Message, "Outbox", "GetBatchErrorLog");
			}
			return resultXML;
		}

		/// <summary>
		/// Returns the server's payer list string, or an empty string on failure.
		/// </summary>
		public string GetPayerList()
		{
			string resultXML = string.Empty;
			try
			{
				resultXML = rtsServer.GetListOfPayers();
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.GetPayerList]: " + err.Message, "Outbox", "GetPayerList");
			}
			return resultXML;
		}
		
		/// <summary>
		/// Sends the cross-reference XML as given and returns the server's status. A failure yields
		/// false.
		/// </summary>
		public bool MigratePayerXref(string databaseID, string xrefXML)
		{
			bool returnStatus = false;
			try
			{
				returnStatus = rtsServer.MigratePayerXref(databaseID, xrefXML);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.MigratePayerXref]: " + err.Message, "Outbox", "MigratePayerXref");
			}
			return returnStatus;
		}
		
		/// <summary>
		/// Returns the server's exception list for the payer, or an empty string on failure.
		/// </summary>
		public string RetrievePayerExceptions(string databaseID, string payerId)
		{
			string resultXML = string.Empty;
			try
			{
				resultXML = rtsServer.RetrievePayerExceptions(databaseID, payerId);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.RetrievePayerExceptions]: " + err.Message, "Outbox", "RetrievePayerExceptions");
			}
			return resultXML;
		}
		
		/// <summary>
		/// Returns the id string from the server, or an empty string after logging on failure.
		/// </summary>
		public string GetMasId(string billingAccountId)
		{
			string resultXML = string.Empty;
			try
			{
				resultXML = rtsServer.GetMasId(billingAccountId);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.GetMasId]: " + err.Message, "Outbox", "GetMasId");
			}
			return resultXML;
		}

		/// <summary>
		/// Returns the server's update result, or false on failure.
		/// </summary>
		public bool UpdateMasId(string billingAccountId, string newMasId)
		{
			bool updateResult = false;
			try
			{
				updateResult = rtsServer.UpdateMasId(billingAccountId, newMasId);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.UpdateMasId]: " + err.Message, "Outbox", "UpdateMasId");
			}
			return updateResult;
		}
		
		/// <summary>
		/// Reports to the server that the client has received the batch response, and returns its
		/// answer. A failure yields false.
		/// </summary>
		public bool SetClientReceivedResponseStatus(string DatabaseId, string BatchId)
		{
			bool retVal=false;
			try
			{
				retVal = rtsServer.SetClientReceivedResponseStatus(DatabaseId, BatchId);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.SetClientReceivedResponseStatus]: " + err.Message, "Outbox", "SetClientReceivedResponseStatus");
			}
			return retVal;
		}
		
		/// <summary>
		/// Returns the server's status code for the batch. -2 is reported as TxStatusCheckPending
		/// in lError, and any other value clears lError to 0. On an exception, retVal stays 0 and
		/// lError becomes ServerRequestFailure, so a 0 with a nonzero lError marks a failed call.
		/// </summary>
		public int GetBatchStatus(string DatabaseId, string BatchId, ref int lError)
		{
			int retVal=0;
			try
			{
				retVal = rtsServer.GetBatchStatus(DatabaseId, BatchId);
				traceLog.Log(string.Format("Retrieved Status for Batch {0}, Status = {1}", BatchId, retVal), Trace.MSGType.Verbose);
				if (retVal == -2)
				{
					lError= Convert.ToInt32(RTError.TxStatusCheckPending);
				}
				else
				{
				    lError=0;
				}
				return retVal;
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.GetBatchStatus]: " + err.Message, "Outbox", "GetBatchStatus");	
				lError = Convert.ToInt32(errorLog.LastError);
			}
			
			return retVal;
		}
		
		/// <summary>
		/// On failure this returns "Err:" followed by errorLog.Description, the same prefix the
		/// server uses for its error replies, instead of throwing.
		/// </summary>
		public string GetListOfDivisions()
		{
			try
			{
				return rtsServer.GetListOfDivisions();
			}
			catch (Exception err)
			{
				errorLog.Log("[Error in ComClient.Outbox.SetDivision]: " + err.Message, "Outbox", "SetDivision");
				errorLog.LastError = RTError.ServerAccessFailure;
				return "Err:" + errorLog.Description;
			}
		}

		/// <summary>
		/// Fetches a previous transaction with a single call and no retry. A proxy exception is
		/// rethrown. An empty reply or an ErrorObject list throws a CustomException. An "Err:"
		/// reply, matched case-insensitively, returns null with lError set to TxStatusCheckError
		/// and does not throw. A reply that decodes as neither type also returns null.
		/// </summary>
		public Transaction RequestPreviousTransactionNew(string databaseId, string transactionIdentifier, ref int lError)
		{
			Transaction objResponse=null;
			string encodedTxStr=string.Empty;
			string RetVal=string.Empty;

			//serialize the object
			IFormatter formatter = new BinaryFormatter();
			// The binder admits both graphs because CheckReturnType must be able to read either
			// reply type.
			formatter.Binder = new ResponseBinder(typeof(Transaction), typeof(List<ErrorObject>));
			LogWriter logger = new XLogWriter("rtc_log", traceLog.AppPath + "\\RTCLog.txt", true);
			Logger.StartLogging(logger);
			
			try 
			{
				RetVal = rtsServer.RequestPreviousTransactionNew(databaseId, transactionIdentifier);
				Logger.Trace(string.Format("ComClient.Outbox.RequestPreviousTransactionNew - Previous Transaction Requested.  Client Id = {0}, Transaction = {1}", databaseId, transactionIdentifier));
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.TxStatusCheckError;
				lError = Convert.ToInt32(errorLog.LastError);
				Logger.Error("ComClient.Outbox.RequestPreviousTransactionNew - [Error submitting request in ComClient.Outbox.RequestPreviousTransactionNew]: " + err.Message);
				throw new Exception("[Error submitting request in ComClient.Outbox.RequestPreviousTransactionNew]: " + err.Message);
			}
			
			try
			{
				if (String.IsNullOrEmpty(RetVal))
				{
					objResponse = null;
					lError = Convert.ToInt32(RTError.TxSendEmptyStringFailure);
					Logger.Error("[Error submitting request in ComClient.Outbox.RequestPreviousTransactionNew]: The server responded with an empty string.");
					throw new CustomException("[Error submitting request in ComClient.Outbox.RequestPreviousTransactionNew]: The server responded with an empty string.");
				}
				else if (RetVal.ToUpper().StartsWith("ERR:"))
				{
					// This "Err:" reply is only logged, and the method goes on to return null.
					objResponse = null;
					errorLog.LastError = RTError.TxStatusCheckError;
					lError = Convert.ToInt32(errorLog.LastError);
					Logger.Error("[Error submitting request in ComClient.Outbox.RequestPreviousTransactionNew]: " + RetVal);
				}
				else
				{
					byte[] decodedTxBytes = new byte[RetVal.Length];
					decodedTxBytes = Convert.FromBase64String(RetVal);
					MemoryStream memStrm = new MemoryStream(decodedTxBytes);
					
					//determine if the return type is an Error object or a Transaction object
					string strRetType = CheckReturnType(memStrm);
					memStrm.Seek(0, SeekOrigin.Begin);
		
					if (strRetType == "Transaction")
					{
						//deserialize the object
						objResponse = (Transaction)formatter.Deserialize(memStrm);
					}
					else if (strRetType == "ErrorObject")
					{
						//deserialize object
						IEnumerable<ErrorObject> err = (IEnumerable<ErrorObject>)formatter.Deserialize(memStrm);
						Logger.Error(string.Format("ComClient.Outbox.RequestPreviousTransactionNew:[An error message was returned from the server after submitting a transaction]: Message={0}", RetVal));
						//cycle thru all errors and log to file.
						foreach (ErrorObject errObject in err)
						{
							Logger.Error(string.Format("ComClient.Outbox.RequestPreviousTransactionNew: Error description: {0}, Error number: {1})", errObject.ErrorDescription, errObject.ErrorNumber));
						}
						//send the last error number back back
						lError = err.Last<ErrorObject>().ErrorNumber;
						throw new CustomException(string.Format("[An error message was returned from the server after submitting a transaction]: Message={0}", err.Last<ErrorObject>().ErrorDescription));
					}
				}
				return objResponse;
			}
			catch (CustomException cex)
			{
				// CustomExceptions leave with the lError already set above. Every other failure is
				// caught below and reported as TransactionDeserializationFailure.
				throw cex;
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.TransactionDeserializationFailure;
				lError = Convert.ToInt32(errorLog.LastError);
				Logger.Error("ComClient.Outbox.RequestPreviousTransactionNew: [Error in processing response in ComClient.Outbox.RequestPreviousTransaction]: " + err.Message);
				Logger.Error("ComClient.Outbox.RequestPreviousTransactionNew: RESPONSE='" + RetVal + "'");
				throw new Exception("[Error in processing response in ComClient.Outbox.RequestPreviousTransactionNew]: " + err.Message + " RESPONSE='" + RetVal + "'");
			}
			finally
			{
				Logger.StopLogging();
				logger.Dispose();
			}
		}

		/// <summary>
		/// The older variant never throws. A proxy exception is logged and leaves RetVal empty, so
		/// the empty branch then overwrites lError with TxSendEmptyStringFailure. Empty, "Err:" and
		/// undecodable replies all return null with lError set.
		/// </summary>
		public Transaction RequestPreviousTransaction(string databaseId, string transactionIdentifier, ref int lError)
		{
			Transaction objResponse=null;
			string encodedTxStr=string.Empty;
			string RetVal=string.Empty;

			//serialize the object
			IFormatter formatter = new BinaryFormatter();
			// The binder admits only the Transaction graph, so any other type in the reply fails
			// and reaches the catch.
			formatter.Binder = new ResponseBinder(typeof(Transaction));
			
			try 
			{
				RetVal = rtsServer.RequestPreviousTransaction(databaseId, transactionIdentifier);
				traceLog.Log(string.Format("Previous Transaction Requested.  Client Id = {0}, Transaction = {1}", databaseId, transactionIdentifier), Trace.MSGType.Verbose);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.TxStatusCheckError;
				lError = Convert.ToInt32(errorLog.LastError);
				errorLog.Log("[Error submitting request in ComClient.Outbox.RequestPreviousTransaction]: " + err.Message, "Outbox", "RequestPreviousTransaction");
			}
			
			try
			{
				if (String.IsNullOrEmpty(RetVal))
				{
					objResponse = null;
					lError = Convert.ToInt32(RTError.TxSendEmptyStringFailure);
					errorLog.Log("[Error submitting request in ComClient.Outbox.RequestPreviousTransaction]: The server responded with an empty string.", "Outbox", "RequestPreviousTransaction");
				}
				else if (RetVal.ToUpper().StartsWith("ERR:"))
				{
					objResponse = null;
					errorLog.LastError = RTError.TxStatusCheckError;
					lError = Convert.ToInt32(errorLog.LastError);
					errorLog.Log("[Error submitting request in ComClient.Outbox.RequestPreviousTransaction]: " + RetVal, "Outbox", "RequestPreviousTransaction");
				}
				else
				{
					byte[] decodedTxBytes = new byte[RetVal.Length];
					decodedTxBytes = Convert.FromBase64String(RetVal);
					MemoryStream memStrm = new MemoryStream(decodedTxBytes);
					objResponse = (Transaction) formatter.Deserialize(memStrm);
				}
				return objResponse;
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.TransactionDeserializationFailure;
				lError = Convert.ToInt32(errorLog.LastError);
				errorLog.Log("[Error in processing response in ComClient.Outbox.RequestPreviousTransaction]: " + err.Message, "Outbox", "RequestPreviousTransaction");
				errorLog.Log("RESPONSE='" + RetVal + "'", "Outbox", "RequestPreviousTransaction");
				return objResponse;
			}
		}
		
		/// <summary>
		/// Serializes the NPI array with a plain BinaryFormatter, base64-encodes it, and returns
		/// the server's answer. Any failure, including serialization, yields false after LastError
		/// is set to ServerRequestFailure.
		/// </summary>
		public bool RegisterProviderNPIs(string sClientId, NPI[] npiObjects)
		{
		    bool blnRetVal=false;
			try
			{	
				//serialize the object
				IFormatter formatter = new BinaryFormatter();
				MemoryStream memStrm = new MemoryStream();
				formatter.Serialize(memStrm, npiObjects);
				byte[] encodedMaintMemStrm = new byte[memStrm.Length];
				encodedMaintMemStrm = memStrm.GetBuffer();
				string encodedNPIStr = Convert.ToBase64String(encodedMaintMemStrm, 0, encodedMaintMemStrm.Length);

				//send client info to the server and return a response (if any)
				blnRetVal = rtsServer.RegisterClientNPIs(sClientId, encodedNPIStr);
			}
			catch (Exception err)
			{
				errorLog.LastError = RTError.ServerRequestFailure;
				errorLog.Log("[Error in ComClient.Outbox.UpdateRTMaintenanceInfo]: " + err.Message, "Outbox", "UpdateRTMaintenanceInfo");
				blnRetVal=false;
			}

			return blnRetVal;
		}
		
	    /// <summary>
	    /// Classifies a serialized reply by trial deserialization. It first reads the stream as a
	    /// Transaction; if that fails, it rewinds and reads it as an ErrorObject enumerable. It
	    /// returns "Transaction", "ErrorObject" or "Undefined". The stream position is left
	    /// wherever the last attempt stopped, which is why callers rewind before reading the stream
	    /// themselves.
	    /// </summary>
	    private string CheckReturnType(MemoryStream obJMemStrm)
	    {
			IFormatter formatter = new BinaryFormatter();
			formatter.Binder = new ResponseBinder(typeof(Transaction), typeof(List<ErrorObject>));
			
	        try
	        {
	            // For an error list the binder lets deserialization succeed, but the cast to
	            // Transaction throws an InvalidCastException. That lands in the catch, which moves
	            // on to the error-list attempt.
	            Transaction tTransaction = (Transaction)formatter.Deserialize(obJMemStrm);
	            return "Transaction";
	        }
	        catch
	        {
	            try
	            {
	                // The failed first attempt has moved the position, so the stream is rewound
	                // before the second read.
	                obJMemStrm.Seek(0, SeekOrigin.Begin);
	                IEnumerable<ErrorObject> enmError = (IEnumerable<ErrorObject>)formatter.Deserialize(obJMemStrm);
	                return "ErrorObject";
	            }
	            catch
	            {
	                // Invalid data, a disallowed type, or any other graph lands here. Callers then
	                // take neither of their two branches.
	                return "Undefined";
	            }
	        }
	    }

		/// <summary>
		/// Binds only the types of the graphs that the RTS server writes in its answers: the given
		/// root types and, through their serialized fields, the types they hold. Any other type in
		/// an answer is refused with a SerializationException.
		/// </summary>
		private sealed class ResponseBinder : SerializationBinder
		{
			/// <summary>
			/// Filled once by the constructor and then only read by BindToType.
			/// </summary>
			private readonly HashSet<Type> allowed = new HashSet<Type>();

			/// <summary>
			/// Each root is added with everything reachable from it. For example, roots
			/// typeof(Transaction) and typeof(List&lt;ErrorObject&gt;) admit both graphs in one
			/// binder.
			/// </summary>
			public ResponseBinder(params Type[] roots)
			{
				foreach (Type root in roots)
				{
					Allow(root);
				}
			}

			/// <summary>
			/// Adds a type, then recursively adds the types its serialized data can contain: array
			/// element types, generic arguments, and the declared types of all serialized fields
			/// along the base-class chain.
			/// </summary>
			private void Allow(Type type)
			{
				// Interfaces are never added, so a field declared as an interface admits nothing
				// by itself. Add returning false for a type already present stops the recursion,
				// so types that refer to themselves or to each other terminate.
				if (type.IsInterface || !allowed.Add(type))
				{
					return;
				}
				// Array element types are added so that, for example, an ErrorObject[] field also
				// admits ErrorObject.
				if (type.HasElementType)
				{
					Allow(type.GetElementType());
				}
				// Generic arguments are added, so List<ErrorObject> also admits ErrorObject.
				foreach (Type argument in type.GetGenericArguments())
				{
					Allow(argument);
				}
				// Each level of the base chain is scanned with DeclaredOnly. That picks up each
				// class's own private fields exactly once, including private fields of base
				// classes.
				for (Type t = type; t != null; t = t.BaseType)
				{
					foreach (System.Reflection.FieldInfo field in t.GetFields(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.DeclaredOnly))
					{
						// Fields marked NonSerialized are skipped because BinaryFormatter does not
						// write them, so their types never appear in a reply.
						if (!field.IsNotSerialized)
						{
							Allow(field.FieldType);
						}
					}
				}
			}

			/// <summary>
			/// Called by BinaryFormatter for each type named in the stream. It returns the type
			/// only when it resolves and is in the allowed set; otherwise deserialization stops
			/// with a SerializationException.
			/// </summary>
			public override Type BindToType(string assemblyName, string typeName)
			{
				// Passing false to GetType makes an unknown type come back as null instead of
				// throwing, so it meets the same refusal below as a known but disallowed type.
				Type type = Type.GetType(typeName + ", " + assemblyName, false);
				if (type != null && allowed.Contains(type))
				{
					return type;
				}
				throw new SerializationException("Type not allowed: " + typeName);
			}
		}

	    
	}

}

/*
 * Records one RTError code with the database, transaction and batch identifiers of the work in
 * progress, turns the code into readable text, and reports failures either to a log or to a
 * message box. The Log overloads build a message and hand it to a Trace object. With an empty
 * database id, Trace writes to a local XML file; otherwise it queues the message with the three
 * identifiers for a database log writer. When Trace reports a failure, Log overwrites LastError
 * with Error_In_Trace_Object, so callers can read LastError after logging to see whether the write
 * worked. The Display overloads build similar text and show it in a modal dialog instead.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;

namespace GalraNo.RT.ErrorManager
{
    [Serializable()]
    [ClassInterface(ClassInterfaceType.None), ComVisible(true)]
    public class Error : iError
    {
        /// <summary>
        /// The code reported by LastError, Number and Description; Log replaces it when the Trace
        /// write fails.
        /// </summary>
        private RTError lastError;
        /// <summary>
        /// Cr, Lf and CrLf make the carriage-return/line-feed pair that separates the lines of the
        /// messages built by Log and Display.
        /// </summary>
        private char Cr;
        private char Lf;
        private string CrLf;
        /// <summary>
        /// An empty databaseId makes Log use the local XML log; any other value, including null,
        /// makes it use the queued server log.
        /// </summary>
        private string databaseId;
        /// <summary>
        /// Kept as text; Trace receives it unchanged and puts it in the extra information of each
        /// queued message.
        /// </summary>
        private string transactionGUID;
        private string batchId;
        /// <summary>
        /// Log sets this to 1 instead of adding to it, so it reads 1 after any Log call, however
        /// many errors were logged.
        /// </summary>
        private int numberOfErrors;
        /// <summary>
        /// The log name passed to the server Trace; only the five-argument constructor sets a value
        /// other than RTS.
        /// </summary>
        private string logName;

        /// <summary>
        /// Starts with No_Error and an empty database id, so Log on this instance writes to the
        /// local XML file.
        /// </summary>
        public Error()
        {
            this.lastError = RTError.No_Error;
            this.Cr = '\r';
            this.Lf = '\n';
            this.CrLf = Cr.ToString() + Lf.ToString();
            this.databaseId = String.Empty;
            // Both identifiers default to the same all-zero GUID text that the other constructors
            // and Trace use.
            this.transactionGUID = "00000000-0000-0000-0000-000000000000";
            batchId = "00000000-0000-0000-0000-000000000000";
            this.numberOfErrors = 0;
            logName = "RTS";
        }

        /// <summary>
        /// Same defaults as the parameterless constructor, but with a chosen error code.
        /// </summary>
        public Error(RTError ErrorNumber)
        {
            this.lastError = ErrorNumber;
            this.Cr = '\r';
            this.Lf = '\n';
            this.CrLf = Cr.ToString() + Lf.ToString();
            this.databaseId = String.Empty;
            this.transactionGUID = "00000000-0000-0000-0000-000000000000";
            batchId = "00000000-0000-0000-0000-000000000000";
            this.numberOfErrors = 0;
            logName = "RTS";
        }

        /// <summary>
        /// DatabaseId is stored unchanged, even when null. A null or empty TransactionGUID or
        /// BatchId falls back to the all-zero GUID text.
        /// </summary>
        public Error(string DatabaseId, string TransactionGUID, string BatchId, RTError ErrorNumber)
        {
            this.lastError = ErrorNumber;
            this.Cr = '\r';
            this.Lf = '\n';
            this.CrLf = Cr.ToString() + Lf.ToString();
            this.databaseId = DatabaseId;
            if (!string.IsNullOrEmpty(TransactionGUID))
            {
                transactionGUID = TransactionGUID;
            }
            else
            {
                transactionGUID = "00000000-0000-0000-0000-000000000000";
            }
            if (!string.IsNullOrEmpty(BatchId))
            {
                batchId = BatchId;
            }
            else
            {
                batchId = "00000000-0000-0000-0000-000000000000";
            }
            this.numberOfErrors = 0;
            logName = "RTS";
        }

        /// <summary>
        /// Same as the four-argument constructor, except that the caller chooses the log name
        /// instead of RTS.
        /// </summary>
        public Error(string logname, string DatabaseId, string TransactionGUID, string BatchId, RTError ErrorNumber)
        {
            this.lastError = ErrorNumber;
            this.Cr = '\r';
            this.Lf = '\n';
            this.CrLf = Cr.ToString() + Lf.ToString();
            this.databaseId = DatabaseId;
            if (!string.IsNullOrEmpty(TransactionGUID))
            {
                transactionGUID = TransactionGUID;
            }
            else
            {
                transactionGUID = "00000000-0000-0000-0000-000000000000";
            }
            if (!string.IsNullOrEmpty(BatchId))
            {
                batchId = BatchId;
            }
            else
            {
                batchId = "00000000-0000-0000-0000-000000000000";
            }
            this.numberOfErrors = 0;
            this.logName = logname;
        }

        /// <summary>
        /// Callers can change the code after construction, and Log also writes it through this
        /// setter.
        /// </summary>
        public RTError LastError
        {
            get { return lastError; }
            set { this.lastError = value; }
        }

        /// <summary>
        /// The numeric value of the RTError code, read through an int cast of the enum.
        /// </summary>
        public int Number
        {
            get { return (int)this.lastError; }
        }

        public int NumberOfErrors
        {
            get { return this.numberOfErrors; }
            set { this.numberOfErrors = value; }
        }

        /// <summary>
        /// Unlike the constructors, these setters store null or empty values unchanged; Trace
        /// applies the all-zero default when Log creates it.
        /// </summary>
        public string TransactionGUID
        {
            get { return transactionGUID; }
            set
            {
                transactionGUID = value;
            }
        }

        public string BatchId
        {
            get { return batchId; }
            set
            {
                batchId = value;
            }
        }

        /// <summary>
        /// Exposes the database id under this name; setting it to an empty string switches Log to
        /// the local XML log.
        /// </summary>
        public string ClientId
        {
            get { return databaseId; }
            set
            {
                databaseId = value;
            }
        }

        /// <summary>
        /// Maps each known RTError to fixed English text. Any value without a case, such as a
        /// number cast into RTError, yields Unrecognized Error Number.
        /// </summary>
        public string Description
        {
            get
            {
                switch (lastError)
                {
                    case RTError.No_Error:
                        return "No known error has occurred";
                    case RTError.Unable_To_Connect_To_RTS:
                        return "Unable to connect to the Realtime Transaction Server";
                    case RTError.Unable_To_Connect_To_X12Converter:
                        return "Unable to connect to the X12Converter";
                    case RTError.Registry_Error:
                        return "Registry Error";
                    case RTError.Error_Opening_Database:
                        return "Error opening the Database";
                    case RTError.Database_Error:
                        return "Database Error";
                    case RTError.Error_Converting_To_X12_Format:
                        return "Error converting request to X12 format";
                    case RTError.Unable_To_Translate_Carrier_Code:
                        return "Unable to translate carrier code";
                    case RTError.RTC_Internal_Error:
                        return "Internal error occurred in the RTC.dll";
                    case RTError.Error_Logging_Request_Into_RTS_Database:
                        return "Error logging request into the RTS Database";
                    case RTError.Error_Converting_From_X12_Format:
                        return "Error converting response from the X12 format";
                    case RTError.Error_Logging_Response_Into_RTS_Database:
                        return "Error logging response into RTS Database";
                    case RTError.Error_Creating_Response:
                        return "Error creating response text";
                    case RTError.RTS_Internal_Error:
                        return "Internal error occurred in the Realtime Transaction Server application (RT_Server.exe)";
                    case RTError.Communications_Error:
                        return "Transaction has failed while attempting to communicate to a payer/clearinghouse";
                    case RTError.Unable_To_Connect_To_Communication_Utility:
                        return "Unable to connect to the communication utility";
                    case RTError.Interchange_Info_Not_Found:
                        return "Interchange information not found";
                    case RTError.Clearinghouse_Connection_Information_Not_Found:
                        return "Clearinghouse connection information not found";
                    case RTError.Error_Retrieving_Data_Requirements:
                        return "Error Retrieving Data Requirements";
                    case RTError.Unable_To_Connect_To_X12_Carrier_Dictionary:
                        return "Unable To Connect To X12 Carrier Dictionary";
                    case RTError.Clearinghouse_Error:
                        return "Clearinghouse Error";
                    case RTError.Max_Number_Elements_Allowed_Reached:
                        return "Unable to add this element to the collection, because the maximum number of elements allowed has been reached";
                    case RTError.Transaction_Type_Not_Supported:
                        return "Transaction Type Not Supported";
                    case RTError.Payer_Identification_Missing_Or_Invalid:
                        return "Payer Identification Is Missing Or Invalid";
                    case RTError.Unable_To_Determine_Clearinghouse_Id:
                        return "Unable To Determine Clearinghouse Id";
                    case RTError.TransactionsObject_Internal_Error:
                        return "GalraNo.RT.TransactionsObject.dll Internal Error";
                    case RTError.Collection_Max_Reached:
                        return "Collection Has Reached The Maximum Number Of Elements Allowed";
                    case RTError.X12Converter_Internal_Error:
                        return "GalraNo.RT.X12Converter.dll Internal Error";
                    case RTError.Index_Out_Of_Bounds:
                        return "Index Out of Bounds";
                    case RTError.Error_Creating_XML_Document:
                        return "Error Creating XML Document";
                    case RTError.Error_Loading_Maintenance_Information:
                        return "Error Loading Maintenance Information";
                    case RTError.User_ID_Missing_or_Invalid:
                        return "User ID is Missing or Invalid";
                    case RTError.Practice_ID_Missing_or_Invalid:
                        return "Practice ID is Missing or Invalid";
                    case RTError.Database_ID_Missing_or_Invalid:
                        return "Database ID is Missing or Invalid";
                    case RTError.Enterprise_Authentication_Information_Missing_or_Invalid:
                        return "Enterprise Authentication Information is Missing or Invalid";
                    case RTError.Error_Logging_Request_Details_Into_RTS_Database:
                        return "Error Logging Request Details Into RTS Database";
                    case RTError.Unable_To_Determine_Billing_Account_Id:
                        return "Unable To Determine Billing Account Id";
                    case RTError.Required_X12_Fields_Are_Missing_Or_Invalid:
                        return "Required X12 Fields Are Missing Or Invalid";
                    case RTError.Error_Creating_Zip_File:
                        return "Error Creating Zip File";
                    case RTError.Error_Unzipping_Response:
                        return "Error Unzipping Response";
                    case RTError.Batch_Identification_Missing_or_Invalid:
                        return "Batch Identification Missing Or Invalid";
                    case RTError.Response_Not_Available:
                        return "Requested response is not available at this time";
                    case RTError.WebService_Error:
                        return "Internal error occurred in the RTS Webservices";
                    case RTError.Err_With_Config_File:
                        return "Error retriving information form ngConfig.ini";
                    case RTError.Batch_Indicator_Missing_or_Invalid:
                        return "Batch Indicator Missing Or Invalid";
                    case RTError.Error_Encoding_Transaction_Object:
                        return "Error Encodin Transaction Object";
                    case RTError.Error_Decoding_Transaction_Object:
                        return "Error Decoding Transaction Object";
                    case RTError.Error_Encoding_Maintenance_Object:
                        return "Error Encodin Maintenance Object";
                    case RTError.Error_Decoding_Maintenance_Object:
                        return "Error Decoding Maintenance Object";
                    case RTError.Error_Updating_Maintenance_Information:
                        return "Error Updating Maintenance Information";
                    case RTError.Error_Logging_Batch_Into_Text_File:
                        return "Error Logging Batch X12 Into a Text File";
                    case RTError.Error_In_Trace_Object:
                        return "Error Occurred Inside The Trace Object";
                    case RTError.Error_Creating_Report:
                        return "Error Creating Report";
                    case RTError.Information_Not_Found:
                        return "Information Not Found";
                    case RTError.Error_Creating_Database:
                        return "Error Creating a new Database";
                    case RTError.Too_Many_Errors_In_Batch:
                        return "Maximum numbers of errors allowed per batch has been reached";
                    case RTError.Error_Retrieving_Permissions:
                        return "Error Retrieving RTS Permissions";
                    case RTError.User_Does_Not_Have_RTS_Rights:
                        return "User Has No Administrative Permissions in the RTS Application";
                    default:
                        return "Unrecognized Error Number";
                }
            }
        }

        /// <summary>
        /// Builds a four-line text from the exception and the caller's module and function names,
        /// then logs it as an Error. The Error Number line holds ex.ToString(), which includes the
        /// exception type, message and stack trace. ex must not be null, because its members are
        /// read outside any try block.
        /// </summary>
        public void Log(Exception ex, string Module, string Function)
        {
            numberOfErrors = 1;
            StringBuilder strB = new StringBuilder("Err:" + CrLf);
            strB.Append("Error Number:" + ex.ToString() + CrLf);
            strB.Append("Error Description:" + ex.Message.ToString() + CrLf);
            strB.Append("Error occurred" + ex.Source + "." + Module + "." + Function + CrLf);

            Trace trace;

            // An empty database id means no server context, so the parameterless Trace logs to
            // RTCLog.xml beside the assembly. Any other value creates a server Trace that queues
            // the message with logDetails on.
            if (databaseId == "")
            {
                trace = new Trace();
            }
            else
            {
                trace = new Trace(logName, databaseId, transactionGUID, batchId, true);
            }

            // Trace.Log returns false instead of throwing, so a failed write only shows up as
            // LastError.
            if (!trace.Log(strB.ToString(), Trace.MSGType.Error))
            {
                this.LastError = RTError.Error_In_Trace_Object;
            }
        }

        /// <summary>
        /// Logs the message followed by the module and function in parentheses. For example,
        /// ("Timeout", "Sender", "Send") logs "Timeout (Sender.Send)" as an Error, using the same
        /// choice of Trace as the other overload.
        /// </summary>
        public void Log(string ErrorMSG, string Module, string Function)
        {
            numberOfErrors = 1;
            StringBuilder strB = new StringBuilder(ErrorMSG);
            strB.Append(" (" + Module + "." + Function + ")");
            Trace trace;

            if (databaseId == "")
            {
                trace = new Trace();
            }
            else
            {
                trace = new Trace(logName, databaseId, transactionGUID, batchId, true);
            }

            if (!trace.Log(strB.ToString(), Trace.MSGType.Error))
            {
                this.LastError = RTError.Error_In_Trace_Object;
            }
        }

        /// <summary>
        /// Shows the same four-line text that the exception overload of Log writes, in a modal
        /// MessageBox that blocks the caller until it is closed.
        /// </summary>
        public void Display(Exception ex, string Module, string Function)
        {
            StringBuilder sb = new StringBuilder("Err:" + CrLf);
            sb.Append("Error Number:" + ex.ToString() + CrLf);
            sb.Append("Error Description:" + ex.Message.ToString() + CrLf);
            sb.Append("Error occurred" + ex.Source + "." + Module + "." + Function + CrLf);
            
            MessageBox.Show(sb.ToString());
        }

        /// <summary>
        /// Shows the message and, on a second line, the module and function where it happened;
        /// nothing is logged.
        /// </summary>
        public void Display(string ErrorMSG, string Module, string Function)
        {
            StringBuilder sb = new StringBuilder(ErrorMSG + CrLf);
            sb.Append("Error occurred in " + Module + "." + Function);

            MessageBox.Show(sb.ToString());
        }
    }
}

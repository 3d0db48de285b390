namespace GalraNo.RT.ErrorManager
{
    /// <summary>
    /// Shared error codes reported by every component of the service. No code is given a value
    /// explicitly, so each code's number is its position in the list (the names after the last code
    /// only stand for earlier codes). Inserting, removing or
    /// reordering a member shifts every later number. Any code that stores, logs or passes these
    /// numbers across a service boundary would then read them as a different error, so new members
    /// belong at the end only.
    /// </summary>
    public enum RTError
    {
        /// <summary>
        /// As the first member this is zero, the default of an unset RTError field, so a fresh
        /// error holder reads as no error.
        /// </summary>
        No_Error,
        Unable_To_Connect_To_RTS,
        Unable_To_Connect_To_X12Converter,
        Registry_Error,
        Error_Opening_Database,
        Database_Error,
        Error_Converting_To_X12_Format,
        Unable_To_Translate_Carrier_Code,
        RTC_Internal_Error,
        Error_Logging_Request_Into_RTS_Database,
        Error_Converting_From_X12_Format,
        Error_Logging_Response_Into_RTS_Database,
        Error_Creating_Response,
        RTS_Internal_Error,
        Communications_Error,
        Unable_To_Connect_To_Communication_Utility,
        Interchange_Info_Not_Found,
        Clearinghouse_Connection_Information_Not_Found,
        Error_Retrieving_Data_Requirements,
        Unable_To_Connect_To_X12_Carrier_Dictionary,
        Clearinghouse_Error,
        Unable_To_Load_Clearinghouses,
        Max_Number_Elements_Allowed_Reached,
        Transaction_Type_Not_Supported,
        Payer_Identification_Missing_Or_Invalid,
        Unable_To_Determine_Clearinghouse_Id,
        TransactionsObject_Internal_Error,
        Collection_Max_Reached,
        X12Converter_Internal_Error,
        Index_Out_Of_Bounds,
        Error_Creating_XML_Document,
        Error_Loading_Maintenance_Information,
        User_ID_Missing_or_Invalid,
        Practice_ID_Missing_or_Invalid,
        Database_ID_Missing_or_Invalid,
        Enterprise_Authentication_Information_Missing_or_Invalid,
        Error_Logging_Request_Details_Into_RTS_Database,
        Unable_To_Determine_Billing_Account_Id,
        Required_X12_Fields_Are_Missing_Or_Invalid,
        Error_Creating_Zip_File,
        Error_Unzipping_Response,
        Batch_Identification_Missing_or_Invalid,
        Response_Not_Available,
        Transaction_Identification_Missing_or_Invalid,
        No_Submission_Allowed_At_This_Time,
        WebService_Error,
        Err_With_Config_File,
        Batch_Indicator_Missing_or_Invalid,
        Error_Encoding_Transaction_Object,
        Error_Decoding_Transaction_Object,
        Error_Encoding_Maintenance_Object,
        Error_Decoding_Maintenance_Object,
        Error_Updating_Maintenance_Information,
        Error_Logging_Batch_Into_Text_File,
        Error_In_Trace_Object,
        Error_Creating_Report,
        Information_Not_Found,
        Error_Creating_Database,
        Too_Many_Errors_In_Batch,
        Error_Retrieving_Permissions,
        User_Does_Not_Have_RTS_Rights,

        // Other names for the codes above, as the com client (Outbox) and the RT client use them.
        ServerAccessFailure = Unable_To_Connect_To_RTS,
        ServerRequestFailure = RTC_Internal_Error,
        Internal_COM_Error = RTC_Internal_Error,
        TxStatusCheckError = Response_Not_Available,
        TxStatusCheckPending = Response_Not_Available,
        TxSendEmptyStringFailure = WebService_Error,
        TransactionSerializationFailure = Error_Encoding_Transaction_Object,
        TransactionDeserializationFailure = Error_Decoding_Transaction_Object

    }
}

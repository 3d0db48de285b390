using GalraNo.RT.ErrorManager;

namespace GalraNo.RT.Client
{
    /// <summary>
    /// Error codes that the Transaction client sets itself before or instead of calling the Outbox.
    /// Callers read the returned number as an RTError (LastError, then Description), so each code
    /// is the RTError it reports.
    /// </summary>
    public enum rtHubError
    {
        Internal_FCX_Error = RTError.RTC_Internal_Error,
        User_Credentials_Not_Supplied = RTError.User_ID_Missing_or_Invalid,
        Unknown_PracticeID = RTError.Practice_ID_Missing_or_Invalid,
        Unknown_DatabaseID = RTError.Database_ID_Missing_or_Invalid,
        Invalid_BatchID = RTError.Batch_Identification_Missing_or_Invalid,
        No_Response_Available = RTError.Response_Not_Available,
        Invalid_Transaction_Identifier = RTError.Transaction_Identification_Missing_or_Invalid,
        Singleton_Batch_Container_Conflict = RTError.Max_Number_Elements_Allowed_Reached
    }
}

/*
 * Declares one enum of numbered result codes: zero reports success, and every other value names a
 * distinct failure, such as an invalid file or site, a temp or upload file error, or an HTTP
 * connect, request, write or read step.
 */
namespace OfficeViewer
{
    using System.Runtime.CompilerServices;
    
    /// <summary>
    /// Each member has an explicit number, so reordering members keeps the values unchanged.
    /// </summary>
    public enum OAErrorCode
    {
        
        /// <summary>
        /// This is the only success value.
        /// </summary>
        eSC_Ok = 0,
        
        eSC_GenericError = 1,
        
        eSC_InvalidFileType = 2,
        
        eSC_InvalidSite = 3,
        
        eSC_WrongDNS = 4,
        
        eSC_CreateTempFileFailed = 5,
        
        eSC_OpenUploadFileFailed = 6,
        
        eSC_SaveOpenedFileFailed = 7,
        
        eSC_NotHttpURL = 8,
        
        eSC_ConnectFailed = 9,
        
        eSC_RequestFailed = 10,
        
        eSC_RequestHeaderFailed = 11,
        
        eSC_EmptyArgument = 12,
        
        eSC_OpenFileArgumentFailed = 13,
        
        eSC_SendRequestFailed = 14,
        
        eSC_WriteDataFailed = 15,
        
        eSC_ReadDataFailed = 16,
        
        eSC_EndRequestFailed = 17,
        
        eSC_OpenFileFailed = 18,
        
        /// <summary>
        /// The values run from 0 to 19 with no gaps.
        /// </summary>
        eSC_InvalidReturnData = 19,
    }
}

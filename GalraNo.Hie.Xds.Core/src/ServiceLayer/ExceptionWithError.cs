using System;
using GalraNo.Hie.Core;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    /// <summary>
    /// Pairs a system exception with an error code
    /// </summary>
    public class ExceptionWithError
    {
        /// <summary>
        /// The exception may be null; the constructor does not check it.
        /// </summary>
        public Exception Exception { get; set; }
        public string ErrorCode;

        /// <param name="exception">The exception</param>
        /// <param name="errorCode">Error code</param>
        public ExceptionWithError(Exception exception, string errorCode)
        {
            Exception = exception;
            ErrorCode = errorCode;
        }
    }
}

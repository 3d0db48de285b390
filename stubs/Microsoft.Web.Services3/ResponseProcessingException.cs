// Stand-in for WSE 3.0 (Microsoft.Web.Services3.ResponseProcessingException): a response that could not be read.
using System;

namespace Microsoft.Web.Services3
{
    [Serializable]
    public class ResponseProcessingException : Exception
    {
        public ResponseProcessingException(string message, Exception innerException)
            : base(message, innerException)
        {
        }
    }
}

// Stand-in for WSE 3.0 (Microsoft.Web.Services3.SoapFormatException): a received message that is not a SOAP envelope.
using System;
using System.Web.Services.Protocols;

namespace Microsoft.Web.Services3
{
    [Serializable]
    public class SoapFormatException : SoapException
    {
        public SoapFormatException(string message)
            : base(message, SoapException.ClientFaultCode)
        {
        }
    }
}

using Microsoft.Web.Services3;

namespace Dorrezo.Sdk.Runtime.Services.Net
{
    /// <summary>
    /// Filter that preserves backwards compatibility with WSE 3.0 webservices when communicating with 
    /// servers not supporting the WSA 1.0 addressing specification version. 
    /// 
    /// The filter removes the SOAP Header entries, among them the addressing header that the WSE 3.0 runtime
    /// automatically adds to the soap message when the policy asserts support for it. 
    /// </summary>
    public class WsAddressingFilter : SoapFilter
    {
        /// <summary>
        /// Takes out every header entry, not just the addressing ones, so any security or custom
        /// headers added earlier in the pipeline are lost as well.
        /// </summary>
        public override SoapFilterResult ProcessMessage(SoapEnvelope envelope)
        {
            // A null envelope is let through unchanged.
            if (envelope == null)
            {
                return SoapFilterResult.Continue;
            }

            if (envelope.Header != null)
            {
                envelope.Header.RemoveAll();
            }

            return SoapFilterResult.Continue;
        }
    }
}

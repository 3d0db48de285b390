// Stand-in for WSE 3.0 (Microsoft.Web.Services3.SoapFilter): one step of the envelope pipeline.
namespace Microsoft.Web.Services3
{
    public enum SoapFilterResult
    {
        Continue,
        Terminate
    }

    public abstract class SoapFilter
    {
        public abstract SoapFilterResult ProcessMessage(SoapEnvelope envelope);
    }
}

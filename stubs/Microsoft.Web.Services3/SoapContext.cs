// Stand-in for WSE 3.0 (Microsoft.Web.Services3.SoapContext): what goes with one request or response.
using Microsoft.Web.Services3.Addressing;

namespace Microsoft.Web.Services3
{
    public class SoapContext
    {
        private readonly AddressingHeaders _Addressing = new AddressingHeaders();
        private readonly OperationState _OperationState;
        private SoapEnvelope _Envelope;

        public SoapContext()
            : this(new OperationState())
        {
        }

        internal SoapContext(OperationState operationState)
        {
            _OperationState = operationState;
        }

        public AddressingHeaders Addressing
        {
            get { return _Addressing; }
        }

        /// <summary>Values shared by the request and the response of one call.</summary>
        public OperationState OperationState
        {
            get { return _OperationState; }
        }

        public SoapEnvelope Envelope
        {
            get { return _Envelope; }
            internal set { _Envelope = value; }
        }
    }
}

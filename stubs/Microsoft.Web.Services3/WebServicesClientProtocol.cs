// Stand-in for WSE 3.0 (Microsoft.Web.Services3.WebServicesClientProtocol): a SOAP client whose outgoing
// envelope gets the WS-Addressing headers and the policy's client output filters, and whose incoming
// envelope goes through the policy's client input filters. Sending is System.Web.Services' own.
using System;
using System.Collections.Generic;
using System.Text;
using System.Web.Services.Protocols;
using System.Xml;
using Microsoft.Web.Services3.Addressing;
using Microsoft.Web.Services3.Design;
using Microsoft.Web.Services3.Messaging;
using Microsoft.Web.Services3.Xml;

namespace Microsoft.Web.Services3
{
    public class WebServicesClientProtocol : SoapHttpClientProtocol
    {
        private SoapContext _RequestSoapContext;
        private SoapContext _ResponseSoapContext;
        private Policy _Policy;

        public WebServicesClientProtocol()
        {
            OperationState state = new OperationState();
            _RequestSoapContext = new SoapContext(state);
            _ResponseSoapContext = new SoapContext(state);
        }

        public SoapContext RequestSoapContext
        {
            get { return _RequestSoapContext; }
        }

        public SoapContext ResponseSoapContext
        {
            get { return _ResponseSoapContext; }
        }

        /// <summary>The WS-Addressing destination of the requests.</summary>
        public EndpointReference Destination
        {
            get { return _RequestSoapContext.Addressing.Destination; }
            set { _RequestSoapContext.Addressing.Destination = value; }
        }

        public void SetPolicy(Policy policy)
        {
            _Policy = policy;
        }

        protected override XmlWriter GetWriterForMessage(SoapClientMessage message, int bufferSize)
        {
            Encoding encoding = RequestEncoding ?? new UTF8Encoding(false);
            return new EnvelopeWriter(encoding, delegate(SoapEnvelope envelope)
            {
                AddressingHeaders addressing = _RequestSoapContext.Addressing;
                addressing.Action = message.Action;
                if (addressing.To == null)
                {
                    addressing.To = new To(new Uri(Url));
                }
                addressing.WriteTo(envelope);
                RunFilters(envelope, true);
                return message.Stream;
            }, _RequestSoapContext);
        }

        protected override XmlReader GetReaderForMessage(SoapClientMessage message, int bufferSize)
        {
            SoapEnvelope envelope = new SoapEnvelope(_ResponseSoapContext);
            try
            {
                EnvelopeReader.Load(envelope, message.Stream, message.ContentType);
            }
            catch (XmlException ex)
            {
                throw new ResponseProcessingException(ex.Message, ex);
            }
            if (envelope.DocumentElement == null || envelope.DocumentElement.LocalName != "Envelope" || envelope.Body == null)
            {
                throw new SoapFormatException("The response is not a SOAP envelope.");
            }
            _ResponseSoapContext.Envelope = envelope;
            RunFilters(envelope, false);
            return EnvelopeReader.CreateReader(envelope);
        }

        private void RunFilters(SoapEnvelope envelope, bool output)
        {
            if (_Policy == null)
            {
                return;
            }
            List<SoapFilter> filters = new List<SoapFilter>();
            FilterCreationContext context = new FilterCreationContext();
            foreach (PolicyAssertion assertion in _Policy.Assertions)
            {
                SoapFilter filter = output ? assertion.CreateClientOutputFilter(context) : assertion.CreateClientInputFilter(context);
                if (filter != null)
                {
                    filters.Add(filter);
                }
            }
            foreach (SoapFilter filter in filters)
            {
                if (filter.ProcessMessage(envelope) == SoapFilterResult.Terminate)
                {
                    break;
                }
            }
        }
    }
}

// Stand-in for WSE 3.0 (Microsoft.Web.Services3.Addressing): the WS-Addressing headers of a message.
using System;
using System.Xml;

namespace Microsoft.Web.Services3.Addressing
{
    public class AttributedUri
    {
        private Uri _Value;

        public AttributedUri(Uri value)
        {
            _Value = value;
        }

        public Uri Value
        {
            get { return _Value; }
            set { _Value = value; }
        }
    }

    public class Address : AttributedUri
    {
        public Address(Uri value) : base(value) { }
    }

    public class To : AttributedUri
    {
        public To(Uri value) : base(value) { }
    }

    public class MessageID : AttributedUri
    {
        /// <summary>A new id of the form urn:uuid:GUID.</summary>
        public MessageID() : base(new Uri("urn:uuid:" + Guid.NewGuid().ToString())) { }
    }

    public class EndpointReference
    {
        private Address _Address;

        public EndpointReference(Uri address)
        {
            _Address = new Address(address);
        }

        public Address Address
        {
            get { return _Address; }
        }
    }

    public class AddressingHeaders
    {
        public const string Namespace = "http://schemas.xmlsoap.org/ws/2004/08/addressing";

        private EndpointReference _Destination;
        private To _To;
        private MessageID _MessageID = new MessageID();
        private string _Action;

        /// <summary>Setting the destination also sets To to its address.</summary>
        public EndpointReference Destination
        {
            get { return _Destination; }
            set
            {
                _Destination = value;
                _To = (value != null && value.Address != null) ? new To(value.Address.Value) : null;
            }
        }

        public To To
        {
            get { return _To; }
            set { _To = value; }
        }

        public MessageID MessageID
        {
            get { return _MessageID; }
            set { _MessageID = value; }
        }

        public string Action
        {
            get { return _Action; }
            set { _Action = value; }
        }

        /// <summary>Writes the set headers (Action, MessageID, To) into the envelope's soap:Header.</summary>
        public void WriteTo(SoapEnvelope envelope)
        {
            XmlElement header = envelope.CreateHeader();
            if (header == null)
            {
                return;
            }
            AddHeader(envelope, header, "Action", _Action);
            AddHeader(envelope, header, "MessageID", (_MessageID != null && _MessageID.Value != null) ? _MessageID.Value.ToString() : null);
            AddHeader(envelope, header, "To", (_To != null && _To.Value != null) ? _To.Value.ToString() : null);
        }

        private static void AddHeader(SoapEnvelope envelope, XmlElement header, string name, string value)
        {
            if (value == null)
            {
                return;
            }
            XmlElement element = envelope.CreateElement("wsa", name, Namespace);
            element.InnerText = value;
            header.AppendChild(element);
        }
    }
}

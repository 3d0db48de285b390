// Stand-in for WSE 3.0's envelope writing (Microsoft.Web.Services3.Xml): the envelope System.Web.Services
// writes is buffered; on its final Flush it is loaded, handed to the pipeline and then written out.
using System;
using System.IO;
using System.Text;
using System.Xml;

namespace Microsoft.Web.Services3.Xml
{
    internal class EnvelopeWriter : XmlTextWriter
    {
        internal delegate Stream EnvelopeHandler(SoapEnvelope envelope);

        private readonly MemoryStream _Buffer;
        private readonly Encoding _Encoding;
        private readonly EnvelopeHandler _Handler;
        private readonly SoapContext _Context;
        private bool _Sent;

        internal EnvelopeWriter(Encoding encoding, EnvelopeHandler handler, SoapContext context)
            : this(new MemoryStream(), encoding, handler, context)
        {
        }

        private EnvelopeWriter(MemoryStream buffer, Encoding encoding, EnvelopeHandler handler, SoapContext context)
            : base(buffer, encoding)
        {
            _Buffer = buffer;
            _Encoding = encoding;
            _Handler = handler;
            _Context = context;
        }

        public override void Flush()
        {
            base.Flush();
            if (_Sent)
            {
                return;
            }
            SoapEnvelope envelope = new SoapEnvelope(_Context);
            envelope.Encoding = _Encoding;
            try
            {
                envelope.Load(new MemoryStream(_Buffer.ToArray()));
            }
            catch (XmlException)
            {
                // The envelope is not complete yet.
                return;
            }
            _Sent = true;
            _Context.Envelope = envelope;
            Stream target = _Handler(envelope);
            XmlTextWriter writer = new XmlTextWriter(target, _Encoding);
            envelope.WriteTo(writer);
            writer.Flush();
        }
    }
}

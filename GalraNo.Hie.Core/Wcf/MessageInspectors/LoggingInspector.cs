using System.IO;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Dispatcher;
using System.Xml;
using System.Xml.Linq;
using GalraNo.Core.Logging;

namespace GalraNo.Hie.Core.Wcf.MessageInspectors
{
    /// <summary>
    /// Writes each request and reply that passes a service endpoint to the log writer of the RHIO that the
    /// request belongs to (InitRhio finds it); nothing is written where that RHIO has no log writer.
    /// </summary>
    public class LoggingInspector : IDispatchMessageInspector
    {
        /// <summary>The RHIO whose log the message goes to; null where the message names none.</summary>
        public virtual string InitRhio(XDocument doc)
        {
            return null;
        }

        public object AfterReceiveRequest(ref Message request, IClientChannel channel, InstanceContext instanceContext)
        {
            var buffer = request.CreateBufferedCopy(int.MaxValue);
            request = buffer.CreateMessage();
            var text = ToText(buffer.CreateMessage());
            var rhioId = InitRhio(XDocument.Parse(text));
            Write(rhioId, "Request: " + text);
            return rhioId;
        }

        public void BeforeSendReply(ref Message reply, object correlationState)
        {
            if (reply == null)
            {
                return;
            }
            var buffer = reply.CreateBufferedCopy(int.MaxValue);
            reply = buffer.CreateMessage();
            Write(correlationState as string, "Reply: " + ToText(buffer.CreateMessage()));
        }

        private static string ToText(Message message)
        {
            using (var writer = new StringWriter())
            {
                using (var xmlWriter = XmlWriter.Create(writer))
                {
                    message.WriteMessage(xmlWriter);
                }
                return writer.ToString();
            }
        }

        private static void Write(string rhioId, string text)
        {
            if (rhioId != null && LogProvider.Instance.FindLogWriter(rhioId) != null)
            {
                new LogWriterWrapper(rhioId).Trace(text);
            }
        }
    }
}

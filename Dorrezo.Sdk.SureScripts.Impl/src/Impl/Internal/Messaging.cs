/*
 * Sends XML messages through the SOAP MessagingService client and turns the XML that comes back
 * into SDK data objects. An outgoing document is written to UTF-8 bytes and sent with the session
 * token read from the session-scoped context. The response bytes are loaded into an XmlDocument,
 * and MapDocument picks the first recognized element it finds and maps it. SendMessage logs a
 * failure and rethrows it; GetMessage only logs it and carries on with whatever was loaded.
 */
using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.XPath;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime;
using Dorrezo.Sdk.Runtime.Messaging;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.Runtime.Spi.Diagnostics;
using Dorrezo.Sdk.SureScripts.Data;
using Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2;

namespace Dorrezo.Sdk.SureScripts.Impl.Internal
{
#pragma warning disable 1591
    internal class Messaging
    {
        #region Properties

        private ILscContext _Context;
        private ILog _Log;
        private ObjectBuilder _ObjectBuilder;
        private WseSscCommandStrategy _WseCommandStrategy;
        private ObjectSerialization _ObjectSerialization;

        public WseSscCommandStrategy WseCommandStrategy
        {
            get { return _WseCommandStrategy; }
        }

        public ObjectSerialization Serialization
        {
            get { return _ObjectSerialization; }
        }

        /// <summary>
        /// Other code can replace the stored token, and the new value is picked up without
        /// rebuilding this object.
        /// </summary>
        public string SessionToken
        {
            // The token is read from the Session scope on every access, so a renewed token is used by
            // the next message. It is null when nothing is stored under that key.
            get { return _Context.Get(ContextScope.Session, "scc.session.token") as string; }
        }

        #endregion Properties

        #region Constructors

        /// <summary>
        /// Messaging Constructor
        /// </summary>
        /// <param name="context"></param>
        public Messaging(ILscContext context)
        {
            _Context = context;
            _ObjectBuilder = new ObjectBuilder(context);
            _ObjectSerialization = new SscObjectSerialization(context);
            // The command strategy is taken from the session scope, so calls in one session share
            // it.
            _WseCommandStrategy = WseSscCommandStrategy.GetInstance(ContextScope.Session, context);
            if (_Log == null)
            {
                // The logger is named after the runtime type of this instance.
                _Log = LogManager.GetLog(GetType());
            }
        }

        #endregion Constructors

        #region Public Methods

        /// <summary>
        /// Sends the message.
        /// </summary>
        /// <param name="message">message as xml document</param>
        /// <returns></returns>
        public object SendMessage(IXPathNavigable message)
        {
            XmlDocument response = new XmlDocument();
            // Clearing the resolver stops loading from fetching external DTDs or entities
            // referenced by the response.
            response.XmlResolver = null;
            try
            {
                MessagingService service = _WseCommandStrategy.CreateWebClient<MessagingService>();

                SendMessage sendMessage = new SendMessage();
                MemoryStream msgStream = new MemoryStream();
                // UTF8Encoding(false) writes no byte order mark, so the payload starts directly
                // with the XML.
                XmlTextWriter writer = new XmlTextWriter(msgStream, new UTF8Encoding(false));
                writer.Indentation = 4;
                writer.IndentChar = ' ';
                writer.Formatting = Formatting.Indented;
                message.CreateNavigator().WriteSubtree(writer);
                // The writer is flushed before ToArray so buffered output reaches the stream;
                // closing it only afterwards keeps the copied bytes complete.
                writer.Flush();
                byte[] buffer = msgStream.ToArray();
                writer.Close();

                sendMessage.message = buffer;
                sendMessage.sessionToken = SessionToken;
                SendMessageResponse sdkResponse = service.SendMessage(sendMessage);

                MemoryStream responseStream = new MemoryStream(sdkResponse.responseMessage);
                response.Load(responseStream);
            }
            catch (Exception ex)
            {
                // The failure is logged as a warning and rethrown unchanged, so callers still see
                // the original exception.
                _Log.Warn((ex));
                throw;
            }

            return MapDocument(response);
        }

        /// <summary>
        /// Gets the message.
        /// </summary>
        /// <param name="messageId">The message id.</param>
        /// <returns></returns>
        public object GetMessage(string messageId)
        {
            XmlDocument response = new XmlDocument();
            response.XmlResolver = null;
            try
            {
                MessagingService service = _WseCommandStrategy.CreateWebClient<MessagingService>();

                GetMessage getMessage = new GetMessage();
                getMessage.messageId = messageId;
                getMessage.sessionToken = SessionToken;
                GetMessageResponse sdkResponse = service.GetMessage(getMessage);

                MemoryStream responseStream = new MemoryStream(sdkResponse.message);
                response.Load(responseStream);
            }
            catch (Exception ex)
            {
                // The exception is swallowed here. When nothing was loaded the document stays
                // empty, MapDocument finds no node and the method returns null.
                _Log.Warn((ex));
            }

            return MapDocument(response);
        }

        /// <summary>
        /// Checks element names in a fixed order and returns on the first match, searching the
        /// whole document at any depth. A document that holds both a Receipt and a Prescription
        /// therefore yields the Receipt.
        /// </summary>
        private object MapDocument(XmlDocument document)
        {
            // The prefixes exist only for the XPath queries below; they must match the namespaces
            // the responses actually use, or no node is found.
            XmlNamespaceManager namespaceManager = new XmlNamespaceManager(document.NameTable);
            namespaceManager.AddNamespace("ssc", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
            namespaceManager.AddNamespace("dt", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
            namespaceManager.AddNamespace("cm", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");

            XmlNode receiptNode = document.SelectSingleNode("//ssc:Receipt", namespaceManager);
            if (receiptNode != null)
            {
                return _ObjectBuilder.ExecuteMapReceipt(receiptNode as XmlElement);
            }

            XmlNode prescriptionNode = document.SelectSingleNode("//ssc:Prescription", namespaceManager);
            if (prescriptionNode != null)
            {
                return _ObjectBuilder.ExecuteMapPrescription(prescriptionNode as XmlElement);
            }

            XmlNode refillResponseNode = document.SelectSingleNode("//ssc:RefillResponse", namespaceManager);
            if (refillResponseNode != null)
            {
                return _ObjectBuilder.ExecuteMapRefillResponse(refillResponseNode as XmlElement);
            }

            XmlNode refillRequestNode = document.SelectSingleNode("//ssc:RefillRequest", namespaceManager);
            if (refillRequestNode != null)
            {
                return _ObjectBuilder.ExecuteMapRefillRequest(refillRequestNode as XmlElement);
            }

            XmlNode directoryQueryResultNode = document.SelectSingleNode("//ssc:DirectoryQueryResult", namespaceManager);
            if (directoryQueryResultNode != null)
            {
                return _ObjectBuilder.ExecuteMapDirectoryQueryResult(directoryQueryResultNode as XmlElement);
            }

            XmlNode uriBinaryDataNode = document.SelectSingleNode("//ssc:UriBinaryData", namespaceManager);
            if (uriBinaryDataNode != null)
            {
                return _ObjectBuilder.ExecuteMapUriBinaryData(uriBinaryDataNode as XmlElement);
            }

            XmlNode prescriberDirectoryEntryNode = document.SelectSingleNode("//ssc:PrescriberDirectoryEntry", namespaceManager);
            if (prescriberDirectoryEntryNode != null)
            {
                return _ObjectBuilder.ExecuteMapPrescriberDirectoryEntry(prescriberDirectoryEntryNode as XmlElement);
            }

            // Null means no known element was found; the directory service treats null as an
            // invalid response.
            return null;
        }

        #endregion Public Methods
    }
#pragma warning restore 1591    
}

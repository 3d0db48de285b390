/*
 * Sends and receives messages, certificates and settings over HTTP(S) to a set of .asmx endpoints,
 * with request and response bodies GZIP-encoded through MessageEncoder. The constructor validates
 * its arguments and loads an optional client certificate from the machine store, the user store or
 * a file. Every operation then follows the same path: NewUrlBuilder builds a fresh URL from the
 * stored server, port and override settings; query values and a resource name are added;
 * NewWebRequest attaches the proxy and certificate; and the reply is either read as text or copied
 * into memory by WriteStreamToStream and decoded. Failures are recorded in m_LastErrorMessage and
 * rethrown, and every server operation except Ping also sets m_ForcePostProcessingOfMessage. A
 * static constructor installs a process-wide server certificate check before the first instance is
 * used.
 */
using System;
using System.Text;
using GalraNo.GaldaRel.Messages;
using System.Net;
using System.Security.Cryptography.X509Certificates;
using System.IO;
using GalraNo.Core.Logging;
using System.Xml.Serialization;
using System.Xml;
using GalraNo.GaldaRel.Contracts;
using System.Web.Services;
using GalraNo.GaldaRel.CommServiceObjs.GaldaRelServerWse;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.Transport
{
    /// <summary>
    /// GalraNo version of a messaging transport layer that uses compression to save on bandwidth
    /// </summary>
    public class CompressionTransportLayer : IMessageTransport
    {
        //  validate server certificates
        static CompressionTransportLayer()
        {
            // The callback is set on ServicePointManager, so it applies to every HTTPS connection
            // the process makes through it, not only to this class's requests. The static
            // constructor runs once, before the first instance is created or any static member is
            // used. Its assignment replaces any callback set earlier, and any later assignment
            // elsewhere replaces it in turn.
            ServicePointManager.ServerCertificateValidationCallback = ValidateCertificate;
        }

        /// <summary>
        /// Returns true when the server certificate has no policy errors.
        /// </summary>
        private static bool ValidateCertificate(object sender, X509Certificate cert, X509Chain chain, System.Net.Security.SslPolicyErrors policyErrors) 
        {
            // A name mismatch, a missing certificate or a chain error makes policyErrors non-zero.
            // The handshake is then refused, and the calling operation's GetResponse fails with a
            // WebException.
            return policyErrors == System.Net.Security.SslPolicyErrors.None;
        }

        /// <summary>
        /// The constructor checks that this is either empty or an existing directory.
        /// </summary>
        private string m_AttachmentDir;
        /// <summary>
        /// NewWebRequest adds this client certificate to every request it builds. It stays null
        /// when no certificate name was given.
        /// </summary>
        private X509Certificate m_Certificate;
        /// <summary>
        /// This log target is passed to every Logger and ExceptionHandler call in the class.
        /// </summary>
        private string m_LogFileName;
        /// <summary>
        /// This is the raw proxy address. NewWebRequest trims it and ignores it when it is blank.
        /// </summary>
        private string m_ProxyServer;
        /// <summary>
        /// PostMessage, PostMessageNTier, the FetchMessage variants, PostProcessMessageV3 and
        /// PostDocument send this value as the profile query value. The other calls take a
        /// dbProfile argument instead.
        /// </summary>
        private string m_ServerProfile;
        /// <summary>
        /// Holds the last failure, formatted as TypeName: message, for example "WebException: The
        /// operation has timed out". A later success does not clear it, and callers can overwrite
        /// it through the LastErrorMessage property.
        /// </summary>
        private string m_LastErrorMessage;
        /// <summary>
        /// This is the certificate name or file path, and it is also handed to each
        /// MessagingServiceUrlBuilder.
        /// </summary>
        private string m_CertificateName;
        /// <summary>
        /// This string may carry a path after a slash, such as 8443/svc. NewUrlBuilder splits it on
        /// every call.
        /// </summary>
        private string m_TCPIPPortNumber;
        private string m_ServerAddress;
        private string m_ServiceOverrideName;
        /// <summary>
        /// Starts false and is only ever set to true, in the catch block of each server operation
        /// other than Ping. Nothing in the class resets it, so one failure keeps it true for the
        /// life of the instance.
        /// </summary>
        private bool m_ForcePostProcessingOfMessage;

        /// <summary>
        /// Create a new instance from a configuration
        /// </summary>
        public CompressionTransportLayer(iClientCommunicationsConfig cnfg, string AttachmentDir, string ServerProfile, string logFileName) :
            this(cnfg.ServerAddress, cnfg.SSLCertificateName, cnfg.SSLCertificateLocation, cnfg.TCPIPPortNumber, cnfg.ServiceOverrideName, cnfg.ProxyServerAddress, AttachmentDir, ServerProfile, logFileName)
        {}

        /// <summary>
        /// Checks ServerProfile, AttachmentDir and serverAddress in that order, so a bad argument
        /// throws before any logging or certificate loading. The certificate is resolved once,
        /// here. A named certificate that cannot be found throws, and no instance is created. An
        /// empty name leaves m_Certificate null, and requests then go out with no client
        /// certificate.
        /// </summary>
        public CompressionTransportLayer(string serverAddress, string sslCertName, enumCertificateTypes certLocation, string tcpipPortNumber, string serviceOverrideName, string proxyServerAddress, string AttachmentDir, string ServerProfile, string logFileName)
        {
            //  1.  validation of input args
            if (string.IsNullOrEmpty(ServerProfile))            { throw new ArgumentNullException("ServerProfile", "ServerProfile is required"); }
            // A null or empty AttachmentDir is accepted, but a non-empty one must already exist as
            // a directory.
            if (!string.IsNullOrEmpty(AttachmentDir) && !Directory.Exists(AttachmentDir)) { throw new ArgumentException("AttachmentDir, if provided, must be a valid directory"); }
            if (string.IsNullOrEmpty(serverAddress))            { throw new ArgumentException("serverAddress is required"); }

            // The instance is logged only after all arguments pass, under its runtime type name.
            Logger.Info(logFileName, string.Format("{0} created", GetType().Name));
            m_AttachmentDir = AttachmentDir;
            m_ServerProfile = ServerProfile;
            m_LogFileName = logFileName;

            //  2.    configure our certificate
            m_CertificateName = sslCertName;
            // The port and server address are kept as raw strings. NewUrlBuilder parses them on
            // each call.
            m_TCPIPPortNumber = tcpipPortNumber;
            m_ServerAddress = serverAddress;
            m_ServiceOverrideName = serviceOverrideName;

            m_ForcePostProcessingOfMessage = false;

            // certLocation is read only when a certificate name is present, and the name is
            // trimmed before any store search.
            if (!string.IsNullOrEmpty(m_CertificateName))
            {
                switch (certLocation)
                {
                    case enumCertificateTypes.ComputerStore:
                        // The local machine store is opened read-only and closed before the null
                        // check, so a failed lookup still releases the store.
                        X509Store Cstore = new X509Store(StoreLocation.LocalMachine);
                        Cstore.Open(OpenFlags.ReadOnly);
                        m_Certificate = FindCertificateInStore(Cstore, m_CertificateName.Trim());
                        Cstore.Close();
                        if (m_Certificate == null)
                        {
                            throw new Exception("Can not find certificate : " + m_CertificateName + " in user store");
                        }
                        break;
                    case enumCertificateTypes.UserStore:
                        // This branch is the same as the machine-store branch but searches the
                        // current user's store.
                        X509Store store = new X509Store(StoreLocation.CurrentUser);
                        store.Open(OpenFlags.ReadOnly);
                        m_Certificate = FindCertificateInStore(store, m_CertificateName.Trim());
                        store.Close();
                        if (m_Certificate == null)
                        {
                            throw new Exception("Can not find certificate : " + m_CertificateName + " in user store");
                        }
                        break;
                    case enumCertificateTypes.File:
                    // Any value other than the two store kinds, including an undefined enum value,
                    // falls through to treating the name as a file path.
                    default:
                        // The path is checked first, so a missing file fails with an exception
                        // naming the path before CreateFromCertFile is called.
                        if (!File.Exists(m_CertificateName))
                        {
                            throw new Exception("Can not find certificate : " + m_CertificateName);
                        }
                        // m_Certificate here holds an X509Certificate loaded from the file, rather
                        // than a copy made from store bytes.
                        m_Certificate = X509Certificate.CreateFromCertFile(m_CertificateName);
                        break;
                }
            }

            //  3.  configure our proxy-server address
            m_ProxyServer = proxyServerAddress;
        }

        /// <summary>
        /// Attempts to find a certificate in the given store matching the GalraNo certificate-identifying 
        /// criteria (by subject name or friendly name matching text).
        /// </summary>
        private X509Certificate2 FindCertificateInStore(X509Store store, string name)
        {
            //  0.  Validation of input args
            if (store == null) { throw new ArgumentNullException("store", "Certificate store is required"); }
            if (string.IsNullOrEmpty(name)) { throw new ArgumentNullException("name", "Certificate name is required"); }

            // rc is overwritten on each match and the loop never breaks, so when several
            // certificates match, the last one in store enumeration order wins. Both sides are
            // upper-cased and compared with Contains. For example, the name "client" matches both
            // "CN=Client A" and "CN=client-b", and the second is kept.
            X509Certificate2 rc = null;
            try
            {
                if (store.Certificates.Count > 0)
                {
                    foreach (X509Certificate2 cert in store.Certificates)
                    {
                        // A certificate with a friendly name can match on either its subject or
                        // its friendly name. One without a friendly name can match only on its
                        // subject.
                        if (!string.IsNullOrEmpty(cert.FriendlyName))
                        {
                            if (cert.SubjectName.Name.ToUpper().Contains(name.ToUpper()) ||
                                cert.FriendlyName.ToUpper().Contains(name.ToUpper()))
                            {
                                // The match is returned as a new X509Certificate2 built from its
                                // encoded bytes, not as the enumerated store object.
                                rc = new X509Certificate2(cert.RawData);
                            }
                        }
                        else if (cert.SubjectName.Name.ToUpper().Contains(name.ToUpper()))
                        {
                            rc = new X509Certificate2(cert.RawData);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // An exception during enumeration is logged with no dialog and becomes a null
                // result. The constructor then treats it as "not found" and throws its own
                // exception.
                ExceptionHandler.ShowGUI = false; ExceptionHandler.HandleException(ex, m_LogFileName);
                rc = null;
            }
            if (rc != null)
            {
                // Only a successful lookup is logged, using the friendly name of the copy.
                Logger.Info(m_LogFileName, string.Format("Using certificate '{0}'", rc.FriendlyName));
            }
            return rc;
        }

        /// <summary>
        /// Returns a fresh MessagingServiceUrlBuilder using the member fields to initialize the proper
        /// URL protocol and description.
        /// </summary>
        private MessagingServiceUrlBuilder NewUrlBuilder()
        {
            // The base URL comes from the generated GaldaRelServer proxy. Port, server and
            // sub-directory are then overridden from this instance's settings.
            string URI = null;
            string suffix = string.Empty;
            string serverAddress = m_ServerAddress;
            // A GaldaRelServer proxy is created and disposed on every call just to read its
            // default Url. Every operation therefore pays this cost, and the base URL depends on
            // that proxy's settings.
            using (GalraNo.GaldaRel.CommServiceObjs.GaldaRelServerWse.GaldaRelServer ser = new GaldaRelServer())
            {
                URI = ser.Url;
            }
            MessagingServiceUrlBuilder rc = new MessagingServiceUrlBuilder(URI);
            rc.CertificateName = m_CertificateName;
            // Port examples: "8443" sets Port to 8443 with no suffix, and "8443/svc" sets Port to
            // 8443 with suffix "/svc". A non-numeric port part makes int.Parse throw
            // FormatException, which surfaces through the calling operation's catch block.
            if (!string.IsNullOrEmpty(m_TCPIPPortNumber))
            {
                if (m_TCPIPPortNumber.Contains("/"))
                {
                    suffix = m_TCPIPPortNumber.Substring(m_TCPIPPortNumber.IndexOf('/'));
                    rc.Port = int.Parse(m_TCPIPPortNumber.Substring(0, m_TCPIPPortNumber.IndexOf('/')));
                }
                else
                {
                    rc.Port = int.Parse(m_TCPIPPortNumber);
                }
            }
            // A path in the server address replaces any suffix taken from the port. For example,
            // server "host/app" with port "8443/svc" gives ServerAddress "host", Port 8443 and
            // SubDirectory "/app".
            if (m_ServerAddress.Contains("/"))
            {
                suffix = m_ServerAddress.Substring(m_ServerAddress.IndexOf('/'));
                // A local copy is trimmed, so the field keeps its path for later calls.
                serverAddress = serverAddress.Substring(0, serverAddress.IndexOf('/'));
            }

            rc.ServerAddress = serverAddress;
            // SubDirectory is always assigned, so it is an empty string when neither setting
            // contains a slash.
            rc.SubDirectory = suffix;
            rc.ServiceOverrideName = m_ServiceOverrideName;
            return rc;
        }

        /// <summary>
        /// Returns a new HttpWebRequest for the given url, configured to use the member proxy server if specified.
        /// </summary>
        private HttpWebRequest NewWebRequest(string url)
        {
            // WebRequest.Create gives an HttpWebRequest for http and https URLs. For other schemes
            // the cast throws InvalidCastException.
            HttpWebRequest rc = (HttpWebRequest)WebRequest.Create(url);
            // The second test makes a proxy setting that is only whitespace count as no proxy.
            if (!string.IsNullOrEmpty(m_ProxyServer) && !string.IsNullOrEmpty(m_ProxyServer.Trim()))
            {
                // The proxy bypasses local addresses and authenticates with the current process's
                // default credentials.
                WebProxy wp = new WebProxy(m_ProxyServer.Trim(), true);
                wp.Credentials = CredentialCache.DefaultCredentials;
                rc.Proxy = wp;
            }
            if (m_Certificate != null)
            {
                rc.ClientCertificates.Add(m_Certificate);
            }
            return rc;
        }

        /// <summary>
        /// Copies every byte from one stream to the other and returns the count. Streams that are
        /// not already buffered are wrapped in BufferedStream, so the byte-at-a-time loop does not
        /// reach the underlying streams once per byte. The wrappers are flushed but not disposed,
        /// so the caller's streams stay open. The destination is left positioned at its end, which
        /// is why callers reset Position to 0 before decoding.
        /// </summary>
        private int WriteStreamToStream(Stream from, Stream to)
        {
            //  0.  Validation of input args
            if (from == null)       { throw new ArgumentNullException("from", "From stream is required"); }
            if (to == null)         { throw new ArgumentNullException("to", "To stream is required"); }
            if (!from.CanRead)      { throw new ArgumentException("From stream must be readable"); }
            if (!to.CanWrite)       { throw new ArgumentException("To stream must be writable"); }

            int rc = 0;
            Stream fromStream = (from is BufferedStream) ? from : new BufferedStream(from);
            Stream toStream = (to is BufferedStream) ? to : new BufferedStream(to);

            // ReadByte returns -1 at end of stream, so an empty source copies nothing and returns
            // 0.
            int b = fromStream.ReadByte();
            while (b != -1)
            {
                toStream.WriteByte((byte)b);
                ++rc;
                b = fromStream.ReadByte();
            }
            // Without this flush, the last buffered bytes might not reach the destination before
            // the caller reads it.
            toStream.Flush();

            return rc;
        }


        #region IMessageTransport Members

        /// <summary>
        /// Connect keeps no state of its own and simply pings. It returns false on a timeout or an
        /// unexpected reply, and throws on transport errors.
        /// </summary>
        bool IMessageTransport.Connect()
        {
            return ((IMessageTransport)this).Ping();
        }

        bool IMessageTransport.Disconnect()
        {
            // Each operation builds its own request, so nothing is held open between calls and
            // there is nothing to release.
            return true;
        }

        bool IMessageTransport.Ping()
        {
            Logger.Trace(m_LogFileName, "IMessageTransport.Ping enter");
            try
            {
                MessagingServiceUrlBuilder url = NewUrlBuilder();
                // Ping sends no profile or other query values, only the resource name on the base
                // URL.
                url.ResourceName = "ClientPing.asmx";

                WebRequest webReq = NewWebRequest(url.ToString());
                string response = null;
                // The request is started asynchronously only so the wait can be bounded.
                // WaitOne(60000) waits up to 60 seconds, and on a timeout the method returns false
                // without ending or aborting the request.
                IAsyncResult ias = webReq.BeginGetResponse(null, null);
                if (ias.AsyncWaitHandle.WaitOne(60000))
                {
                    using (WebResponse webResp = webReq.EndGetResponse(ias))
                    {
                        using (Stream responseStream = webResp.GetResponseStream())
                        {
                            TextReader tr = new StreamReader(responseStream);
                            response = tr.ReadToEnd();
                        }
                    }
                    int days = 0;
                    // The body must parse as a whole number of days counted from the start of
                    // 2001, and the check passes only if that lands in a year from 2001 through
                    // 2099. For example, 365 gives 2002 and true, while -1 gives 2000 and false.
                    // Non-numeric text also gives false. A count large enough to overflow DateTime
                    // throws ArgumentOutOfRangeException, which reaches the catch block.
                    if (Int32.TryParse(response, out days))
                    {
                        int year = DateTime.Parse("1/1/2001").AddDays(days).Year;
                        return ((year >= 2001) && (year < 2100));
                    }
                    return false;
                    
                }
                return false;
                
            }
            catch (Exception ex)
            {
                // A failed Ping logs the error and records LastErrorMessage. Unlike the other
                // operations, it leaves ForcePostProcessingOfMessage unchanged. The exception is
                // still rethrown.
                Logger.Error(m_LogFileName, string.Format("Ping call failed ({0}:{1})", ex.GetType().Name, ex.Message));
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.Ping exit");
            }
        }

        /// <param name="msg">message to transport</param>
        /// <param name="IgnoreFileattachmentName">if true, retains the original name of the attached file, rather than give it the message guid</param>
        iGaldaRelMessageResult IMessageTransport.PostMessage(iGaldaRelMessage msg, bool IgnoreFileattachmentName)
        {
            // A null message throws before the trace entry, so it is neither logged nor recorded
            // in LastErrorMessage.
            if (msg == null) { throw new ArgumentNullException("msg", "Message is required"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.PostMessage enter");
            try
            {
                // The encoder's GZIP setting and the NG-Content-Compression header sent below
                // carry the same value.
                MessageEncoder encoder = new MessageEncoder();
                encoder.Compression = "GZIP";

                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("profile", m_ServerProfile);
                // The resource name is set after the query values. The URL text is produced only
                // when ToString is called for logging and for the request.
                url.ResourceName = "PostMessage.asmx";

                Logger.Info(m_LogFileName, string.Format("PostMessage URL: {0}", url.ToString()));

                WebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "POST";
                webReq.Headers.Add("NG-Content-Compression", "GZIP");
                // Closing the request stream at the end of the using block completes the upload
                // before GetResponse is called.
                using (Stream webReqStream = webReq.GetRequestStream())
                {
                    encoder.SerializeAndEncode(msg as GaldaRelExportMessage, webReqStream);
                }
                // The whole reply is buffered in memory before decoding, so its size is limited
                // only by available memory.
                MemoryStream reply = new MemoryStream();
                string respType = null;
                string respAssy = null;
                // The response type and assembly come from headers. When a header is missing, the
                // matching part of GaldaRelMessageResult is used instead.
                using (WebResponse webResp = webReq.GetResponse())
                {
                    respType = (webResp.Headers["NG-Response-Type"] == null) ?
                        typeof(GaldaRelMessageResult).Name : webResp.Headers["NG-Response-Type"];
                    respAssy = (webResp.Headers["NG-Response-Asm"] == null) ?
                        typeof(GaldaRelMessageResult).Assembly.GetName().Name : webResp.Headers["NG-Response-Asm"];
                    using (Stream respStream = webResp.GetResponseStream())
                    {
                        WriteStreamToStream(respStream, reply);
                    }
                }
                reply.Position = 0;
                // The type and assembly names are joined as Type,Assembly for Type.GetType, which
                // returns null when the name does not resolve. What happens then depends on
                // DecodeAndDeserialize.
                Type respType2 = Type.GetType(respType + "," + respAssy);
                object obj = encoder.DecodeAndDeserialize(reply, respType2);
                // A result that is not an iGaldaRelMessageResult comes back as null rather than
                // throwing.
                return obj as iGaldaRelMessageResult;
            }
            catch (Exception ex)
            {
                // Any failure here, including an undecodable reply, marks the transport for forced
                // post-processing and records the error text before rethrowing.
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.PostMessage exit");
            }
        }

        /// <param name="msg">message to transport</param>
        /// <param name="IgnoreFileattachmentName">if true, retains the original name of the attached file, rather than give it the message guid</param>
        iGaldaRelMessageResult IMessageTransport.PostMessageNTier(object msg, bool IgnoreFileattachmentName)
        {
            if (msg == null) { throw new ArgumentNullException("msg", "Message is required"); }

            // Both type tests are made once. They decide both the MessageType query value and
            // which serializer calls write the body.
            bool isGaldaRelMessage = (msg is iGaldaRelMessage);
            bool isQueuedMessage = (msg is iQueuedMessage);

            Logger.Trace(m_LogFileName, "IMessageTransport.PostMessage enter");
            try
            {
                MessageEncoder encoder = new MessageEncoder();
                encoder.Compression = "GZIP";

                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("profile", m_ServerProfile);
                if (isGaldaRelMessage)
                {
                    // MessageType is added only for the two known message kinds, and the
                    // iGaldaRelMessage check comes first.
                    url.QueryString.Add("MessageType", (msg as iGaldaRelMessage).Type);
                }
                else if (isQueuedMessage)
                {
                    url.QueryString.Add("MessageType", (msg as iQueuedMessage).Type);
                }
                // This overload posts to PostMessageV2.asmx, whereas PostMessage uses
                // PostMessage.asmx.
                url.ResourceName = "PostMessageV2.asmx";

                Logger.Info(m_LogFileName, string.Format("PostMessage URL: {0}", url.ToString()));

                WebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "POST";
                webReq.Headers.Add("NG-Content-Compression", "GZIP");
                using (Stream webReqStream = webReq.GetRequestStream())
                {
                    // The two body checks are separate if statements, not an if/else, so each one
                    // that applies writes to the same request stream.
                    if (isGaldaRelMessage)
                    {
                        encoder.SerializeAndEncode(msg as GaldaRelExportMessage, webReqStream);
                    }
                    if (isQueuedMessage)
                    {
                        encoder.SerializeAndEncode(msg as QueuedMessage, webReqStream);
                    }
                }

                MemoryStream reply = new MemoryStream();
                string respType = null;
                string respAssy = null;
                // Reply handling matches PostMessage: header fallbacks, buffering into memory,
                // then decoding as the named type.
                using (WebResponse webResp = webReq.GetResponse())
                {
                    respType = (webResp.Headers["NG-Response-Type"]==null)? 
                        typeof(GaldaRelMessageResult).Name : webResp.Headers["NG-Response-Type"];
                    respAssy = (webResp.Headers["NG-Response-Asm"] == null)?
                        typeof(GaldaRelMessageResult).Assembly.GetName().Name : webResp.Headers["NG-Response-Asm"];
                    using (Stream respStream = webResp.GetResponseStream())
                    {
                        WriteStreamToStream(respStream, reply);
                    }
                }
                reply.Position = 0;
                Type respType2 = Type.GetType(respType + "," + respAssy);
                object obj = encoder.DecodeAndDeserialize(reply, respType2);
                // A decoded object that is not an iGaldaRelMessageResult is returned as null.
                return obj as iGaldaRelMessageResult;
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.PostMessage exit");
            }
        }

        /// <summary>
        /// Returns null when the queue is empty, an error message object when the server replies
        /// with ERROR text, and a deserialized GaldaRelExportMessage otherwise.
        /// </summary>
        iGaldaRelMessage IMessageTransport.FetchMessage(string EnterpriseID)
        {
            // EnterpriseID must be non-empty and parse as a GUID. The Guid is built only as a
            // check and then discarded. A FormatException becomes an ArgumentException, and other
            // exceptions propagate unchanged.
            if (string.IsNullOrEmpty(EnterpriseID)) { throw new ArgumentNullException("EnterpriseID", "Enterprise ID is required"); }
            try
            {
                new Guid(EnterpriseID);
            }
            catch (FormatException) { throw new ArgumentException("Enterprise ID must be a GUID");  }

            // Validation happens before the try block, so argument errors do not set the force
            // flag or LastErrorMessage.
            Logger.Trace(m_LogFileName, "IMessageTransport.FetchMessage enter");
            try
            {
                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("enterprise", EnterpriseID);
                url.QueryString.Add("profile", m_ServerProfile);
                url.ResourceName = "FetchMessage.asmx";

                Logger.Info(m_LogFileName, "FetchMessage URL: " + url.ToString());

                WebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "GET";
                // The compression header is sent even though this GET request has no body.
                webReq.Headers.Add("NG-Content-Compression", "GZIP");

                MemoryStream returnStream = new MemoryStream();
                string returnContentType = null;
                using (WebResponse webResp = webReq.GetResponse())
                {
                    // Only the type header affects how the body is decoded below.
                    returnContentType = webResp.Headers["NG-Response-Type"];
                    string returnContentAssembly = (webResp.Headers["NG-Response-Asm"] == null)? 
                        typeof(GaldaRelMessageResult).Assembly.GetName().Name:
                        webResp.Headers["NG-Response-Asm"];
                    // The body is copied only when the response declares a positive ContentLength.
                    // With 0 or an unknown length (-1), nothing is read, and the empty stream
                    // leads to a null result.
                    if (webResp.ContentLength > 0)
                    {
                        using (Stream respStream = webResp.GetResponseStream())
                        {
                            WriteStreamToStream(respStream, returnStream);
                        }
                    }
                }
                returnStream.Position = 0;
                // An empty body is treated as "no message", the same as a NONE reply.
                if (returnStream.Length == 0) { return null; }

                MessageEncoder decoder = new MessageEncoder();
                decoder.Compression = "GZIP";

                //  expect either a basic string or an XML document (serialized GaldaRelExportMessage)
                if (returnContentType.Equals("String", StringComparison.OrdinalIgnoreCase))
                {
                    //  if there's a message in the stream, then it'll be a string value
                    byte[] decodedBytes = decoder.Decode(returnStream);
                    // The decoded bytes are read as UTF-8 text to check for the two control
                    // replies before any XML parsing. Both checks ignore case: "Error: queue busy"
                    // starts with ERROR and becomes an error message, and "none" equals NONE and
                    // gives null. Any other text is parsed as XML.
                    string decodedReturn = Encoding.UTF8.GetString(decodedBytes);
                    if (decodedReturn.StartsWith("ERROR", StringComparison.OrdinalIgnoreCase))
                    {
                        // A server error is returned, not thrown. The result has Type set to ERROR
                        // and Message holding the full server text, so callers must check Type.
                        GaldaRelImportMessage rv = new GaldaRelImportMessage();
                        rv.Type = "ERROR";
                        rv.Message = decodedReturn;
                        return rv;
                    }
                    //  no message in the queue... that's a normal thing that happens
                    else if (decodedReturn.Equals("NONE", StringComparison.OrdinalIgnoreCase))
                    {
                        return null;
                    }
                    else
                    {
                        XmlSerializer xmlOut = new XmlSerializer(typeof(GaldaRelExportMessage));
                        // The XML is parsed from the decoded bytes rather than from decodedReturn.
                        return xmlOut.Deserialize(new MemoryStream(decodedBytes)) as iGaldaRelMessage;
                    }
                }
                else
                {
                    // Any response type other than String skips the control-text checks and is
                    // parsed directly as a GaldaRelExportMessage.
                    byte[] decodedBytes = decoder.Decode(returnStream);
                    XmlSerializer xmlOut = new XmlSerializer(typeof(GaldaRelExportMessage));
                    return xmlOut.Deserialize(new MemoryStream(decodedBytes)) as iGaldaRelMessage;
                }
            }
            catch (Exception ex)
            {
                // Any failure from the request, the decoding or the XML parsing is recorded and
                // rethrown.
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.FetchMessage exit");
            }
        }

        /// <summary>
        /// Works like FetchMessage but against FetchMessageV2.asmx. Its result is typed as object
        /// because a plain-text reply may hold either a QueuedMessage or a GaldaRelExportMessage.
        /// </summary>
        object IMessageTransport.FetchMessageNTier(string EnterpriseID)
        {
            if (string.IsNullOrEmpty(EnterpriseID)) { throw new ArgumentNullException("EnterpriseID", "Enterprise ID is required"); }
            try
            {
                new Guid(EnterpriseID);
            }
            catch (FormatException) { throw new ArgumentException("Enterprise ID must be a GUID"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.FetchMessageNTier enter");
            try
            {
                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("enterprise", EnterpriseID);
                url.QueryString.Add("profile", m_ServerProfile);
                url.ResourceName = "FetchMessageV2.asmx";

                Logger.Info(m_LogFileName, "FetchMessage URL: " + url.ToString());

                WebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "GET";
                webReq.Headers.Add("NG-Content-Compression", "GZIP");

                MemoryStream returnStream = new MemoryStream();
                string returnContentType = null;
                using (WebResponse webResp = webReq.GetResponse())
                {
                    returnContentType = webResp.Headers["NG-Response-Type"];
                    // As in FetchMessage, the body is copied only when a positive ContentLength is
                    // declared, so an undeclared length yields null.
                    if (webResp.ContentLength > 0)
                    {
                        using (Stream respStream = webResp.GetResponseStream())
                        {
                            WriteStreamToStream(respStream, returnStream);
                        }
                    }
                }
                returnStream.Position = 0;
                if (returnStream.Length == 0) { return null; }

                MessageEncoder decoder = new MessageEncoder();
                decoder.Compression = "GZIP";

                //  expect either a basic string or an XML document (serialized GaldaRelExportMessage)
                if (returnContentType.Equals("String", StringComparison.OrdinalIgnoreCase))
                {
                    //  if there's a message in the stream, then it'll be a string value
                    byte[] decodedBytes = decoder.Decode(returnStream);
                    // The same ERROR and NONE control replies as FetchMessage are recognised here,
                    // ignoring case.
                    string decodedReturn = Encoding.UTF8.GetString(decodedBytes);
                    //  if we have an error message in the string, let's return that so it can be handled
                    if (decodedReturn.StartsWith("ERROR", StringComparison.OrdinalIgnoreCase))
                    {
                        GaldaRelImportMessage rv = new GaldaRelImportMessage();
                        rv.Type = "ERROR";
                        rv.Message = decodedReturn;
                        return rv;
                    }
                    //  no message in the queue... that's a normal thing that happens
                    else if (decodedReturn.Equals("NONE", StringComparison.OrdinalIgnoreCase))
                    {
                        return null;
                    }
                    else
                    {
                        // The XML root type is chosen by a case-insensitive search for
                        // "<queuedmessage" anywhere in the text. Anything else is read as a
                        // GaldaRelExportMessage.
                        if (decodedReturn.ToLowerInvariant().Contains("<queuedmessage"))
                        {
                            // For example, text containing "<QueuedMessage xmlns=..." matches
                            // after lower-casing and is parsed as a QueuedMessage.
                            XmlSerializer xmlOut = new XmlSerializer(typeof(QueuedMessage));
                            // The direct cast means a document that the serializer cannot read as
                            // QueuedMessage throws from Deserialize, and the error is recorded and
                            // rethrown.
                            return (QueuedMessage)xmlOut.Deserialize(new MemoryStream(decodedBytes));
                        }
                        else
                        {
                            XmlSerializer xmlOut2 = new XmlSerializer(typeof(GaldaRelExportMessage));
                            return xmlOut2.Deserialize(new MemoryStream(decodedBytes)) as iGaldaRelMessage;
                        }
                    }
                }
                else
                {
                    // Non-String response types are always read as GaldaRelExportMessage, never as
                    // QueuedMessage.
                    byte[] decodedBytes = decoder.Decode(returnStream);
                    XmlSerializer xmlOut = new XmlSerializer(typeof(GaldaRelExportMessage));
                    return xmlOut.Deserialize(new MemoryStream(decodedBytes)) as iGaldaRelMessage;
                }
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.FetchMessage exit");
            }
        }

        /// <summary>
        /// Batch variant: asks FetchMessageV3.asmx for up to maxRecords queued messages and returns
        /// them as an array. maxRecords is sent as its decimal text with no range check here, so
        /// zero or negative values reach the server unchanged.
        /// </summary>
        object[] IMessageTransport.FetchMessageNTier(string EnterpriseID, int maxRecords)
        {
            if (string.IsNullOrEmpty(EnterpriseID)) { throw new ArgumentNullException("EnterpriseID", "Enterprise ID is required"); }
            try
            {
                new Guid(EnterpriseID);
            }
            catch (FormatException) { throw new ArgumentException("Enterprise ID must be a GUID"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.FetchMessageNTierV3 enter");
            try
            {
                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("enterprise", EnterpriseID);
                url.QueryString.Add("profile", m_ServerProfile);
                url.QueryString.Add("maxRecords", maxRecords.ToString());
                url.ResourceName = "FetchMessageV3.asmx";

                Logger.Info(m_LogFileName, "FetchMessage URL: " + url.ToString());

                WebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "GET";
                webReq.Headers.Add("NG-Content-Compression", "GZIP");

                MemoryStream returnStream = new MemoryStream();
                string returnContentType = null;
                using (WebResponse webResp = webReq.GetResponse())
                {
                    returnContentType = webResp.Headers["NG-Response-Type"];
                    if (webResp.ContentLength > 0)
                    {
                        using (Stream respStream = webResp.GetResponseStream())
                        {
                            WriteStreamToStream(respStream, returnStream);
                        }
                    }
                }
                returnStream.Position = 0;
                // An empty or undeclared-length body gives null rather than an empty array.
                if (returnStream.Length == 0) { return null; }

                MessageEncoder decoder = new MessageEncoder();
                decoder.Compression = "GZIP";

                //  expect either a basic string or an XML document (serialized GaldaRelExportMessage)
                if (returnContentType.Equals("String", StringComparison.OrdinalIgnoreCase))
                {
                    //  if there's a message in the stream, then it'll be a string value
                    byte[] decodedBytes = decoder.Decode(returnStream);
                    string decodedReturn = Encoding.UTF8.GetString(decodedBytes);
                    // In this overload, an ERROR reply, a NONE reply, an empty body and a
                    // non-String response type all return null, so a null result does not tell
                    // these cases apart.
                    if (decodedReturn.StartsWith("ERROR", StringComparison.OrdinalIgnoreCase))
                    {
                        GaldaRelImportMessage rv = new GaldaRelImportMessage();
                        rv.Type = "ERROR";
                        rv.Message = decodedReturn;
                        return null;
                    }
                    //  no message in the queue... that's a normal thing that happens
                    else if (decodedReturn.Equals("NONE", StringComparison.OrdinalIgnoreCase))
                    {
                        return null;
                    }
                    else
                    {
                        // The whole text is deserialized as a QueuedMessage array in a single
                        // call.
                        XmlSerializer xmlOut = new XmlSerializer(typeof(QueuedMessage[]));
                        return (QueuedMessage[])xmlOut.Deserialize(new MemoryStream(decodedBytes));
                    }
                }
                else
                {
                    return null;
                }
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.FetchMessage exit");
            }
        }

        /// <summary>
        /// Reports the processing outcome for one message to PostProcessMessage.asmx with a GET
        /// that carries the details in the query string, and returns the server's boolean reply.
        /// </summary>
        bool IMessageTransport.PostProcessMessage(string MessageID, string dbprofile, bool WasSucessful, string msg)
        {
            if (string.IsNullOrEmpty(MessageID)) { throw new ArgumentNullException("MessageID");  }
            if (string.IsNullOrEmpty(dbprofile)) { throw new ArgumentNullException("dbprofile"); }
            try
            {
                // MessageID must parse as a GUID. Only the FormatException is turned into an
                // ArgumentException.
                new Guid(MessageID);
            }
            catch (FormatException) { throw new ArgumentException("MessageID must be a valid GUID"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.PostProcessMessage enter");
            try
            {
                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("msgid", MessageID);
                url.QueryString.Add("profile", dbprofile);
                // WasSucessful is sent as True or False, the text bool.ToString produces.
                url.QueryString.Add("succeeded", WasSucessful.ToString());
                // msg is not checked, so it is added to the query as given, even when it is null
                // or long.
                url.QueryString.Add("message", msg);
                url.ResourceName = "PostProcessMessage.asmx";

                HttpWebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "GET";
                string sresponse = null;
                using (WebResponse webResp = webReq.GetResponse())
                {
                    using (Stream respStream = webResp.GetResponseStream())
                    {
                        TextReader trsponse = new StreamReader(respStream);
                        sresponse = trsponse.ReadToEnd();
                    }
                }
                // Boolean.Parse accepts True or False in any letter case. Any other body,
                // including empty text, throws FormatException, which sets the force flag and is
                // rethrown.
                return Boolean.Parse(sresponse);
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.PostProcessMessage exit");
            }
        }

        /// <summary>
        /// Same as PostProcessMessage but against PostProcessMessageV2.asmx, with an extra msgType
        /// value. messageType is not validated and is added as given.
        /// </summary>
        bool IMessageTransport.PostProcessMessageNTier(string MessageID, string dbprofile, string messageType, bool WasSucessful, string msg)
        {
            if (string.IsNullOrEmpty(MessageID)) { throw new ArgumentNullException("MessageID"); }
            if (string.IsNullOrEmpty(dbprofile)) { throw new ArgumentNullException("dbprofile"); }
            try
            {
                new Guid(MessageID);
            }
            catch (FormatException) { throw new ArgumentException("MessageID must be a valid GUID"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.PostProcessMessage enter");
            try
            {
                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("msgid", MessageID);
                url.QueryString.Add("profile", dbprofile);
                url.QueryString.Add("msgType", messageType);
                url.QueryString.Add("succeeded", WasSucessful.ToString());
                url.QueryString.Add("message", msg);
                url.ResourceName = "PostProcessMessageV2.asmx";

                HttpWebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "GET";
                string sresponse = null;
                using (WebResponse webResp = webReq.GetResponse())
                {
                    using (Stream respStream = webResp.GetResponseStream())
                    {
                        TextReader trsponse = new StreamReader(respStream);
                        sresponse = trsponse.ReadToEnd();
                    }
                }
                // As in PostProcessMessage, a body that is not True or False throws
                // FormatException, which is recorded and rethrown.
                return Boolean.Parse(sresponse);
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.PostProcessMessage exit");
            }
        }

        /// <summary>
        /// Reports outcomes for a batch. The QueuedMessage array is serialized to UTF-8 XML in
        /// memory, turned into a string, and sent as the message query value of a GET to
        /// PostProcessMessageV3.asmx.
        /// </summary>
        bool IMessageTransport.PostProcessMessageV3(GaldaRel.Contracts.QueuedMessage[] messages, string dbprofile)
        {
            if (string.IsNullOrEmpty(dbprofile)) { throw new ArgumentNullException("dbprofile"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.PostProcessMessageV3 enter");
            try
            {
                MessageEncoder encoder = new MessageEncoder();
                encoder.Compression = "GZIP";

                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("profile", m_ServerProfile);

                MemoryStream memoryStream = new MemoryStream();
                XmlSerializer xs = new XmlSerializer(typeof(GaldaRel.Contracts.QueuedMessage[]));
                // The writer targets the in-memory stream. BaseStream returns that same stream, so
                // the reassignment below keeps the same object.
                XmlTextWriter xmlTextWriter = new XmlTextWriter(memoryStream, Encoding.UTF8);
                xs.Serialize(xmlTextWriter, messages);
                memoryStream = (MemoryStream)xmlTextWriter.BaseStream;
                // The XML becomes a query-string value, so the URL grows with the number and size
                // of the messages in the batch.
                string xmlDataResult = UtilityFunctions.UTF8ByteArrayToString(memoryStream.ToArray());

                url.QueryString.Add("message", xmlDataResult);
                url.ResourceName = "PostProcessMessageV3.asmx";

                HttpWebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "GET";
                webReq.Headers.Add("NG-Content-Compression", "GZIP");

                string sresponse = null;
                using (WebResponse webResp = webReq.GetResponse())
                {
                    using (Stream respStream = webResp.GetResponseStream())
                    {
                        TextReader trsponse = new StreamReader(respStream);
                        sresponse = trsponse.ReadToEnd();
                    }
                }
                // The reply is parsed with Boolean.Parse, as in the single-message versions.
                return Boolean.Parse(sresponse);
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.PostProcessMessage exit");
            }
        }

        /// <summary>
        /// Asks CheckUserNameAvailable.asmx whether UserName is free under dbProfile and returns
        /// the parsed boolean body. A failure, including a body that will not parse, sets the force
        /// flag even though no message is involved.
        /// </summary>
        bool IMessageTransport.CheckUserNameAvailable(string UserName, string dbProfile)
        {
            if (string.IsNullOrEmpty(UserName))  { throw new ArgumentNullException("UserName"); }
            if (string.IsNullOrEmpty(dbProfile)) { throw new ArgumentNullException("dbProfile"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.CheckUserNameAvailable enter");
            try
            {
                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("username", UserName);
                url.QueryString.Add("profile", dbProfile);
                url.ResourceName = "CheckUserNameAvailable.asmx";

                HttpWebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "GET";
                string sresponse = null;
                using (WebResponse webResp = webReq.GetResponse())
                {
                    using (Stream respStream = webResp.GetResponseStream())
                    {
                        TextReader trsponse = new StreamReader(respStream);
                        sresponse = trsponse.ReadToEnd();
                    }
                }
                return Boolean.Parse(sresponse);
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.CheckUserNameAvailable exit");
            }
       }

        /// <summary>
        /// Posts the GZIP-encoded contact info to RequestCertificate.asmx and returns the response
        /// body as plain text, without passing it through the encoder.
        /// </summary>
        string IMessageTransport.GetCertificate(string dbProfile, ZENDAVOContactInfo info)
        {
            if (string.IsNullOrEmpty(dbProfile)) { throw new ArgumentNullException("dbProfile"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.GetCertificate enter");
            MessageEncoder encoder = new MessageEncoder();
            encoder.Compression = "GZIP";

            try
            {
                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("profile", dbProfile);
                url.ResourceName = "RequestCertificate.asmx";

                WebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "POST";
                webReq.Headers.Add("NG-Content-Compression", "GZIP");
                using (Stream webReqStream = webReq.GetRequestStream())
                {
                    encoder.SerializeAndEncode(info, webReqStream);
                }

                string returnData = null;
                using (WebResponse webResp = webReq.GetResponse())
                {
                    using (Stream respStream = webResp.GetResponseStream())
                    {
                        TextReader trsponse = new StreamReader(respStream);
                        returnData = trsponse.ReadToEnd();
                    }
                }
                // The text is returned exactly as read, possibly empty, with no check on its
                // content.
                return returnData;
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.GetCertificate exit");
            }
        }

        /// <summary>
        /// Posts the encoded contact info to SaveContactInfo.asmx. The reply body is read to the
        /// end and discarded, so success means only that the exchange finished without an
        /// exception. For HttpWebRequest, an HTTP error status surfaces as a WebException from
        /// GetResponse.
        /// </summary>
        void IMessageTransport.SaveContactInfo(string dbProfile, ZENDAVOContactInfo info)
        {
            if (string.IsNullOrEmpty(dbProfile)) { throw new ArgumentNullException("dbProfile"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.SaveContactInfo enter");
            MessageEncoder encoder = new MessageEncoder();
            encoder.Compression = "GZIP";
            try
            {
                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("profile", dbProfile);
                url.ResourceName = "SaveContactInfo.asmx";

                WebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "POST";
                webReq.Headers.Add("NG-Content-Compression", "GZIP");
                using (Stream webReqStream = webReq.GetRequestStream())
                {
                    encoder.SerializeAndEncode(info, webReqStream);
                }

                using (WebResponse webResp = webReq.GetResponse())
                {
                    using (Stream respStream = webResp.GetResponseStream())
                    {
                        TextReader trsponse = new StreamReader(respStream);
                        trsponse.ReadToEnd();
                    }
                }
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.SaveContactInfo exit");
            }
        }

        /// <summary>
        /// Like SaveContactInfo, but sends the whole ZENDAVOConfigEntity array to SaveSettings.asmx
        /// in one encoded body.
        /// </summary>
        void IMessageTransport.SaveSettings(string dbProfile, ZENDAVOConfigEntity[] entities)
        {
            if (string.IsNullOrEmpty(dbProfile)) { throw new ArgumentNullException("dbProfile"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.SaveSettings enter");
            MessageEncoder encoder = new MessageEncoder();
            encoder.Compression = "GZIP";
            try
            {
                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("profile", dbProfile);
                url.ResourceName = "SaveSettings.asmx";

                WebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "POST";
                webReq.Headers.Add("NG-Content-Compression", "GZIP");
                using (Stream webReqStream = webReq.GetRequestStream())
                {
                    encoder.SerializeAndEncode(entities, webReqStream);
                }

                using (WebResponse webResp = webReq.GetResponse())
                {
                    using (Stream respStream = webResp.GetResponseStream())
                    {
                        TextReader trsponse = new StreamReader(respStream);
                        trsponse.ReadToEnd();
                    }
                }
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.SaveSettings exit");
            }
        }

        /// <summary>
        /// Posts encoded search criteria to FetchSettings.asmx and returns the matching entities
        /// decoded from the reply.
        /// </summary>
        ZENDAVOConfigEntity[] IMessageTransport.FetchSettings(string dbProfile, ZENDAVOConfigEntity searchCriteria)
        {
            if (string.IsNullOrEmpty(dbProfile)) { throw new ArgumentNullException("dbProfile"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.FetchSettings enter");
            MessageEncoder encoder = new MessageEncoder();
            encoder.Compression = "GZIP";

            try
            {
                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("profile", dbProfile);
                url.ResourceName = "FetchSettings.asmx";

                WebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "POST";
                webReq.Headers.Add("NG-Content-Compression", "GZIP");
                using (Stream webReqStream = webReq.GetRequestStream())
                {
                    encoder.SerializeAndEncode(searchCriteria, webReqStream);
                }

                MemoryStream returnStream = new MemoryStream();
                using (WebResponse webResp = webReq.GetResponse())
                {
                    string returnContentType = webResp.Headers["NG-Response-Type"];
                    string returnContentAssembly = (webResp.Headers["NG-Response-Asm"] == null)? 
                        typeof(GaldaRelMessageResult).Assembly.GetName().Name:
                        webResp.Headers["NG-Response-Asm"];
                    // The body is copied only when a positive ContentLength is declared. Otherwise
                    // the method returns null below.
                    if (webResp.ContentLength > 0)
                    {
                        using (Stream respStream = webResp.GetResponseStream())
                        {
                            WriteStreamToStream(respStream, returnStream);
                        }
                    }

                }
                returnStream.Position = 0;
                // An empty body returns null rather than an empty array, so callers must handle
                // both cases.
                if (returnStream.Length == 0) { return null; }

                // The reply is always GZIP-decoded and read as an ZENDAVOConfigEntity array. The
                // response-type headers read above do not affect this.
                byte[] decodedBytes = encoder.Decode(returnStream);
                XmlSerializer xmlOut = new XmlSerializer(typeof(ZENDAVOConfigEntity[]));
                // The as-cast returns null when the deserialized object is not a
                // ZENDAVOConfigEntity array.
                return xmlOut.Deserialize(new MemoryStream(decodedBytes)) as ZENDAVOConfigEntity[];
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.FetchSettings exit");
            }
        }

        /// <summary>
        /// Exposes the last recorded failure text. The setter lets callers clear or replace it,
        /// since successful operations never clear it.
        /// </summary>
        string IMessageTransport.LastErrorMessage
        {
            get
            {
                return m_LastErrorMessage;

            }
            set
            {
                m_LastErrorMessage = value;
            }
        }

        /// <summary>
        /// This property is read-only. The value changes only inside the operations' catch blocks.
        /// </summary>
        bool IMessageTransport.ForcePostProcessingOfMessage
        {
            get {
                return m_ForcePostProcessingOfMessage;
            }
        }

        /// <summary>
        /// Queries IsEnrolled.asmx with personId and dbProfile and returns the parsed boolean body.
        /// Errors are handled as in PostProcessMessage.
        /// </summary>
        bool IMessageTransport.IsEnrolled(String personId, string dbProfile)
        {
            if (string.IsNullOrEmpty(personId))    { throw new ArgumentNullException("personId"); }
            if (string.IsNullOrEmpty(dbProfile))   { throw new ArgumentNullException("dbProfile"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.IsEnrolled enter");
            try
            {
                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("personId", personId);
                url.QueryString.Add("profile", dbProfile);
                url.ResourceName = "IsEnrolled.asmx";

                HttpWebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "GET";
                string sresponse = null;
                using (WebResponse webResp = webReq.GetResponse())
                {
                    using (Stream respStream = webResp.GetResponseStream())
                    {
                        TextReader trsponse = new StreamReader(respStream);
                        sresponse = trsponse.ReadToEnd();
                    }
                }
                return Boolean.Parse(sresponse);
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.IsEnrolled exit");
            }
        }


        /// <summary>
        /// Uploads a document. Its identifying values travel in the query string, and fileData is
        /// GZIP-encoded as the body and sent to PostMessageV2.asmx, the endpoint PostMessageNTier
        /// also uses. All six arguments are checked before logging, fileData first. An empty byte
        /// array passes the check.
        /// </summary>
        void IMessageTransport.PostDocument(string nxPracticeid, string personId, string docName, string docType, byte[] fileData, string dbProfile)
        {
            if (fileData == null) { throw new ArgumentNullException("fileData", "File Data is required"); }
            if (string.IsNullOrEmpty(personId)) { throw new ArgumentNullException("personId"); }
            if (string.IsNullOrEmpty(docName)) { throw new ArgumentNullException("docName"); }
            if (string.IsNullOrEmpty(nxPracticeid)) { throw new ArgumentNullException("nxPracticeid"); }
            if (string.IsNullOrEmpty(docType)) { throw new ArgumentNullException("docType"); }
            if (string.IsNullOrEmpty(dbProfile)) { throw new ArgumentNullException("dbProfile"); }

            Logger.Trace(m_LogFileName, "IMessageTransport.PostDocument enter");
            try
            {
                MessageEncoder encoder = new MessageEncoder();
                encoder.Compression = "GZIP";

                MessagingServiceUrlBuilder url = NewUrlBuilder();
                url.QueryString.Add("Profile", m_ServerProfile);
                url.QueryString.Add("NxPracticeId", nxPracticeid);
                url.QueryString.Add("PersonId", personId);
                url.QueryString.Add("DocName", docName);
                url.QueryString.Add("DocType", docType);
                url.ResourceName = "PostMessageV2.asmx";

                Logger.Info(m_LogFileName, string.Format("PostMessage URL: {0}", url.ToString()));

                WebRequest webReq = NewWebRequest(url.ToString());
                webReq.Method = "POST";
                webReq.Headers.Add("NG-Content-Compression", "GZIP");
                using (Stream webReqStream = webReq.GetRequestStream())
                {
                    encoder.SerializeAndEncode(fileData, webReqStream);
                }

                MemoryStream reply = new MemoryStream();
                string respType = null;
                string respAssy = null;
                // The reply is read and decoded as in PostMessage, so a reply that cannot be
                // decoded still throws and is recorded. Success returns nothing to the caller.
                using (WebResponse webResp = webReq.GetResponse())
                {
                    respType = (webResp.Headers["NG-Response-Type"] == null) ?
                        typeof(GaldaRelMessageResult).Name : webResp.Headers["NG-Response-Type"];
                    respAssy = (webResp.Headers["NG-Response-Asm"] == null) ?
                        typeof(GaldaRelMessageResult).Assembly.GetName().Name : webResp.Headers["NG-Response-Asm"];
                    using (Stream respStream = webResp.GetResponseStream())
                    {
                        WriteStreamToStream(respStream, reply);
                    }
                }
                reply.Position = 0;
                Type respType2 = Type.GetType(respType + "," + respAssy);
                object obj = encoder.DecodeAndDeserialize(reply, respType2);
            }
            catch (Exception ex)
            {
                m_ForcePostProcessingOfMessage = true;
                m_LastErrorMessage = ex.GetType().Name + ": " + ex.Message;
                throw;
            }
            finally
            {
                Logger.Trace(m_LogFileName, "IMessageTransport.PostMessage exit");
            }
        }
        #endregion
    }
}

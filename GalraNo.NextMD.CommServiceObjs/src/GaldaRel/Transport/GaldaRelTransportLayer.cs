using System;
using System.Text;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Security.Cryptography.X509Certificates;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using System.Net.Security;
using GalraNo.GaldaRel.Contracts;
using GalraNo.Core;
using GalraNo.Core.Network;
namespace GalraNo.GaldaRel.Transport
{
    /// <summary>
    /// Implements IMessageTransport over one service proxy instance. The force-post-processing flag
    /// and LastResult describe only the most recent post or fetch made through this instance.
    /// </summary>
    public class GaldaRelTransportLayer : IMessageTransport
    {
        #region Global Variables

        /// <summary>
        /// Service proxy created by Connect and released by Disconnect; it stays null until Connect
        /// runs. Ping checks it for null. The other service methods call through it directly inside
        /// their try blocks, so a call made before Connect ends in their catch handlers and returns
        /// their failure value.
        /// </summary>
        GalraNo.GaldaRel.CommServiceObjs.GaldaRelServerWse.GaldaRelServer svc = null;
        private string m_ServerProfile = string.Empty;
        /// <summary>
        /// Host name as configured plus, when a port was given, ':' and that port. For example
        /// 'hostA' and '8443' become 'hostA:8443'. Connect splices this value into the service URL
        /// in place of the generated host.
        /// </summary>
        private string m_ServerAddress = string.Empty;
        private string m_ServiceOverrideName = string.Empty;
      
        private string m_PortNumber = string.Empty;
        private string m_LastErrorMessage = string.Empty;
        private string m_AttachmentDir = string.Empty;
        /// <summary>
        /// Local filesystem path of the share behind a UNC attachment directory, used as a second
        /// place to look for attachment files. It stays empty when the attachment directory is not
        /// a UNC path or no share matched.
        /// </summary>
        private string m_LocalAttachmentDir = string.Empty;
        private string m_CertificateName = string.Empty;
        private enumCertificateTypes m_CertificateType = enumCertificateTypes.File;
        private string m_ProxyServer = string.Empty;
        private string m_LastResult = string.Empty;
        /// <summary>
        /// Set true when a post could not load its attachment, and reset to false at the start of
        /// each PostMessage and PostMessageNTier call. Callers read it through
        /// ForcePostProcessingOfMessage after the post returns.
        /// </summary>
        private bool m_ForcePostProcessingOfMessage = false;
        private string m_LogName = string.Empty;

        #endregion

        #region Construction
        /// <summary>
        /// Only stores and derives settings; no network call happens until Connect. The port is
        /// appended after all other fields are set, so m_ServerAddress ends as 'host:port' whenever
        /// tcpipPortNumber is non-empty.
        /// </summary>
        public GaldaRelTransportLayer(string serverAddress, string sslCertName, enumCertificateTypes certLocation, string tcpipPortNumber, string serviceOverrideName, string proxyServerAddress, string AttachmentDir, string ServerProfile, string logFileName)
        {
            m_ServerProfile = ServerProfile;
            m_ServerAddress = serverAddress;
            m_LastErrorMessage = string.Empty;
            m_ServiceOverrideName = serviceOverrideName;
            
          
            // A null or empty attachment directory leaves both attachment fields empty, which
            // later turns off the attachment reload in the post methods.
            if (!string.IsNullOrEmpty(AttachmentDir))
            {
                m_AttachmentDir = UtilityFunctions.NormalizePath(AttachmentDir);
                Logger.Info(logFileName, "Attempting to resolve local instance of : " + m_AttachmentDir);
                // A path that begins with two directory separators, such as \\server\share\dir, is
                // treated as UNC and mapped to a local path; any other path gets no local
                // alternative.
                if (m_AttachmentDir.StartsWith("" + System.IO.Path.DirectorySeparatorChar + System.IO.Path.DirectorySeparatorChar))
                {
                    // UNC FILE PATH
                    // RESOLVE LOCAL PATH
                    ShareCollection sc = new ShareCollection();
                    // Each share whose normalized text starts with the attachment directory,
                    // compared trimmed and upper-cased, overwrites the local path, so when several
                    // shares match the last one enumerated wins. For example, an attachment
                    // directory of \\HOSTA\ATT matches a share whose ToString text normalizes to
                    // \\hostA\att and picks up that share's Path, such as D:\att.
                    foreach (Share s in sc)
                    {
                        Logger.Info(logFileName, string.Format("Network Name '{0}' : Local Name '{1}' : TO String '{2}' Match '{3}'", s.NetName, s.Path, s.ToString(), s.ToString().ToUpper().Trim().StartsWith(m_AttachmentDir.Trim().ToUpper()).ToString()));
                        if (UtilityFunctions.NormalizePath(s.ToString()).ToUpper().Trim().StartsWith(m_AttachmentDir.Trim().ToUpper()))
                        {
                            m_LocalAttachmentDir = UtilityFunctions.NormalizePath(s.Path);
                        }
                    }
                    Logger.Info(logFileName, "Resolved Local Directory  : " + m_LocalAttachmentDir);
                }
                else
                {
                    m_LocalAttachmentDir = "";
                }

            }else 
                m_AttachmentDir = string.Empty;

            m_CertificateName = sslCertName;
            m_ProxyServer = proxyServerAddress;
            m_PortNumber = tcpipPortNumber;
            m_CertificateType = certLocation;
            m_LogName = logFileName;

            // The port is appended to the address string rather than kept separate, so Connect can
            // substitute the whole 'host:port' pair into the URL in one replace.
            if (!string.IsNullOrEmpty(m_PortNumber))
            {
                m_ServerAddress += ":" + m_PortNumber;
            }
        }
        /// <summary>
        /// Reads address, certificate name and location, port, override name and proxy from the
        /// configuration object and delegates to the main constructor. cnfg must be non-null
        /// because its members are read before any code here runs.
        /// </summary>
        public GaldaRelTransportLayer(iClientCommunicationsConfig cnfg, string AttachmentDir, string ServerProfile, string logFileName) : this(cnfg.ServerAddress, cnfg.SSLCertificateName, cnfg.SSLCertificateLocation, cnfg.TCPIPPortNumber, cnfg.ServiceOverrideName, cnfg.ProxyServerAddress, AttachmentDir, ServerProfile, logFileName)
        {

        }

        #endregion

        #region IMessageTransport Members

        /// <summary>
        /// Reports whether path combined with fileName names an existing file. Any exception, for
        /// example from Path.Combine on illegal characters, is logged and reported as false, so
        /// callers can treat false as 'not usable here' without their own try.
        /// </summary>
        private Boolean TestAttachmentExistence(String path, String fileName)
        {
            Boolean exists = false;
            try
            {
                Logger.Info(m_LogName, "Checking File Name : " + System.IO.Path.Combine( path , fileName) );
                exists = System.IO.File.Exists(System.IO.Path.Combine(path , fileName));
                Logger.Info(m_LogName, "File Name : " + System.IO.Path.Combine( path , fileName) + " Was " + (exists ? " was found" :  " was not found"));
            }
            catch (Exception ex)
            {
                exists = false;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName, "Attempting to find file : " + System.IO.Path.Combine(path, fileName));
                
            }

            return exists;
        }

        /// <summary>
        /// Connect to the remote server
        /// </summary>
        /// <returns>True if successful, else false</returns>
        public bool Connect()
        {
            // Returns true only when the proxy is built, its URL is set and ClientPing returns
            // without throwing; unlike Ping, this method does not check the text of the ping
            // reply. Any exception along the way is logged, the proxy is disposed through
            // Disconnect and the result is false.
            bool result = true;

            
            
            try
            {
                // The validation callback is registered on ServicePointManager, which is
                // process-wide, so it governs every HTTPS request made through that class in this
                // process, not only calls through this proxy.
                System.Net.ServicePointManager.ServerCertificateValidationCallback +=
        new System.Net.Security.RemoteCertificateValidationCallback(CertificateValidation);

                svc = new GalraNo.GaldaRel.CommServiceObjs.GaldaRelServerWse.GaldaRelServer();

                //request for amendment #1691 MESSAGING SERVICE CHANGE
                string url = svc.Url;
                // When the generated URL names the older .asmx location, the extra directory
                // segment is inserted in front of the file name; the second Contains check stops a
                // URL that already has the segment from getting it twice. This replace lower-cases
                // the whole URL. The rewritten value only takes effect through the host
                // substitution further down, not when an override name is set.
                if (url.ToLower().Contains("/caduceus.asmx") && !url.ToLower().Contains("/caduceusws2005/caduceus.asmx"))
                {
                    url = url.ToLower().Replace("/caduceus.asmx", "/caduceusws2005/caduceus.asmx"); 
                }

                svc.EnableDecompression = true;
                svc.Timeout = 60000; //1 minute
                // A proxy address made only of spaces counts as none. When one is set, requests go
                // through it with the current Windows credentials, and the true argument makes
                // local addresses bypass it.
                if (!string.IsNullOrEmpty(m_ProxyServer) && !string.IsNullOrEmpty(m_ProxyServer.Trim()))
                {
                    WebProxy proxy = new WebProxy(m_ProxyServer.Trim(), true);
                    proxy.Credentials = CredentialCache.DefaultCredentials;
                    svc.Proxy = proxy;
                }

                // A non-blank certificate name is what selects https. With a certificate the
                // service URL uses https, without one it uses plain http, whatever scheme the
                // generated URL had.
                if (!string.IsNullOrEmpty(m_CertificateName.Trim()))
                {
                    X509Certificate cert = null;
                    switch (m_CertificateType)
                    {
                        // The local machine store is opened read-only, and every certificate in it
                        // is written to the log before the search, which helps show why a name did
                        // not match.
                        case enumCertificateTypes.Machine:
                            X509Store lm = new X509Store(StoreLocation.LocalMachine);
                            lm.Open(OpenFlags.ReadOnly);
                            EnumerateStore(lm);
                            cert = FindCertificateInStore(lm, m_CertificateName.Trim());
                            lm.Close();
                            if (cert == null)
                            {
                                throw new Exception("Can not find certificate : " + m_CertificateName + " in user store");
                            }
                            break;
                        // The current user's store is searched the same way as the machine store
                        // but without listing its contents to the log.
                        case enumCertificateTypes.User:
                            X509Store cu = new X509Store(StoreLocation.CurrentUser);
                            cu.Open(OpenFlags.ReadOnly);
                            
                            cert = FindCertificateInStore(cu, m_CertificateName.Trim());
                            cu.Close();
                            if (cert == null)
                            {
                                throw new Exception("Can not find certificate : " + m_CertificateName + " in user store");
                            }
                            break;
                        // Any other certificate type, including File, treats the name as a
                        // certificate file path. A missing file throws before loading, so the
                        // message names the path.
                        default:
                            if (!System.IO.File.Exists(m_CertificateName))
                            {
                                throw new Exception("Can not find certificate : " + m_CertificateName);
                            }
                            cert = System.Security.Cryptography.X509Certificates.X509Certificate.CreateFromCertFile(m_CertificateName);
                            break;
                    }
                    if (cert != null)
                    {
                        svc.ClientCertificates.Add(cert);
                    }
                    if (!string.IsNullOrEmpty(m_ServiceOverrideName))
                    {
                        svc.Url = "https://" + m_ServerAddress.Trim() + "/" + m_ServiceOverrideName;
                    }
                    else
                    {
                        svc.Url = Regex.Replace(url, "http(s)?://(.*?)/", "https://" + m_ServerAddress.Trim() + "/", RegexOptions.IgnoreCase | RegexOptions.Singleline);
                    }

                }
                else
                {
                    // Without a certificate, the same two URL forms are built with http instead of
                    // https, and no client certificate is attached.
                    if (!string.IsNullOrEmpty(m_ServiceOverrideName))
                    {
                        svc.Url = "http://" + m_ServerAddress.Trim() + "/" + m_ServiceOverrideName;
                    }
                    else
                    {
                        svc.Url = Regex.Replace(url, "http(s)?://(.*?)/", "http://" + m_ServerAddress.Trim() + "/", RegexOptions.IgnoreCase | RegexOptions.Singleline);
                    }

                }
                Logger.Trace(m_LogName, "Service URL :" + svc.Url);
                Logger.Trace(m_LogName, "Proxy URL :" + m_ProxyServer);
                Logger.Trace(m_LogName, "before Ping");
                // The ping is the only network call in Connect, so a bad address, proxy or
                // certificate shows up here as an exception and makes Connect return false.
                svc.ClientPing();
                Logger.Trace(m_LogName, "After Ping");
                
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                // Disposing here leaves svc null after a failed connect, so Ping then reports not
                // connected instead of using a half-configured proxy.
                this.Disconnect();

                result = false;
            }

            return result;
        }

        /// <summary>
        /// Disconnect from the server
        /// </summary>
        /// <returns>True if successful, else false</returns>
        public bool Disconnect()
        {
            // svc ends as null on both paths, so Connect can be called again afterwards. False is
            // returned only if Dispose throws.
            bool result = true;

            try
            {
                if (svc != null)
                    svc.Dispose();
                svc = null;
            }
            catch
            {
                svc = null;
                result = false;
            }
            
            return result;
        }

        /// <summary>
        /// Ping the remote server
        /// </summary>
        /// <returns>True if successful, else false</returns>
        public bool Ping()
        {
            bool result = true;

            try
            {
                // A missing proxy is turned into an exception so that the shared catch reports
                // false.
                if (svc == null)
                    throw new Exception("Not Connected to Server!");

                string resp = svc.ClientPing();
                System.Console.WriteLine(resp);

                // Success means the reply, trimmed and upper-cased, equals OK, so 'ok ' also
                // counts. Any other text gives false, and so does a null reply, which throws and
                // is caught.
                result = resp.ToUpper().Trim() == "OK";

            }
            catch
            {
                result = false;
            }

            return result;
        }

        /// <summary>
        /// Returns a copy, built from the raw bytes, of the last certificate in the store whose
        /// subject name, or friendly name when it has one, contains name as a case-insensitive
        /// substring. For example, name 'clinic' matches subject 'CN=Main Clinic'. An empty store
        /// or no match gives null, and exceptions are logged and also give null.
        /// </summary>
        private X509Certificate2 FindCertificateInStore(X509Store store, string name)
        {
            X509Certificate2 certificate = null;
            try
            {
                if (store.Certificates.Count > 0)
                {
                    foreach (X509Certificate2 c in store.Certificates)
                    {
                        if (!string.IsNullOrEmpty(c.FriendlyName))
                        {
                            if (c.SubjectName.Name.ToUpper().Contains(name.ToUpper()) || c.FriendlyName.ToUpper().Contains(name.ToUpper()))
                            {
                                certificate = new X509Certificate2(c.RawData);
                               
                            }
                        }
                        else
                        {
                            if (c.SubjectName.Name.ToUpper().Contains(name.ToUpper()))
                            {
                                certificate = new X509Certificate2(c.RawData);
                                
                            }
                        }
                    }
                }
                
            }
            catch (Exception ex)
            {

                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                certificate =null;
            }
             
            return certificate;

        }
        /// <summary>
        /// Writes the number of certificates to the log and, for each one, a separator line, its
        /// friendly name when set, subject, serial number, expiry and issuer. It only reads the
        /// store, so the caller must have opened it.
        /// </summary>
        private void EnumerateStore(X509Store store)
        {
            if (store.Certificates.Count > 0)
            {
                Logger.Info(m_LogName, "Total Certificates  : " + store.Certificates.Count.ToString());

                foreach (X509Certificate2 c in store.Certificates)
                {
                    Logger.Info(m_LogName, "--------------------------------------------------");
                    if (!string.IsNullOrEmpty(c.FriendlyName))
                    {
                        Logger.Info(m_LogName, "Certificate Friendly Name : " + c.FriendlyName);
                        
                    }
                    Logger.Info(m_LogName, "Certificate Subject  : " + c.Subject);
                    Logger.Info(m_LogName, "Certificate Subject Name  : " + c.SubjectName.Name);
                    Logger.Info(m_LogName, "Certificate Serial Number  : " + c.SerialNumber);
                    Logger.Info(m_LogName, "Certificate Expiration Date  : " + c.GetExpirationDateString());
                    Logger.Info(m_LogName, "Certificate Issuer Name  : " + c.IssuerName.Name);
                    Logger.Info(m_LogName, "Certificate Issuer   : " + c.Issuer);
                    
                }
            }
            else
            {
                Logger.Info(m_LogName, "No Certificates Could Be Found");
            }
        }
        /// <summary>
        /// Post a message
        /// </summary>
        /// <param name="msg">Message to post</param>
        /// <returns>A result object with the following results:
        /// ID = "&lt;Linkage ID for Server&gt;" ;
        /// Message="&lt;What Ever  Happened&gt;";
        /// Status="SUCCESS";
        /// TimeStamp = &lt;Local Date Time&gt;;
        /// WasSuccessful=true;
        /// 
        /// What ever the results, the return value will be a valid string (unless null)
        /// </returns>
        public iGaldaRelMessageResult PostMessage(iGaldaRelMessage msg, bool IgnoreFileattachmentName)
        {
            GalraNo.GaldaRel.CommServiceObjs.GaldaRelServerWse.GaldaRelMessageResult ret = null;
            GaldaRelMessageResult result = null;
            // The flag is cleared before any work so that a value from an earlier post does not
            // carry over into this post's outcome.
            m_ForcePostProcessingOfMessage = false;

            //if the file buffer is null read the the attachment from the filename
            //if this feature is turned on
            bool isnull = false;
            
            // The attachment reload is needed only when all of these hold: an attachment directory
            // is configured, the caller has not asked to ignore the file name, the message names a
            // file, and its attachment is missing or has an empty buffer.
            try
            {
                //If been called from GaldaRelMessagilanroVo.exe for Attachable document do not recopy the buffer
                //IgnoreFileattachmentName will be false - if it is good otherwise resetup the file buffer
                //Add check to verify the file resides on the correct directory since SetupBackup will save 
                //the file on ManagedAttachments directory
                if (!string.IsNullOrEmpty(m_AttachmentDir) && !IgnoreFileattachmentName && !string.IsNullOrEmpty((msg as GaldaRelExportMessage).FileName))
                {
                    if ((msg as GaldaRelExportMessage).FileAttachment != null)
                    {
                        if ((msg as GaldaRelExportMessage).FileAttachment.FileBuffer.Length == 0)
                        {
                            isnull = true;
                        }
                    }
                    else
                    {
                        isnull = true;
                    }

                }

                // Files are looked for in four steps, stopping at the first hit. The steps are:
                // the stored name in the attachment directory, the same name in the resolved local
                // share path, then the name passed through ReplaceGuidChars in each of the two
                // directories. The local-path steps are skipped when no local path was resolved.
                if (isnull)
                {
                    string localpath = string.Empty ;
                    string filename = (msg as GaldaRelMessageBase).FileName;
                    bool found = false;
                    //PM System Decode Attachment Handling
                    //test the local version
                    if (TestAttachmentExistence(m_AttachmentDir, filename))
                    {
                        found = true;
                        localpath = m_AttachmentDir;
                    }


                    //if not then 
                    if (!found)
                    {
                        if (!string.IsNullOrEmpty(m_LocalAttachmentDir) && TestAttachmentExistence(m_LocalAttachmentDir, filename))
                        {
                            found = true;
                            localpath = m_LocalAttachmentDir;
                        }

                    }

                    // The rewritten name is kept in filename, so when this later step finds the
                    // file, the message's FileName is updated to the rewritten form rather than
                    // the original.
                    if (!found)
                    {
                        filename = UtilityFunctions.ReplaceGuidChars((msg as GaldaRelMessageBase).FileName );

                        if (TestAttachmentExistence(m_AttachmentDir, filename))
                        {
                            found = true;
                            localpath = m_AttachmentDir;
                        }

                    }

                    if (!found)
                    {
                        filename = UtilityFunctions.ReplaceGuidChars((msg as GaldaRelMessageBase).FileName);

                        if (!string.IsNullOrEmpty(m_LocalAttachmentDir) && TestAttachmentExistence(m_LocalAttachmentDir, filename))
                        {
                            found = true;
                            localpath = m_LocalAttachmentDir;
                        }

                    }


                    // On a hit, the message's FileName is set to the name that matched, and a new
                    // attachment is built from the full path. If building it throws, the method
                    // sets the force flag and returns a Failed result at once, skipping
                    // serialization and the service call.
                    if (found)
                    {
                        
                        try
                        {

                            (msg as GaldaRelMessageBase).FileName = filename;                       
                            (msg as GaldaRelMessageBase).FileAttachment = new GaldaRelFileAttachment(GalraNo.GaldaRel.Messages.VirtualDirectories.None, System.IO.Path.Combine(localpath, filename));                       
                        }
                        catch (Exception ex)
                        {
                            m_ForcePostProcessingOfMessage = true;
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(ex, m_LogName);
                            result = new GaldaRelMessageResult("Failed", ex.Message, false);
                            return result;
                        }
                    }
                    else
                    {
                        // When no file is found in any of the four places, the flag is set and the
                        // exception is caught below. That catch turns it into a Failed result
                        // whose message carries the path tried with the rewritten name.
                        m_ForcePostProcessingOfMessage = true;
                        throw new Exception("Can not find attachment file : " + System.IO.Path.Combine(m_AttachmentDir, UtilityFunctions.ReplaceGuidChars((msg as GaldaRelMessageBase).FileName)));
                    }

                }

                string smsg = null;

                // The message is serialized as GaldaRelExportMessage into UTF-8 bytes in memory
                // and then converted back to a string, because the service method takes the XML as
                // text.
                using (MemoryStream ms = new MemoryStream())
                {
                    System.Xml.Serialization.XmlSerializer x = new System.Xml.Serialization.XmlSerializer(typeof(GaldaRelExportMessage));
                    System.Xml.XmlTextWriter w = new System.Xml.XmlTextWriter(ms, System.Text.Encoding.UTF8);
                    x.Serialize(w, msg);
                    smsg = UtilityFunctions.UTF8ByteArrayToString(ms.ToArray());
                }

                System.Console.WriteLine(smsg);
                Logger.Trace(m_LogName, smsg);

                // The server profile is sent with every post. The reply is a proxy-side result
                // object, which is copied field by field into the local GaldaRelMessageResult
                // below.
                ret = svc.PostGaldaRelMessage(smsg, m_ServerProfile);

                
                if (ret != null)
                {
                    Logger.Trace(m_LogName, "Response");
                    Logger.Trace(m_LogName, SerializationUtility.ToXml(ret));
                }
                else
                {
                    Logger.Trace("No Response From Server");
                }

                // Pumps pending Windows messages so that a UI thread that called this blocking
                // method can repaint before the result is built.
                Application.DoEvents();
                result = new GaldaRelMessageResult ();
                result.ID = ret.ID;
                result.Message = ret.Message;
                result.Status = ret.Status;
                result.TimeStamp = ret.TimeStamp;
                result.WasSuccessful = ret.WasSuccessful;
            }
            catch (WebException wex)
            {
                // WebException is caught before the general handler because it derives from
                // Exception. This branch logs the current default network credentials' domain and
                // user, the web status and any response details, then returns a Failed result.
                System.Text.StringBuilder sb = new System.Text.StringBuilder("WEB Exception\r\n------------------------------\r\n");
                try
                {
                    // Reading the default credentials is wrapped in its own empty catch so that a
                    // failure here cannot replace the original web error.
                    sb.AppendFormat("Domain = {0}\r\n", System.Net.CredentialCache.DefaultNetworkCredentials.Domain);
                    sb.AppendFormat("User Name = {0}\r\n", System.Net.CredentialCache.DefaultNetworkCredentials.UserName);
                }
                catch { }

                sb.AppendFormat("Mesage = {0}\r\n", wex.Message);
                sb.AppendFormat("Source = {0}\r\n", wex.Source);
                sb.AppendFormat("Status = {0}\r\n", wex.Status.ToString());
                sb.AppendFormat("Help Link = {0}\r\n", wex.HelpLink);
                sb.AppendFormat("Are Inner Exceptions = {0}\r\n", !(wex.InnerException == null));
                
                if (wex.Response != null)
                {
                    sb.AppendFormat("Reponse -- Content Length {0}\r\n", wex.Response.ContentLength);
                    sb.AppendFormat("Reponse -- Content Type {0}\r\n", wex.Response.ContentType);
                    sb.AppendFormat("Reponse -- Is From Cache {0}\r\n", wex.Response.IsFromCache);
                    sb.AppendFormat("Reponse -- Is Mutually Authenticated {0}\r\n", wex.Response.IsMutuallyAuthenticated);
                    sb.AppendFormat("Reponse -- Resonse URI {0}\r\n", wex.Response.ResponseUri.ToString());
                    sb.AppendFormat("Reponse -- Resonse String {0}\r\n", wex.Response.ToString());
                }

                Logger.Error(m_LogName, sb.ToString());

                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(wex, m_LogName);
                result = new GaldaRelMessageResult("Failed", wex.Message, false);
            }
            catch (Exception ex)
            {
                // Every other failure, including the attachment-not-found exception thrown above,
                // is logged and returned as a Failed result carrying the exception's message
                // rather than propagated.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                result = new GaldaRelMessageResult("Failed", ex.Message, false);
            }

            return result;
        }

        /// <summary>
        /// This method mirrors PostMessage but accepts queued messages as well. The attachment
        /// lookup below applies to export messages only.
        /// </summary>
        public iGaldaRelMessageResult PostMessageNTier(object msg, bool IgnoreFileattachmentName)
        {
            // Accepts either a queued message or an export message as object. The runtime type of
            // msg decides the attachment reload, the serializer and the service call.
            GalraNo.GaldaRel.CommServiceObjs.GaldaRelServerWse.GaldaRelMessageResult ret = null;
            GaldaRelMessageResult result = null;
            m_ForcePostProcessingOfMessage = false;

            //if the file buffer is null read the the attachment from the filename
            //if this feature is turned on
            bool isnull = false;
            
            // Same reload condition as PostMessage, with an extra type test so that queued
            // messages skip the attachment lookup entirely.
            try
            {
                //If been called from GaldaRelMessagilanroVo.exe for Attachable document do not recopy the buffer
                //IgnoreFileattachmentName will be false - if it is good otherwise resetup the file buffer
                //Add check to verify the file resides on the correct directory since SetupBackup will save 
                //the file on ManagedAttachments directory
                if (!string.IsNullOrEmpty(m_AttachmentDir) && !IgnoreFileattachmentName && msg is GaldaRelExportMessage && !string.IsNullOrEmpty((msg as GaldaRelExportMessage).FileName))
                {
                    if ((msg as GaldaRelExportMessage).FileAttachment != null)
                    {
                        if ((msg as GaldaRelExportMessage).FileAttachment.FileBuffer.Length == 0)
                        {
                            isnull = true;
                        }
                    }
                    else
                    {
                        isnull = true;
                    }

                }

                // The four-step file search and its failure handling match PostMessage, including
                // the order of the directories, the rewritten-name retry and when the force flag
                // is set.
                if (isnull)
                {
                    string localpath = string.Empty;
                    string filename = (msg as GaldaRelMessageBase).FileName;
                    bool found = false;
                    //PM System Decode Attachment Handling
                    //test the local version
                    if (TestAttachmentExistence(m_AttachmentDir, filename))
                    {
                        found = true;
                        localpath = m_AttachmentDir;
                    }

                    //if not then 
                    if (!found)
                    {
                        if (!string.IsNullOrEmpty(m_LocalAttachmentDir) && TestAttachmentExistence(m_LocalAttachmentDir, filename))
                        {
                            found = true;
                            localpath = m_LocalAttachmentDir;
                        }

                    }

                    if (!found)
                    {
                        filename = UtilityFunctions.ReplaceGuidChars((msg as GaldaRelMessageBase).FileName);

                        if (TestAttachmentExistence(m_AttachmentDir, filename))
                        {
                            found = true;
                            localpath = m_AttachmentDir;
                        }

                    }

                    if (!found)
                    {
                        filename = UtilityFunctions.ReplaceGuidChars((msg as GaldaRelMessageBase).FileName);

                        if (!string.IsNullOrEmpty(m_LocalAttachmentDir) && TestAttachmentExistence(m_LocalAttachmentDir, filename))
                        {
                            found = true;
                            localpath = m_LocalAttachmentDir;
                        }

                    }


                    if (found)
                    {

                        try
                        {

                            (msg as GaldaRelMessageBase).FileName = filename;
                            (msg as GaldaRelMessageBase).FileAttachment = new GaldaRelFileAttachment(GalraNo.GaldaRel.Messages.VirtualDirectories.None, System.IO.Path.Combine(localpath, filename));
                        }
                        catch (Exception ex)
                        {
                            m_ForcePostProcessingOfMessage = true;
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(ex, m_LogName);
                            result = new GaldaRelMessageResult("Failed", ex.Message, false);
                            return result;
                        }
                    }
                    else
                    {
                        m_ForcePostProcessingOfMessage = true;
                        throw new Exception("Can not find attachment file : " + System.IO.Path.Combine(m_AttachmentDir, UtilityFunctions.ReplaceGuidChars((msg as GaldaRelMessageBase).FileName)));
                    }

                }

                string smsg = null;

                using (MemoryStream ms = new MemoryStream())
                {
                    System.Xml.Serialization.XmlSerializer x = null;

                    // The interface tests decide the serializer. Anything implementing
                    // iQueuedMessage is written as QueuedMessage, even if it also implements
                    // iGaldaRelMessage. An object matching neither throws 'Unknown Message
                    // Transport Type', which comes back as a Failed result.
                    if (msg is GalraNo.GaldaRel.Contracts.iQueuedMessage)
                    {
                        x =  new System.Xml.Serialization.XmlSerializer(typeof(GalraNo.GaldaRel.Contracts.QueuedMessage));
                    }else if (msg is GalraNo.GaldaRel.Messages.iGaldaRelMessage)
                    {
                        x = new System.Xml.Serialization.XmlSerializer(typeof(GaldaRelExportMessage));
                    }

                    if (x == null)
                    {
                        throw new Exception("Unknown Message Transport Type");
                    }

                    System.Xml.XmlTextWriter w = new System.Xml.XmlTextWriter(ms, System.Text.Encoding.UTF8);
                    x.Serialize(w, msg);
                    smsg = UtilityFunctions.UTF8ByteArrayToString(ms.ToArray());
                }

                Logger.Trace(m_LogName, smsg);

                // Both kinds go to the V2 post, which also receives the message's Type; the type
                // tests run in the same order as the serializer choice above.
                if (msg is GalraNo.GaldaRel.Contracts.iQueuedMessage)
                    ret = svc.PostGaldaRelMessageV2(smsg, ((GalraNo.GaldaRel.Contracts.iQueuedMessage)(msg)).Type , m_ServerProfile);
                else
                if (msg is GalraNo.GaldaRel.Messages.iGaldaRelMessage)
                    ret = svc.PostGaldaRelMessageV2(smsg, ((GalraNo.GaldaRel.Messages.iGaldaRelMessage)(msg)).Type, m_ServerProfile);

                if (ret != null)
                {
                    Logger.Trace(m_LogName, "Response");
                    Logger.Trace(m_LogName, SerializationUtility.ToXml(ret));
                }
                else
                {
                    Logger.Trace("No Response From Server");
                }

                Application.DoEvents();
                result = new GaldaRelMessageResult();
                result.ID = ret.ID;
                result.Message = ret.Message;
                result.Status = ret.Status;
                result.TimeStamp = ret.TimeStamp;
                result.WasSuccessful = ret.WasSuccessful;
            }
            catch (WebException wex)
            {
                System.Text.StringBuilder sb = new System.Text.StringBuilder("WEB Exception\r\n------------------------------\r\n");
                try
                {
                    sb.AppendFormat("Domain = {0}\r\n", System.Net.CredentialCache.DefaultNetworkCredentials.Domain);
                    sb.AppendFormat("User Name = {0}\r\n", System.Net.CredentialCache.DefaultNetworkCredentials.UserName);
                }
                catch { }

                sb.AppendFormat("Mesage = {0}\r\n", wex.Message);
                sb.AppendFormat("Source = {0}\r\n", wex.Source);
                sb.AppendFormat("Status = {0}\r\n", wex.Status.ToString());
                sb.AppendFormat("Help Link = {0}\r\n", wex.HelpLink);
                sb.AppendFormat("Are Inner Exceptions = {0}\r\n", !(wex.InnerException == null));

                if (wex.Response != null)
                {
                    sb.AppendFormat("Reponse -- Content Length {0}\r\n", wex.Response.ContentLength);
                    sb.AppendFormat("Reponse -- Content Type {0}\r\n", wex.Response.ContentType);
                    sb.AppendFormat("Reponse -- Is From Cache {0}\r\n", wex.Response.IsFromCache);
                    sb.AppendFormat("Reponse -- Is Mutually Authenticated {0}\r\n", wex.Response.IsMutuallyAuthenticated);
                    sb.AppendFormat("Reponse -- Resonse URI {0}\r\n", wex.Response.ResponseUri.ToString());
                    sb.AppendFormat("Reponse -- Resonse String {0}\r\n", wex.Response.ToString());
                }

                Logger.Error(m_LogName, sb.ToString());

                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(wex, m_LogName);
                result = new GaldaRelMessageResult("Failed", wex.Message, false);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                result = new GaldaRelMessageResult("Failed", ex.Message, false);
            }

            return result;
        }

        
        /// <summary>
        /// Asks the service for one message for EnterpriseID and returns it parsed. It returns null
        /// when there is none, or an import message typed ERROR when the reply starts with ERROR.
        /// Network and parse failures are logged and return null instead of throwing.
        /// </summary>
        public iGaldaRelMessage FetchMessage(string EnterpriseID)
        {
            iGaldaRelMessage ret = null;

            try
            {
                string result = svc.FetchGaldaRelMessage(EnterpriseID, m_ServerProfile);
                // The raw reply is stored before any checks, so LastResult holds it even when
                // parsing fails later.
                m_LastResult = result;
                // These two checks only log; the decision below uses different comparisons. The
                // checks here trim and ignore case, while the branch below tests
                // StartsWith("ERROR") and exact equality with NONE on the untrimmed text.
                if (result.Trim().ToUpper() == "NONE")
                {
                    Logger.Trace(m_LogName, "NO MESSAGES ARE AVAILABLE ON SERVER!");
                }
                if(result.Trim().ToUpper() == "ERROR")
                {
                    Logger.Trace(m_LogName, "ERROR RETRIEVING MESSAGES ON SERVER!");
                }
                Logger.Trace(m_LogName, result);

                Application.DoEvents();
                
                System.Console.WriteLine(result);

                if (!result.StartsWith("ERROR"))
                {
                    // An empty reply or exactly NONE returns null. A whitespace-only reply throws
                    // 'Null Message!' and also ends as null through the catch. A reply of ' none '
                    // with spaces passes this test, so the parser below is tried on it, fails into
                    // the catch, and again gives null.
                    if (result != "" && result != "NONE")
                    {
                        if (result.Trim().Length == 0)
                            throw new Exception("Null Message!");


                        // Any other reply is taken as the XML of one GaldaRelExportMessage,
                        // converted to UTF-8 bytes and deserialized.
                        System.Xml.Serialization.XmlSerializer x = new System.Xml.Serialization.XmlSerializer(typeof(GaldaRelExportMessage));

                        using (System.IO.MemoryStream ms = new System.IO.MemoryStream(UtilityFunctions.StringToUTF8ByteArray(result)))
                        {
                            ret = (GaldaRelExportMessage)x.Deserialize(ms);
                        }

                    }
                }
                else
                {
                    // Error replies become a message object rather than null so that the caller
                    // can tell a server-side error from an empty queue; the full reply text is
                    // kept in Message.
                    GaldaRelImportMessage msg = new GaldaRelImportMessage();
                    msg.Type = "ERROR";
                    msg.Message = result;
                    ret = msg;
                  

                }
            }
            catch (WebException wex)
            {
                // Unlike the post methods, this branch does not log the credentials. It logs the
                // web status and response details, and the method returns null.
                System.Text.StringBuilder sb = new System.Text.StringBuilder("WEB Exception\r\n------------------------------\r\n");
                sb.AppendFormat("Mesage = {0}\r\n", wex.Message);
                sb.AppendFormat("Source = {0}\r\n", wex.Source);
                sb.AppendFormat("Status = {0}\r\n", wex.Status.ToString());
                sb.AppendFormat("Help Link = {0}\r\n", wex.HelpLink);
                
                if (wex.Response != null)
                {                
                    sb.AppendFormat("Reponse -- Content Length {0}\r\n", wex.Response.ContentLength);
                    sb.AppendFormat("Reponse -- Content Type {0}\r\n", wex.Response.ContentType);
                    sb.AppendFormat("Reponse -- Is From Cache {0}\r\n", wex.Response.IsFromCache);
                    sb.AppendFormat("Reponse -- Is Mutually Authenticated {0}\r\n", wex.Response.IsMutuallyAuthenticated);
                    sb.AppendFormat("Reponse -- Resonse URI {0}\r\n", wex.Response.ResponseUri.ToString());
                    sb.AppendFormat("Reponse -- Resonse String {0}\r\n", wex.Response.ToString());
                }

                Logger.Error(m_LogName, sb.ToString());

                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(wex, m_LogName);

                //This will not raise errors at the Engine Level
                ret = null;
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                ret = null;
            }

            return ret;
        }
        /// <summary>
        /// Only the constructor clears this value and callers may set it; no method in this class
        /// writes to it otherwise.
        /// </summary>
        public string LastErrorMessage
        {
            get { return m_LastErrorMessage; }
            set { m_LastErrorMessage = value; }
        }

        /// <summary>
        /// Raw text of the most recent reply from any of the three fetch methods, kept even when it
        /// could not be parsed.
        /// </summary>
        public string LastResult
        {
            get { return m_LastResult; }
        }
        public string LogFileName
        {
            get { return m_LogName; }
        }

        /// <summary>
        /// Read after a post: true means the last post could not load its attachment file.
        /// </summary>
        public bool ForcePostProcessingOfMessage
        {
            get {return m_ForcePostProcessingOfMessage;}
        }
        /// <summary>
        /// Certificate Validation Callback Function
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="cert"></param>
        /// <param name="chain"></param>
        /// <param name="Errors"></param>
        /// <returns></returns>
        public static bool CertificateValidation(object sender, X509Certificate cert, X509Chain chain, System.Net.Security.SslPolicyErrors Errors)
        {
            // Accepts the server certificate only when the framework found no SSL policy errors,
            // so a name mismatch, an untrusted chain or a missing certificate each fail the HTTPS
            // connection.
            return Errors == System.Net.Security.SslPolicyErrors.None;
        }


        #endregion

        /// <summary>
        /// Fetches one message through the V2 call and returns an export message, a QueuedMessage,
        /// an ERROR import message or null. The sentinel handling of empty, NONE, whitespace and
        /// ERROR replies is the same as in FetchMessage.
        /// </summary>
        public object FetchMessageNTier(string EnterpriseID)
        {

            object ret = null;
           
            try
            {
                string result = svc.FetchGaldaRelMessageV2(EnterpriseID, m_ServerProfile);
                m_LastResult = result;
                if (result.Trim().ToUpper() == "NONE")
                {
                    Logger.Trace(m_LogName, "NO MESSAGES ARE AVAILABLE ON SERVER!");
                }
                if (result.Trim().ToUpper() == "ERROR")
                {
                    Logger.Trace(m_LogName, "ERROR RETRIEVING MESSAGES ON SERVER!");
                }
                Logger.Trace(m_LogName, result);

                Application.DoEvents();

                System.Console.WriteLine(result);

                if (!result.StartsWith("ERROR"))
                {
                    if (result != "" && result != "NONE")
                    {
                        if (result.Trim().Length == 0)
                            throw new Exception("Null Message!");

                        // The payload type is chosen by the reply text: if the lower-cased reply
                        // contains the marker string anywhere, it is read as an export message,
                        // otherwise as a QueuedMessage.
                        if (result.ToLower().Contains("nextmdexportmessage"))
                        {

                            System.Xml.Serialization.XmlSerializer x = new System.Xml.Serialization.XmlSerializer(typeof(GaldaRelExportMessage));

                            using (System.IO.MemoryStream ms = new System.IO.MemoryStream(UtilityFunctions.StringToUTF8ByteArray(result)))
                            {
                                ret = (GaldaRelExportMessage)x.Deserialize(ms);
                            }
                        }else
                        {
                            System.Xml.Serialization.XmlSerializer x = new System.Xml.Serialization.XmlSerializer(typeof(GalraNo.GaldaRel.Contracts.QueuedMessage));

                            using (System.IO.MemoryStream ms = new System.IO.MemoryStream(UtilityFunctions.StringToUTF8ByteArray(result)))
                            {
                                ret = (GalraNo.GaldaRel.Contracts.QueuedMessage)x.Deserialize(ms);
                            }
                        }

                    }
                }
                else
                {
                    GaldaRelImportMessage msg = new GaldaRelImportMessage();
                    msg.Type = "ERROR";
                    msg.Message = result;
                    ret = msg;


                }
            }
            catch (WebException wex)
            {
                System.Text.StringBuilder sb = new System.Text.StringBuilder("WEB Exception\r\n------------------------------\r\n");
                sb.AppendFormat("Mesage = {0}\r\n", wex.Message);
                sb.AppendFormat("Source = {0}\r\n", wex.Source);
                sb.AppendFormat("Status = {0}\r\n", wex.Status.ToString());
                sb.AppendFormat("Help Link = {0}\r\n", wex.HelpLink);

                if (wex.Response != null)
                {
                    sb.AppendFormat("Reponse -- Content Length {0}\r\n", wex.Response.ContentLength);
                    sb.AppendFormat("Reponse -- Content Type {0}\r\n", wex.Response.ContentType);
                    sb.AppendFormat("Reponse -- Is From Cache {0}\r\n", wex.Response.IsFromCache);
                    sb.AppendFormat("Reponse -- Is Mutually Authenticated {0}\r\n", wex.Response.IsMutuallyAuthenticated);
                    sb.AppendFormat("Reponse -- Resonse URI {0}\r\n", wex.Response.ResponseUri.ToString());
                    sb.AppendFormat("Reponse -- Resonse String {0}\r\n", wex.Response.ToString());
                }

                Logger.Error(m_LogName, sb.ToString());

                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(wex, m_LogName);

                //This will not raise errors at the Engine Level
                ret = null;
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                ret = null;
            }

            return ret;


        }

        /// <summary>
        /// Fetches up to maxRecords messages in one V3 call and returns them as a QueuedMessage
        /// array. Empty, NONE or unparseable replies and network failures give null.
        /// </summary>
        public object[] FetchMessageNTier(string enterpriseId, Int32 maxRecords)
        {
            object[] ret = null;

            try
            {
                string result = svc.FetchGaldaRelMessageV3(enterpriseId, m_ServerProfile, maxRecords);
                m_LastResult = result;
                if (result.Trim().ToUpper() == "NONE")
                {
                    Logger.Trace(m_LogName, "NO MESSAGES ARE AVAILABLE ON SERVER!");
                }
                if (result.Trim().ToUpper() == "ERROR")
                {
                    Logger.Trace(m_LogName, "ERROR RETRIEVING MESSAGES ON SERVER!");
                }
                Logger.Trace(m_LogName, result);

                Application.DoEvents();

                System.Console.WriteLine(result);

                if (!result.StartsWith("ERROR"))
                {
                    if (result != "" && result != "NONE")
                    {
                        if (result.Trim().Length == 0)
                            throw new Exception("Null Message!");

                        // The whole reply is one XML document holding an array, so all records are
                        // parsed together, and one malformed record makes the whole call return
                        // null.
                        System.Xml.Serialization.XmlSerializer x = new System.Xml.Serialization.XmlSerializer(typeof(GalraNo.GaldaRel.Contracts.QueuedMessage[]));

                        using (System.IO.MemoryStream ms = new System.IO.MemoryStream(UtilityFunctions.StringToUTF8ByteArray(result)))
                        {
                            ret = (GalraNo.GaldaRel.Contracts.QueuedMessage[])x.Deserialize(ms);
                        }

                    }
                }
                else
                {
                    GaldaRelImportMessage msg = new GaldaRelImportMessage();
                    msg.Type = "ERROR";
                    msg.Message = result;

                }
            }
            catch (WebException wex)
            {
                System.Text.StringBuilder sb = new System.Text.StringBuilder("WEB Exception\r\n------------------------------\r\n");
                sb.AppendFormat("Mesage = {0}\r\n", wex.Message);
                sb.AppendFormat("Source = {0}\r\n", wex.Source);
                sb.AppendFormat("Status = {0}\r\n", wex.Status.ToString());
                sb.AppendFormat("Help Link = {0}\r\n", wex.HelpLink);

                if (wex.Response != null)
                {
                    sb.AppendFormat("Reponse -- Content Length {0}\r\n", wex.Response.ContentLength);
                    sb.AppendFormat("Reponse -- Content Type {0}\r\n", wex.Response.ContentType);
                    sb.AppendFormat("Reponse -- Is From Cache {0}\r\n", wex.Response.IsFromCache);
                    sb.AppendFormat("Reponse -- Is Mutually Authenticated {0}\r\n", wex.Response.IsMutuallyAuthenticated);
                    sb.AppendFormat("Reponse -- Resonse URI {0}\r\n", wex.Response.ResponseUri.ToString());
                    sb.AppendFormat("Reponse -- Resonse String {0}\r\n", wex.Response.ToString());
                }

                Logger.Error(m_LogName, sb.ToString());

                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(wex, m_LogName);

                //This will not raise errors at the Engine Level
                ret = null;
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                ret = null;
            }

            return ret;
        }

        /// <summary>
        /// Reports the outcome of processing MessageID back to the service under dbprofile and
        /// returns the service's answer. Exceptions are logged and turn into false, so false can
        /// mean either a refusal or a failed call.
        /// </summary>
        public bool PostProcessMessage(string MessageID, string dbprofile, bool WasSucessful, string msg)
        {
            bool success = true;
            try
            {
                success = svc.PostProcessMessage(MessageID, dbprofile, WasSucessful, msg);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                success = false;
                
            }

            return success;
        }

        /// <summary>
        /// Same as PostProcessMessage but through the V2 call, which also takes the message type,
        /// matching the NTier fetch path.
        /// </summary>
        public bool PostProcessMessageNTier(string MessageID, string dbprofile, string msgType, bool WasSucessful, string msg)
        {
            bool success = true;
            try
            {
                success = svc.PostProcessMessageV2(MessageID, dbprofile, msgType, WasSucessful, msg);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                success = false;

            }

            return success;
        }

        /// <summary>
        /// Acknowledges a batch at once: the array is serialized to one UTF-8 XML string and sent
        /// with the profile in a single V3 call, matching the array returned by the V3 fetch.
        /// </summary>
        public bool PostProcessMessageV3(GalraNo.GaldaRel.Contracts.QueuedMessage[] messages, string dbprofile)
        {
            bool success = true;
            try
            {
                string msg = null;

                using (MemoryStream ms = new MemoryStream())
                {
                    System.Xml.Serialization.XmlSerializer x = null;

                    x = new System.Xml.Serialization.XmlSerializer(typeof(GalraNo.GaldaRel.Contracts.QueuedMessage[]));

                    System.Xml.XmlTextWriter w = new System.Xml.XmlTextWriter(ms, System.Text.Encoding.UTF8);
                    x.Serialize(w, messages);
                    msg = UtilityFunctions.UTF8ByteArrayToString(ms.ToArray());
                }
                success = svc.PostProcessMessageV3(msg, dbprofile); 
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                success = false;

            }
            return success;
        }

        /// <summary>
        /// Starts at false, so a failed call reads as 'not available'; the caller cannot tell a
        /// taken name from a service error.
        /// </summary>
        public bool CheckUserNameAvailable(string UserName, string dbProfile)
        {
            bool success = false;
            try
            {
                success = svc.CheckUserNameAvailable(UserName, dbProfile);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                success = false;
            }
            
            return success;

        }

        /// <summary>
        /// Serializes the contact information to XML and sends it with the profile to the service's
        /// certificate request. The service's string reply is returned as is, or null if anything
        /// throws.
        /// </summary>
        public string GetCertificate(string dbProfile, GalraNo.GaldaRel.Contracts.ZENDAVOContactInfo info)
        {
            string result = null;
            try
            {
                string i = null;

                using (MemoryStream ms = new MemoryStream())
                {
                    System.Xml.Serialization.XmlSerializer x = null;

                    x = new System.Xml.Serialization.XmlSerializer(typeof(GalraNo.GaldaRel.Contracts.ZENDAVOContactInfo));

                    System.Xml.XmlTextWriter w = new System.Xml.XmlTextWriter(ms, System.Text.Encoding.UTF8);
                    x.Serialize(w, info);
                    i = UtilityFunctions.UTF8ByteArrayToString(ms.ToArray());
                }

                result = svc.RequestCerficate(dbProfile, i);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                result = null;
            }

            return result;
        }

        /// <summary>
        /// Asks the service whether personId is enrolled. Exceptions are logged and reported as
        /// false, the same as 'not enrolled'.
        /// </summary>
        public bool IsEnrolled(string personId, string dbProfile)
        {
            bool success = false;
            try
            {
                success = svc.IsEnrolled(personId);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                success = false;
            }

            return success;
        }

        /// <summary>
        /// Uploads the file bytes together with practice, person, document name and type. Nothing
        /// is returned and exceptions are only logged, so a caller cannot tell whether the upload
        /// reached the server.
        /// </summary>
        public void PostDocument(string nxPracticeid, string personId, string docName, string docType, byte[] fileData, string dbProfile)
        {
            try
            {
                svc.PostDocument(nxPracticeid, personId, docName, docType, fileData);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
        }

        /// <summary>
        /// Serializes the contact information to XML, logs the profile and the full XML at trace
        /// level, then sends both; failures are logged and swallowed.
        /// </summary>
        public void SaveContactInfo(string dbProfile, GalraNo.GaldaRel.Contracts.ZENDAVOContactInfo info)
        {
            try
            {
                Logger.Trace(m_LogName, "IMessageTransport.SaveContactInfo enter - No Compresssion ");

                string i = null;

                using (MemoryStream ms = new MemoryStream())
                {
                    System.Xml.Serialization.XmlSerializer x = null;

                    x = new System.Xml.Serialization.XmlSerializer(typeof(GalraNo.GaldaRel.Contracts.ZENDAVOContactInfo));

                    System.Xml.XmlTextWriter w = new System.Xml.XmlTextWriter(ms, System.Text.Encoding.UTF8);
                    x.Serialize(w, info);
                    i = UtilityFunctions.UTF8ByteArrayToString(ms.ToArray());
                }
                Logger.Trace(m_LogName, "IMessageTransport.SaveContactInfo db Profile : " + dbProfile );
                Logger.Trace(m_LogName, i);
                svc.SaveContactInfo(dbProfile, i);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
        }

        /// <summary>
        /// Works like SaveContactInfo, but for an array of configuration entities: the whole array
        /// becomes one XML string, which is logged in full before sending.
        /// </summary>
        public void SaveSettings(string dbProfile, GalraNo.GaldaRel.Contracts.ZENDAVOConfigEntity[] entities)
        {
            try
            {
                Logger.Trace(m_LogName, "IMessageTransport.SaveSettings enter - No Compresssion ");

                string i = null;

                using (MemoryStream ms = new MemoryStream())
                {
                    System.Xml.Serialization.XmlSerializer x = null;


                    x = new System.Xml.Serialization.XmlSerializer(typeof(GalraNo.GaldaRel.Contracts.ZENDAVOConfigEntity[]));

                    System.Xml.XmlTextWriter w = new System.Xml.XmlTextWriter(ms, System.Text.Encoding.UTF8);
                    x.Serialize(w, entities);
                    i = UtilityFunctions.UTF8ByteArrayToString(ms.ToArray());
                }

                Logger.Trace(m_LogName, "IMessageTransport.SaveSettings db Profile : " + dbProfile);
                Logger.Trace(m_LogName, i);

                svc.SaveSettings(dbProfile, i);

            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
        }

        /// <summary>
        /// Sends a single entity as search criteria and expects the service to reply with the XML
        /// of an entity array. Any failure, including a reply that does not parse, makes the method
        /// return null, so callers should read null as a failed call or parse.
        /// </summary>
        public GalraNo.GaldaRel.Contracts.ZENDAVOConfigEntity[] FetchSettings(string dbProfile, GalraNo.GaldaRel.Contracts.ZENDAVOConfigEntity searchCriteria)
        {
            GalraNo.GaldaRel.Contracts.ZENDAVOConfigEntity[] result = null;
            string sresult = string.Empty;
            try
            {
                string i = null;

                using (MemoryStream ms = new MemoryStream())
                {
                    System.Xml.Serialization.XmlSerializer x = null;

                    x = new System.Xml.Serialization.XmlSerializer(typeof(GalraNo.GaldaRel.Contracts.ZENDAVOConfigEntity));

                    System.Xml.XmlTextWriter w = new System.Xml.XmlTextWriter(ms, System.Text.Encoding.UTF8);
                    x.Serialize(w, searchCriteria);
                    i = UtilityFunctions.UTF8ByteArrayToString(ms.ToArray());
                }

                sresult = svc.FetchSettings(dbProfile, i);

                // The reply is parsed as an array of entities, the same shape SaveSettings sends.
                System.Xml.Serialization.XmlSerializer sx = new System.Xml.Serialization.XmlSerializer(typeof(GalraNo.GaldaRel.Contracts.ZENDAVOConfigEntity[]));

                using (MemoryStream ms = new MemoryStream(UtilityFunctions.StringToUTF8ByteArray(sresult)))
                {
                    result = (GalraNo.GaldaRel.Contracts.ZENDAVOConfigEntity[])sx.Deserialize(ms);
                }
                
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                
            }

            return result;
        }
    }
}

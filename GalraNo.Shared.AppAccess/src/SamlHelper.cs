/*
 * Sends HTTPS GET and POST requests to an SSO service with a client certificate, and returns the
 * raw body, a name/value dictionary parsed from the XML body, or the live response. Each request
 * method builds its URI either from AccountSettings.GetSSOBaseUrl() plus a relative endpoint or,
 * for dev instances, from the endpoint as given. It then installs AcceptAllCertifications as the
 * server certificate check before sending. That callback copies the accepted server certificate
 * and its public key into this instance's cert and pgResponse fields. ReadResponseMessage and
 * GetSetCookieHeader read a response returned by Post.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Linq;
using System.Collections.Generic;
namespace GalraNo.Shared.AppAccess
{
    public class SamlHelper
    {
        public string Get(string endPoint, System.Security.Cryptography.X509Certificates.X509Certificate2 certificate, string JsessionID, bool devInstance = false, string product = "")
        {
            
            // When devInstance is false, endPoint must be relative: "api/signon" is appended to
            // the base URL. When it is true, endPoint must be an absolute URI, or the Uri
            // constructor throws UriFormatException.
            var targetUri = devInstance ? new Uri(endPoint) : new Uri(AccountSettings.GetSSOBaseUrl() + endPoint);

            try
            {
                var serverRequest = (HttpWebRequest)WebRequest.Create(targetUri);
                serverRequest.Method = "GET";
                serverRequest.ContentType = "application/x-www-form-urlencoded";

                serverRequest.KeepAlive = false;
                serverRequest.Accept = "application/xml";
                
                serverRequest.ClientCertificates.Add(certificate);
                // ServicePointManager holds this callback statically, so it applies to every later
                // HttpWebRequest in the process and writes into the fields of whichever instance
                // set it last.
                ServicePointManager.ServerCertificateValidationCallback = AcceptAllCertifications;

                if (endPoint == "api/signon")
                    {
                        // An empty product falls back to "AppAccess". The header is added only for
                        // the exact endpoint string "api/signon".
                        serverRequest.Headers.Add("Product", product == String.Empty ? "AppAccess" : product);
                     }
                //Add Session Cookiee
                if (endPoint == accSettings.idp_sso_validation_destination)
                {
                    // The session value is sent as a request header named Set-Cookie, and only
                    // when endPoint equals the configured validation destination.
                    serverRequest.Headers.Add("Set-Cookie", JsessionID);
                   
                }

                var response = (HttpWebResponse)serverRequest.GetResponse();

                using (var stream = new StreamReader(response.GetResponseStream()))
                {
                   
                    return stream.ReadToEnd();
                }
            }
            catch (WebException ex)
            {

                // With no response, as on a connection failure, the exception is rethrown. When
                // the server returns an HTTP error status, its body is returned like a success
                // body, so the return value alone does not show which case occurred.
                if (ex.Response == null)
                    throw;

                var stream = new StreamReader(ex.Response.GetResponseStream());

                using (stream)
                {
                    return stream.ReadToEnd();
                }
            }
        }

        public Dictionary<string, string> GetValidateSamlToken(string endPoint, System.Security.Cryptography.X509Certificates.X509Certificate2 certificate, string JsessionID, bool devInstance = false)
        {
            Dictionary<string, string> dictHandover = new Dictionary<string, string>();
            var targetUri = devInstance ? new Uri(endPoint) : new Uri(AccountSettings.GetSSOBaseUrl() + endPoint);

            try
            {
                var serverRequest = (HttpWebRequest)WebRequest.Create(targetUri);
                serverRequest.Method = "GET";
                serverRequest.ContentType = "application/x-www-form-urlencoded";

                serverRequest.KeepAlive = false;
                serverRequest.Accept = "application/xml";

                serverRequest.ClientCertificates.Add(certificate);
                ServicePointManager.ServerCertificateValidationCallback = AcceptAllCertifications;

                if (endPoint == "api/signon")
                {
                    serverRequest.Headers.Add("Product", "AppAccess");
                }
                //Add Session Cookiee
                if (endPoint == accSettings.idp_sso_validation_destination)
                {
                    serverRequest.Headers.Add("Set-Cookie", JsessionID);

                }

                var response = (HttpWebResponse)serverRequest.GetResponse();
                // The status name, such as "OK", is captured here and added last under the key
                // HttpResponseCode.
                string XMLResp = "", strName="", strValue="", HttpResponseCode= response.StatusCode.ToString();
                int count = 0;
                using (var stream = new StreamReader(response.GetResponseStream()))
                {
                    XMLResp = stream.ReadToEnd();
                }

        
                XDocument xDoc = XDocument.Parse(XMLResp);
                

                // Only attributes of the root's direct children are read. For example, <attr
                // name="uid" value="42"/> yields the entry uid → 42.
                foreach(XElement xEle in xDoc.Root.Elements())
                   {
                      foreach (XAttribute xAttr in xEle.Attributes())
                      {
                        if (xAttr.Name == "name" || xAttr.Name == "value")
                        {
                            if (xAttr.Name == "name")
                            {
                                // XAttribute.ToString gives the serialized form name="uid", so
                                // removing every quote and every "name=" leaves uid. The value
                                // branch below does the same with "value=".
                                strName = xAttr.ToString();
                                strName = strName.Replace("\"", "");
                                strName = strName.Replace("name=", "");
                                count++;

                            }
                            if (xAttr.Name == "value")
                            {
                                strValue = xAttr.ToString();
                                strValue = strValue.Replace("\"", "");
                                strValue = strValue.Replace("value=", "");
                                count++;
                            }
                            // count is not reset per element, so an element with only one of the
                            // two attributes is combined with the next matching attribute. A
                            // repeated name makes Dictionary.Add throw ArgumentException, which
                            // the catch below does not handle.
                            if (count == 2)
                            {
                                dictHandover.Add(strName, strValue);
                                count = 0;
                            }
                        }
                     }
                   }
                dictHandover.Add("HttpResponseCode", HttpResponseCode);
                return dictHandover;
            }
            catch (WebException)
            {
                // A WebException can only arise before parsing, so this returns an empty
                // dictionary without HttpResponseCode. XML parse errors propagate to the caller.
                return dictHandover;
            }
        }

        public string ReadResponseMessage(HttpWebResponse response)
        {
            using (var stream = new StreamReader(response.GetResponseStream()))
            {
                return stream.ReadToEnd();
            }
        }

        public string GetSetCookieHeader(HttpWebResponse response)
        {
            // Returns null when the response has no Set-Cookie header.
            return response.Headers[HttpResponseHeader.SetCookie];
        }

        public HttpWebResponse Post(string endPoint, System.Security.Cryptography.X509Certificates.X509Certificate2 certificate, string postData, string setCookieHeader = null,
            bool devInstance = false)
        {
            try
            {
                // The devInstance override below takes precedence, so the base URL is prefixed
                // only when devInstance is false and endPoint contains "request". Any other
                // endPoint must already be absolute.
                var targetUri = endPoint.Contains("request") || devInstance ? new Uri(AccountSettings.GetSSOBaseUrl() + endPoint) : new Uri(endPoint);

                if(devInstance)
                {
                    targetUri = new Uri(endPoint);
                }
                
                var serverRequest = (HttpWebRequest)WebRequest.Create(targetUri);
                serverRequest.Method = "POST";
                serverRequest.ContentType = "application/x-www-form-urlencoded";
                serverRequest.ContentLength = postData.Length;
                serverRequest.KeepAlive = false;
                serverRequest.Accept = "application/xml";
                
                if (!String.IsNullOrEmpty(setCookieHeader))
                    serverRequest.Headers.Add("Set-Cookie", setCookieHeader);

                serverRequest.ClientCertificates.Add(certificate);
                ServicePointManager.ServerCertificateValidationCallback = AcceptAllCertifications;

                // Disposing the writer flushes and closes the request stream, which has to happen
                // before GetResponse.
                using (var stream = new StreamWriter(serverRequest.GetRequestStream()))
                {
                    stream.Write(postData);
                }

                var response = (HttpWebResponse)serverRequest.GetResponse();

                return response;
            }
            catch (WebException ex)
            {
                // An HTTP error status returns its response for the caller to read, while a
                // failure with no response returns null. The caller owns the returned response and
                // must dispose it.
                return (HttpWebResponse)ex.Response;
            }
        }

        /// <summary>
        /// pgResponse and cert are filled by AcceptAllCertifications during the TLS handshake.
        /// accSettings supplies the validation destination compared in both GET methods.
        /// </summary>
        GalraNo.Shared.AppAccess.SamlConsumer.PageResponse pgResponse = new GalraNo.Shared.AppAccess.SamlConsumer.PageResponse();
        AccountSettings accSettings = new AccountSettings();
        GalraNo.Shared.AppAccess.SamlConsumer.Certificate cert = new GalraNo.Shared.AppAccess.SamlConsumer.Certificate();

        public bool AcceptAllCertifications(Object sender, X509Certificate certificate, X509Chain chain, SslPolicyErrors sslPolicyErrors)
        {
            // Acceptance depends only on the issuer containing "NGIASRoot"; sslPolicyErrors is not
            // checked for such certificates. Any other certificate is logged and rejected, which
            // makes the request fail with a WebException.
            if (certificate.Issuer.Contains("NGIASRoot"))
            {
                pgResponse.CertPublicKey = certificate.GetPublicKeyString();
                cert.Cert = new X509Certificate2(certificate);
                return true;
            }
            Console.WriteLine("Certificate error: {0}", sslPolicyErrors);
            return false;
        }
    }
}

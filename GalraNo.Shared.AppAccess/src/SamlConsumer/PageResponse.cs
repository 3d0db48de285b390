/*
 * Parses the HTML-form SAML messages exchanged during sign-on. It decodes Base64 XML, pulls form
 * input values and the form action, and rebuilds a SAMLRequest/RelayState POST body. GetPostString
 * decodes the SAMLRequest and passes it to AddAssertionData, which stamps a new ID and time and
 * fills named Assertion elements. It then re-encodes both fields as URL-encoded Base64. The XPath
 * lookups expect an un-namespaced html root element.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Web;
using System.Xml.Linq;
using System.Xml;
using System.Security.Cryptography.X509Certificates;
using System.Xml.XPath;

namespace GalraNo.Shared.AppAccess.SamlConsumer
{
    public class PageResponse
    {

        /// <summary>
        /// Set by DecryptFromBase64 to the last document it parsed.
        /// </summary>
        private XDocument _xmlDoc;
        private AccountSettings _accountSettings;

        public string CertPublicKey { get; set; }

        public AccountSettings AccountSettings
        {
            get { return _accountSettings; }
            set { _accountSettings = value; }
        }

        public PageResponse()
        {
        }

        public PageResponse(AccountSettings accountSettings)
        {
            this.AccountSettings = accountSettings;
        }

        /// <summary>
        /// Spaces are turned back into '+' first, because form encoding often delivers a Base64 '+'
        /// as a space; for example "ab c=" becomes "ab+c=". Bytes are read as ASCII, so non-ASCII
        /// bytes become '?'.
        /// </summary>
        public XDocument DecryptFromBase64(string response)
        {
            ASCIIEncoding encoder = new ASCIIEncoding();
            response = response.Replace(' ', '+');
            response = encoder.GetString(Convert.FromBase64String(response));
            _xmlDoc = new XDocument();
            _xmlDoc = XDocument.Parse(response);
            return _xmlDoc;
        }

        /// <summary>
        /// Looks under html/form/input with html as the root and returns the value of the last
        /// input found. Returns "" when there is none. An input without a value attribute throws
        /// NullReferenceException.
        /// </summary>
        public string ParseXML(XDocument response)
        {
            var xMLResponses =
                from item in response.XPathSelectElements("html/form/input")
                select new { request = item.Attribute("value").Value };

            string SAMLResponse = string.Empty;
            foreach (var request in xMLResponses)
            {
                SAMLResponse = request.request;
            }
            return SAMLResponse;
        }

        /// <summary>
        /// Reads inputs under html/body/form and keeps the last value named SAMLRequest and the
        /// last named RelayState; other names are ignored.
        /// </summary>
        public string GetPostString(XDocument response, Dictionary<string, string> assertions)
        {
            XDocument _SAMLRequest = null;
            XDocument _RelayState = null;

            var xMLResponses =
                from item in response.XPathSelectElements("html/body/form/input")
                select new { request = item.Attribute("value").Value, name = item.Attribute("name").Value };

            string SAMLRequestEncodedString = string.Empty;
            string RelayStateEncodedString = string.Empty;
            foreach (var request in xMLResponses)
            {
                switch (request.name)
                {
                    case "SAMLRequest":
                        SAMLRequestEncodedString = request.request;
                        break;
                    case "RelayState":
                        RelayStateEncodedString = request.request;
                        break;
                }
            }

            // RelayStateEncodedString is never null at this point. So whenever no SAMLRequest
            // input exists, the result is "SAMLRequest=Missing&RelayState=" followed by the root's
            // text, unencoded.
            if ((RelayStateEncodedString != null) && (SAMLRequestEncodedString == string.Empty))
                return string.Format("SAMLRequest={0}&RelayState={1}", "Missing", response.Root.Value);

            // Reverses the form encoding: URL-decode, Base64-decode, read as UTF-8 without a
            // byte-order mark, then parse as XML.
            string samlRequestBase64 = HttpUtility.UrlDecode(SAMLRequestEncodedString);
            byte[] decbuff = Convert.FromBase64String(samlRequestBase64);
            string samlRequestXml = (new UTF8Encoding(false)).GetString(decbuff);
            _SAMLRequest = XDocument.Parse(samlRequestXml);
            _SAMLRequest = AddAssertionData(_SAMLRequest, assertions);

            // RelayState must itself decode to well-formed XML. Only its root's text is re-encoded
            // below, so "<r>abc</r>" goes back out as the encoding of "abc".
            string relayStateBase64 = HttpUtility.UrlDecode(RelayStateEncodedString);
            byte[] decbuff2 = Convert.FromBase64String(relayStateBase64);
            RelayStateEncodedString = (new UTF8Encoding(false)).GetString(decbuff2);
            _RelayState = XDocument.Parse(RelayStateEncodedString);

            // XDocument.ToString omits any XML declaration, so the re-encoded request carries
            // none.
            byte[] encbuff = System.Text.Encoding.UTF8.GetBytes(_SAMLRequest.ToString());
            string base64 = Convert.ToBase64String(encbuff);
            string encodedSAMLRequest = HttpUtility.UrlEncode(base64);

            byte[] encbuff2 = System.Text.Encoding.UTF8.GetBytes(_RelayState.Root.Value);
            base64 = Convert.ToBase64String(encbuff2);
            string encodedRelayState = HttpUtility.UrlEncode(base64);

            return string.Format("SAMLRequest={0}&RelayState={1}", encodedSAMLRequest, encodedRelayState);
        }

        /// <summary>
        /// If the root has any text content, only the root element's markup is parsed again,
        /// dropping nodes outside it. Returns the action of the last html/body/form, or "" if there
        /// is none.
        /// </summary>
        public string RetrieveEndpoint(string response)
        {
            System.Xml.Linq.XDocument _xMLDoc = new System.Xml.Linq.XDocument();
            _xMLDoc = System.Xml.Linq.XDocument.Parse(response);

            if (_xMLDoc.Root.Value != string.Empty)
            {
                _xMLDoc = System.Xml.Linq.XDocument.Parse(_xMLDoc.Root.ToString());
            }

            var xRequests =
            from item in _xMLDoc.XPathSelectElements("html/body/form")
            select new { request = item.Attribute("action").Value };

            string SAMLRequest = string.Empty;
            foreach (var request in xRequests)
            {
                SAMLRequest = request.request;
            }
            return SAMLRequest;
        }

        /// <summary>
        /// Follows the same parsing steps as RetrieveEndpoint, but returns the value of the last
        /// input under html/body/form.
        /// </summary>
        public string ExtractResponse(string response)
        {
            System.Xml.Linq.XDocument _xMLDoc = new System.Xml.Linq.XDocument();
            _xMLDoc = System.Xml.Linq.XDocument.Parse(response);
            if (_xMLDoc.Root.Value != string.Empty)
            {
                _xMLDoc = System.Xml.Linq.XDocument.Parse(_xMLDoc.Root.ToString());
            }

            var xRequests =
            from item in _xMLDoc.XPathSelectElements("html/body/form/input")
            select new { request = item.Attribute("value").Value };

            string SAMLRequest = string.Empty;
            foreach (var request in xRequests)
            {
                SAMLRequest = request.request;
            }
            return SAMLRequest;
        }

        /// <summary>
        /// Needs a root AuthnRequest in the SAML 2.0 protocol namespace; otherwise Element returns
        /// null and NullReferenceException is thrown. It overwrites ID with an underscore plus a
        /// new GUID, IssueInstant with local time in XML date form, and
        /// AssertionConsumerServiceIndex with 1.
        /// </summary>
        public XDocument AddAssertionData(XDocument request, Dictionary<string, string> assertionData)
        {

            var ns1 = (XNamespace)"urn:oasis:names:tc:SAML:2.0:assertion";
            var ns2 = (XNamespace)"urn:oasis:names:tc:SAML:2.0:protocol";
            request.Element(ns2 + "AuthnRequest").SetAttributeValue("IssueInstant", DateTime.Now);
            request.Element(ns2 + "AuthnRequest").SetAttributeValue("ID", "_" + Guid.NewGuid().ToString());
            request.Element(ns2 + "AuthnRequest").SetAttributeValue("AssertionConsumerServiceIndex", 1);

            var assertions =
            from a in request.Element(ns2 + "AuthnRequest").Elements(ns1 + "Assertion")
            select a;

            // Only direct Assertion children in the SAML assertion namespace are visited.
            // dash_username, clientID, practiceid and userid are copied from assertionData.
            // patientid, templateid and providerid get the literal "Null", and productid is always
            // "Dashboard". A missing key or name attribute throws inside the try, and that
            // assertion is left as it was.
            foreach (var assertion in assertions)
            {

                try
                {
                    switch (assertion.Attribute("name").Value)
                    {
                        case "dash_username":
                            assertion.SetAttributeValue("value", assertionData["dash_username"]);
                            break;
                        case "clientID":
                            assertion.SetAttributeValue("value", assertionData["clientID"]);
                            break;
                        case "practiceid":
                            assertion.SetAttributeValue("value", assertionData["practiceid"]);
                            break;
                        case "userid":
                            assertion.SetAttributeValue("value", assertionData["userid"]);
                            break;
                        case "patientid":
                            assertion.SetAttributeValue("value", "Null");
                            break;
                        case "templateid":
                            assertion.SetAttributeValue("value", "Null");
                            break;
                        case "providerid":
                            assertion.SetAttributeValue("value", "Null");
                            break;
                        case "productid":
                            assertion.SetAttributeValue("value", "Dashboard");
                            break;
                    }
                }
                catch
                {
                }
            }
            return request;
        }
    }
}

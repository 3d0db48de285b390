using System;
using System.Globalization;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
using System.ServiceModel.Channels;
using System.Xml;

namespace GalraNo.Hie.Core.Saml
{
    /// <summary>The SAML settings of a RHIO's service (taken from its configuration).</summary>
    public class SamlOptions
    {
        public bool Enabled { get; set; }

        public bool IncludeSignature { get; set; }

        /// <summary>Seconds the assertion is valid for.</summary>
        public int LifetimeDuration { get; set; }

        /// <summary>Subject name of the local certificate that signs the assertion.</summary>
        public string CertificateName { get; set; }

        public string UserRhio { get; set; }

        public string HomeCommunityId { get; set; }
    }

    /// <summary>
    /// Builds the SAML 2.0 assertion that IHE cross-enterprise user assertion (XUA) and the NHIN
    /// specifications carry: the issuer, the user as subject and the XSPA attributes (user name,
    /// organization, organization id, home community, patient).
    /// </summary>
    public class SamlAssertionBuilder
    {
        public const string Saml2Namespace = "urn:oasis:names:tc:SAML:2.0:assertion";

        private readonly SamlOptions options;

        public SamlAssertionBuilder(SamlOptions options)
        {
            this.options = options;
        }

        public XmlElement CreateAssertion(string issuer, string userName, string organization, string organizationId,
            string userId, string patientId, string homeCommunityId)
        {
            var document = new XmlDocument { PreserveWhitespace = true };
            DateTime now = DateTime.UtcNow;
            string id = "_" + Guid.NewGuid().ToString("N");

            XmlElement assertion = Element(document, "Assertion");
            assertion.SetAttribute("ID", id);
            assertion.SetAttribute("IssueInstant", Time(now));
            assertion.SetAttribute("Version", "2.0");
            document.AppendChild(assertion);

            XmlElement issuerElement = Element(document, "Issuer", issuer);
            issuerElement.SetAttribute("Format", "urn:oasis:names:tc:SAML:1.1:nameid-format:emailAddress");
            assertion.AppendChild(issuerElement);

            XmlElement subject = Element(document, "Subject");
            XmlElement nameId = Element(document, "NameID", userId);
            nameId.SetAttribute("Format", "urn:oasis:names:tc:SAML:1.1:nameid-format:unspecified");
            subject.AppendChild(nameId);
            XmlElement confirmation = Element(document, "SubjectConfirmation");
            confirmation.SetAttribute("Method", "urn:oasis:names:tc:SAML:2.0:cm:bearer");
            subject.AppendChild(confirmation);
            assertion.AppendChild(subject);

            XmlElement conditions = Element(document, "Conditions");
            conditions.SetAttribute("NotBefore", Time(now));
            conditions.SetAttribute("NotOnOrAfter", Time(now.AddSeconds(options.LifetimeDuration)));
            assertion.AppendChild(conditions);

            XmlElement authn = Element(document, "AuthnStatement");
            authn.SetAttribute("AuthnInstant", Time(now));
            XmlElement context = Element(document, "AuthnContext");
            context.AppendChild(Element(document, "AuthnContextClassRef", "urn:oasis:names:tc:SAML:2.0:ac:classes:unspecified"));
            authn.AppendChild(context);
            assertion.AppendChild(authn);

            XmlElement attributes = Element(document, "AttributeStatement");
            AddAttribute(document, attributes, "urn:oasis:names:tc:xspa:1.0:subject:subject-id", userName);
            AddAttribute(document, attributes, "urn:oasis:names:tc:xspa:1.0:subject:organization", organization);
            AddAttribute(document, attributes, "urn:oasis:names:tc:xspa:1.0:subject:organization-id", organizationId);
            AddAttribute(document, attributes, "urn:nhin:names:saml:homeCommunityId", homeCommunityId);
            AddAttribute(document, attributes, "urn:oasis:names:tc:xacml:2.0:resource:resource-id", patientId);
            assertion.AppendChild(attributes);

            if (options.IncludeSignature)
            {
                Sign(document, assertion, id);
            }
            return assertion;
        }

        private void Sign(XmlDocument document, XmlElement assertion, string id)
        {
            X509Certificate2 certificate = FindCertificate(options.CertificateName);
            if (certificate == null)
                throw new InvalidOperationException("The SAML signing certificate '" + options.CertificateName + "' was not found.");

            var signedXml = new SignedXml(document) { SigningKey = certificate.PrivateKey };
            signedXml.SignedInfo.CanonicalizationMethod = SignedXml.XmlDsigExcC14NTransformUrl;
            var reference = new Reference("#" + id);
            reference.AddTransform(new XmlDsigEnvelopedSignatureTransform());
            reference.AddTransform(new XmlDsigExcC14NTransform());
            signedXml.AddReference(reference);
            var keyInfo = new KeyInfo();
            keyInfo.AddClause(new KeyInfoX509Data(certificate));
            signedXml.KeyInfo = keyInfo;
            signedXml.ComputeSignature();
            // The signature follows the Issuer, as the schema orders it.
            assertion.InsertAfter(document.ImportNode(signedXml.GetXml(), true), assertion.FirstChild);
        }

        private static X509Certificate2 FindCertificate(string subjectName)
        {
            if (string.IsNullOrEmpty(subjectName)) return null;
            foreach (var location in new[] { StoreLocation.LocalMachine, StoreLocation.CurrentUser })
            {
                var store = new X509Store(StoreName.My, location);
                try
                {
                    store.Open(OpenFlags.ReadOnly);
                    var found = store.Certificates.Find(X509FindType.FindBySubjectName, subjectName, false);
                    if (found.Count > 0) return found[0];
                }
                finally
                {
                    store.Close();
                }
            }
            return null;
        }

        private static void AddAttribute(XmlDocument document, XmlElement statement, string name, string value)
        {
            XmlElement attribute = Element(document, "Attribute");
            attribute.SetAttribute("Name", name);
            XmlElement attributeValue = Element(document, "AttributeValue", value ?? string.Empty);
            attribute.AppendChild(attributeValue);
            statement.AppendChild(attribute);
        }

        private static XmlElement Element(XmlDocument document, string name, string text = null)
        {
            XmlElement element = document.CreateElement("saml2", name, Saml2Namespace);
            if (text != null) element.InnerText = text;
            return element;
        }

        private static string Time(DateTime value)
        {
            return value.ToString("yyyy-MM-dd'T'HH:mm:ss.fff'Z'", CultureInfo.InvariantCulture);
        }
    }

    /// <summary>The WS-Security header that carries the assertion.</summary>
    public class SamlSecurityHeader : MessageHeader
    {
        public const string WsseNamespace = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd";

        private readonly XmlElement assertion;
        private readonly SamlOptions options;

        public SamlSecurityHeader(XmlElement assertion, SamlOptions options)
        {
            this.assertion = assertion;
            this.options = options;
        }

        public override string Name
        {
            get { return "Security"; }
        }

        public override string Namespace
        {
            get { return WsseNamespace; }
        }

        public override bool MustUnderstand
        {
            get { return true; }
        }

        protected override void OnWriteHeaderContents(XmlDictionaryWriter writer, MessageVersion messageVersion)
        {
            assertion.WriteTo(writer);
        }
    }
}

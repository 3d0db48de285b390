// Stand-in for WSE 3.0 (Microsoft.Web.Services3.SoapEnvelope): a SOAP message held as an XML document.
using System.Text;
using System.Xml;

namespace Microsoft.Web.Services3
{
    public class SoapEnvelope : XmlDocument
    {
        private Encoding _Encoding = new UTF8Encoding(false);
        private SoapContext _Context;

        public SoapEnvelope()
            : this(new SoapContext())
        {
        }

        public SoapEnvelope(SoapContext context)
        {
            PreserveWhitespace = true;
            _Context = context;
        }

        public Encoding Encoding
        {
            get { return _Encoding; }
            set { _Encoding = value; }
        }

        public SoapContext Context
        {
            get { return _Context; }
        }

        /// <summary>The soap:Header element, or null when the message has none.</summary>
        public XmlElement Header
        {
            get { return FindChild("Header"); }
        }

        public XmlElement Body
        {
            get { return FindChild("Body"); }
        }

        /// <summary>Returns the soap:Header element, adding it before the body when missing.</summary>
        public XmlElement CreateHeader()
        {
            XmlElement header = Header;
            if (header == null && DocumentElement != null)
            {
                header = CreateElement(DocumentElement.Prefix, "Header", DocumentElement.NamespaceURI);
                DocumentElement.PrependChild(header);
            }
            return header;
        }

        private XmlElement FindChild(string localName)
        {
            XmlElement root = DocumentElement;
            if (root == null)
            {
                return null;
            }
            foreach (XmlNode node in root.ChildNodes)
            {
                XmlElement element = node as XmlElement;
                if (element != null && element.LocalName == localName && element.NamespaceURI == root.NamespaceURI)
                {
                    return element;
                }
            }
            return null;
        }
    }
}

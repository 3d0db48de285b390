// Stand-in for Microsoft XML Core Services (MSXML2) as its VB callers use it: the SAX reader
// (ProgId "MSXML2.SAXXMLReader") walks an XML string with System.Xml and calls the content and
// error handlers that the caller implements; MXXMLWriter is only declared by the callers.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Xml;

namespace MSXML2
{
    public interface IVBSAXLocator
    {
    }

    public interface IVBSAXAttributes
    {
        int length { get; }
        string getLocalName(int nIndex);
        string getValue(int nIndex);
    }

    public interface IVBSAXContentHandler
    {
        IVBSAXLocator documentLocator { set; }
        void startDocument();
        void endDocument();
        void startPrefixMapping(ref string strPrefix, ref string strURI);
        void endPrefixMapping(ref string strPrefix);
        void startElement(ref string strNamespaceURI, ref string strLocalName, ref string strQName, IVBSAXAttributes oAttributes);
        void endElement(ref string strNamespaceURI, ref string strLocalName, ref string strQName);
        void characters(ref string strChars);
        void ignorableWhitespace(ref string strChars);
        void processingInstruction(ref string strTarget, ref string strData);
        void skippedEntity(ref string strName);
    }

    public interface IVBSAXErrorHandler
    {
        void error(IVBSAXLocator oLocator, ref string strErrorMessage, int nErrorCode);
        void fatalError(IVBSAXLocator oLocator, ref string strErrorMessage, int nErrorCode);
        void ignorableWarning(IVBSAXLocator oLocator, ref string strErrorMessage, int nErrorCode);
    }

    [ProgId("MSXML2.SAXXMLReader")]
    public class SAXXMLReader
    {
        // MSXML's code for a document that is not well-formed (XML_E_INVALID... family).
        private const int E_XML_NOT_WELL_FORMED = unchecked((int)0xC00CE500);
        private readonly Dictionary<string, bool> _features = new Dictionary<string, bool>(StringComparer.OrdinalIgnoreCase);

        public IVBSAXContentHandler contentHandler { get; set; }
        public IVBSAXErrorHandler errorHandler { get; set; }

        public void putFeature(string strName, bool fValue) { _features[strName] = fValue; }

        private bool getFeature(string strName) { bool v; return _features.TryGetValue(strName, out v) && v; }

        /// <summary>Parses the XML text in varInput, reporting it to contentHandler.</summary>
        public void parse(object varInput)
        {
            var settings = new XmlReaderSettings { DtdProcessing = DtdProcessing.Ignore, IgnoreComments = true };
            if (!getFeature("external-general-entities") && !getFeature("external-parameter-entities"))
                settings.XmlResolver = null;
            var h = contentHandler;
            using (var reader = XmlReader.Create(new StringReader(Convert.ToString(varInput) ?? ""), settings))
            {
                var locator = new Locator();
                try
                {
                    if (h != null) { h.documentLocator = locator; h.startDocument(); }
                    while (reader.Read())
                    {
                        if (h == null) continue;
                        string ns, local, qname, text;
                        switch (reader.NodeType)
                        {
                            case XmlNodeType.Element:
                                ns = reader.NamespaceURI; local = reader.LocalName; qname = reader.Name;
                                bool empty = reader.IsEmptyElement;
                                var attrs = new Attributes(reader);
                                h.startElement(ref ns, ref local, ref qname, attrs);
                                if (empty)
                                {
                                    ns = reader.NamespaceURI; local = reader.LocalName; qname = reader.Name;
                                    h.endElement(ref ns, ref local, ref qname);
                                }
                                break;
                            case XmlNodeType.EndElement:
                                ns = reader.NamespaceURI; local = reader.LocalName; qname = reader.Name;
                                h.endElement(ref ns, ref local, ref qname);
                                break;
                            case XmlNodeType.Text:
                            case XmlNodeType.CDATA:
                            case XmlNodeType.Whitespace:
                            case XmlNodeType.SignificantWhitespace:
                                text = reader.Value;
                                h.characters(ref text);
                                break;
                            case XmlNodeType.ProcessingInstruction:
                                ns = reader.Name; text = reader.Value;
                                h.processingInstruction(ref ns, ref text);
                                break;
                        }
                    }
                    if (h != null) h.endDocument();
                }
                catch (XmlException ex)
                {
                    string msg = ex.Message;
                    if (errorHandler == null) throw;
                    errorHandler.fatalError(locator, ref msg, E_XML_NOT_WELL_FORMED);
                }
            }
        }

        private sealed class Locator : IVBSAXLocator
        {
        }

        private sealed class Attributes : IVBSAXAttributes
        {
            private readonly List<string[]> _items = new List<string[]>();
            public Attributes(XmlReader reader)
            {
                if (reader.MoveToFirstAttribute())
                {
                    do { _items.Add(new[] { reader.LocalName, reader.Value }); } while (reader.MoveToNextAttribute());
                    reader.MoveToElement();
                }
            }
            public int length { get { return _items.Count; } }
            public string getLocalName(int nIndex) { return _items[nIndex][0]; }
            public string getValue(int nIndex) { return _items[nIndex][1]; }
        }
    }

    /// <summary>Declared by the callers (never created): the SAX writer.</summary>
    [ProgId("MSXML2.MXXMLWriter")]
    public class MXXMLWriter
    {
    }
}

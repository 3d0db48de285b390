using System;
using System.Xml;

namespace GalraNo.NextMD.Core
{
    /// <summary>Raised for an element that holds child elements, as the element starts.</summary>
    public delegate void evtOnGenParserParentNode(String node_name);

    /// <summary>Raised for an element without child elements: its parent's name, its own name and its text.</summary>
    public delegate void evtOnGenParserNodeValue(String parent, String node_name, object val);

    /// <summary>Raised for each attribute of an element: the element's parent, the element, the attribute and its value.</summary>
    public delegate void evtOnGenParserAttributeValue(String parent, String node_name, String attr_name, object val);

    /// <summary>
    /// Walks an XML file in document order and reports what it finds through events, so that a reader
    /// can fill its records from the file's elements and attributes: a parent element first, then its
    /// attributes, then its children; a leaf element's attributes before its value.
    /// </summary>
    public class XMLGenericParser
    {
        public event evtOnGenParserParentNode OnParentNodeValue;
        public event evtOnGenParserNodeValue OnNodeValue;
        public event evtOnGenParserAttributeValue OnAttributeValue;

        public void ParseXMLFile(String xmlFileName)
        {
            XmlDocument doc = new XmlDocument();
            doc.Load(xmlFileName);
            if (doc.DocumentElement != null)
                Walk(doc.DocumentElement, String.Empty);
        }

        /// <summary>Walks an XML text the same way; 0 where it parsed, else -1 (the events raised up to the fault stand).</summary>
        public int ParseXMLString(String xml)
        {
            try
            {
                XmlDocument doc = new XmlDocument();
                doc.LoadXml(xml);
                if (doc.DocumentElement != null)
                    Walk(doc.DocumentElement, String.Empty);
                return 0;
            }
            catch (XmlException)
            {
                return -1;
            }
        }

        private void Walk(XmlElement element, String parentName)
        {
            bool hasChildElements = false;
            foreach (XmlNode child in element.ChildNodes)
            {
                if (child is XmlElement)
                {
                    hasChildElements = true;
                    break;
                }
            }

            if (hasChildElements && OnParentNodeValue != null)
                OnParentNodeValue(element.Name);

            if (OnAttributeValue != null)
            {
                foreach (XmlAttribute attr in element.Attributes)
                    OnAttributeValue(parentName, element.Name, attr.Name, attr.Value);
            }

            if (hasChildElements)
            {
                foreach (XmlNode child in element.ChildNodes)
                {
                    if (child is XmlElement)
                        Walk((XmlElement)child, element.Name);
                }
            }
            else if (OnNodeValue != null)
            {
                OnNodeValue(parentName, element.Name, element.InnerText);
            }
        }
    }
}

using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Xsl;

namespace GalraNo.Core.Xml
{
    public static class XmlHelpers
    {
        /// <summary>
        /// Puts prefix: before every element step of an XPath that has none (attributes, ".", "..", "*",
        /// functions and predicate contents stay as they are), so that the path selects elements in the
        /// namespace bound to the prefix.
        /// </summary>
        public static string TranslateXPath(string xpath, string prefix)
        {
            if (string.IsNullOrEmpty(xpath) || string.IsNullOrEmpty(prefix))
                return xpath;
            StringBuilder sb = new StringBuilder(xpath.Length + 16);
            int depth = 0;
            char quote = '\0';
            bool stepStart = true;
            for (int i = 0; i < xpath.Length; i++)
            {
                char c = xpath[i];
                if (quote != '\0')
                {
                    if (c == quote) quote = '\0';
                    sb.Append(c);
                    continue;
                }
                if (depth == 0 && stepStart && (char.IsLetter(c) || c == '_'))
                {
                    int j = i;
                    while (j < xpath.Length && (char.IsLetterOrDigit(xpath[j]) || xpath[j] == '_' || xpath[j] == '-' || xpath[j] == '.' || xpath[j] == ':'))
                        j++;
                    string name = xpath.Substring(i, j - i);
                    int k = j;
                    while (k < xpath.Length && xpath[k] == ' ') k++;
                    bool isFunction = k < xpath.Length && xpath[k] == '(';
                    if (!isFunction && name.IndexOf(':') < 0)
                        sb.Append(prefix).Append(':');
                    sb.Append(name);
                    i = j - 1;
                    stepStart = false;
                    continue;
                }
                if (c == '\'' || c == '"') quote = c;
                else if (c == '[') depth++;
                else if (c == ']') depth--;
                stepStart = depth == 0 && c == '/';
                sb.Append(c);
            }
            return sb.ToString();
        }

        /// <summary>Applies the XSL file to the XML file and gives the output text.</summary>
        public static string TransformXml(string xmlPath, string xslPath)
        {
            XslCompiledTransform xslt = new XslCompiledTransform();
            xslt.Load(xslPath);
            using (StringWriter sw = new StringWriter())
            {
                xslt.Transform(xmlPath, null, sw);
                return sw.ToString();
            }
        }

        /// <summary>Reads the schema embedded in the assembly as a resource whose name ends with schemaName.</summary>
        public static XmlSchema GetSchema(Assembly assembly, string schemaName)
        {
            string resource = assembly.GetManifestResourceNames()
                .FirstOrDefault(n => n.EndsWith(schemaName, StringComparison.OrdinalIgnoreCase));
            if (resource == null)
                throw new FileNotFoundException("Schema resource not found: " + schemaName);
            using (Stream s = assembly.GetManifestResourceStream(resource))
                return XmlSchema.Read(s, null);
        }

        /// <summary>The XML held in the bytes, indented.</summary>
        public static string IndentXml(byte[] xml)
        {
            XmlDocument doc = new XmlDocument();
            using (MemoryStream ms = new MemoryStream(xml))
                doc.Load(ms);
            StringBuilder sb = new StringBuilder();
            using (XmlWriter w = XmlWriter.Create(sb, new XmlWriterSettings { Indent = true, OmitXmlDeclaration = doc.FirstChild is XmlDeclaration == false }))
                doc.Save(w);
            return sb.ToString();
        }

        /// <summary>Drops the characters XML 1.0 does not allow.</summary>
        public static string RemoveInvalidCharacters(this string text)
        {
            if (string.IsNullOrEmpty(text))
                return text;
            StringBuilder sb = new StringBuilder(text.Length);
            foreach (char c in text)
                if (XmlConvert.IsXmlChar(c) || char.IsSurrogate(c))
                    sb.Append(c);
            return sb.ToString();
        }
    }
}

using System;
using System.Xml;
using System.Text.RegularExpressions;

namespace GalraNo.EMR.ExternalReferences.LDMNet
{
    /// <summary>
    /// Helper class for creating XmlElement and XmlAttribute nodes
    /// </summary>
    public class XmlTool
    {
        XmlDocument _doc = new XmlDocument();

        public XmlTool(XmlDocument doc)
        {
            _doc = doc;
        }

        /// <summary>
        ///  Creates XmlAttribute with value
        /// </summary>
        /// <param name="name">name of attribute</param>
        /// <param name="val">value of attribute</param>
        /// <returns>new XmlAttribute</returns>
        public XmlAttribute CreateAttribute(string name, string val)
        {
            XmlAttribute a = _doc.CreateAttribute(name);
            a.Value = val;
            return a;
        }

        /// <summary>
        /// Creates an Xml attribute with an integer value
        /// </summary>
        /// <param name="name">name of attribute</param>
        /// <param name="val">value of attribute</param>
        /// <returns>new XmlAttriute</returns>
        public XmlAttribute CreateAttribute(string name, int val)
        {
            return CreateAttribute(name, val.ToString());
        }

        /// <summary>
        /// Creates an Xml element with a string value.  For CDATA just put the CDATA xml into val;  ex:   <![CDATA[stuff]]>
        /// </summary>
        /// <param name="name">name of element</param>
        /// <param name="val">value of element</param>
        /// <returns>new XmlElement</returns>
        public XmlElement CreateElement(string name, string val)
        {
            XmlElement e = _doc.CreateElement(name);
            e.InnerText = val;
            return e;
        }


        /// <summary>
        /// Creates an Xml element with a string or Xml value.  For CDATA just put the CDATA xml into val;  ex:   <![CDATA[stuff]]>
        /// </summary>
        /// <param name="name">Name of element</param>
        /// <param name="val">String or Xl Value of element</param>
        /// <param name="isXml">Whether the string should be treated as an xml string (no escaping)</param>
        /// <returns>new XmlElement</returns>
        public XmlElement CreateElement(string name, string val, bool isXml)
        {
            XmlElement e = _doc.CreateElement(name);
            if (isXml)
            {
                e.InnerXml = val;
            }
            else
            {
                e.InnerText = val;
            }
            return e;
        }

        /// <summary>
        /// fix common errors not corrected by the LXML writer (unencoded entities, and self-closing input tags)
        /// </summary>
        /// <param name="xml"></param>
        /// <returns></returns>
        public static string CleanXml(string xml)
        {
            // replace unescaped html entities
            Regex amps = new Regex(@"\&[#]?[0-9a-zA-Z]*(;|(?=[^0-9a-zA-Z]))");
            MatchEvaluator callback = new MatchEvaluator(FixEntity);
            // Each match takes a closing ';' but only looks ahead at any other character after the
            // entity, so back-to-back entities are each scanned. "<br>" is
            // then turned into "<br/>" so it parses as a closed element.
            return amps.Replace(xml, callback).Replace("<br>", "<br/>");
        }

        public static string FixEntity(Match m)
        {
            string t = m.Value.Substring(1);
            // A match of just "&;" leaves ";" here and comes back as "&" alone, so the semicolon
            // is dropped.
            if (t == ";") // & by itself
                return "&";
            // A tail not ending in ';' or starting with a digit is kept as text: "&foo " becomes
            // "&amp;foo ", while "&amp;" and "&#38;" come back unchanged.
            if (ValidateEntity(t))
            {
                return m.Value;
            }
            else
            {
                return "&amp;" + t;
            }

        }

        public static bool ValidateEntity(string e)
        {
            // valid entity ends with ;
            if (!e.EndsWith(";")) return false;
            // starts with alpha or #
            if (Char.IsNumber(e, 0)) return false;
            return true;
        }

        /// <summary>
        /// escape disallowed characters in attribute values
        /// </summary>
        /// <param name="v">raw value</param>
        /// <returns>escaped value</returns>
        public static string FixAttribute(string v)
        {
            if (v == null) return v;
            return v.Replace("<", "&lt;").Replace(">", "&gt;");
        }

        public XmlNode EnsurePath(string path)
        {
            return EnsurePath(_doc, path);
        }

        /// <summary>
        /// Ensures that a path of Elements exists beneath node in the XML DOM, creating annonymous nodes for elements that do not exist.
        /// No attributes except for id are supported -- this is to allow setting id on list elements
        /// </summary>
        /// <param name="root">parent node in the path</param>
        /// <param name="path">path</param>
        /// <returns>XmlElement for terminal node in the path</returns>
        public static XmlNode EnsurePath(XmlNode root, string path)
        {
            return EnsurePath(root, null, path);
        }

        public XmlNode EnsurePath(XmlNamespaceManager ns, string path)
        {
            return EnsurePath(_doc, ns, path);
        }

        public static XmlNode EnsurePath(XmlNode root, XmlNamespaceManager ns, string path)
        {
            // split on each child name
            String[] nodes = path.Split('/');

            // if root is the XmlDocument then its our owner doc for CreateElement calls
            XmlDocument doc = (root is XmlDocument) ? (XmlDocument)root : root.OwnerDocument;
            XmlNode child = root;
            // Matches a step like "item[@id='3']", splitting it into name "item" and id "3". The
            // quotes are optional, so "item[@id=3]" matches too.
            Regex atReg = new Regex(@"(.*)\[ *@id *= *'?([^']*)'?\ *]");
            foreach (string n in nodes)
            {
                // A leading, trailing or doubled '/' gives empty segments, so "/a//b" walks the
                // same path as "a/b".
                if (n == "")
                    continue;

                string name = n;
                string id = null;

                // see if child node has an id="??"
                Match m = atReg.Match(n);
                if (m.Success)
                {
                    name = m.Groups[1].Value;
                    id = m.Groups[2].Value;
                }

                string xp = name;
                if (id != null)
                {
                    xp += "[@id='" + id + "']";
                }
                XmlNode next = child;
                // Only the first match is followed, so when siblings share a name, later ones are
                // never reached. With a null manager, a prefixed name cannot be resolved by the
                // XPath call.
                child = child.SelectSingleNode(xp, ns);
                if (child == null)
                {
                    // A new element is created with no namespace, even when the lookup used a
                    // namespace manager.
                    child = doc.CreateElement(name);
                    next.AppendChild(child);

                    if (id != null)
                    {
                        XmlAttribute a = doc.CreateAttribute("id");
                        a.Value = id;
                        child.Attributes.SetNamedItem(a);
                    }
                }
            }
            // An empty or all-slash path returns root itself.
            return child;
        }

        public static void MoveNode(XmlNode node, MoveDirection direction)
        {
            if (direction == MoveDirection.Up)
            {
                XmlNode sibling = node.PreviousSibling;
                if (sibling == null)
                    return;
                // The node is detached before it goes back in beside the sibling it just passed; a
                // move past either end returns without changing anything.
                node.ParentNode.RemoveChild(node);
                sibling.ParentNode.InsertBefore(node, sibling);
            }
            else if (direction == MoveDirection.Down)
            {
                XmlNode sibling = node.NextSibling;
                if (sibling == null)
                    return;
                node.ParentNode.RemoveChild(node);
                sibling.ParentNode.InsertAfter(node, sibling);
            }
        }

        public static int PositionOf(XmlNode node)
        {
            // Positions count from 1, as in XPath, and every earlier sibling is counted, whatever
            // its node type.
            int pos = 1;
            while ((node = node.PreviousSibling) != null)
            {
                ++pos;
            }
            return pos;
        }

        public static void MergePath(string path, XmlDocument target, XmlDocument source)
        {
            // An absent or empty source node leaves the target as it is, so merging never blanks
            // out content that is already there.
            XmlNode sourceNode = source.SelectSingleNode(path);
            if (sourceNode == null || sourceNode.ChildNodes.Count == 0)
            {
                return;
            }
            XmlNode newNode = target.ImportNode(sourceNode, true);
            // The target path is created first so there is a node to swap out. The source is
            // looked up with the whole path as XPath, while EnsurePath only understands plain
            // names and [@id] steps.
            XmlNode oldNode = EnsurePath(target, path);
            // If the path resolves to the target document itself, it has no parent node to do this
            // replace.
            oldNode.ParentNode.ReplaceChild(newNode, oldNode);
        }

    }

    public enum MoveDirection
    {
        Up,
        Down
    }
}

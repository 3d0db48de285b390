// Written for the build from its callers (CND, AND): the style sheet pieces of the SVG reader: rules, their
// selectors and declaration blocks, media lists and the style that a rule is applied to.
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml;
using System.Xml.XPath;

namespace A
{
    /// <summary>Where a style sheet comes from. Values: only uniqueness matters (no source gives them).</summary>
    internal enum JRD
    {
        A = 0,
        B = 1,
        C = 2
    }

    /// <summary>The type of a rule. Values: only uniqueness matters (no source gives them).</summary>
    internal enum TID
    {
        A = 0,
        B = 1
    }

    internal interface BND { }

    /// <summary>A style sheet (AND, a linked or embedded sheet).</summary>
    internal interface ZMD { }

    /// <summary>A media list.</summary>
    internal interface UQD { }

    /// <summary>The media list of a style sheet: its media names as given (empty: all media).</summary>
    internal sealed class IRD : UQD
    {
        private readonly List<string> media = new List<string>();

        public IRD()
        {
        }

        public IRD(string mediaText)
        {
            foreach (string item in (mediaText ?? string.Empty).Split(','))
            {
                string name = item.Trim();
                if (name.Length > 0)
                {
                    this.media.Add(name);
                }
            }
        }

        public int Count
        {
            get { return this.media.Count; }
        }
    }

    /// <summary>The style of an element that rules are applied to: for each property the value of the most
    /// specific declaration (a later declaration of the same specificity wins).</summary>
    internal sealed class ZDD
    {
        private readonly Dictionary<string, KeyValuePair<string, int>> values = new Dictionary<string, KeyValuePair<string, int>>();

        public void SetPropertyValue(string name, string value, int specificity)
        {
            KeyValuePair<string, int> current;
            if (!this.values.TryGetValue(name, out current) || current.Value <= specificity)
            {
                this.values[name] = new KeyValuePair<string, int>(value, specificity);
            }
        }

        public string GetPropertyValue(string name)
        {
            KeyValuePair<string, int> current;
            return this.values.TryGetValue(name, out current) ? current.Key : null;
        }
    }

    /// <summary>A declaration block.</summary>
    internal interface XDD { }

    /// <summary>
    /// The declaration block of a rule, read from the text that follows its selectors: "{ name: value; ... }".
    /// The text is left after the block.
    /// </summary>
    internal sealed class YDD : XDD
    {
        private readonly List<KeyValuePair<string, string>> declarations = new List<KeyValuePair<string, string>>();
        private readonly object rule;

        public YDD(ref string text, object rule, bool flag, JRD source)
        {
            this.rule = rule;
            int start = text.IndexOf('{');
            int end = start >= 0 ? text.IndexOf('}', start + 1) : -1;
            if (start < 0 || end < 0)
            {
                return;
            }
            string body = text.Substring(start + 1, end - start - 1);
            text = text.Substring(end + 1);
            foreach (string item in body.Split(';'))
            {
                int colon = item.IndexOf(':');
                if (colon > 0)
                {
                    string name = item.Substring(0, colon).Trim();
                    string value = item.Substring(colon + 1).Trim();
                    if (name.Length > 0)
                    {
                        this.declarations.Add(new KeyValuePair<string, string>(name, value));
                    }
                }
            }
        }

        /// <summary>The block's text.</summary>
        public string O
        {
            get
            {
                StringBuilder text = new StringBuilder();
                foreach (KeyValuePair<string, string> item in this.declarations)
                {
                    text.Append(item.Key).Append(':').Append(item.Value).Append(';');
                }
                return text.ToString();
            }
        }

        /// <summary>Sets each declaration on the target with the given specificity.</summary>
        public void S(ZDD target, int specificity)
        {
            foreach (KeyValuePair<string, string> item in this.declarations)
            {
                target.SetPropertyValue(item.Key, item.Value, specificity);
            }
        }
    }

    /// <summary>
    /// A selector of a rule: its text (C) and specificity (I: ids count 100, classes and attributes 10, element
    /// names 1). Matching a selector against an element (V) is the library's selector-to-XPath conversion, which
    /// is not in the files: it stops with an error.
    /// </summary>
    internal sealed class IQD
    {
        private readonly string text;

        public IQD(string text)
        {
            this.text = text;
        }

        public string C
        {
            get { return this.text; }
        }

        public int I
        {
            get
            {
                int specificity = 0;
                bool inName = false;
                foreach (char c in this.text)
                {
                    if (c == '#') { specificity += 100; inName = true; }
                    else if (c == '.' || c == '[' || c == ':') { specificity += 10; inName = true; }
                    else if (char.IsLetter(c) || c == '-' || c == '_' || char.IsDigit(c))
                    {
                        if (!inName) { specificity += 1; inName = true; }
                    }
                    else { inName = false; }
                }
                return specificity;
            }
        }

        public bool V(XPathNavigator navigator)
        {
            throw new NotSupportedException("The selector matching of the style sheet reader is not in the files.");
        }
    }

    /// <summary>A rule of a style sheet (CND, a style rule): its owner, text and type.</summary>
    internal abstract class LLD
    {
        private readonly object owner;
        private readonly bool readOnly;
        private readonly IList<string> namespaces;
        private readonly JRD origin;

        protected LLD(object owner, bool readOnly, IList<string> namespaces, JRD origin)
        {
            this.owner = owner;
            this.readOnly = readOnly;
            this.namespaces = namespaces;
            this.origin = origin;
        }

        /// <summary>The selector text as the rule keeps it (trimmed).</summary>
        protected string IB(string selector)
        {
            return selector == null ? string.Empty : selector.Trim();
        }

        /// <summary>Applies the rule to an element's style (a rule that is not a style rule does nothing).</summary>
        protected internal virtual void CB(XmlElement element, string pseudoElement, IRD media, ZDD target)
        {
        }

        public abstract string W { get; }

        public abstract TID V { get; }
    }
}

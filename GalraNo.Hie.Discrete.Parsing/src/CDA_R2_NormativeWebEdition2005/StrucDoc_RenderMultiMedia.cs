/*
 * Gives typed read and write access to an XML element with four unqualified attributes
 * (referencedObject, ID, language, styleCode) and child caption elements in the urn:hl7-org:v3
 * namespace. Each accessor goes straight to the wrapped DOM node through inherited Node helpers on
 * every call, so counts and values are never cached in this object. Each constructor hands the
 * instance to five nested collection objects, which let callers use foreach over each member.
 * Those enumerators read back through the same indexed getters. AdjustPrefix walks the same five
 * members and recurses into caption elements.
 */
using System;
using System.Collections;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    class StrucDoc_RenderMultiMedia : Node
    {
        /// <summary>
        /// Every constructor ends with SetCollectionParents; a new constructor must do the same, or
        /// its collection fields keep a null parent and enumerating them throws a
        /// NullReferenceException.
        /// </summary>
        internal StrucDoc_RenderMultiMedia(XmlDocument doc) : base(doc) => SetCollectionParents();

        internal StrucDoc_RenderMultiMedia(XmlNode node) : base(node) => SetCollectionParents();

        internal StrucDoc_RenderMultiMedia(Node node) : base(node) => SetCollectionParents();

        internal StrucDoc_RenderMultiMedia(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) => SetCollectionParents();

        /// <summary>
        /// Attributes and elements take separate paths: attributes are looked up with an empty
        /// namespace and adjusted with false, while caption elements are matched in urn:hl7-org:v3
        /// and adjusted with true.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // Each loop is a cursor walk: start at the first matching node and keep asking for the
            // next one after the current node until null comes back, so every matching node is
            // visited.
            for (var DOMNode = GetDomFirstChild(NodeType.Attribute, "", "referencedObject"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Attribute, "", "referencedObject", DOMNode))
                InternalAdjustPrefix(DOMNode, false);

            for (var DOMNode = GetDomFirstChild(NodeType.Attribute, "", "ID"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Attribute, "", "ID", DOMNode))
                InternalAdjustPrefix(DOMNode, false);

            for (var DOMNode = GetDomFirstChild(NodeType.Attribute, "", "language"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Attribute, "", "language", DOMNode))
                InternalAdjustPrefix(DOMNode, false);

            for (var DOMNode = GetDomFirstChild(NodeType.Attribute, "", "styleCode"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Attribute, "", "styleCode", DOMNode))
                InternalAdjustPrefix(DOMNode, false);

            for (var DOMNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "caption"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "caption", DOMNode))
            {
                // The caption element's own prefix is adjusted first, and only then is it wrapped
                // so that its descendants are handled too.
                InternalAdjustPrefix(DOMNode, true);
                // The wrapper is built on the same DOM node, so the recursive call changes the
                // shared tree rather than a copy.
                new StrucDoc_Caption(DOMNode).AdjustPrefix();
            }
        }

        /// <summary>
        /// The static min and max counts are schema metadata only; the Add and Insert methods below
        /// do not check them. referencedObject is the only member whose minimum is 1.
        /// </summary>
        internal static int GetreferencedObjectMinCount() => 1;

        internal static int referencedObjectMinCount => 1;

        internal static int GetreferencedObjectMaxCount() => 1;

        internal static int referencedObjectMaxCount => 1;

        /// <summary>
        /// Used only for foreach; SetCollectionParents points it at this instance, and it holds no
        /// values of its own.
        /// </summary>
        internal referencedObjectCollection MyreferencedObjects = new referencedObjectCollection();

        /// <summary>
        /// The count is read from the DOM on each call, so it changes as soon as attributes are
        /// added or removed.
        /// </summary>
        internal int GetreferencedObjectCount() => DomChildCount(NodeType.Attribute, "", "referencedObject");

        internal int referencedObjectCount => DomChildCount(NodeType.Attribute, "", "referencedObject");

        internal bool HasreferencedObject() => HasDomChild(NodeType.Attribute, "", "referencedObject");

        internal SchemaString NewreferencedObject() => new SchemaString();

        /// <summary>
        /// Returns a fresh SchemaString built from the attribute's text each time; changing the
        /// returned object does not write back to the DOM.
        /// </summary>
        internal SchemaString GetreferencedObjectAt(int index) => new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "referencedObject", index)));

        /// <summary>
        /// Cursor pattern: take the starting node, read it with GetreferencedObjectValueAtCursor,
        /// then pass it to GetAdvancedreferencedObjectCursor until null comes back.
        /// </summary>
        internal XmlNode GetStartingreferencedObjectCursor() => GetDomFirstChild(NodeType.Attribute, "", "referencedObject");

        internal XmlNode GetAdvancedreferencedObjectCursor(XmlNode curNode) => GetDomNextChild(NodeType.Attribute, "", "referencedObject", curNode);

        /// <summary>
        /// A null cursor means the walk has run past the last match, so it is reported as an
        /// XmlException rather than read.
        /// </summary>
        internal SchemaString GetreferencedObjectValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        /// <summary>
        /// The single-value getter and property both read index 0, which fits the maximum count of
        /// 1.
        /// </summary>
        internal SchemaString GetreferencedObject() => GetreferencedObjectAt(0);

        internal SchemaString referencedObject => GetreferencedObjectAt(0);

        internal void RemovereferencedObjectAt(int index) => RemoveDomChildAt(NodeType.Attribute, "", "referencedObject", index);

        internal void RemovereferencedObject() => RemovereferencedObjectAt(0);

        /// <summary>
        /// A null value is skipped with no exception, so after a call with a null value the count
        /// is unchanged.
        /// </summary>
        internal void AddreferencedObject(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "referencedObject", newValue.ToString());
        }

        internal void InsertreferencedObjectAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "referencedObject", index, newValue.ToString());
        }

        /// <summary>
        /// Unlike Add and Insert, Replace does not test IsNull and always passes the value's string
        /// form on.
        /// </summary>
        internal void ReplacereferencedObjectAt(SchemaString newValue, int index) => ReplaceDomChildAt(NodeType.Attribute, "", "referencedObject", index, newValue.ToString());

        /// <summary>
        /// ID is optional: zero or one occurrence.
        /// </summary>
        internal static int GetIDMinCount() => 0;

        internal static int IDMinCount => 0;

        internal static int GetIDMaxCount() => 1;

        internal static int IDMaxCount => 1;

        internal IDCollection MyIDs = new IDCollection();

        /// <summary>
        /// Read from the DOM on each call, like the other counts.
        /// </summary>
        internal int GetIDCount() => DomChildCount(NodeType.Attribute, "", "ID");

        internal int IDCount => DomChildCount(NodeType.Attribute, "", "ID");

        internal bool HasID() => HasDomChild(NodeType.Attribute, "", "ID");

        internal SchemaString NewID() => new SchemaString();

        internal SchemaString GetIDAt(int index) => new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index)));

        internal XmlNode GetStartingIDCursor() => GetDomFirstChild(NodeType.Attribute, "", "ID");

        internal XmlNode GetAdvancedIDCursor(XmlNode curNode) => GetDomNextChild(NodeType.Attribute, "", "ID", curNode);

        /// <summary>
        /// Same cursor rule as for referencedObject: a null node throws XmlException.
        /// </summary>
        internal SchemaString GetIDValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        internal SchemaString GetID() => GetIDAt(0);

        internal SchemaString ID => GetIDAt(0);

        internal void RemoveIDAt(int index) => RemoveDomChildAt(NodeType.Attribute, "", "ID", index);

        internal void RemoveID() => RemoveIDAt(0);

        /// <summary>
        /// Null values are skipped, so AddID with a null SchemaString leaves IDCount as it was.
        /// </summary>
        internal void AddID(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString());
        }

        internal void InsertIDAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
        }

        internal void ReplaceIDAt(SchemaString newValue, int index) => ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());

        /// <summary>
        /// language is optional, zero or one occurrence.
        /// </summary>
        internal static int GetlanguageMinCount() => 0;

        internal static int languageMinCount => 0;

        internal static int GetlanguageMaxCount() => 1;

        internal static int languageMaxCount => 1;

        internal languageCollection Mylanguages = new languageCollection();

        internal int GetlanguageCount() => DomChildCount(NodeType.Attribute, "", "language");

        internal int languageCount => DomChildCount(NodeType.Attribute, "", "language");

        internal bool Haslanguage() => HasDomChild(NodeType.Attribute, "", "language");

        internal SchemaString Newlanguage() => new SchemaString();

        internal SchemaString GetlanguageAt(int index) => new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));

        internal XmlNode GetStartinglanguageCursor() => GetDomFirstChild(NodeType.Attribute, "", "language");

        internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode) => GetDomNextChild(NodeType.Attribute, "", "language", curNode);

        /// <summary>
        /// A null cursor throws XmlException, so callers should stop their walk when the advance
        /// method returns null.
        /// </summary>
        internal SchemaString GetlanguageValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getlanguage() => GetlanguageAt(0);

        internal SchemaString language => GetlanguageAt(0);

        internal void RemovelanguageAt(int index) => RemoveDomChildAt(NodeType.Attribute, "", "language", index);

        internal void Removelanguage() => RemovelanguageAt(0);

        /// <summary>
        /// Null values are not written; non-null values are stored as their string form.
        /// </summary>
        internal void Addlanguage(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
        }

        internal void InsertlanguageAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
        }

        internal void ReplacelanguageAt(SchemaString newValue, int index) => ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());

        /// <summary>
        /// styleCode is optional, zero or one occurrence.
        /// </summary>
        internal static int GetstyleCodeMinCount() => 0;

        internal static int styleCodeMinCount => 0;

        internal static int GetstyleCodeMaxCount() => 1;

        internal static int styleCodeMaxCount => 1;

        internal styleCodeCollection MystyleCodes = new styleCodeCollection();

        internal int GetstyleCodeCount() => DomChildCount(NodeType.Attribute, "", "styleCode");

        internal int styleCodeCount => DomChildCount(NodeType.Attribute, "", "styleCode");

        internal bool HasstyleCode() => HasDomChild(NodeType.Attribute, "", "styleCode");

        internal SchemaString NewstyleCode() => new SchemaString();

        internal SchemaString GetstyleCodeAt(int index) => new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "styleCode", index)));

        internal XmlNode GetStartingstyleCodeCursor() => GetDomFirstChild(NodeType.Attribute, "", "styleCode");

        internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode) => GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode);

        /// <summary>
        /// Throws XmlException for a null cursor, matching the other cursor readers.
        /// </summary>
        internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        internal SchemaString GetstyleCode() => GetstyleCodeAt(0);

        internal SchemaString styleCode => GetstyleCodeAt(0);

        internal void RemovestyleCodeAt(int index) => RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index);

        internal void RemovestyleCode() => RemovestyleCodeAt(0);

        /// <summary>
        /// As with the other attributes, null values are skipped.
        /// </summary>
        internal void AddstyleCode(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "styleCode", newValue.ToString());
        }

        internal void InsertstyleCodeAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
        }

        internal void ReplacestyleCodeAt(SchemaString newValue, int index) => ReplaceDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());

        /// <summary>
        /// caption is the only element member; it is optional, with at most one occurrence.
        /// </summary>
        internal static int GetcaptionMinCount() => 0;

        internal static int captionMinCount => 0;

        internal static int GetcaptionMaxCount() => 1;

        internal static int captionMaxCount => 1;

        internal captionCollection Mycaptions = new captionCollection();

        /// <summary>
        /// Counts only caption elements in urn:hl7-org:v3, so a caption in another namespace is not
        /// counted.
        /// </summary>
        internal int GetcaptionCount() => DomChildCount(NodeType.Element, "urn:hl7-org:v3", "caption");

        internal int captionCount => DomChildCount(NodeType.Element, "urn:hl7-org:v3", "caption");

        internal bool Hascaption() => HasDomChild(NodeType.Element, "urn:hl7-org:v3", "caption");

        /// <summary>
        /// The element is created by the owning XmlDocument but not attached; pass the wrapper to
        /// Addcaption, InsertcaptionAt or ReplacecaptionAt to put it into the tree.
        /// </summary>
        internal StrucDoc_Caption Newcaption() => new StrucDoc_Caption((XmlNode)domNode.OwnerDocument.CreateElement("caption", "urn:hl7-org:v3"));

        /// <summary>
        /// Each call builds a new wrapper around the existing DOM node, so two calls with the same
        /// index edit the same element.
        /// </summary>
        internal StrucDoc_Caption GetcaptionAt(int index) => new StrucDoc_Caption(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "caption", index));

        internal XmlNode GetStartingcaptionCursor() => GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "caption");

        internal XmlNode GetAdvancedcaptionCursor(XmlNode curNode) => GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "caption", curNode);

        /// <summary>
        /// Wraps the cursor node directly; a null cursor throws XmlException instead of giving a
        /// wrapper around nothing.
        /// </summary>
        internal StrucDoc_Caption GetcaptionValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new StrucDoc_Caption(curNode);
        }

        internal StrucDoc_Caption Getcaption() => GetcaptionAt(0);

        internal StrucDoc_Caption caption => GetcaptionAt(0);

        internal void RemovecaptionAt(int index) => RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "caption", index);

        internal void Removecaption() => RemovecaptionAt(0);

        /// <summary>
        /// Element members go through the element helpers, which take the wrapper rather than a
        /// string value, and there is no null check here.
        /// </summary>
        internal void Addcaption(StrucDoc_Caption newValue) => AppendDomElement("urn:hl7-org:v3", "caption", newValue);

        internal void InsertcaptionAt(StrucDoc_Caption newValue, int index) => InsertDomElementAt("urn:hl7-org:v3", "caption", index, newValue);

        internal void ReplacecaptionAt(StrucDoc_Caption newValue, int index) => ReplaceDomElementAt("urn:hl7-org:v3", "caption", index, newValue);

        /// <summary>
        /// Must run in every constructor, because each collection reaches the DOM only through its
        /// parent field.
        /// </summary>
        private void SetCollectionParents()
        {
            MyreferencedObjects.Parent = this;
            MyIDs.Parent = this;
            Mylanguages.Parent = this;
            MystyleCodes.Parent = this;
            Mycaptions.Parent = this;
        }

        /// <summary>
        /// Holds nothing but the parent reference; each GetEnumerator call makes a new enumerator,
        /// so two foreach loops over the same collection do not share a position.
        /// </summary>
        internal class referencedObjectCollection : IEnumerable
        {
            StrucDoc_RenderMultiMedia parent;
            internal StrucDoc_RenderMultiMedia Parent { set { parent = value; } }

            internal referencedObjectEnumerator GetEnumerator() => new referencedObjectEnumerator(parent);

            IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        }

        /// <summary>
        /// Walks the parent by index rather than by cursor, starting one before the first item.
        /// </summary>
        internal class referencedObjectEnumerator : IEnumerator
        {
            int nIndex;
            StrucDoc_RenderMultiMedia parent;

            internal referencedObjectEnumerator(StrucDoc_RenderMultiMedia par)
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset() => nIndex = -1;

            /// <summary>
            /// The count is read again on every step. With one referencedObject attribute, the
            /// first call moves to 0 and returns true (0 &lt; 1), and the second moves to 1 and
            /// returns false. Removing attributes during the loop shortens the walk.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.referencedObjectCount);
            }

            /// <summary>
            /// Each read of Current calls GetreferencedObjectAt again, building a new SchemaString
            /// from the DOM.
            /// </summary>
            internal SchemaString Current => parent.GetreferencedObjectAt(nIndex);

            /// <summary>
            /// The non-generic interface receives the same SchemaString, boxed as an object.
            /// </summary>
            Object IEnumerator.Current => Current;
        }

        /// <summary>
        /// Enumerates ID values of the parent; it stays unusable until SetCollectionParents has set
        /// the parent.
        /// </summary>
        internal class IDCollection : IEnumerable
        {
            StrucDoc_RenderMultiMedia parent;
            internal StrucDoc_RenderMultiMedia Parent { set { parent = value; } }

            internal IDEnumerator GetEnumerator() => new IDEnumerator(parent);

            IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        }

        internal class IDEnumerator : IEnumerator
        {
            int nIndex;
            StrucDoc_RenderMultiMedia parent;

            internal IDEnumerator(StrucDoc_RenderMultiMedia par)
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset() => nIndex = -1;

            /// <summary>
            /// Compares against the live IDCount, so the loop sees at most as many items as the DOM
            /// holds at each step.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.IDCount);
            }

            internal SchemaString Current => parent.GetIDAt(nIndex);

            Object IEnumerator.Current => Current;
        }

        /// <summary>
        /// Enumerates language values through the parent's indexed getter.
        /// </summary>
        internal class languageCollection : IEnumerable
        {
            StrucDoc_RenderMultiMedia parent;
            internal StrucDoc_RenderMultiMedia Parent { set { parent = value; } }

            internal languageEnumerator GetEnumerator() => new languageEnumerator(parent);

            IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        }

        internal class languageEnumerator : IEnumerator
        {
            int nIndex;
            StrucDoc_RenderMultiMedia parent;

            internal languageEnumerator(StrucDoc_RenderMultiMedia par)
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset() => nIndex = -1;

            /// <summary>
            /// The index starts at -1, so the first call moves to 0 and stops once the index
            /// reaches languageCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.languageCount);
            }

            internal SchemaString Current => parent.GetlanguageAt(nIndex);

            Object IEnumerator.Current => Current;
        }

        /// <summary>
        /// Enumerates styleCode values of the parent, one new enumerator per GetEnumerator call.
        /// </summary>
        internal class styleCodeCollection : IEnumerable
        {
            StrucDoc_RenderMultiMedia parent;
            internal StrucDoc_RenderMultiMedia Parent { set { parent = value; } }

            internal styleCodeEnumerator GetEnumerator() => new styleCodeEnumerator(parent);

            IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        }

        internal class styleCodeEnumerator : IEnumerator
        {
            int nIndex;
            StrucDoc_RenderMultiMedia parent;

            internal styleCodeEnumerator(StrucDoc_RenderMultiMedia par)
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset() => nIndex = -1;

            /// <summary>
            /// Reads the live styleCodeCount on each step, as the other enumerators do.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.styleCodeCount);
            }

            internal SchemaString Current => parent.GetstyleCodeAt(nIndex);

            Object IEnumerator.Current => Current;
        }

        /// <summary>
        /// Enumerates caption elements as StrucDoc_Caption wrappers.
        /// </summary>
        internal class captionCollection : IEnumerable
        {
            StrucDoc_RenderMultiMedia parent;
            internal StrucDoc_RenderMultiMedia Parent { set { parent = value; } }

            internal captionEnumerator GetEnumerator() => new captionEnumerator(parent);

            IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        }

        internal class captionEnumerator : IEnumerator
        {
            int nIndex;
            StrucDoc_RenderMultiMedia parent;

            internal captionEnumerator(StrucDoc_RenderMultiMedia par)
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset() => nIndex = -1;

            /// <summary>
            /// Stops once the index reaches the live captionCount; with no caption elements, the
            /// first call returns false at once (0 &lt; 0 is false).
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.captionCount);
            }

            /// <summary>
            /// Each access wraps the DOM node at the current index in a new StrucDoc_Caption.
            /// </summary>
            internal StrucDoc_Caption Current => parent.GetcaptionAt(nIndex);

            Object IEnumerator.Current => Current;
        }
    }
}

/*
 * Wraps a single XML DOM node for a link-style structured-document element and gives typed access
 * to its text value, to eight attributes in no namespace (name, href, rel, rev, title, ID,
 * language, styleCode) and to footnote and footnoteRef child elements in the urn:hl7-org:v3
 * namespace. Each of these ten members gets the same set of operations: fixed schema bounds, a
 * live count and existence test, index-based get, remove, insert and replace, a cursor walk over
 * matching DOM nodes, and a nested collection with its enumerator. None of these members keeps a
 * copy of the data; every call queries or edits the DOM through inherited helpers such as
 * DomChildCount and GetDomChildAt. Every constructor ends with SetCollectionParents so the
 * collections can enumerate, and AdjustPrefix walks the attributes and then recurses into the
 * child elements.
 */
using System;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    // File: StrucDoc_LinkHtml.cs
    internal class StrucDoc_LinkHtml:Node
    {
        /// <summary>
        /// Each of the four constructors hands its argument to the base Node constructor first and
        /// only then calls SetCollectionParents. The collection fields already exist at that point
        /// because C# runs field initializers before the base constructor call, so the Parent
        /// assignments never meet a null field.
        /// </summary>
        internal StrucDoc_LinkHtml(XmlDocument doc):base(doc)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Wraps an existing DOM node; attributes and children already on that node are reachable
        /// at once through the count, get and cursor members, because every accessor below reads
        /// through the DOM rather than from a copy.
        /// </summary>
        internal StrucDoc_LinkHtml(XmlNode node):base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Overload for an existing Node wrapper; like the others it must end by wiring the
        /// collections, so that enumerating Mynames and the rest reads from this instance and not
        /// from a null parent.
        /// </summary>
        internal StrucDoc_LinkHtml(Node node):base(node)
        {
            SetCollectionParents();
        }//StrucDoc_LinkHtml

        /// <summary>
        /// Overload given a Document plus namespace URI, prefix and local name; the base
        /// constructor receives all four, and the collections are then wired exactly as in the
        /// other overloads.
        /// </summary>
        internal StrucDoc_LinkHtml(Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }//StrucDoc_LinkHtml

        /// <summary>
        /// Returns the node's own text value, not an attribute's, wrapped in a new SchemaString on
        /// every call; the fully qualified name picks the static GetDomNodeValue helper on the
        /// Utils.Xml Node type.
        /// </summary>
        internal SchemaString GetValue()
        {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(domNode));
        }//GetValue

        /// <summary>
        /// Writes newValue.ToString() as the node's value; any ISchemaType works because only its
        /// string form is used. A null newValue throws NullReferenceException while the argument is
        /// evaluated, before the DOM is touched.
        /// </summary>
        internal void SetValue(ISchemaType newValue)
        {
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.SetDomNodeValue(domNode, newValue.ToString());
        }//SetValue

        /// <summary>
        /// Delegates straight to SetValue, so the same string conversion and the same null
        /// behaviour apply.
        /// </summary>
        internal void Assign(ISchemaType newValue)
        {
            SetValue(newValue);
        }//Assign

        /// <summary>
        /// Property form of GetValue and SetValue; the getter builds a fresh SchemaString each
        /// time, so two reads give separate objects even when the text is unchanged, and the setter
        /// calls value.ToString() just as SetValue does.
        /// </summary>
        internal SchemaString Value
        {
            get
            {
                return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(domNode));
            }
            set
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.SetDomNodeValue(domNode, value.ToString());
            }
        }//Value

        /// <summary>
        /// Walks the name attribute by position: nIndex starts at -1 so the first MoveNext lands on
        /// 0, and Current asks the parent for that index each time it is read rather than holding a
        /// cached value.
        /// </summary>
        internal class nameEnumerator:System.Collections.IEnumerator
        {
            /// <summary>
            /// Position of the current item; -1 means before the first item, which is also the
            /// state Reset restores.
            /// </summary>
            private int nIndex;
            /// <summary>
            /// Element whose attributes are enumerated; it must be non-null because MoveNext
            /// dereferences it to read nameCount.
            /// </summary>
            private StrucDoc_LinkHtml parent;

            internal nameEnumerator(StrucDoc_LinkHtml par)
            {
                parent = par;
                nIndex = -1;
            }//nameEnumerator

            /// <summary>
            /// Rewinding only resets the position; because the count is re-read, a walk after Reset
            /// reflects any attributes added or removed since the first pass.
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }//Reset

            /// <summary>
            /// Re-reads parent.nameCount on every step, so the bound follows the live DOM. With no
            /// name attribute the count is 0 and the first call returns false (0 &lt; 0); with one,
            /// it returns true once and then false because 1 &lt; 1 fails.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.nameCount);
            }//MoveNext

            /// <summary>
            /// Valid only between a MoveNext that returned true and the next MoveNext; at any other
            /// time it passes an index outside 0..nameCount-1 to GetnameAt.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return parent.GetnameAt(nIndex);
                }
            }//Current

            /// <summary>
            /// Explicit interface member that forwards to the typed Current, so both views read the
            /// same attribute at the same position.
            /// </summary>
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }//System.Collections.IEnumerator.Current
        }//nameEnumerator

        /// <summary>
        /// Enumerable facade for the name attribute; it holds only a back-reference, and each
        /// GetEnumerator call starts a new, independent walk from position -1.
        /// </summary>
        internal class nameCollection:System.Collections.IEnumerable
        {
            private StrucDoc_LinkHtml parent;
            /// <summary>
            /// Write-only and set by SetCollectionParents. A collection of this type created
            /// elsewhere without setting Parent hands out an enumerator whose first MoveNext throws
            /// NullReferenceException.
            /// </summary>
            internal StrucDoc_LinkHtml Parent
            {
                set
                {
                    parent = value;
                }
            }//Parent

            /// <summary>
            /// Returning the concrete nameEnumerator lets foreach bind to the typed Current without
            /// a cast from object.
            /// </summary>
            internal nameEnumerator GetEnumerator()
            {
                return new nameEnumerator(parent);
            }//GetEnumerator

            /// <summary>
            /// Explicit IEnumerable member, so a foreach over a plain IEnumerable reference still
            /// gets a nameEnumerator, with items typed as object.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }//System.Collections.IEnumerable.GetEnumerator
        }//nameCollection

        /// <summary>
        /// Schema lower bound for name is 0, so the attribute is optional. No code in this class
        /// reads these bounds; Addname appends whatever the current count.
        /// </summary>
        internal static int GetnameMinCount()
        {
            return 0;
        }//GetnameMinCount

        /// <summary>
        /// Property form of GetnameMinCount; both are static, so they can be read without an
        /// element instance.
        /// </summary>
        internal static int nameMinCount
        {
            get
            {
                return 0;
            }
        }//nameMinCount

        /// <summary>
        /// Upper bound 1. Because XML allows an attribute name only once per element, an element
        /// parsed from well-formed XML has a name count of 0 or 1.
        /// </summary>
        internal static int GetnameMaxCount()
        {
            return 1;
        }//GetnameMaxCount

        internal static int nameMaxCount
        {
            get
            {
                return 1;
            }
        }//nameMaxCount

        /// <summary>
        /// The empty namespace argument is used for all eight attributes of this class, while
        /// footnote and footnoteRef pass urn:hl7-org:v3 together with NodeType.Element.
        /// </summary>
        internal int GetnameCount()
        {
            return DomChildCount(NodeType.Attribute, "", "name");
        }//GetnameCount

        /// <summary>
        /// Same query as GetnameCount; nameEnumerator.MoveNext reads this property, so the DOM
        /// query runs once per step.
        /// </summary>
        internal int nameCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "name");
            }
        }//nameCount

        /// <summary>
        /// Existence test; Getname and the name property request index 0 unconditionally, so call
        /// this first when the attribute may be missing.
        /// </summary>
        internal bool Hasname()
        {
            return HasDomChild(NodeType.Attribute, "", "name");
        }//Hasname

        /// <summary>
        /// Returns a blank SchemaString that is not attached to the DOM; it becomes part of the
        /// element only when passed to Addname, InsertnameAt or ReplacenameAt.
        /// </summary>
        internal SchemaString Newname()
        {
            return new SchemaString();
        }//Newname

        /// <summary>
        /// Finds the index-th matching attribute through GetDomChildAt, then reads its text through
        /// the same static GetDomNodeValue used for the element value, wrapping the result in a new
        /// SchemaString.
        /// </summary>
        internal SchemaString GetnameAt(int index)
        {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "name", index)));
        }//GetnameAt

        /// <summary>
        /// Starts a manual walk by returning the first matching attribute node; a null result ends
        /// the walk, as the loops in AdjustPrefix show.
        /// </summary>
        internal XmlNode GetStartingnameCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "name");
        }//GetStartingnameCursor

        /// <summary>
        /// Steps from curNode to the next matching attribute; pass the node returned by the
        /// previous start or advance call.
        /// </summary>
        internal XmlNode GetAdvancednameCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "name", curNode);
        }//GetAdvancednameCursor

        /// <summary>
        /// Reads curNode.Value directly instead of going through GetDomNodeValue. A null cursor,
        /// which is what ends a walk, raises XmlException with the message Out of range rather than
        /// NullReferenceException.
        /// </summary>
        internal SchemaString GetnameValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }//GetnameValueAtCursor

        /// <summary>
        /// Shortcut for index 0; with a maximum of one name attribute, index 0 is the only position
        /// a schema-valid element has.
        /// </summary>
        internal SchemaString Getname()
        {
            return GetnameAt(0);
        }//Getname

        /// <summary>
        /// Read-only property; writing goes through Addname or ReplacenameAt because no setter
        /// exists.
        /// </summary>
        internal SchemaString name
        {
            get
            {
                return GetnameAt(0);
            }
        }//name

        /// <summary>
        /// Removes the index-th matching attribute; valid indexes are 0..nameCount-1, and because
        /// counts are read live, an enumerator in progress sees the new count at its next MoveNext.
        /// </summary>
        internal void RemovenameAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "name", index);
        }//RemovenameAt

        /// <summary>
        /// Removes the single permitted occurrence by delegating with index 0.
        /// </summary>
        internal void Removename()
        {
            RemovenameAt(0);
        }//Removename

        /// <summary>
        /// Appends only when newValue is not null; a null SchemaString makes the call a no-op with
        /// no error, so nameCount stays as it was.
        /// </summary>
        internal void Addname(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "name", newValue.ToString());
        }//Addname

        /// <summary>
        /// Same null rule as Addname, but places the attribute at position index among the existing
        /// matches.
        /// </summary>
        internal void InsertnameAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "name", index, newValue.ToString());
        }//InsertnameAt

        /// <summary>
        /// Has no IsNull guard, unlike Addname and InsertnameAt: the value's ToString text is
        /// always handed to ReplaceDomChildAt.
        /// </summary>
        internal void ReplacenameAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "name", index, newValue.ToString());
        }//ReplacenameAt

        /// <summary>
        /// Same position-based walk as nameEnumerator, over the href attribute; each enumerator
        /// object keeps its own nIndex, so two foreach loops over Myhrefs do not disturb each
        /// other.
        /// </summary>
        internal class hrefEnumerator:System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_LinkHtml parent;

            internal hrefEnumerator(StrucDoc_LinkHtml par)
            {
                parent = par;
                nIndex = -1;
            }//hrefEnumerator

            public void Reset()
            {
                nIndex = -1;
            }//Reset

            public bool MoveNext()
            {
                nIndex++;
                // Example: on an element carrying href="#sec1", hrefCount is 1, so the first
                // MoveNext returns true (0 < 1) and Current yields #sec1; the second returns false
                // (1 < 1).
                return (nIndex < parent.hrefCount);
            }//MoveNext

            internal SchemaString Current
            {
                get
                {
                    return parent.GethrefAt(nIndex);
                }
            }//Current

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }//System.Collections.IEnumerator.Current
        }//hrefEnumerator

        /// <summary>
        /// Holds only the parent reference; Myhrefs is the instance of this type that
        /// SetCollectionParents wires to the element.
        /// </summary>
        internal class hrefCollection:System.Collections.IEnumerable
        {
            private StrucDoc_LinkHtml parent;
            internal StrucDoc_LinkHtml Parent
            {
                set
                {
                    parent = value;
                }
            }//Parent

            internal hrefEnumerator GetEnumerator()
            {
                return new hrefEnumerator(parent);
            }//GetEnumerator

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }//System.Collections.IEnumerable.GetEnumerator
        }//hrefCollection

        internal static int GethrefMinCount()
        {
            return 0;
        }//GethrefMinCount

        internal static int hrefMinCount
        {
            get
            {
                return 0;
            }
        }//hrefMinCount

        internal static int GethrefMaxCount()
        {
            return 1;
        }//GethrefMaxCount

        internal static int hrefMaxCount
        {
            get
            {
                return 1;
            }
        }//hrefMaxCount

        /// <summary>
        /// Attribute count for href; it is computed on each call, so it reflects edits made by
        /// Addhref or RemovehrefAt straight away.
        /// </summary>
        internal int GethrefCount()
        {
            return DomChildCount(NodeType.Attribute, "", "href");
        }//GethrefCount

        internal int hrefCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "href");
            }
        }//hrefCount

        internal bool Hashref()
        {
            return HasDomChild(NodeType.Attribute, "", "href");
        }//Hashref

        internal SchemaString Newhref()
        {
            return new SchemaString();
        }//Newhref

        /// <summary>
        /// Each call searches again by position and returns a new SchemaString; no href text is
        /// kept in this object.
        /// </summary>
        internal SchemaString GethrefAt(int index)
        {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "href", index)));
        }//GethrefAt

        internal XmlNode GetStartinghrefCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "href");
        }//GetStartinghrefCursor

        internal XmlNode GetAdvancedhrefCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "href", curNode);
        }//GetAdvancedhrefCursor

        /// <summary>
        /// A null cursor raises XmlException Out of range; pass only non-null nodes obtained from
        /// GetStartinghrefCursor or GetAdvancedhrefCursor.
        /// </summary>
        internal SchemaString GethrefValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }//GethrefValueAtCursor

        internal SchemaString Gethref()
        {
            return GethrefAt(0);
        }//Gethref

        internal SchemaString href
        {
            get
            {
                return GethrefAt(0);
            }
        }//href

        internal void RemovehrefAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "href", index);
        }//RemovehrefAt

        internal void Removehref()
        {
            RemovehrefAt(0);
        }//Removehref

        internal void Addhref(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "href", newValue.ToString());
        }//Addhref

        internal void InserthrefAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "href", index, newValue.ToString());
        }//InserthrefAt

        /// <summary>
        /// Overwrites the href at the given position; valid positions are 0..hrefCount-1, and the
        /// value is converted with ToString without an IsNull check.
        /// </summary>
        internal void ReplacehrefAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "href", index, newValue.ToString());
        }//ReplacehrefAt

        /// <summary>
        /// Enumerator for rel; Current calls GetrelAt anew on each read, so reading Current twice
        /// in one step builds two SchemaString objects.
        /// </summary>
        internal class relEnumerator:System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_LinkHtml parent;

            internal relEnumerator(StrucDoc_LinkHtml par)
            {
                parent = par;
                nIndex = -1;
            }//relEnumerator

            public void Reset()
            {
                nIndex = -1;
            }//Reset

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.relCount);
            }//MoveNext

            internal SchemaString Current
            {
                get
                {
                    return parent.GetrelAt(nIndex);
                }
            }//Current

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }//System.Collections.IEnumerator.Current
        }//relEnumerator

        internal class relCollection:System.Collections.IEnumerable
        {
            private StrucDoc_LinkHtml parent;
            internal StrucDoc_LinkHtml Parent
            {
                set
                {
                    parent = value;
                }
            }//Parent

            internal relEnumerator GetEnumerator()
            {
                return new relEnumerator(parent);
            }//GetEnumerator

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }//System.Collections.IEnumerable.GetEnumerator
        }//relCollection

        internal static int GetrelMinCount()
        {
            return 0;
        }//GetrelMinCount

        internal static int relMinCount
        {
            get
            {
                return 0;
            }
        }//relMinCount

        internal static int GetrelMaxCount()
        {
            return 1;
        }//GetrelMaxCount

        internal static int relMaxCount
        {
            get
            {
                return 1;
            }
        }//relMaxCount

        internal int GetrelCount()
        {
            return DomChildCount(NodeType.Attribute, "", "rel");
        }//GetrelCount

        internal int relCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "rel");
            }
        }//relCount

        internal bool Hasrel()
        {
            return HasDomChild(NodeType.Attribute, "", "rel");
        }//Hasrel

        internal SchemaString Newrel()
        {
            return new SchemaString();
        }//Newrel

        /// <summary>
        /// Resolves the attribute by position with GetDomChildAt and reads its text; with
        /// relMaxCount at 1, index 0 is the only position a schema-valid element can have.
        /// </summary>
        internal SchemaString GetrelAt(int index)
        {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "rel", index)));
        }//GetrelAt

        /// <summary>
        /// Cursor loop pattern, as AdjustPrefix uses it: start with GetStartingrelCursor, stop when
        /// the cursor is null, read with GetrelValueAtCursor and step with GetAdvancedrelCursor.
        /// </summary>
        internal XmlNode GetStartingrelCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "rel");
        }//GetStartingrelCursor

        internal XmlNode GetAdvancedrelCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "rel", curNode);
        }//GetAdvancedrelCursor

        internal SchemaString GetrelValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }//GetrelValueAtCursor

        internal SchemaString Getrel()
        {
            return GetrelAt(0);
        }//Getrel

        internal SchemaString rel
        {
            get
            {
                return GetrelAt(0);
            }
        }//rel

        internal void RemoverelAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "rel", index);
        }//RemoverelAt

        internal void Removerel()
        {
            RemoverelAt(0);
        }//Removerel

        /// <summary>
        /// Appends rel only for a non-null value; relMaxCount is not consulted, so keeping to the
        /// bound is the caller's concern.
        /// </summary>
        internal void Addrel(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "rel", newValue.ToString());
        }//Addrel

        internal void InsertrelAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "rel", index, newValue.ToString());
        }//InsertrelAt

        internal void ReplacerelAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "rel", index, newValue.ToString());
        }//ReplacerelAt

        /// <summary>
        /// Enumerator for rev; MoveNext compares against revCount at each step, so an attribute
        /// removed during a walk shortens the walk immediately.
        /// </summary>
        internal class revEnumerator:System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_LinkHtml parent;

            internal revEnumerator(StrucDoc_LinkHtml par)
            {
                parent = par;
                nIndex = -1;
            }//revEnumerator

            public void Reset()
            {
                nIndex = -1;
            }//Reset

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.revCount);
            }//MoveNext

            internal SchemaString Current
            {
                get
                {
                    return parent.GetrevAt(nIndex);
                }
            }//Current

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }//System.Collections.IEnumerator.Current
        }//revEnumerator

        internal class revCollection:System.Collections.IEnumerable
        {
            private StrucDoc_LinkHtml parent;
            internal StrucDoc_LinkHtml Parent
            {
                set
                {
                    parent = value;
                }
            }//Parent

            internal revEnumerator GetEnumerator()
            {
                return new revEnumerator(parent);
            }//GetEnumerator

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }//System.Collections.IEnumerable.GetEnumerator
        }//revCollection

        internal static int GetrevMinCount()
        {
            return 0;
        }//GetrevMinCount

        internal static int revMinCount
        {
            get
            {
                return 0;
            }
        }//revMinCount

        internal static int GetrevMaxCount()
        {
            return 1;
        }//GetrevMaxCount

        internal static int revMaxCount
        {
            get
            {
                return 1;
            }
        }//revMaxCount

        /// <summary>
        /// Live count of the rev attribute; as with the other attributes, it is 0 or 1 on an
        /// element parsed from well-formed XML.
        /// </summary>
        internal int GetrevCount()
        {
            return DomChildCount(NodeType.Attribute, "", "rev");
        }//GetrevCount

        internal int revCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "rev");
            }
        }//revCount

        internal bool Hasrev()
        {
            return HasDomChild(NodeType.Attribute, "", "rev");
        }//Hasrev

        internal SchemaString Newrev()
        {
            return new SchemaString();
        }//Newrev

        internal SchemaString GetrevAt(int index)
        {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "rev", index)));
        }//GetrevAt

        internal XmlNode GetStartingrevCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "rev");
        }//GetStartingrevCursor

        internal XmlNode GetAdvancedrevCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "rev", curNode);
        }//GetAdvancedrevCursor

        internal SchemaString GetrevValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }//GetrevValueAtCursor

        internal SchemaString Getrev()
        {
            return GetrevAt(0);
        }//Getrev

        internal SchemaString rev
        {
            get
            {
                return GetrevAt(0);
            }
        }//rev

        /// <summary>
        /// Example: with revCount at 1, RemoverevAt(0) removes the only occurrence, so Hasrev is
        /// false afterwards and a later Getrev asks for a position that no longer exists.
        /// </summary>
        internal void RemoverevAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "rev", index);
        }//RemoverevAt

        internal void Removerev()
        {
            RemoverevAt(0);
        }//Removerev

        internal void Addrev(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "rev", newValue.ToString());
        }//Addrev

        /// <summary>
        /// Inserts at index only when the value is not null; a null value leaves the element
        /// untouched and raises no error.
        /// </summary>
        internal void InsertrevAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "rev", index, newValue.ToString());
        }//InsertrevAt

        internal void ReplacerevAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "rev", index, newValue.ToString());
        }//ReplacerevAt

        /// <summary>
        /// Enumerator for title; it starts positioned before the first item, so callers must call
        /// MoveNext before reading Current.
        /// </summary>
        internal class titleEnumerator:System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_LinkHtml parent;

            internal titleEnumerator(StrucDoc_LinkHtml par)
            {
                parent = par;
                nIndex = -1;
            }//titleEnumerator

            public void Reset()
            {
                nIndex = -1;
            }//Reset

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.titleCount);
            }//MoveNext

            internal SchemaString Current
            {
                get
                {
                    return parent.GettitleAt(nIndex);
                }
            }//Current

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }//System.Collections.IEnumerator.Current
        }//titleEnumerator

        internal class titleCollection:System.Collections.IEnumerable
        {
            private StrucDoc_LinkHtml parent;
            internal StrucDoc_LinkHtml Parent
            {
                set
                {
                    parent = value;
                }
            }//Parent

            internal titleEnumerator GetEnumerator()
            {
                return new titleEnumerator(parent);
            }//GetEnumerator

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }//System.Collections.IEnumerable.GetEnumerator
        }//titleCollection

        internal static int GettitleMinCount()
        {
            return 0;
        }//GettitleMinCount

        internal static int titleMinCount
        {
            get
            {
                return 0;
            }
        }//titleMinCount

        internal static int GettitleMaxCount()
        {
            return 1;
        }//GettitleMaxCount

        internal static int titleMaxCount
        {
            get
            {
                return 1;
            }
        }//titleMaxCount

        internal int GettitleCount()
        {
            return DomChildCount(NodeType.Attribute, "", "title");
        }//GettitleCount

        internal int titleCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "title");
            }
        }//titleCount

        internal bool Hastitle()
        {
            return HasDomChild(NodeType.Attribute, "", "title");
        }//Hastitle

        /// <summary>
        /// Blank value for building a title before attaching it; it is not in the DOM until passed
        /// to Addtitle, InserttitleAt or ReplacetitleAt.
        /// </summary>
        internal SchemaString Newtitle()
        {
            return new SchemaString();
        }//Newtitle

        internal SchemaString GettitleAt(int index)
        {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "title", index)));
        }//GettitleAt

        internal XmlNode GetStartingtitleCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "title");
        }//GetStartingtitleCursor

        internal XmlNode GetAdvancedtitleCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "title", curNode);
        }//GetAdvancedtitleCursor

        /// <summary>
        /// Reads XmlNode.Value of the cursor node directly, which for an attribute node is its
        /// text; the null check turns an exhausted walk into XmlException.
        /// </summary>
        internal SchemaString GettitleValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }//GettitleValueAtCursor

        internal SchemaString Gettitle()
        {
            return GettitleAt(0);
        }//Gettitle

        internal SchemaString title
        {
            get
            {
                return GettitleAt(0);
            }
        }//title

        internal void RemovetitleAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "title", index);
        }//RemovetitleAt

        internal void Removetitle()
        {
            RemovetitleAt(0);
        }//Removetitle

        /// <summary>
        /// Passes the text to AppendDomChild as a no-namespace title attribute; a null value
        /// returns early, so an element without a title still has titleCount 0 afterwards.
        /// </summary>
        internal void Addtitle(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "title", newValue.ToString());
        }//Addtitle

        internal void InserttitleAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "title", index, newValue.ToString());
        }//InserttitleAt

        internal void ReplacetitleAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "title", index, newValue.ToString());
        }//ReplacetitleAt

        /// <summary>
        /// Enumerator for the ID attribute; like the others, it re-reads IDCount through the parent
        /// on each MoveNext.
        /// </summary>
        internal class IDEnumerator:System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_LinkHtml parent;

            internal IDEnumerator(StrucDoc_LinkHtml par)
            {
                parent = par;
                nIndex = -1;
            }//IDEnumerator

            public void Reset()
            {
                nIndex = -1;
            }//Reset

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.IDCount);
            }//MoveNext

            internal SchemaString Current
            {
                get
                {
                    return parent.GetIDAt(nIndex);
                }
            }//Current

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }//System.Collections.IEnumerator.Current
        }//IDEnumerator

        internal class IDCollection:System.Collections.IEnumerable
        {
            private StrucDoc_LinkHtml parent;
            internal StrucDoc_LinkHtml Parent
            {
                set
                {
                    parent = value;
                }
            }//Parent

            internal IDEnumerator GetEnumerator()
            {
                return new IDEnumerator(parent);
            }//GetEnumerator

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }//System.Collections.IEnumerable.GetEnumerator
        }//IDCollection

        internal static int GetIDMinCount()
        {
            return 0;
        }//GetIDMinCount

        internal static int IDMinCount
        {
            get
            {
                return 0;
            }
        }//IDMinCount

        internal static int GetIDMaxCount()
        {
            return 1;
        }//GetIDMaxCount

        internal static int IDMaxCount
        {
            get
            {
                return 1;
            }
        }//IDMaxCount

        internal int GetIDCount()
        {
            // The local name is passed exactly as ID in upper case; XML names are case-sensitive.
            return DomChildCount(NodeType.Attribute, "", "ID");
        }//GetIDCount

        internal int IDCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "ID");
            }
        }//IDCount

        /// <summary>
        /// True when an ID attribute exists; GetID and the ID property request index 0 whether or
        /// not this holds.
        /// </summary>
        internal bool HasID()
        {
            return HasDomChild(NodeType.Attribute, "", "ID");
        }//HasID

        internal SchemaString NewID()
        {
            return new SchemaString();
        }//NewID

        internal SchemaString GetIDAt(int index)
        {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index)));
        }//GetIDAt

        internal XmlNode GetStartingIDCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "ID");
        }//GetStartingIDCursor

        internal XmlNode GetAdvancedIDCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "ID", curNode);
        }//GetAdvancedIDCursor

        /// <summary>
        /// Cursor read for ID; the null check comes before curNode.Value, so a finished walk raises
        /// XmlException instead of NullReferenceException.
        /// </summary>
        internal SchemaString GetIDValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }//GetIDValueAtCursor

        internal SchemaString GetID()
        {
            return GetIDAt(0);
        }//GetID

        internal SchemaString ID
        {
            get
            {
                return GetIDAt(0);
            }
        }//ID

        internal void RemoveIDAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "ID", index);
        }//RemoveIDAt

        internal void RemoveID()
        {
            RemoveIDAt(0);
        }//RemoveID

        internal void AddID(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString());
        }//AddID

        internal void InsertIDAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
        }//InsertIDAt

        /// <summary>
        /// Overwrites the ID at index with the ToString text of newValue; there is no IsNull guard
        /// here, unlike AddID and InsertIDAt.
        /// </summary>
        internal void ReplaceIDAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
        }//ReplaceIDAt

        /// <summary>
        /// Enumerator for the language attribute; Reset puts nIndex back to -1, so the next
        /// MoveNext starts again at 0.
        /// </summary>
        internal class languageEnumerator:System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_LinkHtml parent;

            internal languageEnumerator(StrucDoc_LinkHtml par)
            {
                parent = par;
                nIndex = -1;
            }//languageEnumerator

            public void Reset()
            {
                nIndex = -1;
            }//Reset

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.languageCount);
            }//MoveNext

            internal SchemaString Current
            {
                get
                {
                    return parent.GetlanguageAt(nIndex);
                }
            }//Current

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }//System.Collections.IEnumerator.Current
        }//languageEnumerator

        internal class languageCollection:System.Collections.IEnumerable
        {
            private StrucDoc_LinkHtml parent;
            internal StrucDoc_LinkHtml Parent
            {
                set
                {
                    parent = value;
                }
            }//Parent

            internal languageEnumerator GetEnumerator()
            {
                return new languageEnumerator(parent);
            }//GetEnumerator

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }//System.Collections.IEnumerable.GetEnumerator
        }//languageCollection

        internal static int GetlanguageMinCount()
        {
            return 0;
        }//GetlanguageMinCount

        internal static int languageMinCount
        {
            get
            {
                return 0;
            }
        }//languageMinCount

        /// <summary>
        /// Upper bound 1 for language, the same as every other attribute here; footnote and
        /// footnoteRef are the only members with a lower bound of 1.
        /// </summary>
        internal static int GetlanguageMaxCount()
        {
            return 1;
        }//GetlanguageMaxCount

        internal static int languageMaxCount
        {
            get
            {
                return 1;
            }
        }//languageMaxCount

        internal int GetlanguageCount()
        {
            return DomChildCount(NodeType.Attribute, "", "language");
        }//GetlanguageCount

        internal int languageCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "language");
            }
        }//languageCount

        internal bool Haslanguage()
        {
            return HasDomChild(NodeType.Attribute, "", "language");
        }//Haslanguage

        internal SchemaString Newlanguage()
        {
            return new SchemaString();
        }//Newlanguage

        /// <summary>
        /// Text of the index-th language attribute, fetched fresh from the DOM; valid indexes run
        /// 0..languageCount-1.
        /// </summary>
        internal SchemaString GetlanguageAt(int index)
        {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
        }//GetlanguageAt

        internal XmlNode GetStartinglanguageCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "language");
        }//GetStartinglanguageCursor

        internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "language", curNode);
        }//GetAdvancedlanguageCursor

        internal SchemaString GetlanguageValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }//GetlanguageValueAtCursor

        internal SchemaString Getlanguage()
        {
            return GetlanguageAt(0);
        }//Getlanguage

        internal SchemaString language
        {
            get
            {
                return GetlanguageAt(0);
            }
        }//language

        /// <summary>
        /// Deletes by position; Removelanguage is the same call fixed at index 0.
        /// </summary>
        internal void RemovelanguageAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "language", index);
        }//RemovelanguageAt

        internal void Removelanguage()
        {
            RemovelanguageAt(0);
        }//Removelanguage

        internal void Addlanguage(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
        }//Addlanguage

        /// <summary>
        /// Positioned insert guarded by IsNull; with at most one language allowed, index 0 is the
        /// meaningful position.
        /// </summary>
        internal void InsertlanguageAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
        }//InsertlanguageAt

        internal void ReplacelanguageAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
        }//ReplacelanguageAt

        /// <summary>
        /// Enumerator for styleCode; each instance is independent, and MoveNext stops as soon as
        /// nIndex reaches styleCodeCount.
        /// </summary>
        internal class styleCodeEnumerator:System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_LinkHtml parent;

            internal styleCodeEnumerator(StrucDoc_LinkHtml par)
            {
                parent = par;
                nIndex = -1;
            }//styleCodeEnumerator

            public void Reset()
            {
                nIndex = -1;
            }//Reset

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.styleCodeCount);
            }//MoveNext

            internal SchemaString Current
            {
                get
                {
                    return parent.GetstyleCodeAt(nIndex);
                }
            }//Current

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }//System.Collections.IEnumerator.Current
        }//styleCodeEnumerator

        internal class styleCodeCollection:System.Collections.IEnumerable
        {
            private StrucDoc_LinkHtml parent;
            internal StrucDoc_LinkHtml Parent
            {
                set
                {
                    parent = value;
                }
            }//Parent

            internal styleCodeEnumerator GetEnumerator()
            {
                return new styleCodeEnumerator(parent);
            }//GetEnumerator

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }//System.Collections.IEnumerable.GetEnumerator
        }//styleCodeCollection

        internal static int GetstyleCodeMinCount()
        {
            return 0;
        }//GetstyleCodeMinCount

        internal static int styleCodeMinCount
        {
            get
            {
                return 0;
            }
        }//styleCodeMinCount

        internal static int GetstyleCodeMaxCount()
        {
            return 1;
        }//GetstyleCodeMaxCount

        internal static int styleCodeMaxCount
        {
            get
            {
                return 1;
            }
        }//styleCodeMaxCount

        internal int GetstyleCodeCount()
        {
            // Counts styleCode attributes in the empty namespace; the result feeds
            // styleCodeEnumerator.MoveNext and is re-read on every step.
            return DomChildCount(NodeType.Attribute, "", "styleCode");
        }//GetstyleCodeCount

        internal int styleCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "styleCode");
            }
        }//styleCodeCount

        internal bool HasstyleCode()
        {
            return HasDomChild(NodeType.Attribute, "", "styleCode");
        }//HasstyleCode

        internal SchemaString NewstyleCode()
        {
            return new SchemaString();
        }//NewstyleCode

        /// <summary>
        /// Wraps the text of the index-th styleCode in a new SchemaString; the value comes back as
        /// one string, with no splitting into separate tokens.
        /// </summary>
        internal SchemaString GetstyleCodeAt(int index)
        {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "styleCode", index)));
        }//GetstyleCodeAt

        internal XmlNode GetStartingstyleCodeCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "styleCode");
        }//GetStartingstyleCodeCursor

        internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode);
        }//GetAdvancedstyleCodeCursor

        internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }//GetstyleCodeValueAtCursor

        /// <summary>
        /// Returns GetstyleCodeAt(0), the single occurrence the bounds allow.
        /// </summary>
        internal SchemaString GetstyleCode()
        {
            return GetstyleCodeAt(0);
        }//GetstyleCode

        internal SchemaString styleCode
        {
            get
            {
                return GetstyleCodeAt(0);
            }
        }//styleCode

        internal void RemovestyleCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index);
        }//RemovestyleCodeAt

        internal void RemovestyleCode()
        {
            RemovestyleCodeAt(0);
        }//RemovestyleCode

        /// <summary>
        /// Null values are skipped; a non-null value is appended through AppendDomChild as a
        /// no-namespace styleCode attribute.
        /// </summary>
        internal void AddstyleCode(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "styleCode", newValue.ToString());
        }//AddstyleCode

        internal void InsertstyleCodeAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
        }//InsertstyleCodeAt

        internal void ReplacestyleCodeAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
        }//ReplacestyleCodeAt

        /// <summary>
        /// Enumerator over footnote child elements; Current returns a new StrucDoc_Footnote wrapper
        /// around the index-th element on every read, not a cached object.
        /// </summary>
        internal class footnoteEnumerator:System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_LinkHtml parent;

            internal footnoteEnumerator(StrucDoc_LinkHtml par)
            {
                parent = par;
                nIndex = -1;
            }//footnoteEnumerator

            public void Reset()
            {
                nIndex = -1;
            }//Reset

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.footnoteCount);
            }//MoveNext

            internal StrucDoc_Footnote Current
            {
                get
                {
                    return parent.GetfootnoteAt(nIndex);
                }
            }//Current

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }//System.Collections.IEnumerator.Current
        }//footnoteEnumerator

        internal class footnoteCollection:System.Collections.IEnumerable
        {
            private StrucDoc_LinkHtml parent;
            internal StrucDoc_LinkHtml Parent
            {
                set
                {
                    parent = value;
                }
            }//Parent

            internal footnoteEnumerator GetEnumerator()
            {
                return new footnoteEnumerator(parent);
            }//GetEnumerator

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }//System.Collections.IEnumerable.GetEnumerator
        }//footnoteCollection

        /// <summary>
        /// Lower bound 1: unlike the attributes, footnote is required, and with an upper bound of 1
        /// the bounds call for exactly one; Addfootnote and RemovefootnoteAt do not check either
        /// limit.
        /// </summary>
        internal static int GetfootnoteMinCount()
        {
            return 1;
        }//GetfootnoteMinCount

        internal static int footnoteMinCount
        {
            get
            {
                return 1;
            }
        }//footnoteMinCount

        internal static int GetfootnoteMaxCount()
        {
            return 1;
        }//GetfootnoteMaxCount

        internal static int footnoteMaxCount
        {
            get
            {
                return 1;
            }
        }//footnoteMaxCount

        internal int GetfootnoteCount()
        {
            // Counts element children named footnote in the urn:hl7-org:v3 namespace;
            // NodeType.Element separates these from the attribute lookups above, which all pass
            // NodeType.Attribute and an empty namespace.
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnote");
        }//GetfootnoteCount

        internal int footnoteCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnote");
            }
        }//footnoteCount

        internal bool Hasfootnote()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "footnote");
        }//Hasfootnote

        /// <summary>
        /// Creates a footnote element in the urn:hl7-org:v3 namespace, owned by the same document
        /// as this node, and wraps it; XmlDocument.CreateElement does not insert the node, so it
        /// stays outside the tree until Addfootnote, InsertfootnoteAt or ReplacefootnoteAt places
        /// it.
        /// </summary>
        internal StrucDoc_Footnote Newfootnote()
        {
            return new StrucDoc_Footnote((XmlNode)(domNode.OwnerDocument.CreateElement("footnote", "urn:hl7-org:v3")));
        }//Newfootnote

        /// <summary>
        /// Each call builds a new StrucDoc_Footnote around the node found by GetDomChildAt, so two
        /// calls give two wrapper objects over one element.
        /// </summary>
        internal StrucDoc_Footnote GetfootnoteAt(int index)
        {
            return new StrucDoc_Footnote(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnote", index));
        }//GetfootnoteAt

        internal XmlNode GetStartingfootnoteCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnote");
        }//GetStartingfootnoteCursor

        /// <summary>
        /// Steps to the next footnote element after curNode; attribute nodes and other element
        /// names do not match the Element and footnote query.
        /// </summary>
        internal XmlNode GetAdvancedfootnoteCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnote", curNode);
        }//GetAdvancedfootnoteCursor

        /// <summary>
        /// Wraps the cursor node rather than reading a string value; a null cursor raises
        /// XmlException Out of range.
        /// </summary>
        internal StrucDoc_Footnote GetfootnoteValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new StrucDoc_Footnote(curNode);
        }//GetfootnoteValueAtCursor

        internal StrucDoc_Footnote Getfootnote()
        {
            return GetfootnoteAt(0);
        }//Getfootnote

        /// <summary>
        /// Returns GetfootnoteAt(0); with the bounds at exactly one, this reaches the required
        /// footnote.
        /// </summary>
        internal StrucDoc_Footnote footnote
        {
            get
            {
                return GetfootnoteAt(0);
            }
        }//footnote

        internal void RemovefootnoteAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnote", index);
        }//RemovefootnoteAt

        internal void Removefootnote()
        {
            RemovefootnoteAt(0);
        }//Removefootnote

        /// <summary>
        /// Hands the wrapper to AppendDomElement together with the namespace and local name; there
        /// is no null check, unlike the attribute Add methods.
        /// </summary>
        internal void Addfootnote(StrucDoc_Footnote newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "footnote", newValue);
        }//Addfootnote

        internal void InsertfootnoteAt(StrucDoc_Footnote newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "footnote", index, newValue);
        }//InsertfootnoteAt

        /// <summary>
        /// Replaces the footnote at index with the element held by newValue through
        /// ReplaceDomElementAt.
        /// </summary>
        internal void ReplacefootnoteAt(StrucDoc_Footnote newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "footnote", index, newValue);
        }//ReplacefootnoteAt

        /// <summary>
        /// Enumerator over footnoteRef child elements; Current yields a new StrucDoc_FootnoteRef
        /// each time it is read.
        /// </summary>
        internal class footnoteRefEnumerator:System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_LinkHtml parent;

            internal footnoteRefEnumerator(StrucDoc_LinkHtml par)
            {
                parent = par;
                nIndex = -1;
            }//footnoteRefEnumerator

            public void Reset()
            {
                nIndex = -1;
            }//Reset

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.footnoteRefCount);
            }//MoveNext

            internal StrucDoc_FootnoteRef Current
            {
                get
                {
                    return parent.GetfootnoteRefAt(nIndex);
                }
            }//Current

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }//System.Collections.IEnumerator.Current
        }//footnoteRefEnumerator

        internal class footnoteRefCollection:System.Collections.IEnumerable
        {
            private StrucDoc_LinkHtml parent;
            internal StrucDoc_LinkHtml Parent
            {
                set
                {
                    parent = value;
                }
            }//Parent

            internal footnoteRefEnumerator GetEnumerator()
            {
                return new footnoteRefEnumerator(parent);
            }//GetEnumerator

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }//System.Collections.IEnumerable.GetEnumerator
        }//footnoteRefCollection

        /// <summary>
        /// Lower bound 1, reported for callers that validate the element; no code in this class
        /// compares footnoteRefCount with it.
        /// </summary>
        internal static int GetfootnoteRefMinCount()
        {
            return 1;
        }//GetfootnoteRefMinCount

        internal static int footnoteRefMinCount
        {
            get
            {
                return 1;
            }
        }//footnoteRefMinCount

        internal static int GetfootnoteRefMaxCount()
        {
            return 1;
        }//GetfootnoteRefMaxCount

        internal static int footnoteRefMaxCount
        {
            get
            {
                return 1;
            }
        }//footnoteRefMaxCount

        internal int GetfootnoteRefCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
        }//GetfootnoteRefCount

        internal int footnoteRefCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
            }
        }//footnoteRefCount

        internal bool HasfootnoteRef()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
        }//HasfootnoteRef

        /// <summary>
        /// Creates a detached footnoteRef element owned by this node's document, to be filled
        /// through its wrapper and then attached with AddfootnoteRef or InsertfootnoteRefAt.
        /// </summary>
        internal StrucDoc_FootnoteRef NewfootnoteRef()
        {
            return new StrucDoc_FootnoteRef((XmlNode)(domNode.OwnerDocument.CreateElement("footnoteRef", "urn:hl7-org:v3")));
        }//NewfootnoteRef

        internal StrucDoc_FootnoteRef GetfootnoteRefAt(int index)
        {
            return new StrucDoc_FootnoteRef(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index));
        }//GetfootnoteRefAt

        internal XmlNode GetStartingfootnoteRefCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
        }//GetStartingfootnoteRefCursor

        internal XmlNode GetAdvancedfootnoteRefCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", curNode);
        }//GetAdvancedfootnoteRefCursor

        /// <summary>
        /// Cursor read for footnoteRef; it wraps curNode only after the null check, so this path
        /// never builds a wrapper around a null node.
        /// </summary>
        internal StrucDoc_FootnoteRef GetfootnoteRefValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new StrucDoc_FootnoteRef(curNode);
        }//GetfootnoteRefValueAtCursor

        internal StrucDoc_FootnoteRef GetfootnoteRef()
        {
            return GetfootnoteRefAt(0);
        }//GetfootnoteRef

        internal StrucDoc_FootnoteRef footnoteRef
        {
            get
            {
                return GetfootnoteRefAt(0);
            }
        }//footnoteRef

        /// <summary>
        /// Deletes by position among footnoteRef elements only; the index counts footnoteRef
        /// children and ignores footnote elements and attributes.
        /// </summary>
        internal void RemovefootnoteRefAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index);
        }//RemovefootnoteRefAt

        internal void RemovefootnoteRef()
        {
            RemovefootnoteRefAt(0);
        }//RemovefootnoteRef

        internal void AddfootnoteRef(StrucDoc_FootnoteRef newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "footnoteRef", newValue);
        }//AddfootnoteRef

        /// <summary>
        /// Inserts the element held by newValue at index among the footnoteRef children; no null
        /// check is made on newValue.
        /// </summary>
        internal void InsertfootnoteRefAt(StrucDoc_FootnoteRef newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue);
        }//InsertfootnoteRefAt

        internal void ReplacefootnoteRefAt(StrucDoc_FootnoteRef newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue);
        }//ReplacefootnoteRefAt

        /// <summary>
        /// Appends a text child with an empty namespace and name, giving the element mixed content
        /// alongside footnote and footnoteRef children; the value is converted with ToString
        /// without an IsNull check.
        /// </summary>
        internal void AddTextNode(SchemaString newValue)
        {
            AppendDomChild(NodeType.Text, "", "", newValue.ToString());
        }//AddTextNode

        /// <summary>
        /// The parameter name hides the name property inside this method, so name.ToString() here
        /// is the processing-instruction target passed in, not the element's name attribute.
        /// </summary>
        internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
        {
            AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(),newValue.ToString());
        }//AddProcessingInstruction

        /// <summary>
        /// Appends a CDATA section holding the ToString text of newValue.
        /// </summary>
        internal void AddCDataNode(SchemaString newValue)
        {
            AppendDomChild(NodeType.CData, "", "", newValue.ToString());
        }//AddCDataNode

        /// <summary>
        /// Appends an XML comment child; like the other methods that add nodes, it always appends
        /// at the end and does not check IsNull.
        /// </summary>
        internal void AddComment(SchemaString newValue)
        {
            AppendDomChild(NodeType.Comment, "", "", newValue.ToString());
        }//AddComment

        /// <summary>
        /// Points all ten collections at this instance. The field initializers create the
        /// collections with no parent, and their enumerators dereference parent in MoveNext, so
        /// this must run from every constructor; all four call it.
        /// </summary>
        private void SetCollectionParents()
        {
            Mynames.Parent = this;
            Myhrefs.Parent = this;
            Myrels.Parent = this;
            Myrevs.Parent = this;
            Mytitles.Parent = this;
            MyIDs.Parent = this;
            Mylanguages.Parent = this;
            MystyleCodes.Parent = this;
            Myfootnotes.Parent = this;
            MyfootnoteRefs.Parent = this;
        }//SetCollectionParents

        /// <summary>
        /// Walks every attribute kind in order, name through styleCode, then the footnote and
        /// footnoteRef elements, calling InternalAdjustPrefix on each match; the second argument is
        /// false for attribute nodes and true for element nodes.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // Cursor loop: start at the first name attribute and advance until GetDomNextChild
            // yields null; the same shape repeats for each member below.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute,
                                                                "",
                                                                "name"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute,
                                                                                                                                    "",
                                                                                                                                    "name",
                                                                                                                                    curNode))
                InternalAdjustPrefix(curNode, false);
            for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute,
                                                                "",
                                                                "href"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute,
                                                                                                                                    "",
                                                                                                                                    "href",
                                                                                                                                    curNode))
                InternalAdjustPrefix(curNode, false);
            for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute,
                                                                "",
                                                                "rel"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute,
                                                                                                                                    "",
                                                                                                                                    "rel",
                                                                                                                                    curNode))
                InternalAdjustPrefix(curNode, false);
            for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute,
                                                                "",
                                                                "rev"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute,
                                                                                                                                    "",
                                                                                                                                    "rev",
                                                                                                                                    curNode))
                InternalAdjustPrefix(curNode, false);
            for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute,
                                                                "",
                                                                "title"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute,
                                                                                                                                    "",
                                                                                                                                    "title",
                                                                                                                                    curNode))
                InternalAdjustPrefix(curNode, false);
            for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute,
                                                                "",
                                                                "ID"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute,
                                                                                                                                    "",
                                                                                                                                    "ID",
                                                                                                                                    curNode))
                InternalAdjustPrefix(curNode, false);
            for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute,
                                                                "",
                                                                "language"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute,
                                                                                                                                    "",
                                                                                                                                    "language",
                                                                                                                                    curNode))
                InternalAdjustPrefix(curNode, false);
            for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute,
                                                                "",
                                                                "styleCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute,
                                                                                                                                    "",
                                                                                                                                    "styleCode",
                                                                                                                                    curNode))
                InternalAdjustPrefix(curNode, false);
            // Element members get an extra step: after the element itself is adjusted, its subtree
            // is handled by wrapping it and calling the wrapper's own AdjustPrefix, so the walk
            // recurses down the tree.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
                                                                "urn:hl7-org:v3",
                                                                "footnote"); curNode != null; curNode = GetDomNextChild(NodeType.Element,
                                                                                                                                    "urn:hl7-org:v3",
                                                                                                                                    "footnote",
                                                                                                                                    curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // Temporary wrapper used only to reach StrucDoc_Footnote.AdjustPrefix for this
                // element; it is not stored.
                StrucDoc_Footnote tmpStrucDoc_Footnote = new StrucDoc_Footnote(curNode);
                tmpStrucDoc_Footnote.AdjustPrefix();
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
                                                                "urn:hl7-org:v3",
                                                                "footnoteRef"); curNode != null; curNode = GetDomNextChild(NodeType.Element,
                                                                                                                                    "urn:hl7-org:v3",
                                                                                                                                    "footnoteRef",
                                                                                                                                    curNode))
            {
                // Adjusts the footnoteRef element first, then its content through a temporary
                // StrucDoc_FootnoteRef, in the same order as the footnote loop above.
                InternalAdjustPrefix(curNode, true);
                StrucDoc_FootnoteRef tmpStrucDoc_FootnoteRef = new StrucDoc_FootnoteRef(curNode);
                tmpStrucDoc_FootnoteRef.AdjustPrefix();
            }
        }//AdjustPrefix

        /// <summary>
        /// One collection per member, created here and given their parent by SetCollectionParents.
        /// They are internal and assignable; a replacement collection needs its Parent set before
        /// use, or its enumerator's first MoveNext throws NullReferenceException.
        /// </summary>
        internal nameCollection Mynames=new nameCollection();
        internal hrefCollection Myhrefs=new hrefCollection();
        internal relCollection Myrels=new relCollection();
        internal revCollection Myrevs=new revCollection();
        internal titleCollection Mytitles=new titleCollection();
        internal IDCollection MyIDs=new IDCollection();
        internal languageCollection Mylanguages=new languageCollection();
        internal styleCodeCollection MystyleCodes=new styleCodeCollection();
        /// <summary>
        /// Enumerating Myfootnotes yields StrucDoc_Footnote wrappers, not strings, unlike the eight
        /// attribute collections above.
        /// </summary>
        internal footnoteCollection Myfootnotes=new footnoteCollection();
        internal footnoteRefCollection MyfootnoteRefs=new footnoteRefCollection();
    }//StrucDoc_LinkHtml
}//GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005

/*
 * Wraps one XML DOM node and exposes one attribute (version) and three element children
 * (DigestValue, SignatureValue, X509Data) as SchemaString values, with all DOM work done by the
 * inherited Node helpers. Each child kind gets the same set of members: fixed minimum and maximum
 * counts of 1, a live count, indexed get, remove, insert and replace, append, and a cursor walk
 * over raw XmlNodes. The four nested collection and enumerator pairs read through the owning
 * instance, so every constructor calls SetCollectionParents before any of them can be enumerated.
 * Nothing is cached: each count, read and enumerator step queries the DOM again, so edits show up
 * in the next read.
 */
using System;
using System.Collections;
using System.Xml;
using System.Xml.Schema;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    /// <summary>
    /// Derives from the shared Node base, so DOM access goes through inherited helpers such as
    /// DomChildCount, GetDomChildAt and AppendDomChild, and through the inherited domNode field.
    /// </summary>
    internal class DigitalSignatureType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {
        /// <summary>
        /// Enumerable view over the version attribute. It holds no data of its own and reads
        /// through the parent set by the owning DigitalSignatureType, which stays null until
        /// SetCollectionParents runs.
        /// </summary>
        internal class versionCollection : IEnumerable
        {
            private DigitalSignatureType parent;
            /// <summary>
            /// Write-only, so the owner can wire itself in but the link cannot be read back through
            /// this property.
            /// </summary>
            internal DigitalSignatureType Parent
            {set{parent = value;}}

            #region IEnumerable Members
            /// <summary>
            /// Non-generic entry point for IEnumerable consumers. It returns the typed enumerator
            /// cast to IEnumerator, so both paths share the same index logic.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
            #endregion

            #region IEnumerable Members
            /// <summary>
            /// foreach inside the assembly binds to this typed overload, so loop variables come
            /// back as SchemaString without a cast. Each call makes a new enumerator, so separate
            /// loops keep separate positions.
            /// </summary>
            internal versionEnumerator GetEnumerator()
            {
                return new versionEnumerator(parent);
            }
            #endregion
        }

        /// <summary>
        /// Walks version entries by index against the parent's live count rather than over a
        /// snapshot.
        /// </summary>
        internal class versionEnumerator : IEnumerator
        {
            private readonly DigitalSignatureType parent;
            /// <summary>
            /// Starts at -1, before the first item. MoveNext must run before Current is read, or
            /// Current asks the parent for index -1.
            /// </summary>
            private Int32 nIndex;

            internal versionEnumerator(DigitalSignatureType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Rebuilt from the DOM on every read through GetversionAt, so it reflects edits made
            /// since the last MoveNext.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                get {return (parent.GetversionAt(nIndex));}
            }

            #region IEnumerator Members
            public void Reset()
            {
                nIndex = -1;

            }
            /// <summary>
            /// Increments first, then compares with versionCount as it stands now. With one version
            /// attribute, the first call gives index 0 &lt; 1, true, and the second gives 1 &lt; 1,
            /// false. Removing a child during the loop lowers the count and ends the walk sooner.
            /// </summary>
            public bool MoveNext()
            {
                nIndex ++;
                return (nIndex < parent.versionCount);
            }
            /// <summary>
            /// Boxes the typed Current for non-generic callers.
            /// </summary>
            Object IEnumerator.Current
            {
                get
                {
                    return Current ;
                }
            }
            #endregion
        }

        /// <summary>
        /// Same shape as the version collection but over DigestValue elements. Without the Parent
        /// link, MoveNext throws NullReferenceException when it reads the count from a null parent.
        /// </summary>
        internal class DigestValueCollection : IEnumerable
        {
            private DigitalSignatureType parent;
            internal DigitalSignatureType Parent
            {set{parent = value;}}

            #region IEnumerable Members
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
            #endregion

            #region IEnumerable Members
            internal DigestValueEnumerator GetEnumerator()
            {
                return new DigestValueEnumerator(parent);
            }
            #endregion
        }

        /// <summary>
        /// Index-based walk over DigestValue children. Reset returns the index to -1, so the next
        /// MoveNext starts again at index 0.
        /// </summary>
        internal class DigestValueEnumerator : IEnumerator
        {
            private readonly DigitalSignatureType parent;
            private Int32 nIndex;

            internal DigestValueEnumerator(DigitalSignatureType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                // Delegates to GetDigestValueAt, which reads the element text through the base
                // helpers on each access.
                get {return (parent.GetDigestValueAt(nIndex));}
            }

            #region IEnumerator Members
            public void Reset()
            {
                nIndex = -1;

            }
            public bool MoveNext()
            {
                nIndex ++;
                // Bounded by DigestValueCount. The reported maximum is 1, but the loop follows
                // however many matching children the DOM actually holds.
                return (nIndex < parent.DigestValueCount);
            }
            Object IEnumerator.Current
            {
                get
                {
                    return Current ;
                }
            }
            #endregion
        }

        /// <summary>
        /// Enumerable over SignatureValue elements, linked to its owner only through the Parent
        /// setter.
        /// </summary>
        internal class SignatureValueCollection : IEnumerable
        {
            private DigitalSignatureType parent;
            internal DigitalSignatureType Parent
            {set{parent = value;}}

            #region IEnumerable Members
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
            #endregion

            #region IEnumerable Members
            internal SignatureValueEnumerator GetEnumerator()
            {
                return new SignatureValueEnumerator(parent);
            }
            #endregion
        }

        /// <summary>
        /// Enumerator over SignatureValue children. Each instance keeps its own index, so nested
        /// loops over the same owner do not interfere.
        /// </summary>
        internal class SignatureValueEnumerator : IEnumerator
        {
            private readonly DigitalSignatureType parent;
            private Int32 nIndex;

            internal SignatureValueEnumerator(DigitalSignatureType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                get {return (parent.GetSignatureValueAt(nIndex));}
            }

            #region IEnumerator Members
            public void Reset()
            {
                nIndex = -1;

            }
            public bool MoveNext()
            {
                nIndex ++;
                // The count is read again on every step, so appending during enumeration extends
                // the walk.
                return (nIndex < parent.SignatureValueCount);
            }
            Object IEnumerator.Current
            {
                get
                {
                    return Current ;
                }
            }
            #endregion
        }

        /// <summary>
        /// Enumerable over X509Data elements. Items are exposed as SchemaString text, not as a
        /// structured type.
        /// </summary>
        internal class X509DataCollection : IEnumerable
        {
            private DigitalSignatureType parent;
            internal DigitalSignatureType Parent
            {set{parent = value;}}

            #region IEnumerable Members
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
            #endregion

            #region IEnumerable Members
            internal X509DataEnumerator GetEnumerator()
            {
                return new X509DataEnumerator(parent);
            }
            #endregion
        }

        /// <summary>
        /// Same index protocol as the other enumerators: start at -1, advance, then compare against
        /// X509DataCount.
        /// </summary>
        internal class X509DataEnumerator : IEnumerator
        {
            private readonly DigitalSignatureType parent;
            private Int32 nIndex;

            internal X509DataEnumerator(DigitalSignatureType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                // Valid only after MoveNext returned true. Reading it after false passes an index
                // equal to the count to GetX509DataAt.
                get {return (parent.GetX509DataAt(nIndex));}
            }

            #region IEnumerator Members
            public void Reset()
            {
                nIndex = -1;

            }
            public bool MoveNext()
            {
                nIndex ++;
                return (nIndex < parent.X509DataCount);
            }
            Object IEnumerator.Current
            {
                get
                {
                    return Current ;
                }
            }
            #endregion
        }

        /// <summary>
        /// One collection per child kind. C# runs field initializers before the base constructor,
        /// so these objects exist by the time a constructor body calls SetCollectionParents to link
        /// them.
        /// </summary>
        internal versionCollection Myversions = new versionCollection();
        internal DigestValueCollection MyDigestValues = new DigestValueCollection();
        internal SignatureValueCollection MySignatureValues = new SignatureValueCollection();
        internal X509DataCollection MyX509Datas = new X509DataCollection();

        #region Construction
        /// <summary>
        /// Each of the four constructors passes its argument to the matching Node base constructor
        /// and then links the collections. Any added constructor must also call
        /// SetCollectionParents.
        /// </summary>
        internal DigitalSignatureType(XmlDocument doc):base(doc)
        {
            SetCollectionParents();
        }

        internal DigitalSignatureType(XmlNode node):base(node)
        {
            SetCollectionParents();
        }

        internal DigitalSignatureType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
        {
            SetCollectionParents();
        }

        internal DigitalSignatureType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name):base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        #endregion

        #region Schema Methods
        /// <summary>
        /// Visits every version attribute and every DigestValue, SignatureValue and X509Data
        /// element with the first/next cursor helpers and passes each one to InternalAdjustPrefix.
        /// The flag is false for the attribute and true for the elements. A new child kind on this
        /// type needs its own loop here.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for (XmlNode child = GetDomFirstChild(NodeType.Attribute, "", "version"); child != null; child = GetDomNextChild(NodeType.Attribute, "", "version", child))
                InternalAdjustPrefix(child, false);
            for (XmlNode child = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DigestValue"); child != null; child = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DigestValue", child))
                InternalAdjustPrefix(child, true);
            for (XmlNode child = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SignatureValue"); child != null; child = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SignatureValue", child))
                InternalAdjustPrefix(child, true);
            for (XmlNode child = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "X509Data"); child != null; child = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "X509Data", child))
                InternalAdjustPrefix(child, true);
        }

        /// <summary>
        /// Writes a type attribute in the XML Schema instance namespace with the value
        /// DigitalSignatureType. The cast requires domNode to be an XmlElement; any other node type
        /// throws InvalidCastException.
        /// </summary>
        internal void SetXsiType()
        {
            XmlElement domElmt = (XmlElement) domNode;
            domElmt.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "DigitalSignatureType");
        }

        /// <summary>
        /// Points every collection at this instance; without this, enumerators receive a null
        /// parent.
        /// </summary>
        void SetCollectionParents()
        {
            Myversions.Parent = this;
            MyDigestValues.Parent = this;
            MySignatureValues.Parent = this;
            MyX509Datas.Parent = this;
        }
        #endregion

        #region version Methods

        /// <summary>
        /// Constant bounds for callers to check. The add and insert methods in this file do not
        /// read them, so enforcing one version is left to the caller.
        /// </summary>
        internal static int versionMinCount { get { return 1; } }

        internal static int versionMaxCount { get { return 1; } }

        /// <summary>
        /// version is an attribute with an empty namespace, so counting and lookup use
        /// NodeType.Attribute with no URI, unlike the three element kinds below.
        /// </summary>
        internal int versionCount { get { return DomChildCount(NodeType.Attribute, "", "version"); } }

        /// <summary>
        /// Shorthand for index 0, the same as Getversion. Likewise, versionCount and
        /// GetversionCount return the same result.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString version { get {return GetversionAt(0);} }

        internal static int GetversionMinCount()
        {
            return 1;
        }

        internal static int GetversionMaxCount()
        {
            return 1;
        }

        internal int GetversionCount()
        {
            return DomChildCount(NodeType.Attribute, "", "version");
        }

        internal Boolean Hasversion()
        {
            return HasDomChild(NodeType.Attribute, "", "version");
        }

        /// <summary>
        /// Creates a SchemaString with the default constructor and does not touch the DOM. The
        /// caller sets it and then passes it to Addversion or InsertversionAt.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newversion()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }

        /// <summary>
        /// Finds the index-th version attribute and wraps its value. How a bad index is handled is
        /// left to GetDomChildAt and GetDomNodeValue.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetversionAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "version", index)));
        }

        /// <summary>
        /// Cursor walk: start here, advance with GetAdvancedversionCursor until it returns null,
        /// and read each step with GetversionValueAtCursor. This avoids a fresh indexed lookup per
        /// item, which is how AdjustPrefix loops.
        /// </summary>
        internal XmlNode GetStartingversionCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "version") ;
        }

        internal XmlNode GetAdvancedversionCursor( XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "version", curNode);
        }

        /// <summary>
        /// Reads the attribute's Value directly, while the element kinds use InnerText. A null
        /// cursor, as returned past the last match, throws XmlException.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetversionValueAtCursor( XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getversion()
        {
            return (GetversionAt(0));
        }

        internal void RemoveversionAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "version", index);
        }

        /// <summary>
        /// Removes only index 0, which under the maximum of 1 is the single version attribute.
        /// </summary>
        internal void Removeversion()
        {
            RemoveversionAt(0);
        }

        /// <summary>
        /// If the value reports IsNull, nothing is written and null is returned; otherwise the
        /// method returns the node created by AppendDomChild.
        /// </summary>
        internal XmlNode Addversion(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Attribute, "", "version", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Same IsNull guard as Addversion, but with no return value a skipped insert is silent.
        /// </summary>
        internal void InsertversionAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "version", index, newValue.ToString());
        }

        /// <summary>
        /// Unlike add and insert, there is no IsNull check here; whatever ToString returns is
        /// written.
        /// </summary>
        internal void ReplaceversionAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "version", index, newValue.ToString());
        }

        #endregion
        #region DigestValue Methods

        internal static int DigestValueMinCount { get { return 1; } }

        internal static int DigestValueMaxCount { get { return 1; } }

        /// <summary>
        /// Counts DigestValue children matched by node type, namespace URI and local name, the same
        /// three values every DigestValue method passes.
        /// </summary>
        internal int DigestValueCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DigestValue"); } }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString DigestValue { get {return GetDigestValueAt(0);} }

        internal static int GetDigestValueMinCount()
        {
            return 1;
        }

        internal static int GetDigestValueMaxCount()
        {
            return 1;
        }

        internal int GetDigestValueCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DigestValue");
        }

        internal Boolean HasDigestValue()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DigestValue");
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewDigestValue()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }

        /// <summary>
        /// Converts the element to text through GetDomNodeValue. The cursor reader below uses
        /// InnerText instead.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetDigestValueAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DigestValue", index)));
        }

        internal XmlNode GetStartingDigestValueCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DigestValue") ;
        }

        internal XmlNode GetAdvancedDigestValueCursor( XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DigestValue", curNode);
        }

        /// <summary>
        /// InnerText joins all text under the element, so any nested markup is flattened into one
        /// string. A null cursor throws XmlException.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetDigestValueValueAtCursor( XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetDigestValue()
        {
            return (GetDigestValueAt(0));
        }

        internal void RemoveDigestValueAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DigestValue", index);
        }

        internal void RemoveDigestValue()
        {
            RemoveDigestValueAt(0);
        }

        /// <summary>
        /// Appends a new DigestValue element holding newValue's text. It returns null when IsNull
        /// is true, so callers can tell nothing was added.
        /// </summary>
        internal XmlNode AddDigestValue(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DigestValue", newValue.ToString());
            return null;
        }

        internal void InsertDigestValueAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DigestValue", index, newValue.ToString());
        }

        /// <summary>
        /// Overwrites the index-th DigestValue with newValue.ToString(), without the IsNull guard
        /// used by the add and insert paths.
        /// </summary>
        internal void ReplaceDigestValueAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DigestValue", index, newValue.ToString());
        }

        #endregion
        #region SignatureValue Methods

        /// <summary>
        /// Fixed at 1 like the other kinds. Compare SignatureValueCount against these to test
        /// whether exactly one SignatureValue is present.
        /// </summary>
        internal static int SignatureValueMinCount { get { return 1; } }

        internal static int SignatureValueMaxCount { get { return 1; } }

        internal int SignatureValueCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SignatureValue"); } }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString SignatureValue { get {return GetSignatureValueAt(0);} }

        internal static int GetSignatureValueMinCount()
        {
            return 1;
        }

        internal static int GetSignatureValueMaxCount()
        {
            return 1;
        }

        internal int GetSignatureValueCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SignatureValue");
        }

        internal Boolean HasSignatureValue()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SignatureValue");
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewSignatureValue()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }

        /// <summary>
        /// Indexed read through GetDomChildAt. Index 0 is what the SignatureValue property and
        /// GetSignatureValue return.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetSignatureValueAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SignatureValue", index)));
        }

        internal XmlNode GetStartingSignatureValueCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SignatureValue") ;
        }

        internal XmlNode GetAdvancedSignatureValueCursor( XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SignatureValue", curNode);
        }

        /// <summary>
        /// Returns the element's InnerText. It throws XmlException when the cursor is null, which
        /// happens once GetAdvancedSignatureValueCursor has run past the last match.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetSignatureValueValueAtCursor( XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetSignatureValue()
        {
            return (GetSignatureValueAt(0));
        }

        internal void RemoveSignatureValueAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SignatureValue", index);
        }

        /// <summary>
        /// Removes index 0 only; any further SignatureValue children stay in place.
        /// </summary>
        internal void RemoveSignatureValue()
        {
            RemoveSignatureValueAt(0);
        }

        /// <summary>
        /// Writes nothing and returns null if newValue reports IsNull; otherwise it returns the
        /// appended element.
        /// </summary>
        internal XmlNode AddSignatureValue(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SignatureValue", newValue.ToString());
            return null;
        }

        internal void InsertSignatureValueAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SignatureValue", index, newValue.ToString());
        }

        /// <summary>
        /// No IsNull check, so a value that add or insert would skip is still written here.
        /// </summary>
        internal void ReplaceSignatureValueAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SignatureValue", index, newValue.ToString());
        }

        #endregion
        #region X509Data Methods

        internal static int X509DataMinCount { get { return 1; } }

        internal static int X509DataMaxCount { get { return 1; } }

        /// <summary>
        /// Counted on each access, like the other kinds, so the value changes as soon as an
        /// X509Data child is added or removed.
        /// </summary>
        internal int X509DataCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "X509Data"); } }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString X509Data { get {return GetX509DataAt(0);} }

        internal static int GetX509DataMinCount()
        {
            return 1;
        }

        internal static int GetX509DataMaxCount()
        {
            return 1;
        }

        internal int GetX509DataCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "X509Data");
        }

        internal Boolean HasX509Data()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "X509Data");
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewX509Data()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }

        /// <summary>
        /// Wraps the result of GetDomNodeValue for the index-th X509Data element in a new
        /// SchemaString; the DOM is not changed.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetX509DataAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "X509Data", index)));
        }

        internal XmlNode GetStartingX509DataCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "X509Data") ;
        }

        internal XmlNode GetAdvancedX509DataCursor( XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "X509Data", curNode);
        }

        /// <summary>
        /// Returns the element's InnerText, so any child elements inside X509Data reach the caller
        /// only as joined text. A null cursor throws XmlException.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetX509DataValueAtCursor( XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
        }

        /// <summary>
        /// Same as the X509Data property: the value at index 0.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetX509Data()
        {
            return (GetX509DataAt(0));
        }

        internal void RemoveX509DataAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "X509Data", index);
        }

        internal void RemoveX509Data()
        {
            RemoveX509DataAt(0);
        }

        /// <summary>
        /// Appends only when newValue is not IsNull, returning the new node or null.
        /// </summary>
        internal XmlNode AddX509Data(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "X509Data", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Skips the insert without notice when newValue reports IsNull.
        /// </summary>
        internal void InsertX509DataAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "X509Data", index, newValue.ToString());
        }

        /// <summary>
        /// Writes newValue.ToString() over the index-th X509Data element, with no IsNull check.
        /// </summary>
        internal void ReplaceX509DataAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "X509Data", index, newValue.ToString());
        }

        #endregion
    }
}

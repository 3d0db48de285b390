/*
 * Wraps one XML table-row element and gives typed read and write access to its seven optional
 * attributes (ID, language, styleCode, align, char, charoff, valign) and to its th and td child
 * elements in the urn:hl7-org:v3 namespace. Every accessor reads from or writes to the underlying
 * DOM through the inherited Node helpers, so no value is cached and counts always reflect the
 * current tree. Each item gets the same member set: schema bounds, count, presence test, indexed
 * get, cursor walk, remove, add, insert and replace, plus a nested collection and enumerator pair
 * for foreach. The constructors wire those collection objects back to this row, and AdjustPrefix
 * walks the attributes and then recurses into each th and td wrapper.
 */
using System;
using NS = GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using XmlDoc = System.Xml.XmlDocument;
using XmlNode = System.Xml.XmlNode;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;
using System.Collections;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// This file represents the generated class StrucDoc_Tr
    /// </summary>
    internal class StrucDoc_Tr : NS.Node
    {
        /// <summary>
        /// Each constructor passes its argument to the base Node constructor and then points the
        /// nine collection fields back at this row; C# runs field initializers before the base
        /// constructor call, so the fields are already non-null when SetCollectionParents runs.
        /// </summary>
        internal StrucDoc_Tr(XmlDoc doc): base(doc)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Wraps an existing DOM node, so the row reads and writes that node's attributes and
        /// children directly.
        /// </summary>
        internal StrucDoc_Tr(XmlNode node): base(node)
        { 
            SetCollectionParents();
        }
        /// <summary>
        /// Builds a row wrapper from another Node wrapper; the collections are rewired to this new
        /// instance, not to the one passed in.
        /// </summary>
        internal StrucDoc_Tr(NS.Node node): base(node)
        { 
            SetCollectionParents();
        }
        /// <summary>
        /// Creates the row under the given document with an explicit namespace URI, prefix and
        /// local name, then sets up the collection parents like the other constructors.
        /// </summary>
        internal StrucDoc_Tr(NS.Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Visits every matching attribute and element of this row in a fixed order, the seven
        /// attributes first and then all th and then all td children, handing each DOM node to
        /// InternalAdjustPrefix; attributes are passed false and elements true.
        /// </summary>
        internal  override void AdjustPrefix() 
        {
            XmlNode     curNode; 
        
            // Handle the IDs
            for (curNode=GetDomFirstChild(NS.Node.NodeType.Attribute, "", "ID"); curNode != null; curNode=GetDomNextChild(
                NS.Node.NodeType.Attribute, "", "ID", curNode)) {
                InternalAdjustPrefix(curNode, false);
            }
            // Handle the languages
            for (curNode=GetDomFirstChild(NS.Node.NodeType.Attribute, "", "language"); curNode != null; curNode=GetDomNextChild(
                NS.Node.NodeType.Attribute, "", "language", curNode)) {
                InternalAdjustPrefix(curNode, false);
            }
            // Handle the styleCodes
            for (curNode=GetDomFirstChild(NS.Node.NodeType.Attribute, "", "styleCode"); curNode != null; curNode=GetDomNextChild(
                NS.Node.NodeType.Attribute, "", "styleCode", curNode)) {
                InternalAdjustPrefix(curNode, false);
            }
            // Handle the aligns
            for (curNode=GetDomFirstChild(NS.Node.NodeType.Attribute, "", "align"); curNode != null; curNode=GetDomNextChild(
                NS.Node.NodeType.Attribute, "", "align", curNode)) {
                InternalAdjustPrefix(curNode, false);
            }
            // Handle the char2s
            for (curNode=GetDomFirstChild(NS.Node.NodeType.Attribute, "", "char"); curNode != null; curNode=GetDomNextChild(
                NS.Node.NodeType.Attribute, "", "char", curNode)) {
                InternalAdjustPrefix(curNode, false);
            }
            // Handle the charoffs
            for (curNode=GetDomFirstChild(NS.Node.NodeType.Attribute, "", "charoff"); curNode != null; curNode=GetDomNextChild(
                NS.Node.NodeType.Attribute, "", "charoff", curNode)) {
                InternalAdjustPrefix(curNode, false);
            }
            // Handle the valigns
            for (curNode=GetDomFirstChild(NS.Node.NodeType.Attribute, "", "valign"); curNode != null; curNode=GetDomNextChild(
                NS.Node.NodeType.Attribute, "", "valign", curNode)) {
                InternalAdjustPrefix(curNode, false);
            }
            // Handle the ths

            for (curNode=GetDomFirstChild(NS.Node.NodeType.Element, "urn:hl7-org:v3", "th"); curNode != null;
                curNode=GetDomNextChild(NS.Node.NodeType.Element, "urn:hl7-org:v3", "th", curNode)) {
              InternalAdjustPrefix(curNode, true);
              new StrucDoc_Th(curNode).AdjustPrefix();    
          }    
          // Handle the tds

          for (curNode=GetDomFirstChild(NS.Node.NodeType.Element, "urn:hl7-org:v3", "td"); curNode != null;
                curNode=GetDomNextChild(NS.Node.NodeType.Element, "urn:hl7-org:v3", "td", curNode)) {
              InternalAdjustPrefix(curNode, true);
              new StrucDoc_Td(curNode).AdjustPrefix();    
          }    
        }
        /// <summary>
        /// A minimum of 0 marks ID as optional; the static method and the property below return the
        /// same constant and neither reads any instance.
        /// </summary>
        internal static int GetIDMinCount()
        {
            return 0;
        }
        internal static int IDMinCount
        {
            get
            {
                return 0;
            }
        }
        /// <summary>
        /// A maximum of 1 allows at most one ID attribute; the add and insert methods in this class
        /// do not compare against this bound.
        /// </summary>
        internal static int GetIDMaxCount()
        {
            return 1;
        }
        internal static int IDMaxCount
        {
            get
            {
                return 1;
            }
        }
        /// <summary>
        /// The count is recomputed from the DOM on each call; for an attribute the result is 0 or 1
        /// in practice, since an element holds at most one attribute of a given name.
        /// </summary>
        internal  int GetIDCount() 
        {
            return DomChildCount(NS.Node.NodeType.Attribute, "", "ID");
        }
        internal  int IDCount 
        {
            get
            {
                return DomChildCount(NS.Node.NodeType.Attribute, "", "ID");
            }
        }
        /// <summary>
        /// Presence test that avoids fetching a value; useful before calling GetID, which reads
        /// index 0 without checking.
        /// </summary>
        internal  bool HasID() 
        {
            return HasDomChild(NS.Node.NodeType.Attribute, "", "ID");
        }
        /// <summary>
        /// Returns a fresh SchemaString that is not attached to the DOM; it has to be filled and
        /// passed to AddID or InsertIDAt to appear in the XML.
        /// </summary>
        internal  SchemaString NewID() 
        {
            return new SchemaString();
        }
        /// <summary>
        /// Looks up the ID attribute at the given position among matching attributes, reads its
        /// text through GetDomNodeValue and wraps it; the index goes to the base lookup unchecked
        /// here.
        /// </summary>
        internal  SchemaString GetIDAt(int index)
        {
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NS.Node.NodeType.Attribute,
                "", "ID", index)));
        }
        /// <summary>
        /// Returns the first ID attribute node, or null when there is none, to begin a manual walk
        /// with GetAdvancedIDCursor and GetIDValueAtCursor.
        /// </summary>
        internal  XmlNode GetStartingIDCursor() 
        {
            return GetDomFirstChild(NS.Node.NodeType.Attribute, "", "ID");
        }
        /// <summary>
        /// Moves the cursor to the next matching ID attribute after curNode; a null result ends the
        /// walk.
        /// </summary>
        internal  XmlNode GetAdvancedIDCursor(XmlNode curNode) 
        {
            return GetDomNextChild(NS.Node.NodeType.Attribute, "", "ID", curNode);
        }
        /// <summary>
        /// A null cursor, as returned at the end of a walk, is rejected with an XmlException rather
        /// than read; otherwise the attribute's raw Value is wrapped.
        /// </summary>
        internal  SchemaString GetIDValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }
        /// <summary>
        /// Shortcut for the single allowed ID; both this and the ID property delegate to
        /// GetIDAt(0).
        /// </summary>
        internal  SchemaString GetID()
        {
            return GetIDAt(0);
        }
        internal  SchemaString ID
        {
            get
            {
                return GetIDAt(0);
            }
        }
        /// <summary>
        /// Removes the ID attribute at the given position through the base helper; RemoveID below
        /// always targets position 0.
        /// </summary>
        internal  void RemoveIDAt(int index)
        {
            RemoveDomChildAt(NS.Node.NodeType.Attribute, "", "ID", index);
        }
        internal  void RemoveID()
        {
            RemoveIDAt(0);
        }
        /// <summary>
        /// A value whose IsNull() is true is silently skipped, so AddID(NewID()) with nothing set
        /// leaves the row unchanged; otherwise the string form is appended as an ID attribute.
        /// </summary>
        internal  void AddID(SchemaString newValue) 
        {
            if (!newValue.IsNull())  AppendDomChild(NS.Node.NodeType.Attribute, "", "ID", newValue.ToString());
        }
        /// <summary>
        /// Same null guard as AddID, but the value goes in at the given position among existing ID
        /// attributes.
        /// </summary>
        internal  void InsertIDAt(SchemaString newValue, int index) 
        {
            if (!newValue.IsNull())  InsertDomChildAt(NS.Node.NodeType.Attribute, "", "ID", index, newValue.ToString());
        }
        /// <summary>
        /// Unlike add and insert there is no IsNull check here; the value's ToString() result is
        /// always handed to the base replace call.
        /// </summary>
        internal  void ReplaceIDAt(SchemaString newValue, int index) 
        {
            ReplaceDomChildAt(NS.Node.NodeType.Attribute, "", "ID", index, newValue.ToString());
        }
        /// <summary>
        /// Lets callers write foreach over MyIDs; it holds only a back reference to the row, so
        /// each enumeration reads the live DOM.
        /// </summary>
        internal class IDCollection: IEnumerable
        {
            /// <summary>
            /// Set once by SetCollectionParents; there is no getter, so the reference is only used
            /// to build enumerators.
            /// </summary>
            private StrucDoc_Tr parent;
            internal StrucDoc_Tr Parent
            {
                set {parent = value;}
            }
            /// <summary>
            /// Returns the typed enumerator so foreach on this class yields SchemaString values
            /// directly rather than object.
            /// </summary>
            internal IDEnumerator GetEnumerator() 
            {
                return new IDEnumerator(parent);
            }
            System.Collections.IEnumerator  System.Collections.IEnumerable.GetEnumerator() 
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }
        /// <summary>
        /// Index-based enumerator over the ID attributes; it stores a position, not nodes, and asks
        /// the parent for the count and value on each step.
        /// </summary>
        internal class IDEnumerator: IEnumerator
        {
            int nIndex;
            StrucDoc_Tr parent;
            internal IDEnumerator(StrucDoc_Tr par) 
            {
                parent = par;
                // Starting at -1 makes the first MoveNext land on index 0; Current is only
                // meaningful after MoveNext has returned true.
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            /// <summary>
            /// Increments first, then compares with the live count; with one ID attribute the first
            /// call gives 0 &lt; 1, true, and the second gives 1 &lt; 1, false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.IDCount);
            } 
            /// <summary>
            /// Reads the value at the current index through GetIDAt, so a value changed in the DOM
            /// after MoveNext is seen here.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return(parent.GetIDAt(nIndex));
                }
            }
            /// <summary>
            /// The non-generic IEnumerator view boxes the typed Current as object for code that
            /// uses the interface.
            /// </summary>
            Object System.Collections.IEnumerator.Current
            {
                get 
                {
                    return(Current);
                }
            }
        }
        /// <summary>
        /// Bounds for the language attribute, 0 to 1, returned as constants like the ID bounds
        /// above.
        /// </summary>
        internal static int GetlanguageMinCount()
        {
            return 0;
        }
        internal static int languageMinCount
        {
            get
            {
                return 0;
            }
        }
        internal static int GetlanguageMaxCount()
        {
            return 1;
        }
        internal static int languageMaxCount
        {
            get
            {
                return 1;
            }
        }
        /// <summary>
        /// Counts attributes named language with an empty namespace; the enumerator below calls the
        /// property form of this on every step.
        /// </summary>
        internal  int GetlanguageCount() 
        {
            return DomChildCount(NS.Node.NodeType.Attribute, "", "language");
        }
        internal  int languageCount 
        {
            get
            {
                return DomChildCount(NS.Node.NodeType.Attribute, "", "language");
            }
        }
        internal  bool Haslanguage() 
        {
            return HasDomChild(NS.Node.NodeType.Attribute, "", "language");
        }
        internal  SchemaString Newlanguage() 
        {
            return new SchemaString();
        }
        /// <summary>
        /// Wraps the language attribute text at the given position in a SchemaString, resolving the
        /// node through the base index lookup.
        /// </summary>
        internal  SchemaString GetlanguageAt(int index)
        {
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NS.Node.NodeType.Attribute,
                "", "language", index)));
        }
        internal  XmlNode GetStartinglanguageCursor() 
        {
            return GetDomFirstChild(NS.Node.NodeType.Attribute, "", "language");
        }
        internal  XmlNode GetAdvancedlanguageCursor(XmlNode curNode) 
        {
            return GetDomNextChild(NS.Node.NodeType.Attribute, "", "language", curNode);
        }
        /// <summary>
        /// Rejects a null cursor with an XmlException; a non-null cursor's Value is wrapped
        /// directly without another lookup.
        /// </summary>
        internal  SchemaString GetlanguageValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }
        internal  SchemaString Getlanguage()
        {
            return GetlanguageAt(0);
        }
        internal  SchemaString language
        {
            get
            {
                return GetlanguageAt(0);
            }
        }
        internal  void RemovelanguageAt(int index)
        {
            RemoveDomChildAt(NS.Node.NodeType.Attribute, "", "language", index);
        }
        internal  void Removelanguage()
        {
            RemovelanguageAt(0);
        }
        /// <summary>
        /// Skips values whose IsNull() is true; otherwise appends a language attribute with the
        /// value's string form.
        /// </summary>
        internal  void Addlanguage(SchemaString newValue) 
        {
            if (!newValue.IsNull())  AppendDomChild(NS.Node.NodeType.Attribute, "", "language", newValue.ToString());
        }
        internal  void InsertlanguageAt(SchemaString newValue, int index) 
        {
            if (!newValue.IsNull())  InsertDomChildAt(NS.Node.NodeType.Attribute, "", "language", index, newValue.ToString());
        }
        /// <summary>
        /// Replaces the language attribute at the given position without the IsNull guard used by
        /// add and insert.
        /// </summary>
        internal  void ReplacelanguageAt(SchemaString newValue, int index) 
        {
            ReplaceDomChildAt(NS.Node.NodeType.Attribute, "", "language", index, newValue.ToString());
        }
        /// <summary>
        /// Foreach support for language values; shares no state with the other collections beyond
        /// the row reference.
        /// </summary>
        internal class languageCollection: IEnumerable
        {
            private StrucDoc_Tr parent;
            internal StrucDoc_Tr Parent
            {
                set {parent = value;}
            }
            internal languageEnumerator GetEnumerator() 
            {
                return new languageEnumerator(parent);
            }
            System.Collections.IEnumerator  System.Collections.IEnumerable.GetEnumerator() 
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }
        /// <summary>
        /// Walks language attributes by index from -1 upward, re-reading the count each step so
        /// removals during the loop shorten it.
        /// </summary>
        internal class languageEnumerator: IEnumerator
        {
            int nIndex;
            StrucDoc_Tr parent;
            internal languageEnumerator(StrucDoc_Tr par) 
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Stops as soon as the incremented index reaches languageCount, so an absent
                // attribute ends the loop on the first call.
                return(nIndex < parent.languageCount);
            } 
            internal SchemaString Current
            {
                get
                {
                    return(parent.GetlanguageAt(nIndex));
                }
            }
            Object System.Collections.IEnumerator.Current
            {
                get 
                {
                    return(Current);
                }
            }
        }
        /// <summary>
        /// styleCode is optional and single-valued, following the same 0 to 1 bounds as the other
        /// attributes.
        /// </summary>
        internal static int GetstyleCodeMinCount()
        {
            return 0;
        }
        internal static int styleCodeMinCount
        {
            get
            {
                return 0;
            }
        }
        internal static int GetstyleCodeMaxCount()
        {
            return 1;
        }
        internal static int styleCodeMaxCount
        {
            get
            {
                return 1;
            }
        }
        /// <summary>
        /// Counts styleCode attributes with an empty namespace URI, matching the name exactly as
        /// written.
        /// </summary>
        internal  int GetstyleCodeCount() 
        {
            return DomChildCount(NS.Node.NodeType.Attribute, "", "styleCode");
        }
        internal  int styleCodeCount 
        {
            get
            {
                return DomChildCount(NS.Node.NodeType.Attribute, "", "styleCode");
            }
        }
        internal  bool HasstyleCode() 
        {
            return HasDomChild(NS.Node.NodeType.Attribute, "", "styleCode");
        }
        internal  SchemaString NewstyleCode() 
        {
            return new SchemaString();
        }
        /// <summary>
        /// Resolves the styleCode attribute at the index and wraps its text; the string value is
        /// passed to SchemaString unparsed.
        /// </summary>
        internal  SchemaString GetstyleCodeAt(int index)
        {
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NS.Node.NodeType.Attribute,
                "", "styleCode", index)));
        }
        internal  XmlNode GetStartingstyleCodeCursor() 
        {
            return GetDomFirstChild(NS.Node.NodeType.Attribute, "", "styleCode");
        }
        internal  XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode) 
        {
            return GetDomNextChild(NS.Node.NodeType.Attribute, "", "styleCode", curNode);
        }
        internal  SchemaString GetstyleCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }
        internal  SchemaString GetstyleCode()
        {
            return GetstyleCodeAt(0);
        }
        internal  SchemaString styleCode
        {
            get
            {
                return GetstyleCodeAt(0);
            }
        }
        /// <summary>
        /// Deletes the styleCode attribute at the given position; RemovestyleCode below passes 0.
        /// </summary>
        internal  void RemovestyleCodeAt(int index)
        {
            RemoveDomChildAt(NS.Node.NodeType.Attribute, "", "styleCode", index);
        }
        internal  void RemovestyleCode()
        {
            RemovestyleCodeAt(0);
        }
        /// <summary>
        /// Adds the styleCode attribute only when the value is not null in the SchemaString sense.
        /// </summary>
        internal  void AddstyleCode(SchemaString newValue) 
        {
            if (!newValue.IsNull())  AppendDomChild(NS.Node.NodeType.Attribute, "", "styleCode", newValue.ToString());
        }
        internal  void InsertstyleCodeAt(SchemaString newValue, int index) 
        {
            if (!newValue.IsNull())  InsertDomChildAt(NS.Node.NodeType.Attribute, "", "styleCode", index, newValue.ToString());
        }
        internal  void ReplacestyleCodeAt(SchemaString newValue, int index) 
        {
            ReplaceDomChildAt(NS.Node.NodeType.Attribute, "", "styleCode", index, newValue.ToString());
        }
        internal class styleCodeCollection: IEnumerable
        {
            private StrucDoc_Tr parent;
            internal StrucDoc_Tr Parent
            {
                set {parent = value;}
            }
            internal styleCodeEnumerator GetEnumerator() 
            {
                return new styleCodeEnumerator(parent);
            }
            System.Collections.IEnumerator  System.Collections.IEnumerable.GetEnumerator() 
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator for styleCode values with the same index-from-minus-one protocol as the
        /// others.
        /// </summary>
        internal class styleCodeEnumerator: IEnumerator
        {
            int nIndex;
            StrucDoc_Tr parent;
            internal styleCodeEnumerator(StrucDoc_Tr par) 
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // The count comes from the parent on each step, so the comparison always uses the
                // DOM's current state.
                return(nIndex < parent.styleCodeCount);
            } 
            internal SchemaString Current
            {
                get
                {
                    return(parent.GetstyleCodeAt(nIndex));
                }
            }
            Object System.Collections.IEnumerator.Current
            {
                get 
                {
                    return(Current);
                }
            }
        }
        /// <summary>
        /// Bounds for align; unlike the string attributes, its values are carried as alignType.
        /// </summary>
        internal static int GetalignMinCount()
        {
            return 0;
        }
        internal static int alignMinCount
        {
            get
            {
                return 0;
            }
        }
        internal static int GetalignMaxCount()
        {
            return 1;
        }
        internal static int alignMaxCount
        {
            get
            {
                return 1;
            }
        }
        internal  int GetalignCount() 
        {
            return DomChildCount(NS.Node.NodeType.Attribute, "", "align");
        }
        internal  int alignCount 
        {
            get
            {
                return DomChildCount(NS.Node.NodeType.Attribute, "", "align");
            }
        }
        internal  bool Hasalign() 
        {
            return HasDomChild(NS.Node.NodeType.Attribute, "", "align");
        }
        /// <summary>
        /// Returns an unset alignType not yet attached to the row; pass it to Addalign or
        /// InsertalignAt after setting it.
        /// </summary>
        internal  alignType Newalign() 
        {
            return new alignType();
        }
        /// <summary>
        /// Reads the raw align attribute text at the index and passes it to the alignType
        /// constructor, which handles the conversion from string.
        /// </summary>
        internal  alignType GetalignAt(int index)
        {
            return new alignType(GetDomNodeValue(GetDomChildAt(NS.Node.NodeType.Attribute,
                "", "align", index)));
        }
        internal  XmlNode GetStartingalignCursor() 
        {
            return GetDomFirstChild(NS.Node.NodeType.Attribute, "", "align");
        }
        internal  XmlNode GetAdvancedalignCursor(XmlNode curNode) 
        {
            return GetDomNextChild(NS.Node.NodeType.Attribute, "", "align", curNode);
        }
        /// <summary>
        /// Cursor form of the align read; null throws XmlException, otherwise the node's Value goes
        /// to alignType.
        /// </summary>
        internal  alignType GetalignValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new alignType(curNode.Value);
        }
        internal  alignType Getalign()
        {
            return GetalignAt(0);
        }
        internal  alignType align
        {
            get
            {
                return GetalignAt(0);
            }
        }
        internal  void RemovealignAt(int index)
        {
            RemoveDomChildAt(NS.Node.NodeType.Attribute, "", "align", index);
        }
        internal  void Removealign()
        {
            RemovealignAt(0);
        }
        /// <summary>
        /// The alignType is written back with ToString(), so its string form is what lands in the
        /// XML; a value whose IsNull() is true adds nothing.
        /// </summary>
        internal  void Addalign(alignType newValue) 
        {
            if (!newValue.IsNull())  AppendDomChild(NS.Node.NodeType.Attribute, "", "align", newValue.ToString());
        }
        internal  void InsertalignAt(alignType newValue, int index) 
        {
            if (!newValue.IsNull())  InsertDomChildAt(NS.Node.NodeType.Attribute, "", "align", index, newValue.ToString());
        }
        /// <summary>
        /// Replaces the align attribute at the index with the value's string form, without checking
        /// IsNull.
        /// </summary>
        internal  void ReplacealignAt(alignType newValue, int index) 
        {
            ReplaceDomChildAt(NS.Node.NodeType.Attribute, "", "align", index, newValue.ToString());
        }
        internal class alignCollection: IEnumerable
        {
            private StrucDoc_Tr parent;
            internal StrucDoc_Tr Parent
            {
                set {parent = value;}
            }
            internal alignEnumerator GetEnumerator() 
            {
                return new alignEnumerator(parent);
            }
            System.Collections.IEnumerator  System.Collections.IEnumerable.GetEnumerator() 
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator yielding alignType values; each Current builds a new alignType from the DOM
        /// text.
        /// </summary>
        internal class alignEnumerator: IEnumerator
        {
            int nIndex;
            StrucDoc_Tr parent;
            internal alignEnumerator(StrucDoc_Tr par) 
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.alignCount);
            } 
            /// <summary>
            /// Typed Current calls GetalignAt with the stored index, producing a fresh alignType
            /// each time it is read.
            /// </summary>
            internal alignType Current
            {
                get
                {
                    return(parent.GetalignAt(nIndex));
                }
            }
            Object System.Collections.IEnumerator.Current
            {
                get 
                {
                    return(Current);
                }
            }
        }
        /// <summary>
        /// The char2 members map to the attribute named char; its bounds are 0 to 1 like the other
        /// attributes.
        /// </summary>
        internal static int Getchar2MinCount()
        {
            return 0;
        }
        internal static int char2MinCount
        {
            get
            {
                return 0;
            }
        }
        internal static int Getchar2MaxCount()
        {
            return 1;
        }
        internal static int char2MaxCount
        {
            get
            {
                return 1;
            }
        }
        /// <summary>
        /// Note the DOM name used here is char, not char2, so counts and lookups match char
        /// attributes in the XML.
        /// </summary>
        internal  int Getchar2Count() 
        {
            return DomChildCount(NS.Node.NodeType.Attribute, "", "char");
        }
        internal  int char2Count 
        {
            get
            {
                return DomChildCount(NS.Node.NodeType.Attribute, "", "char");
            }
        }
        internal  bool Haschar2() 
        {
            return HasDomChild(NS.Node.NodeType.Attribute, "", "char");
        }
        internal  SchemaString Newchar2() 
        {
            return new SchemaString();
        }
        /// <summary>
        /// Reads the char attribute at the index and wraps its text in a SchemaString.
        /// </summary>
        internal  SchemaString Getchar2At(int index)
        {
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NS.Node.NodeType.Attribute,
                "", "char", index)));
        }
        internal  XmlNode GetStartingchar2Cursor() 
        {
            return GetDomFirstChild(NS.Node.NodeType.Attribute, "", "char");
        }
        internal  XmlNode GetAdvancedchar2Cursor(XmlNode curNode) 
        {
            return GetDomNextChild(NS.Node.NodeType.Attribute, "", "char", curNode);
        }
        internal  SchemaString Getchar2ValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }
        internal  SchemaString Getchar2()
        {
            return Getchar2At(0);
        }
        internal  SchemaString char2
        {
            get
            {
                return Getchar2At(0);
            }
        }
        internal  void Removechar2At(int index)
        {
            RemoveDomChildAt(NS.Node.NodeType.Attribute, "", "char", index);
        }
        internal  void Removechar2()
        {
            Removechar2At(0);
        }
        /// <summary>
        /// Appends a char attribute from the value's string form, skipping values whose IsNull() is
        /// true.
        /// </summary>
        internal  void Addchar2(SchemaString newValue) 
        {
            if (!newValue.IsNull())  AppendDomChild(NS.Node.NodeType.Attribute, "", "char", newValue.ToString());
        }
        internal  void Insertchar2At(SchemaString newValue, int index) 
        {
            if (!newValue.IsNull())  InsertDomChildAt(NS.Node.NodeType.Attribute, "", "char", index, newValue.ToString());
        }
        internal  void Replacechar2At(SchemaString newValue, int index) 
        {
            ReplaceDomChildAt(NS.Node.NodeType.Attribute, "", "char", index, newValue.ToString());
        }
        internal class char2Collection: IEnumerable
        {
            private StrucDoc_Tr parent;
            internal StrucDoc_Tr Parent
            {
                set {parent = value;}
            }
            internal char2Enumerator GetEnumerator() 
            {
                return new char2Enumerator(parent);
            }
            System.Collections.IEnumerator  System.Collections.IEnumerable.GetEnumerator() 
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerates char attribute values by index against char2Count, which is itself read from
        /// the DOM each step.
        /// </summary>
        internal class char2Enumerator: IEnumerator
        {
            int nIndex;
            StrucDoc_Tr parent;
            internal char2Enumerator(StrucDoc_Tr par) 
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.char2Count);
            } 
            internal SchemaString Current
            {
                get
                {
                    return(parent.Getchar2At(nIndex));
                }
            }
            Object System.Collections.IEnumerator.Current
            {
                get 
                {
                    return(Current);
                }
            }
        }
        /// <summary>
        /// charoff is optional and at most one per row, by the constants returned here.
        /// </summary>
        internal static int GetcharoffMinCount()
        {
            return 0;
        }
        internal static int charoffMinCount
        {
            get
            {
                return 0;
            }
        }
        internal static int GetcharoffMaxCount()
        {
            return 1;
        }
        internal static int charoffMaxCount
        {
            get
            {
                return 1;
            }
        }
        internal  int GetcharoffCount() 
        {
            return DomChildCount(NS.Node.NodeType.Attribute, "", "charoff");
        }
        internal  int charoffCount 
        {
            get
            {
                return DomChildCount(NS.Node.NodeType.Attribute, "", "charoff");
            }
        }
        internal  bool Hascharoff() 
        {
            return HasDomChild(NS.Node.NodeType.Attribute, "", "charoff");
        }
        internal  SchemaString Newcharoff() 
        {
            return new SchemaString();
        }
        /// <summary>
        /// Wraps the charoff attribute text at the index; the value stays a string and is not
        /// converted to a number.
        /// </summary>
        internal  SchemaString GetcharoffAt(int index)
        {
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NS.Node.NodeType.Attribute,
                "", "charoff", index)));
        }
        internal  XmlNode GetStartingcharoffCursor() 
        {
            return GetDomFirstChild(NS.Node.NodeType.Attribute, "", "charoff");
        }
        internal  XmlNode GetAdvancedcharoffCursor(XmlNode curNode) 
        {
            return GetDomNextChild(NS.Node.NodeType.Attribute, "", "charoff", curNode);
        }
        internal  SchemaString GetcharoffValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }
        internal  SchemaString Getcharoff()
        {
            return GetcharoffAt(0);
        }
        internal  SchemaString charoff
        {
            get
            {
                return GetcharoffAt(0);
            }
        }
        internal  void RemovecharoffAt(int index)
        {
            RemoveDomChildAt(NS.Node.NodeType.Attribute, "", "charoff", index);
        }
        internal  void Removecharoff()
        {
            RemovecharoffAt(0);
        }
        /// <summary>
        /// Adds a charoff attribute from the string form of a non-null value; a null value is
        /// ignored.
        /// </summary>
        internal  void Addcharoff(SchemaString newValue) 
        {
            if (!newValue.IsNull())  AppendDomChild(NS.Node.NodeType.Attribute, "", "charoff", newValue.ToString());
        }
        internal  void InsertcharoffAt(SchemaString newValue, int index) 
        {
            if (!newValue.IsNull())  InsertDomChildAt(NS.Node.NodeType.Attribute, "", "charoff", index, newValue.ToString());
        }
        internal  void ReplacecharoffAt(SchemaString newValue, int index) 
        {
            ReplaceDomChildAt(NS.Node.NodeType.Attribute, "", "charoff", index, newValue.ToString());
        }
        internal class charoffCollection: IEnumerable
        {
            private StrucDoc_Tr parent;
            internal StrucDoc_Tr Parent
            {
                set {parent = value;}
            }
            internal charoffEnumerator GetEnumerator() 
            {
                return new charoffEnumerator(parent);
            }
            System.Collections.IEnumerator  System.Collections.IEnumerable.GetEnumerator() 
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }
        /// <summary>
        /// Index-based enumerator over charoff values, starting before the first item at -1.
        /// </summary>
        internal class charoffEnumerator: IEnumerator
        {
            int nIndex;
            StrucDoc_Tr parent;
            internal charoffEnumerator(StrucDoc_Tr par) 
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.charoffCount);
            } 
            internal SchemaString Current
            {
                get
                {
                    return(parent.GetcharoffAt(nIndex));
                }
            }
            Object System.Collections.IEnumerator.Current
            {
                get 
                {
                    return(Current);
                }
            }
        }
        /// <summary>
        /// Bounds for valign, 0 to 1; its values are carried as valignType rather than
        /// SchemaString.
        /// </summary>
        internal static int GetvalignMinCount()
        {
            return 0;
        }
        internal static int valignMinCount
        {
            get
            {
                return 0;
            }
        }
        internal static int GetvalignMaxCount()
        {
            return 1;
        }
        internal static int valignMaxCount
        {
            get
            {
                return 1;
            }
        }
        internal  int GetvalignCount() 
        {
            return DomChildCount(NS.Node.NodeType.Attribute, "", "valign");
        }
        internal  int valignCount 
        {
            get
            {
                return DomChildCount(NS.Node.NodeType.Attribute, "", "valign");
            }
        }
        internal  bool Hasvalign() 
        {
            return HasDomChild(NS.Node.NodeType.Attribute, "", "valign");
        }
        /// <summary>
        /// Creates an unattached valignType to be set and then passed to Addvalign or
        /// InsertvalignAt.
        /// </summary>
        internal  valignType Newvalign() 
        {
            return new valignType();
        }
        /// <summary>
        /// Converts the valign attribute text at the index through the valignType constructor.
        /// </summary>
        internal  valignType GetvalignAt(int index)
        {
            return new valignType(GetDomNodeValue(GetDomChildAt(NS.Node.NodeType.Attribute,
                "", "valign", index)));
        }
        internal  XmlNode GetStartingvalignCursor() 
        {
            return GetDomFirstChild(NS.Node.NodeType.Attribute, "", "valign");
        }
        internal  XmlNode GetAdvancedvalignCursor(XmlNode curNode) 
        {
            return GetDomNextChild(NS.Node.NodeType.Attribute, "", "valign", curNode);
        }
        internal  valignType GetvalignValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new valignType(curNode.Value);
        }
        internal  valignType Getvalign()
        {
            return GetvalignAt(0);
        }
        internal  valignType valign
        {
            get
            {
                return GetvalignAt(0);
            }
        }
        internal  void RemovevalignAt(int index)
        {
            RemoveDomChildAt(NS.Node.NodeType.Attribute, "", "valign", index);
        }
        internal  void Removevalign()
        {
            RemovevalignAt(0);
        }
        /// <summary>
        /// Writes the valignType back as its ToString() text; skipped when IsNull() is true.
        /// </summary>
        internal  void Addvalign(valignType newValue) 
        {
            if (!newValue.IsNull())  AppendDomChild(NS.Node.NodeType.Attribute, "", "valign", newValue.ToString());
        }
        internal  void InsertvalignAt(valignType newValue, int index) 
        {
            if (!newValue.IsNull())  InsertDomChildAt(NS.Node.NodeType.Attribute, "", "valign", index, newValue.ToString());
        }
        internal  void ReplacevalignAt(valignType newValue, int index) 
        {
            ReplaceDomChildAt(NS.Node.NodeType.Attribute, "", "valign", index, newValue.ToString());
        }
        internal class valignCollection: IEnumerable
        {
            private StrucDoc_Tr parent;
            internal StrucDoc_Tr Parent
            {
                set {parent = value;}
            }
            internal valignEnumerator GetEnumerator() 
            {
                return new valignEnumerator(parent);
            }
            System.Collections.IEnumerator  System.Collections.IEnumerable.GetEnumerator() 
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator yielding valignType values by index, re-reading valignCount on every
        /// MoveNext.
        /// </summary>
        internal class valignEnumerator: IEnumerator
        {
            int nIndex;
            StrucDoc_Tr parent;
            internal valignEnumerator(StrucDoc_Tr par) 
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.valignCount);
            } 
            internal valignType Current
            {
                get
                {
                    return(parent.GetvalignAt(nIndex));
                }
            }
            Object System.Collections.IEnumerator.Current
            {
                get 
                {
                    return(Current);
                }
            }
        }
        /// <summary>
        /// For th the minimum is 1, unlike the optional attributes above, and the maximum below is
        /// also 1; nothing in this class enforces either bound.
        /// </summary>
        internal static int GetthMinCount()
        {
            return 1;
        }
        internal static int thMinCount
        {
            get
            {
                return 1;
            }
        }
        internal static int GetthMaxCount()
        {
            return 1;
        }
        internal static int thMaxCount
        {
            get
            {
                return 1;
            }
        }
        /// <summary>
        /// Counts th child elements in the urn:hl7-org:v3 namespace; elements of that name in
        /// another namespace are not counted.
        /// </summary>
        internal  int GetthCount() 
        {
            return DomChildCount(NS.Node.NodeType.Element, "urn:hl7-org:v3", "th");
        }
        internal  int thCount 
        {
            get
            {
                return DomChildCount(NS.Node.NodeType.Element, "urn:hl7-org:v3", "th");
            }
        }
        internal  bool Hasth() 
        {
            return HasDomChild(NS.Node.NodeType.Element, "urn:hl7-org:v3", "th");
        }
        /// <summary>
        /// Creates a th element in this row's owner document but does not attach it; it joins the
        /// row only through Addth, InsertthAt or ReplacethAt.
        /// </summary>
        internal  StrucDoc_Th Newth() 
        {
            return new StrucDoc_Th(domNode.OwnerDocument.CreateElement("th", "urn:hl7-org:v3"));
        }
        /// <summary>
        /// Wraps the th child at the given index in a new StrucDoc_Th, which reads and writes that
        /// same DOM node.
        /// </summary>
        internal  StrucDoc_Th GetthAt(int index)
        {
            return new StrucDoc_Th(GetDomChildAt(NS.Node.NodeType.Element,
                "urn:hl7-org:v3", "th", index));
        }
        internal  XmlNode GetStartingthCursor() 
        {
            return GetDomFirstChild(NS.Node.NodeType.Element, "urn:hl7-org:v3", "th");
        }
        internal  XmlNode GetAdvancedthCursor(XmlNode curNode) 
        {
            return GetDomNextChild(NS.Node.NodeType.Element, "urn:hl7-org:v3", "th", curNode);
        }
        /// <summary>
        /// Wraps the cursor node as a StrucDoc_Th after rejecting null with an XmlException.
        /// </summary>
        internal  StrucDoc_Th GetthValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new StrucDoc_Th(curNode);
        }
        internal  StrucDoc_Th Getth()
        {
            return GetthAt(0);
        }
        internal  StrucDoc_Th th
        {
            get
            {
                return GetthAt(0);
            }
        }
        internal  void RemovethAt(int index)
        {
            RemoveDomChildAt(NS.Node.NodeType.Element, "urn:hl7-org:v3", "th", index);
        }
        internal  void Removeth()
        {
            RemovethAt(0);
        }
        /// <summary>
        /// Hands the th wrapper to the base AppendDomElement with the namespace and name; there is
        /// no IsNull guard for element values.
        /// </summary>
        internal  void Addth(StrucDoc_Th newValue) 
        {
            AppendDomElement("urn:hl7-org:v3", "th", newValue);
        }
        /// <summary>
        /// Places the th wrapper at the given position among existing th children through the base
        /// helper.
        /// </summary>
        internal  void InsertthAt(StrucDoc_Th newValue, int index) 
        {
            InsertDomElementAt("urn:hl7-org:v3", "th", index, newValue);
        }
        /// <summary>
        /// Swaps the th child at the index for the given wrapper through ReplaceDomElementAt.
        /// </summary>
        internal  void ReplacethAt(StrucDoc_Th newValue, int index) 
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "th", index, newValue);
        }
        /// <summary>
        /// Foreach support over th children, yielding StrucDoc_Th wrappers.
        /// </summary>
        internal class thCollection: IEnumerable
        {
            private StrucDoc_Tr parent;
            internal StrucDoc_Tr Parent
            {
                set {parent = value;}
            }
            internal thEnumerator GetEnumerator() 
            {
                return new thEnumerator(parent);
            }
            System.Collections.IEnumerator  System.Collections.IEnumerable.GetEnumerator() 
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator over th children; each step wraps the element at the index anew rather than
        /// holding nodes.
        /// </summary>
        internal class thEnumerator: IEnumerator
        {
            int nIndex;
            StrucDoc_Tr parent;
            internal thEnumerator(StrucDoc_Tr par) 
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.thCount);
            } 
            /// <summary>
            /// Each read of Current creates a new StrucDoc_Th around the element at nIndex, so two
            /// reads give two wrappers over the same node.
            /// </summary>
            internal StrucDoc_Th Current
            {
                get
                {
                    return(parent.GetthAt(nIndex));
                }
            }
            Object System.Collections.IEnumerator.Current
            {
                get 
                {
                    return(Current);
                }
            }
        }
        /// <summary>
        /// td has the same bounds as th, at least and at most one per row, returned as constants.
        /// </summary>
        internal static int GettdMinCount()
        {
            return 1;
        }
        internal static int tdMinCount
        {
            get
            {
                return 1;
            }
        }
        internal static int GettdMaxCount()
        {
            return 1;
        }
        internal static int tdMaxCount
        {
            get
            {
                return 1;
            }
        }
        internal  int GettdCount() 
        {
            return DomChildCount(NS.Node.NodeType.Element, "urn:hl7-org:v3", "td");
        }
        internal  int tdCount 
        {
            get
            {
                return DomChildCount(NS.Node.NodeType.Element, "urn:hl7-org:v3", "td");
            }
        }
        internal  bool Hastd() 
        {
            return HasDomChild(NS.Node.NodeType.Element, "urn:hl7-org:v3", "td");
        }
        /// <summary>
        /// Creates a td element in the owner document, detached until it is added, inserted or used
        /// in a replace.
        /// </summary>
        internal  StrucDoc_Td Newtd() 
        {
            return new StrucDoc_Td(domNode.OwnerDocument.CreateElement("td", "urn:hl7-org:v3"));
        }
        /// <summary>
        /// Wraps the td child at the given index; changes through the wrapper go straight to the
        /// DOM.
        /// </summary>
        internal  StrucDoc_Td GettdAt(int index)
        {
            return new StrucDoc_Td(GetDomChildAt(NS.Node.NodeType.Element,
                "urn:hl7-org:v3", "td", index));
        }
        internal  XmlNode GetStartingtdCursor() 
        {
            return GetDomFirstChild(NS.Node.NodeType.Element, "urn:hl7-org:v3", "td");
        }
        internal  XmlNode GetAdvancedtdCursor(XmlNode curNode) 
        {
            return GetDomNextChild(NS.Node.NodeType.Element, "urn:hl7-org:v3", "td", curNode);
        }
        /// <summary>
        /// Null cursors are rejected with an XmlException; otherwise the node is wrapped as
        /// StrucDoc_Td.
        /// </summary>
        internal  StrucDoc_Td GettdValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new StrucDoc_Td(curNode);
        }
        internal  StrucDoc_Td Gettd()
        {
            return GettdAt(0);
        }
        internal  StrucDoc_Td td
        {
            get
            {
                return GettdAt(0);
            }
        }
        internal  void RemovetdAt(int index)
        {
            RemoveDomChildAt(NS.Node.NodeType.Element, "urn:hl7-org:v3", "td", index);
        }
        internal  void Removetd()
        {
            RemovetdAt(0);
        }
        /// <summary>
        /// Appends the td wrapper through the base helper; no IsNull check applies to element
        /// values.
        /// </summary>
        internal  void Addtd(StrucDoc_Td newValue) 
        {
            AppendDomElement("urn:hl7-org:v3", "td", newValue);
        }
        internal  void InserttdAt(StrucDoc_Td newValue, int index) 
        {
            InsertDomElementAt("urn:hl7-org:v3", "td", index, newValue);
        }
        /// <summary>
        /// Replaces the td child at the index with the given wrapper via the base replace helper.
        /// </summary>
        internal  void ReplacetdAt(StrucDoc_Td newValue, int index) 
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "td", index, newValue);
        }
        /// <summary>
        /// Foreach support over td children; only the row reference is stored.
        /// </summary>
        internal class tdCollection: IEnumerable
        {
            private StrucDoc_Tr parent;
            internal StrucDoc_Tr Parent
            {
                set {parent = value;}
            }
            /// <summary>
            /// Unlike the other collections, this method and the enumerator's Current are declared
            /// public, though the nested types themselves stay internal.
            /// </summary>
            public tdEnumerator GetEnumerator() 
            {
                return new tdEnumerator(parent);
            }
            System.Collections.IEnumerator  System.Collections.IEnumerable.GetEnumerator() 
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }
        /// <summary>
        /// Index-based enumerator over td children with the same -1 start and live count check.
        /// </summary>
        internal class tdEnumerator: IEnumerator
        {
            int nIndex;
            StrucDoc_Tr parent;
            internal tdEnumerator(StrucDoc_Tr par) 
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.tdCount);
            } 
            /// <summary>
            /// Wraps the td element at nIndex each time it is read.
            /// </summary>
            public StrucDoc_Td Current
            {
                get
                {
                    return(parent.GettdAt(nIndex));
                }
            }
            Object System.Collections.IEnumerator.Current
            {
                get 
                {
                    return(Current);
                }
            }
        }
        /// <summary>
        /// Gives each collection a back reference to this row; the constructors call it last, and
        /// without it the enumerators would be built with a null parent.
        /// </summary>
        private void SetCollectionParents()
        {
            MyIDs.Parent = this;
            Mylanguages.Parent = this;
            MystyleCodes.Parent = this;
            Myaligns.Parent = this;
            Mychar2s.Parent = this;
            Mycharoffs.Parent = this;
            Myvaligns.Parent = this;
            Myths.Parent = this;
            Mytds.Parent = this;
        } 
        
        /// <summary>
        /// One collection object per item, created with the row and bound to it by
        /// SetCollectionParents; foreach over MyIDs or Mytds reads the live DOM through the parent.
        /// </summary>
        internal   IDCollection       MyIDs = new IDCollection();
        internal   languageCollection Mylanguages = new languageCollection();
        internal   styleCodeCollection MystyleCodes = new styleCodeCollection();
        internal   alignCollection    Myaligns = new alignCollection();
        internal   char2Collection    Mychar2s = new char2Collection();
        internal   charoffCollection  Mycharoffs = new charoffCollection();
        internal   valignCollection   Myvaligns = new valignCollection();
        internal   thCollection       Myths = new thCollection();
        internal   tdCollection       Mytds = new tdCollection();
        
    }
}

/*
 * CE wraps one XML DOM node and gives typed read and write access to six attributes (nullFlavor,
 * code, codeSystem, codeSystemName, codeSystemVersion, displayName) and two kinds of child element
 * in the urn:hl7-org:v3 namespace: originalText, wrapped as ED, and translation, wrapped as CD.
 * Nothing is cached in the object: every count, getter, add, insert, replace and remove call goes
 * straight to the DOM through helpers inherited from Node, so each result reflects the node as it
 * is at that moment. Each member can be reached three ways: by index, by a cursor that walks raw
 * XmlNode objects, or by a nested collection whose enumerator indexes back into the CE. The
 * collections only work once a constructor has called SetCollectionParents. AdjustPrefix walks the
 * same attributes and elements and passes each child element on to its own wrapper's AdjustPrefix.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    using System;
    using System.Xml;
    using System.Collections;
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    
    
    //"hl7-org:v3"
    /// <summary>
    /// complexType name: CE
    /// 
    /// CE represents a concept that is encoded with a code system.
    /// </summary>
    public class CE : Node
    {
        
        /// <summary>
        /// There is one collection object per attribute or element kind, each created together with
        /// the CE; none holds items of its own, only the parent reference that its enumerators read
        /// from.
        /// </summary>
        internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
        
        internal codeCollection Mycodes = new codeCollection();
        
        internal codeSystemCollection MycodeSystems = new codeSystemCollection();
        
        internal codeSystemNameCollection MycodeSystemNames = new codeSystemNameCollection();
        
        internal codeSystemVersionCollection MycodeSystemVersions = new codeSystemVersionCollection();
        
        internal displayNameCollection MydisplayNames = new displayNameCollection();
        
        internal originalTextCollection MyoriginalTexts = new originalTextCollection();
        
        /// <summary>
        /// translation is the only member whose declared max count is above 1, so this is the one
        /// collection whose enumeration is not limited to a single item by its bounds.
        /// </summary>
        internal translationCollection Mytranslations = new translationCollection();
        
        /// <summary>
        /// Wraps an XmlDocument. Like the other three constructors it calls SetCollectionParents
        /// after the base constructor, because the field initializers create the collections with
        /// no parent set.
        /// </summary>
        internal CE(XmlDocument doc) : 
                base(doc)
        {
            // Without this call every collection's parent stays null, and the first MoveNext on
            // any of their enumerators would throw NullReferenceException when it reads the
            // parent's count.
            SetCollectionParents();
        }
        
        /// <summary>
        /// Wraps an existing XmlNode. The parent links are set here as well, so the collections can
        /// be enumerated on a node taken from a parsed document.
        /// </summary>
        internal CE(XmlNode node) : 
                base(node)
        {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Takes another Node and hands it to the base constructor; this body only links the
        /// collections back to the new CE.
        /// </summary>
        internal CE(Node node) : 
                base(node)
        {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Passes the Document, namespace URI, prefix and name straight to the base constructor,
        /// then links the collections as the other constructors do.
        /// </summary>
        internal CE(Document doc, string namespaceURI, string prefix, string name) : 
                base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Visits every nullFlavor, code, codeSystem, codeSystemName, codeSystemVersion and
        /// displayName attribute in the empty namespace, then every originalText and translation
        /// element in urn:hl7-org:v3, and passes each one to InternalAdjustPrefix. Each element is
        /// also wrapped in an ED or CD and has that wrapper's AdjustPrefix called, so the work
        /// carries on into the element's own contents.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // This is the cursor loop used throughout the class. It starts at the first matching
            // attribute, steps from the current node with GetDomNextChild, and stops when null
            // comes back. Callers get the same three steps through the Starting, Advanced and
            // ValueAtCursor methods.
            for (XmlNode nodeattrnullFlavor = this.GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); (nodeattrnullFlavor != null); nodeattrnullFlavor = this.GetDomNextChild(NodeType.Attribute, "", "nullFlavor", nodeattrnullFlavor))
            {
                // Attributes are passed with false, and the child elements further down with true;
                // that flag is the only difference between the two kinds of call here.
                InternalAdjustPrefix(nodeattrnullFlavor, false);
            }
            for (XmlNode nodeattrcode = this.GetDomFirstChild(NodeType.Attribute, "", "code"); (nodeattrcode != null); nodeattrcode = this.GetDomNextChild(NodeType.Attribute, "", "code", nodeattrcode))
            {
                InternalAdjustPrefix(nodeattrcode, false);
            }
            for (XmlNode nodeattrcodeSystem = this.GetDomFirstChild(NodeType.Attribute, "", "codeSystem"); (nodeattrcodeSystem != null); nodeattrcodeSystem = this.GetDomNextChild(NodeType.Attribute, "", "codeSystem", nodeattrcodeSystem))
            {
                InternalAdjustPrefix(nodeattrcodeSystem, false);
            }
            for (XmlNode nodeattrcodeSystemName = this.GetDomFirstChild(NodeType.Attribute, "", "codeSystemName"); (nodeattrcodeSystemName != null); nodeattrcodeSystemName = this.GetDomNextChild(NodeType.Attribute, "", "codeSystemName", nodeattrcodeSystemName))
            {
                InternalAdjustPrefix(nodeattrcodeSystemName, false);
            }
            for (XmlNode nodeattrcodeSystemVersion = this.GetDomFirstChild(NodeType.Attribute, "", "codeSystemVersion"); (nodeattrcodeSystemVersion != null); nodeattrcodeSystemVersion = this.GetDomNextChild(NodeType.Attribute, "", "codeSystemVersion", nodeattrcodeSystemVersion))
            {
                InternalAdjustPrefix(nodeattrcodeSystemVersion, false);
            }
            for (XmlNode nodeattrdisplayName = this.GetDomFirstChild(NodeType.Attribute, "", "displayName"); (nodeattrdisplayName != null); nodeattrdisplayName = this.GetDomNextChild(NodeType.Attribute, "", "displayName", nodeattrdisplayName))
            {
                InternalAdjustPrefix(nodeattrdisplayName, false);
            }
            // Elements are matched in the urn:hl7-org:v3 namespace, while the attributes above use
            // the empty namespace. An originalText or translation element in any other namespace
            // is therefore not visited.
            for (XmlNode nodeelemoriginalText = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "originalText"); (nodeelemoriginalText != null); nodeelemoriginalText = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "originalText", nodeelemoriginalText))
            {
                // The element's own prefix is handled first, and then the ED wrapper over the same
                // node deals with what lies inside it.
                InternalAdjustPrefix(nodeelemoriginalText, true);
                // This ED exists only for this call. It is the route to ED's own AdjustPrefix for
                // the element's contents.
                new ED(nodeelemoriginalText).AdjustPrefix();
            }
            for (XmlNode nodeelemtranslation = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "translation"); (nodeelemtranslation != null); nodeelemtranslation = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "translation", nodeelemtranslation))
            {
                // Every translation element is visited, however many there are, since translation
                // allows up to int.MaxValue items.
                InternalAdjustPrefix(nodeelemtranslation, true);
                // As with originalText, the contents are handled by the wrapper's own
                // AdjustPrefix, here through a CD over the same node.
                new CD(nodeelemtranslation).AdjustPrefix();
            }
        }
        
        /// <summary>
        /// These Min and Max methods and properties return fixed bounds: nullFlavor is optional
        /// (min 0) and may occur at most once (max 1). Nothing in this class compares the live
        /// count with these bounds, so keeping to them is up to the caller.
        /// </summary>
        internal static int GetnullFlavorMinCount()
        {
            return 0;
        }
        
        internal static int nullFlavorMinCount
        {
            get
            {
                return 0;
            }
        }
        
        internal static int GetnullFlavorMaxCount()
        {
            return 1;
        }
        
        internal static int nullFlavorMaxCount
        {
            get
            {
                return 1;
            }
        }
        
        /// <summary>
        /// The count is read from the DOM on every call, so after AddnullFlavor or
        /// RemovenullFlavorAt the next call already shows the change. The method and the
        /// nullFlavorCount property do the same work.
        /// </summary>
        internal int GetnullFlavorCount()
        {
            return DomChildCount(NodeType.Attribute, "", "nullFlavor");
        }
        
        internal int nullFlavorCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "nullFlavor");
            }
        }
        
        /// <summary>
        /// True when at least one nullFlavor attribute is present. Check it before GetnullFlavor,
        /// which reads index 0; what happens when the attribute is absent is decided by
        /// GetDomChildAt and GetDomNodeValue.
        /// </summary>
        internal bool HasnullFlavor()
        {
            return HasDomChild(NodeType.Attribute, "", "nullFlavor");
        }
        
        /// <summary>
        /// Returns an empty NullFlavor to fill in and pass to AddnullFlavor or InsertnullFlavorAt;
        /// by itself it does not touch the DOM.
        /// </summary>
        internal NullFlavor NewnullFlavor()
        {
            return new NullFlavor();
        }
        
        /// <summary>
        /// Finds the index-th nullFlavor attribute, reads its text through GetDomNodeValue and
        /// wraps that text in a new NullFlavor. With a single attribute present, index 0 is the
        /// only position that matches.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index)
        {
            return new NullFlavor(GetDomNodeValue(this.GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
        }
        
        /// <summary>
        /// Cursor access for callers who want raw XmlNode positions instead of indices: start here,
        /// move on with GetAdvancednullFlavorCursor, and stop when it returns null.
        /// </summary>
        internal System.Xml.XmlNode GetStartingnullFlavorCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
        }
        
        internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
        }
        
        /// <summary>
        /// A null cursor, which is what the walk returns after the last attribute, raises
        /// XmlException with the message Out of range instead of producing a value. Otherwise the
        /// node's Value string is wrapped directly, without going through GetDomNodeValue as the
        /// index path does.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
        {
            if ((curNode == null))
            {
                throw new XmlException("Out of range");
            }
            return new NullFlavor(curNode.Value);
        }
        
        /// <summary>
        /// A shortcut for index 0; it performs the same read as the nullFlavor property below.
        /// </summary>
        internal NullFlavor GetnullFlavor()
        {
            return GetnullFlavorAt(0);
        }
        
        internal NullFlavor nullFlavor
        {
            get
            {
                return GetnullFlavorAt(0);
            }
        }
        
        /// <summary>
        /// Removes the index-th nullFlavor attribute through RemoveDomChildAt. RemovenullFlavor
        /// calls this with index 0, so it drops only the first match.
        /// </summary>
        internal void RemovenullFlavorAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
        }
        
        internal void RemovenullFlavor()
        {
            RemovenullFlavorAt(0);
        }
        
        /// <summary>
        /// A value whose IsNull() is true is skipped silently: no attribute is written and the
        /// count does not change. Otherwise the value's ToString() text is appended as a nullFlavor
        /// attribute.
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue)
        {
            if ((newValue.IsNull() == false))
            {
                this.AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
            }
        }
        
        /// <summary>
        /// Applies the same IsNull test as AddnullFlavor, then places the text at the given index
        /// among the nullFlavor attributes.
        /// </summary>
        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
        {
            if ((newValue.IsNull() == false))
            {
                this.InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Writes newValue.ToString() over the index-th attribute. This path makes no IsNull test,
        /// unlike the Add and Insert methods above.
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {
            this.ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }
        
        /// <summary>
        /// code has the same bounds as nullFlavor (min 0, max 1) and the same DOM-backed pattern,
        /// but its values are wrapped as SchemaString.
        /// </summary>
        internal static int GetcodeMinCount()
        {
            return 0;
        }
        
        internal static int codeMinCount
        {
            get
            {
                return 0;
            }
        }
        
        internal static int GetcodeMaxCount()
        {
            return 1;
        }
        
        internal static int codeMaxCount
        {
            get
            {
                return 1;
            }
        }
        
        /// <summary>
        /// The live attribute count. codeEnumerator.MoveNext reads it through the codeCount
        /// property on every step.
        /// </summary>
        internal int GetcodeCount()
        {
            return DomChildCount(NodeType.Attribute, "", "code");
        }
        
        internal int codeCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "code");
            }
        }
        
        internal bool Hascode()
        {
            return HasDomChild(NodeType.Attribute, "", "code");
        }
        
        /// <summary>
        /// Returns an empty SchemaString for building a value. Nothing reaches the DOM until the
        /// value is passed to Addcode or InsertcodeAt.
        /// </summary>
        internal SchemaString Newcode()
        {
            return new SchemaString();
        }
        
        /// <summary>
        /// Reads the text of the index-th code attribute and wraps it in a SchemaString.
        /// codeEnumerator.Current calls this with its running index.
        /// </summary>
        internal SchemaString GetcodeAt(int index)
        {
            return new SchemaString(GetDomNodeValue(this.GetDomChildAt(NodeType.Attribute, "", "code", index)));
        }
        
        internal System.Xml.XmlNode GetStartingcodeCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "code");
        }
        
        internal System.Xml.XmlNode GetAdvancedcodeCursor(System.Xml.XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Attribute, "", "code", curNode);
        }
        
        /// <summary>
        /// Use this with a cursor from GetStartingcodeCursor or GetAdvancedcodeCursor. A null
        /// cursor means the walk is over and raises XmlException.
        /// </summary>
        internal SchemaString GetcodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if ((curNode == null))
            {
                throw new XmlException("Out of range");
            }
            return new SchemaString(curNode.Value);
        }
        
        internal SchemaString Getcode()
        {
            return GetcodeAt(0);
        }
        
        internal SchemaString code
        {
            get
            {
                return GetcodeAt(0);
            }
        }
        
        /// <summary>
        /// Removal by index. Removecode below always passes 0.
        /// </summary>
        internal void RemovecodeAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Attribute, "", "code", index);
        }
        
        internal void Removecode()
        {
            RemovecodeAt(0);
        }
        
        /// <summary>
        /// Appends a code attribute whose text is the value's ToString() result, but only when
        /// IsNull() is false. A null SchemaString leaves the element as it was.
        /// </summary>
        internal void Addcode(SchemaString newValue)
        {
            if ((newValue.IsNull() == false))
            {
                this.AppendDomChild(NodeType.Attribute, "", "code", newValue.ToString());
            }
        }
        
        internal void InsertcodeAt(SchemaString newValue, int index)
        {
            if ((newValue.IsNull() == false))
            {
                this.InsertDomChildAt(NodeType.Attribute, "", "code", index, newValue.ToString());
            }
        }
        
        internal void ReplacecodeAt(SchemaString newValue, int index)
        {
            this.ReplaceDomChildAt(NodeType.Attribute, "", "code", index, newValue.ToString());
        }
        
        /// <summary>
        /// codeSystem follows the code pattern exactly: SchemaString values, min 0 and max 1.
        /// </summary>
        internal static int GetcodeSystemMinCount()
        {
            return 0;
        }
        
        internal static int codeSystemMinCount
        {
            get
            {
                return 0;
            }
        }
        
        internal static int GetcodeSystemMaxCount()
        {
            return 1;
        }
        
        internal static int codeSystemMaxCount
        {
            get
            {
                return 1;
            }
        }
        
        /// <summary>
        /// Read fresh from the DOM on each call; codeSystemEnumerator uses the property form.
        /// </summary>
        internal int GetcodeSystemCount()
        {
            return DomChildCount(NodeType.Attribute, "", "codeSystem");
        }
        
        internal int codeSystemCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "codeSystem");
            }
        }
        
        internal bool HascodeSystem()
        {
            return HasDomChild(NodeType.Attribute, "", "codeSystem");
        }
        
        internal SchemaString NewcodeSystem()
        {
            return new SchemaString();
        }
        
        /// <summary>
        /// Wraps the value of the index-th codeSystem attribute in a SchemaString.
        /// </summary>
        internal SchemaString GetcodeSystemAt(int index)
        {
            return new SchemaString(GetDomNodeValue(this.GetDomChildAt(NodeType.Attribute, "", "codeSystem", index)));
        }
        
        internal System.Xml.XmlNode GetStartingcodeSystemCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "codeSystem");
        }
        
        internal System.Xml.XmlNode GetAdvancedcodeSystemCursor(System.Xml.XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Attribute, "", "codeSystem", curNode);
        }
        
        /// <summary>
        /// Throws XmlException for a null cursor. Any other node has its Value wrapped in a
        /// SchemaString.
        /// </summary>
        internal SchemaString GetcodeSystemValueAtCursor(System.Xml.XmlNode curNode)
        {
            if ((curNode == null))
            {
                throw new XmlException("Out of range");
            }
            return new SchemaString(curNode.Value);
        }
        
        internal SchemaString GetcodeSystem()
        {
            return GetcodeSystemAt(0);
        }
        
        internal SchemaString codeSystem
        {
            get
            {
                return GetcodeSystemAt(0);
            }
        }
        
        internal void RemovecodeSystemAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Attribute, "", "codeSystem", index);
        }
        
        internal void RemovecodeSystem()
        {
            RemovecodeSystemAt(0);
        }
        
        /// <summary>
        /// Because of the IsNull check, a codeSystem can only be cleared through RemovecodeSystem
        /// or RemovecodeSystemAt. Adding a null value does not remove an attribute that is already
        /// there.
        /// </summary>
        internal void AddcodeSystem(SchemaString newValue)
        {
            if ((newValue.IsNull() == false))
            {
                this.AppendDomChild(NodeType.Attribute, "", "codeSystem", newValue.ToString());
            }
        }
        
        internal void InsertcodeSystemAt(SchemaString newValue, int index)
        {
            if ((newValue.IsNull() == false))
            {
                this.InsertDomChildAt(NodeType.Attribute, "", "codeSystem", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Writes over the index-th codeSystem without the IsNull test that AddcodeSystem applies.
        /// </summary>
        internal void ReplacecodeSystemAt(SchemaString newValue, int index)
        {
            this.ReplaceDomChildAt(NodeType.Attribute, "", "codeSystem", index, newValue.ToString());
        }
        
        /// <summary>
        /// codeSystemName, codeSystemVersion and displayName use the st2 wrapper instead of
        /// SchemaString. Their bounds are again 0 and 1.
        /// </summary>
        internal static int GetcodeSystemNameMinCount()
        {
            return 0;
        }
        
        internal static int codeSystemNameMinCount
        {
            get
            {
                return 0;
            }
        }
        
        internal static int GetcodeSystemNameMaxCount()
        {
            return 1;
        }
        
        internal static int codeSystemNameMaxCount
        {
            get
            {
                return 1;
            }
        }
        
        /// <summary>
        /// A fresh DOM count on every call; codeSystemNameEnumerator stops as soon as its index
        /// reaches this value.
        /// </summary>
        internal int GetcodeSystemNameCount()
        {
            return DomChildCount(NodeType.Attribute, "", "codeSystemName");
        }
        
        internal int codeSystemNameCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "codeSystemName");
            }
        }
        
        internal bool HascodeSystemName()
        {
            return HasDomChild(NodeType.Attribute, "", "codeSystemName");
        }
        
        /// <summary>
        /// Returns a new st2 with no value, ready to fill in before AddcodeSystemName.
        /// </summary>
        internal st2 NewcodeSystemName()
        {
            return new st2();
        }
        
        /// <summary>
        /// Wraps the text of the index-th codeSystemName attribute in st2.
        /// </summary>
        internal st2 GetcodeSystemNameAt(int index)
        {
            return new st2(GetDomNodeValue(this.GetDomChildAt(NodeType.Attribute, "", "codeSystemName", index)));
        }
        
        internal System.Xml.XmlNode GetStartingcodeSystemNameCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "codeSystemName");
        }
        
        internal System.Xml.XmlNode GetAdvancedcodeSystemNameCursor(System.Xml.XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Attribute, "", "codeSystemName", curNode);
        }
        
        /// <summary>
        /// Throws XmlException for a null cursor; any other node's Value is wrapped in st2.
        /// </summary>
        internal st2 GetcodeSystemNameValueAtCursor(System.Xml.XmlNode curNode)
        {
            if ((curNode == null))
            {
                throw new XmlException("Out of range");
            }
            return new st2(curNode.Value);
        }
        
        internal st2 GetcodeSystemName()
        {
            return GetcodeSystemNameAt(0);
        }
        
        internal st2 codeSystemName
        {
            get
            {
                return GetcodeSystemNameAt(0);
            }
        }
        
        internal void RemovecodeSystemNameAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Attribute, "", "codeSystemName", index);
        }
        
        internal void RemovecodeSystemName()
        {
            RemovecodeSystemNameAt(0);
        }
        
        /// <summary>
        /// Appends only when IsNull() is false; the attribute text is the st2's ToString() result.
        /// </summary>
        internal void AddcodeSystemName(st2 newValue)
        {
            if ((newValue.IsNull() == false))
            {
                this.AppendDomChild(NodeType.Attribute, "", "codeSystemName", newValue.ToString());
            }
        }
        
        internal void InsertcodeSystemNameAt(st2 newValue, int index)
        {
            if ((newValue.IsNull() == false))
            {
                this.InsertDomChildAt(NodeType.Attribute, "", "codeSystemName", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Overwrites the index-th codeSystemName with the st2 text, with no null test.
        /// </summary>
        internal void ReplacecodeSystemNameAt(st2 newValue, int index)
        {
            this.ReplaceDomChildAt(NodeType.Attribute, "", "codeSystemName", index, newValue.ToString());
        }
        
        /// <summary>
        /// codeSystemVersion is also an optional single attribute held as st2.
        /// </summary>
        internal static int GetcodeSystemVersionMinCount()
        {
            return 0;
        }
        
        internal static int codeSystemVersionMinCount
        {
            get
            {
                return 0;
            }
        }
        
        internal static int GetcodeSystemVersionMaxCount()
        {
            return 1;
        }
        
        internal static int codeSystemVersionMaxCount
        {
            get
            {
                return 1;
            }
        }
        
        /// <summary>
        /// Read live from the DOM; codeSystemVersionEnumerator.MoveNext compares its index with
        /// this value.
        /// </summary>
        internal int GetcodeSystemVersionCount()
        {
            return DomChildCount(NodeType.Attribute, "", "codeSystemVersion");
        }
        
        internal int codeSystemVersionCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "codeSystemVersion");
            }
        }
        
        internal bool HascodeSystemVersion()
        {
            return HasDomChild(NodeType.Attribute, "", "codeSystemVersion");
        }
        
        internal st2 NewcodeSystemVersion()
        {
            return new st2();
        }
        
        /// <summary>
        /// Wraps the text of the index-th codeSystemVersion attribute in st2.
        /// </summary>
        internal st2 GetcodeSystemVersionAt(int index)
        {
            return new st2(GetDomNodeValue(this.GetDomChildAt(NodeType.Attribute, "", "codeSystemVersion", index)));
        }
        
        internal System.Xml.XmlNode GetStartingcodeSystemVersionCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "codeSystemVersion");
        }
        
        internal System.Xml.XmlNode GetAdvancedcodeSystemVersionCursor(System.Xml.XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Attribute, "", "codeSystemVersion", curNode);
        }
        
        /// <summary>
        /// The cursor version of GetcodeSystemVersionAt; it fails with XmlException once the cursor
        /// has run out.
        /// </summary>
        internal st2 GetcodeSystemVersionValueAtCursor(System.Xml.XmlNode curNode)
        {
            if ((curNode == null))
            {
                throw new XmlException("Out of range");
            }
            return new st2(curNode.Value);
        }
        
        internal st2 GetcodeSystemVersion()
        {
            return GetcodeSystemVersionAt(0);
        }
        
        internal st2 codeSystemVersion
        {
            get
            {
                return GetcodeSystemVersionAt(0);
            }
        }
        
        internal void RemovecodeSystemVersionAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Attribute, "", "codeSystemVersion", index);
        }
        
        internal void RemovecodeSystemVersion()
        {
            RemovecodeSystemVersionAt(0);
        }
        
        /// <summary>
        /// Writes nothing when the st2 reports IsNull(); to drop an existing version, use
        /// RemovecodeSystemVersion.
        /// </summary>
        internal void AddcodeSystemVersion(st2 newValue)
        {
            if ((newValue.IsNull() == false))
            {
                this.AppendDomChild(NodeType.Attribute, "", "codeSystemVersion", newValue.ToString());
            }
        }
        
        internal void InsertcodeSystemVersionAt(st2 newValue, int index)
        {
            if ((newValue.IsNull() == false))
            {
                this.InsertDomChildAt(NodeType.Attribute, "", "codeSystemVersion", index, newValue.ToString());
            }
        }
        
        internal void ReplacecodeSystemVersionAt(st2 newValue, int index)
        {
            this.ReplaceDomChildAt(NodeType.Attribute, "", "codeSystemVersion", index, newValue.ToString());
        }
        
        /// <summary>
        /// displayName is the last of the six attributes, with the same 0 and 1 bounds and st2
        /// values.
        /// </summary>
        internal static int GetdisplayNameMinCount()
        {
            return 0;
        }
        
        internal static int displayNameMinCount
        {
            get
            {
                return 0;
            }
        }
        
        internal static int GetdisplayNameMaxCount()
        {
            return 1;
        }
        
        internal static int displayNameMaxCount
        {
            get
            {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count; displayNameEnumerator reads it through the displayNameCount property.
        /// </summary>
        internal int GetdisplayNameCount()
        {
            return DomChildCount(NodeType.Attribute, "", "displayName");
        }
        
        internal int displayNameCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "displayName");
            }
        }
        
        internal bool HasdisplayName()
        {
            return HasDomChild(NodeType.Attribute, "", "displayName");
        }
        
        internal st2 NewdisplayName()
        {
            return new st2();
        }
        
        /// <summary>
        /// Wraps the text of the index-th displayName attribute in st2.
        /// </summary>
        internal st2 GetdisplayNameAt(int index)
        {
            return new st2(GetDomNodeValue(this.GetDomChildAt(NodeType.Attribute, "", "displayName", index)));
        }
        
        internal System.Xml.XmlNode GetStartingdisplayNameCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "displayName");
        }
        
        internal System.Xml.XmlNode GetAdvanceddisplayNameCursor(System.Xml.XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Attribute, "", "displayName", curNode);
        }
        
        /// <summary>
        /// A null cursor raises XmlException; otherwise the node's Value is wrapped in st2
        /// directly.
        /// </summary>
        internal st2 GetdisplayNameValueAtCursor(System.Xml.XmlNode curNode)
        {
            if ((curNode == null))
            {
                throw new XmlException("Out of range");
            }
            return new st2(curNode.Value);
        }
        
        internal st2 GetdisplayName()
        {
            return GetdisplayNameAt(0);
        }
        
        internal st2 displayName
        {
            get
            {
                return GetdisplayNameAt(0);
            }
        }
        
        internal void RemovedisplayNameAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Attribute, "", "displayName", index);
        }
        
        internal void RemovedisplayName()
        {
            RemovedisplayNameAt(0);
        }
        
        /// <summary>
        /// Same rule as the other attribute adders: a value whose IsNull() is true is dropped
        /// without any error.
        /// </summary>
        internal void AdddisplayName(st2 newValue)
        {
            if ((newValue.IsNull() == false))
            {
                this.AppendDomChild(NodeType.Attribute, "", "displayName", newValue.ToString());
            }
        }
        
        internal void InsertdisplayNameAt(st2 newValue, int index)
        {
            if ((newValue.IsNull() == false))
            {
                this.InsertDomChildAt(NodeType.Attribute, "", "displayName", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replaces the index-th displayName text and, like the other Replace methods, does not
        /// test IsNull.
        /// </summary>
        internal void ReplacedisplayNameAt(st2 newValue, int index)
        {
            this.ReplaceDomChildAt(NodeType.Attribute, "", "displayName", index, newValue.ToString());
        }
        
        /// <summary>
        /// originalText is a child element rather than an attribute, limited to 0..1. Its accessors
        /// return an ED that wraps the element node itself, not a value built from text.
        /// </summary>
        internal static int GetoriginalTextMinCount()
        {
            return 0;
        }
        
        internal static int originalTextMinCount
        {
            get
            {
                return 0;
            }
        }
        
        internal static int GetoriginalTextMaxCount()
        {
            return 1;
        }
        
        internal static int originalTextMaxCount
        {
            get
            {
                return 1;
            }
        }
        
        /// <summary>
        /// Counts only originalText elements in urn:hl7-org:v3; elements with the same local name
        /// in another namespace are not included.
        /// </summary>
        internal int GetoriginalTextCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "originalText");
        }
        
        internal int originalTextCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "originalText");
            }
        }
        
        internal bool HasoriginalText()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "originalText");
        }
        
        /// <summary>
        /// Creates a detached originalText element in the owner document with
        /// XmlDocument.CreateElement and wraps it in ED. It joins this CE only when passed to
        /// AddoriginalText, InsertoriginalTextAt or ReplaceoriginalTextAt.
        /// </summary>
        internal ED NeworiginalText()
        {
            return new ED(this.domNode.OwnerDocument.CreateElement("originalText", "urn:hl7-org:v3"));
        }
        
        /// <summary>
        /// Wraps the element found in the tree, so edits made through the returned ED act on that
        /// element.
        /// </summary>
        internal ED GetoriginalTextAt(int index)
        {
            return new ED(this.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "originalText", index));
        }
        
        internal System.Xml.XmlNode GetStartingoriginalTextCursor()
        {
            return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "originalText");
        }
        
        internal System.Xml.XmlNode GetAdvancedoriginalTextCursor(System.Xml.XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "originalText", curNode);
        }
        
        /// <summary>
        /// The cursor node itself is wrapped, so the ED reads and writes that element directly.
        /// </summary>
        internal ED GetoriginalTextValueAtCursor(System.Xml.XmlNode curNode)
        {
            if ((curNode == null))
            {
                throw new XmlException("Out of range");
            }
            return new ED(curNode);
        }
        
        internal ED GetoriginalText()
        {
            return GetoriginalTextAt(0);
        }
        
        internal ED originalText
        {
            get
            {
                return GetoriginalTextAt(0);
            }
        }
        
        /// <summary>
        /// Removes the index-th originalText element; RemoveoriginalText passes index 0.
        /// </summary>
        internal void RemoveoriginalTextAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "originalText", index);
        }
        
        internal void RemoveoriginalText()
        {
            RemoveoriginalTextAt(0);
        }
        
        /// <summary>
        /// Hands the ED to AppendDomElement along with the namespace and name. This path has no
        /// IsNull test, unlike the attribute adders.
        /// </summary>
        internal void AddoriginalText(ED newValue)
        {
            this.AppendDomElement("urn:hl7-org:v3", "originalText", newValue);
        }
        
        internal void InsertoriginalTextAt(ED newValue, int index)
        {
            this.InsertDomElementAt("urn:hl7-org:v3", "originalText", index, newValue);
        }
        
        /// <summary>
        /// Hands the ED and the index to ReplaceDomElementAt with the same namespace and name as
        /// the other originalText calls.
        /// </summary>
        internal void ReplaceoriginalTextAt(ED newValue, int index)
        {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "originalText", index, newValue);
        }
        
        /// <summary>
        /// translation is the one repeating member: min 0, max int.MaxValue.
        /// </summary>
        internal static int GettranslationMinCount()
        {
            return 0;
        }
        
        internal static int translationMinCount
        {
            get
            {
                return 0;
            }
        }
        
        /// <summary>
        /// int.MaxValue works as having no upper limit, so GettranslationCount can report any
        /// number of translation elements.
        /// </summary>
        internal static int GettranslationMaxCount()
        {
            return int.MaxValue;
        }
        
        internal static int translationMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }
        
        /// <summary>
        /// Counts translation elements in urn:hl7-org:v3. translationEnumerator relies on this
        /// count to know when to stop.
        /// </summary>
        internal int GettranslationCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "translation");
        }
        
        internal int translationCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "translation");
            }
        }
        
        internal bool Hastranslation()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "translation");
        }
        
        /// <summary>
        /// Creates a detached translation element wrapped in CD; add it with Addtranslation or put
        /// it in place with InserttranslationAt.
        /// </summary>
        internal CD Newtranslation()
        {
            return new CD(this.domNode.OwnerDocument.CreateElement("translation", "urn:hl7-org:v3"));
        }
        
        /// <summary>
        /// Wraps the index-th translation element in CD. translationEnumerator.Current calls this
        /// with 0, 1, 2 and so on.
        /// </summary>
        internal CD GettranslationAt(int index)
        {
            return new CD(this.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "translation", index));
        }
        
        internal System.Xml.XmlNode GetStartingtranslationCursor()
        {
            return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "translation");
        }
        
        internal System.Xml.XmlNode GetAdvancedtranslationCursor(System.Xml.XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "translation", curNode);
        }
        
        /// <summary>
        /// A null cursor raises XmlException; any other node is wrapped in CD as it is.
        /// </summary>
        internal CD GettranslationValueAtCursor(System.Xml.XmlNode curNode)
        {
            if ((curNode == null))
            {
                throw new XmlException("Out of range");
            }
            return new CD(curNode);
        }
        
        /// <summary>
        /// Returns only the first translation; use GettranslationAt, the cursor or the enumerator
        /// to reach the rest.
        /// </summary>
        internal CD Gettranslation()
        {
            return GettranslationAt(0);
        }
        
        internal CD translation
        {
            get
            {
                return GettranslationAt(0);
            }
        }
        
        internal void RemovetranslationAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "translation", index);
        }
        
        /// <summary>
        /// Unlike the other single Remove methods, which drop only index 0, this one clears every
        /// translation. With three present, the loop removes index 0 three times, each time taking
        /// whatever is now first, until Hastranslation returns false.
        /// </summary>
        internal void Removetranslation()
        {
            while (Hastranslation())
            {
                RemovetranslationAt(0);
            }
        }
        
        /// <summary>
        /// Appends through AppendDomElement; repeated calls add further translations, since the max
        /// is int.MaxValue.
        /// </summary>
        internal void Addtranslation(CD newValue)
        {
            this.AppendDomElement("urn:hl7-org:v3", "translation", newValue);
        }
        
        /// <summary>
        /// Places the CD's element at the given index among the translation elements.
        /// </summary>
        internal void InserttranslationAt(CD newValue, int index)
        {
            this.InsertDomElementAt("urn:hl7-org:v3", "translation", index, newValue);
        }
        
        internal void ReplacetranslationAt(CD newValue, int index)
        {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "translation", index, newValue);
        }
        
        /// <summary>
        /// Gives each of the eight collection fields a reference to this CE. All four constructors
        /// call it, because the enumerators read counts and items through that reference.
        /// </summary>
        private void SetCollectionParents()
        {
            this.MynullFlavors.Parent = this;
            this.Mycodes.Parent = this;
            this.MycodeSystems.Parent = this;
            this.MycodeSystemNames.Parent = this;
            this.MycodeSystemVersions.Parent = this;
            this.MydisplayNames.Parent = this;
            this.MyoriginalTexts.Parent = this;
            this.Mytranslations.Parent = this;
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class nullFlavorCollection : IEnumerable
        {
            
            /// <summary>
            /// Set only through the Parent setter, which SetCollectionParents calls; the collection
            /// has no getter for it and keeps no items, only this link.
            /// </summary>
            private CE parent;
            
            internal CE Parent
            {
                set
                {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Creates a new enumerator on each call, so separate walks over the same collection
            /// keep separate positions.
            /// </summary>
            internal nullFlavorEnumerator GetEnumerator()
            {
                return new nullFlavorEnumerator(this.parent);
            }
            
            /// <summary>
            /// The entry point for code that holds the collection as IEnumerable; it forwards to
            /// the typed method above.
            /// </summary>
            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class nullFlavorEnumerator : IEnumerator
        {
            
            /// <summary>
            /// The position among the parent's nullFlavor attributes; -1 means before the first
            /// item.
            /// </summary>
            private int nIndex;
            
            private CE parent;
            
            internal nullFlavorEnumerator(CE par)
            {
                this.parent = par;
                // Starting at -1 lets the first MoveNext move to index 0 before anything is read.
                nIndex = -1;
            }
            
            public void Reset()
            {
                // Returns to the position before the first item, so the next MoveNext starts again
                // at index 0.
                nIndex = -1;
            }
            
            /// <summary>
            /// Moves forward first, then compares the new index with the live count. Example: with
            /// one nullFlavor present, the first call sets 0 and returns true (0 &lt; 1), and the
            /// second sets 1 and returns false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex = (nIndex + 1);
                return (nIndex < parent.nullFlavorCount);
            }
            
            /// <summary>
            /// Asks the parent for the item at the current index on every read, so it queries the
            /// DOM again each time instead of returning a stored value.
            /// </summary>
            internal NullFlavor Current
            {
                get
                {
                    return parent.GetnullFlavorAt(nIndex);
                }
            }
            
            /// <summary>
            /// The object-typed form that IEnumerator requires; it forwards to the typed Current.
            /// </summary>
            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class codeCollection : IEnumerable
        {
            
            /// <summary>
            /// The link to the CE that owns this collection, filled in by SetCollectionParents.
            /// </summary>
            private CE parent;
            
            internal CE Parent
            {
                set
                {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Each call creates a fresh codeEnumerator bound to the same parent.
            /// </summary>
            internal codeEnumerator GetEnumerator()
            {
                return new codeEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class codeEnumerator : IEnumerator
        {
            
            /// <summary>
            /// Index into the parent's code attributes, starting from -1.
            /// </summary>
            private int nIndex;
            
            private CE parent;
            
            internal codeEnumerator(CE par)
            {
                this.parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            /// <summary>
            /// Example: with no code attribute, the first call sets 0 and returns false, because 0
            /// &lt; 0 does not hold, so the loop body never runs.
            /// </summary>
            public bool MoveNext()
            {
                nIndex = (nIndex + 1);
                return (nIndex < parent.codeCount);
            }
            
            /// <summary>
            /// Reads the code at the current index from the parent, through GetcodeAt.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return parent.GetcodeAt(nIndex);
                }
            }
            
            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class codeSystemCollection : IEnumerable
        {
            
            /// <summary>
            /// The owning CE; the enumerator created below uses it for both the count and the
            /// items.
            /// </summary>
            private CE parent;
            
            internal CE Parent
            {
                set
                {
                    this.parent = value;
                }
            }
            
            internal codeSystemEnumerator GetEnumerator()
            {
                return new codeSystemEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class codeSystemEnumerator : IEnumerator
        {
            
            /// <summary>
            /// Running index over codeSystem attributes; the constructor and Reset put it back to
            /// -1.
            /// </summary>
            private int nIndex;
            
            private CE parent;
            
            internal codeSystemEnumerator(CE par)
            {
                this.parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            /// <summary>
            /// Advances and then tests against codeSystemCount, which is read from the DOM again on
            /// each step.
            /// </summary>
            public bool MoveNext()
            {
                nIndex = (nIndex + 1);
                return (nIndex < parent.codeSystemCount);
            }
            
            /// <summary>
            /// Reads the codeSystem value at the current index from the parent.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return parent.GetcodeSystemAt(nIndex);
                }
            }
            
            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class codeSystemNameCollection : IEnumerable
        {
            
            /// <summary>
            /// The owning CE, set once by SetCollectionParents.
            /// </summary>
            private CE parent;
            
            internal CE Parent
            {
                set
                {
                    this.parent = value;
                }
            }
            
            internal codeSystemNameEnumerator GetEnumerator()
            {
                return new codeSystemNameEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class codeSystemNameEnumerator : IEnumerator
        {
            
            /// <summary>
            /// Index over codeSystemName attributes; -1 is the position before the first one.
            /// </summary>
            private int nIndex;
            
            private CE parent;
            
            internal codeSystemNameEnumerator(CE par)
            {
                this.parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            /// <summary>
            /// Moves forward, then compares with the parent's codeSystemNameCount; once the index
            /// reaches the count, the walk is over.
            /// </summary>
            public bool MoveNext()
            {
                nIndex = (nIndex + 1);
                return (nIndex < parent.codeSystemNameCount);
            }
            
            /// <summary>
            /// Fetches the st2 at the current index from the parent.
            /// </summary>
            internal st2 Current
            {
                get
                {
                    return parent.GetcodeSystemNameAt(nIndex);
                }
            }
            
            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class codeSystemVersionCollection : IEnumerable
        {
            
            /// <summary>
            /// The owning CE for the codeSystemVersion walk.
            /// </summary>
            private CE parent;
            
            internal CE Parent
            {
                set
                {
                    this.parent = value;
                }
            }
            
            internal codeSystemVersionEnumerator GetEnumerator()
            {
                return new codeSystemVersionEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class codeSystemVersionEnumerator : IEnumerator
        {
            
            /// <summary>
            /// Index over codeSystemVersion attributes, reset to -1 by Reset.
            /// </summary>
            private int nIndex;
            
            private CE parent;
            
            internal codeSystemVersionEnumerator(CE par)
            {
                this.parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            /// <summary>
            /// True while the advanced index stays below codeSystemVersionCount, re-read on every
            /// call.
            /// </summary>
            public bool MoveNext()
            {
                nIndex = (nIndex + 1);
                return (nIndex < parent.codeSystemVersionCount);
            }
            
            /// <summary>
            /// Reads the version at the current index from the parent as st2.
            /// </summary>
            internal st2 Current
            {
                get
                {
                    return parent.GetcodeSystemVersionAt(nIndex);
                }
            }
            
            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class displayNameCollection : IEnumerable
        {
            
            /// <summary>
            /// The owning CE for the displayName walk.
            /// </summary>
            private CE parent;
            
            internal CE Parent
            {
                set
                {
                    this.parent = value;
                }
            }
            
            internal displayNameEnumerator GetEnumerator()
            {
                return new displayNameEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class displayNameEnumerator : IEnumerator
        {
            
            /// <summary>
            /// Index over displayName attributes, starting at -1.
            /// </summary>
            private int nIndex;
            
            private CE parent;
            
            internal displayNameEnumerator(CE par)
            {
                this.parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            /// <summary>
            /// Same advance-then-compare rule as the other enumerators, here against
            /// displayNameCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex = (nIndex + 1);
                return (nIndex < parent.displayNameCount);
            }
            
            /// <summary>
            /// Reads the displayName at the current index as st2.
            /// </summary>
            internal st2 Current
            {
                get
                {
                    return parent.GetdisplayNameAt(nIndex);
                }
            }
            
            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class originalTextCollection : IEnumerable
        {
            
            /// <summary>
            /// The owning CE for the originalText walk.
            /// </summary>
            private CE parent;
            
            internal CE Parent
            {
                set
                {
                    this.parent = value;
                }
            }
            
            internal originalTextEnumerator GetEnumerator()
            {
                return new originalTextEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class originalTextEnumerator : IEnumerator
        {
            
            /// <summary>
            /// Index over originalText child elements, starting at -1.
            /// </summary>
            private int nIndex;
            
            private CE parent;
            
            internal originalTextEnumerator(CE par)
            {
                this.parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            /// <summary>
            /// Compares the advanced index with originalTextCount, which counts urn:hl7-org:v3
            /// elements only.
            /// </summary>
            public bool MoveNext()
            {
                nIndex = (nIndex + 1);
                return (nIndex < parent.originalTextCount);
            }
            
            /// <summary>
            /// Returns an ED over the element at the current index, so changes made through it
            /// reach the tree.
            /// </summary>
            internal ED Current
            {
                get
                {
                    return parent.GetoriginalTextAt(nIndex);
                }
            }
            
            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class translationCollection : IEnumerable
        {
            
            /// <summary>
            /// The owning CE for the translation walk, the one collection here that can yield many
            /// items.
            /// </summary>
            private CE parent;
            
            internal CE Parent
            {
                set
                {
                    this.parent = value;
                }
            }
            
            internal translationEnumerator GetEnumerator()
            {
                return new translationEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        
        /// <summary>
        /// Enumerator over elements specified as restrictions on other (or same) types.
        /// </summary>
        internal class translationEnumerator : IEnumerator
        {
            
            /// <summary>
            /// Index over translation child elements, starting at -1.
            /// </summary>
            private int nIndex;
            
            private CE parent;
            
            internal translationEnumerator(CE par)
            {
                this.parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            /// <summary>
            /// Example: with three translations, MoveNext returns true at indices 0, 1 and 2 and
            /// false at 3, because the count is read again on every call.
            /// </summary>
            public bool MoveNext()
            {
                nIndex = (nIndex + 1);
                return (nIndex < parent.translationCount);
            }
            
            /// <summary>
            /// Returns a CD over the translation at the current index, built through
            /// GettranslationAt.
            /// </summary>
            internal CD Current
            {
                get
                {
                    return parent.GettranslationAt(nIndex);
                }
            }
            
            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
    }
}

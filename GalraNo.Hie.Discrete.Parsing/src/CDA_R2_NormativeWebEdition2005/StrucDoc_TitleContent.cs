/*
 * Wraps one XML element in the urn:hl7-org:v3 namespace and gives typed access to its ID, language
 * and styleCode attributes, its content, sub, sup, br, footnote and footnoteRef child elements,
 * and its free text. No child data is cached: each accessor queries the wrapped DOM node through
 * helpers inherited from Node at the moment it is called, and getters return a fresh SchemaString
 * or wrapper each time. Every child name has the same set of accessors: static schema bounds, live
 * count, presence test, indexed get, cursor walk, remove, add, insert and replace. Nine nested
 * collection and enumerator pairs let callers foreach over each name by index. AdjustPrefix walks
 * the whole subtree, recursing through the wrapper types of the child elements.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    using System;
    using System.Collections;
    using System.Xml;
    
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    
    
    /// <summary>
    /// Child elements named content are wrapped as this same class, which is what allows content to
    /// nest inside content and lets AdjustPrefix and the content accessors descend to any depth.
    /// </summary>
    internal class StrucDoc_TitleContent : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {
        /// <summary>
        /// Like the other eight My collections below, this holds no items of its own; it only
        /// forwards to this instance, so it cannot enumerate anything until SetCollectionParents
        /// has set its parent.
        /// </summary>
        internal StrucDoc_TitleContent.IDCollection MyIDs = new StrucDoc_TitleContent.IDCollection();
        
        /// <summary>
        /// Enumerates the language attribute values as SchemaString objects read from the DOM on
        /// demand.
        /// </summary>
        internal StrucDoc_TitleContent.languageCollection Mylanguages = new StrucDoc_TitleContent.languageCollection();
        
        /// <summary>
        /// Enumerates the styleCode attribute values in the same on-demand way.
        /// </summary>
        internal StrucDoc_TitleContent.styleCodeCollection MystyleCodes = new StrucDoc_TitleContent.styleCodeCollection();
        
        /// <summary>
        /// Yields nested content elements as StrucDoc_TitleContent wrappers, so a foreach over it
        /// reaches the same accessors one level down.
        /// </summary>
        internal StrucDoc_TitleContent.contentCollection Mycontents = new StrucDoc_TitleContent.contentCollection();
        
        /// <summary>
        /// Yields sub child elements as StrucDoc_Sub wrappers.
        /// </summary>
        internal StrucDoc_TitleContent.subCollection Mysubs = new StrucDoc_TitleContent.subCollection();
        
        /// <summary>
        /// Yields sup child elements as StrucDoc_Sup wrappers.
        /// </summary>
        internal StrucDoc_TitleContent.supCollection Mysups = new StrucDoc_TitleContent.supCollection();
        
        /// <summary>
        /// Yields br child elements as StrucDoc_Br wrappers.
        /// </summary>
        internal StrucDoc_TitleContent.brCollection Mybrs = new StrucDoc_TitleContent.brCollection();
        
        /// <summary>
        /// Yields footnote child elements as StrucDoc_TitleFootnote wrappers, not as a general
        /// footnote type.
        /// </summary>
        internal StrucDoc_TitleContent.footnoteCollection Myfootnotes = new StrucDoc_TitleContent.footnoteCollection();
        
        /// <summary>
        /// Yields footnoteRef child elements as StrucDoc_FootnoteRef wrappers.
        /// </summary>
        internal StrucDoc_TitleContent.footnoteRefCollection MyfootnoteRefs = new StrucDoc_TitleContent.footnoteRefCollection();
        
        // class constructor functions
        internal StrucDoc_TitleContent(System.Xml.XmlDocument doc) : 
                base(doc)
        {
            // C# runs field initializers before the base constructor, so the nine collections
            // already exist here and only need their parent. Each constructor ends with this call,
            // so enumeration works whichever constructor built the wrapper.
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// This is the form used inside this class to wrap a node already found in the tree, as in
        /// GetcontentAt, GetcontentValueAtCursor and the content loop of AdjustPrefix.
        /// </summary>
        internal StrucDoc_TitleContent(System.Xml.XmlNode node) : 
                base(node)
        {
            // Without this call, a wrapper made from an existing node would have collections whose
            // enumerators have no parent to query.
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Builds this wrapper from another Node wrapper, handing it to the base constructor before
        /// the collections are linked.
        /// </summary>
        internal StrucDoc_TitleContent(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : 
                base(node)
        {
            // Gives the collections their parent for this constructor too.
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// The base constructor receives the namespace URI, prefix and local name along with the
        /// owning Document.
        /// </summary>
        internal StrucDoc_TitleContent(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : 
                base(doc, namespaceURI, prefix, name)
        {
            // Every constructor links the collections the same way.
            this.SetCollectionParents();
        }
        
        /* Returns node value of type SchemaString */
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetValue()
        {
            // Reads the text of domNode through the shared static helper and wraps it in a new
            // SchemaString. The SchemaString is built from a string, so editing it later does not
            // change the DOM; use SetValue or the Value setter to write back.
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.domNode));
        }
        
        /* Sets node value given a parameter of type ISchemaType */
        internal void SetValue(GalraNo.Hie.Discrete.Parsing.Utils.ISchemaType newValue)
        {
            // Any ISchemaType is accepted and written as its ToString text. A null argument throws
            // NullReferenceException at the ToString call, before the DOM helper runs.
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.SetDomNodeValue(this.domNode, newValue.ToString());
        }
        
        /* Assigns value from a given type ISchemaType parameter */
        internal void Assign(GalraNo.Hie.Discrete.Parsing.Utils.ISchemaType newValue)
        {
            // Only forwards to SetValue, so it writes the same text and behaves the same on null.
            this.SetValue(newValue);
        }
        
        /// <summary>
        /// Property form of GetValue and SetValue. Each get builds a new SchemaString, so two reads
        /// give two separate objects holding the same text.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Value
        {
            get
            {
                // Same read path as GetValue: the DOM text goes through GetDomNodeValue and into a
                // fresh SchemaString.
                return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.domNode));
            }
            set
            {
                // The setter also stores value.ToString(), so whatever text form the SchemaString
                // produces is what lands in the DOM.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.SetDomNodeValue(this.domNode, value.ToString());
            }
        }
        
        // method for adjusting prefix of all inclusive domChildren
        internal override void AdjustPrefix()
        {
            // Attributes are handled first. Each ID attribute found by the first/next walk goes to
            // InternalAdjustPrefix with false, the flag this method passes for every attribute.
            // The loop ends when GetDomNextChild returns null, so a missing attribute leaves the
            // body unrun.
            System.Xml.XmlNode _IDNode;
            for (_IDNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID"); (_IDNode != null); _IDNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", _IDNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(_IDNode, false);
            }
            
            System.Xml.XmlNode _languageNode;
            // Same walk for language, matched by local name with an empty namespace.
            for (_languageNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language"); (_languageNode != null); _languageNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", _languageNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(_languageNode, false);
            }
            
            System.Xml.XmlNode _styleCodeNode;
            // Same walk for styleCode, the last attribute group before the element groups.
            for (_styleCodeNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode"); (_styleCodeNode != null); _styleCodeNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", _styleCodeNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(_styleCodeNode, false);
            }
            
            System.Xml.XmlNode _contentNode;
            // Element groups follow, each processed in full before the next, so the work runs
            // grouped by name in this fixed order rather than in document order. Elements are
            // matched in the urn:hl7-org:v3 namespace; children in any other namespace are
            // skipped.
            for (_contentNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content"); (_contentNode != null); _contentNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content", _contentNode))
            {
                // Elements pass true, where all three attribute groups above pass false.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(_contentNode, true);
                // The child is wrapped as this same class and its own AdjustPrefix is called, so
                // nested content is handled depth first to any depth. At each level the attributes
                // come before the elements.
                StrucDoc_TitleContent _content = new StrucDoc_TitleContent(_contentNode);
                _content.AdjustPrefix();
            }
            
            System.Xml.XmlNode _subNode;
            // Same pattern for sub; the children of each sub are left to
            // StrucDoc_Sub.AdjustPrefix.
            for (_subNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub"); (_subNode != null); _subNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub", _subNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(_subNode, true);
                StrucDoc_Sub _sub = new StrucDoc_Sub(_subNode);
                _sub.AdjustPrefix();
            }
            
            System.Xml.XmlNode _supNode;
            // Same pattern for sup, handing each node on to StrucDoc_Sup.AdjustPrefix.
            for (_supNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup"); (_supNode != null); _supNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup", _supNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(_supNode, true);
                StrucDoc_Sup _sup = new StrucDoc_Sup(_supNode);
                _sup.AdjustPrefix();
            }
            
            System.Xml.XmlNode _brNode;
            // br children also go through the recursive call on their own wrapper, StrucDoc_Br.
            for (_brNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br"); (_brNode != null); _brNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br", _brNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(_brNode, true);
                StrucDoc_Br _br = new StrucDoc_Br(_brNode);
                _br.AdjustPrefix();
            }
            
            System.Xml.XmlNode _footnoteNode;
            // footnote children are wrapped as StrucDoc_TitleFootnote before the recursive call.
            for (_footnoteNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote"); (_footnoteNode != null); _footnoteNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote", _footnoteNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(_footnoteNode, true);
                StrucDoc_TitleFootnote _footnote = new StrucDoc_TitleFootnote(_footnoteNode);
                _footnote.AdjustPrefix();
            }
            
            System.Xml.XmlNode _footnoteRefNode;
            // footnoteRef is the last group, so its nodes are adjusted after every other child of
            // this element.
            for (_footnoteRefNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); (_footnoteRefNode != null); _footnoteRefNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef", _footnoteRefNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(_footnoteRefNode, true);
                StrucDoc_FootnoteRef _footnoteRef = new StrucDoc_FootnoteRef(_footnoteRefNode);
                _footnoteRef.AdjustPrefix();
            }
        }

        
        /* ID accessor methods */ 
		
        internal static int GetIDMinCount() { return 0;}
        
        /// <summary>
        /// Static, so schema bounds can be read without an instance. For ID the range is 0 to 1,
        /// making the attribute optional and single.
        /// </summary>
        internal static int IDMinCount
        {
            get
            {
                   return GetIDMinCount();
            }
        }
		
        /// <summary>
        /// The upper bound of 1 agrees with XML itself, which allows at most one attribute of a
        /// given name on one element.
        /// </summary>
        internal static int GetIDMaxCount() { return 1;}
        
        internal static int IDMaxCount
        {
            get
            {
                   return GetIDMaxCount();
            }
        }
        
        /// <summary>
        /// Counts live ID attributes with no namespace at call time, so the result follows every
        /// add and remove. Because attribute names are unique per element, the count here is 0 or
        /// 1.
        /// </summary>
        internal int GetIDCount() 
        {
              return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","ID");
        }
        
        internal int IDCount
        {
            get
            {
                return GetIDCount();
            }           
        }
        
        /// <summary>
        /// Presence test with the same namespace and name as GetIDCount.
        /// </summary>
        internal bool HasID() 
        {
              return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","ID");
        }
        
        /// <summary>
        /// Returns a SchemaString from its parameterless constructor. Nothing reaches the DOM until
        /// it is passed to AddID, InsertIDAt or ReplaceIDAt.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewID() 
        {
              return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetIDAt(int index)
        {
            // The index is zero-based; GetID and the ID property read index 0 as the first
            // attribute. The text goes through GetDomNodeValue and is wrapped in a new
            // SchemaString.
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","ID",index)));
        }
        
        internal System.Xml.XmlNode GetStartingIDCursor()
        {
            // Cursor walk: start here, read each position with GetIDValueAtCursor, and advance
            // with GetAdvancedIDCursor until it returns null.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","ID");
        }
        
        internal System.Xml.XmlNode GetAdvancedIDCursor(System.Xml.XmlNode curNode)
        {
            // Continues the search after curNode for the next attribute of the same name, so the
            // cursor passed in must come from this element's walk.
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","ID",curNode);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetIDValueAtCursor(System.Xml.XmlNode curNode)
        {
            // An exhausted cursor (null) becomes an XmlException with the message Out of range
            // instead of a NullReferenceException.
            if( curNode == null) throw (new System.Xml.XmlException("Out of range"));
            // Reads XmlNode.Value directly, not GetDomNodeValue as the indexed path does.
            return  new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString( curNode.Value);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetID() 
        {
              // Single-value shortcut over index 0, matching the maximum count of 1.
              return this.GetIDAt(0);
        }
        
        /// <summary>
        /// Read-only; there is no setter. To change the value, call ReplaceIDAt(value, 0), or AddID
        /// when HasID is false.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ID
        {
            get
            {
                return GetIDAt(0);
            }
        }
        
        internal void RemoveIDAt(int index) 
        {
              // Removes the index-th ID attribute through the shared Node helper; the index counts
              // only attributes named ID.
              this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","ID",index);
        }
        
        internal void RemoveID() 
        {
              // Removes the first, and by the 0-to-1 bound the only, ID attribute.
              this.RemoveIDAt(0);
        }
        
        internal void AddID(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) 
        {
            // A value whose IsNull is true is skipped without error, so the attribute count does
            // not change.
            if (!(newValue.IsNull()))
            {
                   // Create and append the new node
                   AppendDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","ID",newValue.ToString());      
            }
        }
        
        internal void InsertIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            if (!(newValue.IsNull()))
            {
                   // Insert uses the same IsNull filter as AddID and passes both index and text to
                   // InsertDomChildAt.
                   InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","ID",index,newValue.ToString());
            }
        }
        
        internal void ReplaceIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue , int index)
        {
              // There is no IsNull test here, unlike AddID and InsertIDAt; the value's ToString
              // text is written at the given index.
              ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","ID",index,newValue.ToString());
        }

        
        /* language accessor methods */ 
		
        internal static int GetlanguageMinCount() { return 0;}
        
        /// <summary>
        /// language has the same optional 0-to-1 bound as ID.
        /// </summary>
        internal static int languageMinCount
        {
            get
            {
                   return GetlanguageMinCount();
            }
        }
		
        internal static int GetlanguageMaxCount() { return 1;}
        
        internal static int languageMaxCount
        {
            get
            {
                   return GetlanguageMaxCount();
            }
        }
        
        internal int GetlanguageCount() 
        {
              // Live count of language attributes with no namespace, again 0 or 1 since attribute
              // names are unique per element.
              return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","language");
        }
        
        internal int languageCount
        {
            get
            {
                return GetlanguageCount();
            }           
        }
        
        internal bool Haslanguage() 
        {
              return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","language");
        }
        
        /// <summary>
        /// A new unattached SchemaString; it reaches the DOM only through Addlanguage,
        /// InsertlanguageAt or ReplacelanguageAt.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newlanguage() 
        {
              return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetlanguageAt(int index)
        {
            // Zero-based lookup of the language attribute, read through GetDomNodeValue into a new
            // SchemaString on each call.
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","language",index)));
        }
        
        internal System.Xml.XmlNode GetStartinglanguageCursor()
        {
            // Start of the cursor walk over language attributes; the result is null when none
            // exists.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","language");
        }
        
        internal System.Xml.XmlNode GetAdvancedlanguageCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","language",curNode);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetlanguageValueAtCursor(System.Xml.XmlNode curNode)
        {
            // An exhausted cursor fails the same way as in the ID walk, with XmlException Out of
            // range.
            if( curNode == null) throw (new System.Xml.XmlException("Out of range"));
            return  new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString( curNode.Value);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getlanguage() 
        {
              return this.GetlanguageAt(0);
        }
        
        /// <summary>
        /// Read-only view of index 0; write through ReplacelanguageAt or Addlanguage.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString language
        {
            get
            {
                return GetlanguageAt(0);
            }
        }
        
        internal void RemovelanguageAt(int index) 
        {
              // The index counts only language attributes, not the element's other attributes.
              this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","language",index);
        }
        
        internal void Removelanguage() 
        {
              this.RemovelanguageAt(0);
        }
        
        internal void Addlanguage(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) 
        {
            // Values reporting IsNull are dropped before AppendDomChild is reached.
            if (!(newValue.IsNull()))
            {
                   // Create and append the new node
                   AppendDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","language",newValue.ToString());      
            }
        }
        
        internal void InsertlanguageAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            // Same IsNull filter before InsertDomChildAt.
            if (!(newValue.IsNull()))
            {
                   InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","language",index,newValue.ToString());
            }
        }
        
        internal void ReplacelanguageAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue , int index)
        {
              // Writes without the IsNull test used by Addlanguage.
              ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","language",index,newValue.ToString());
        }

        
        /* styleCode accessor methods */ 
		
        internal static int GetstyleCodeMinCount() { return 0;}
        
        /// <summary>
        /// styleCode is also optional and single, bounded 0 to 1.
        /// </summary>
        internal static int styleCodeMinCount
        {
            get
            {
                   return GetstyleCodeMinCount();
            }
        }
		
        internal static int GetstyleCodeMaxCount() { return 1;}
        
        internal static int styleCodeMaxCount
        {
            get
            {
                   return GetstyleCodeMaxCount();
            }
        }
        
        internal int GetstyleCodeCount() 
        {
              // Counts styleCode attributes with no namespace.
              return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","styleCode");
        }
        
        internal int styleCodeCount
        {
            get
            {
                return GetstyleCodeCount();
            }           
        }
        
        internal bool HasstyleCode() 
        {
              return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","styleCode");
        }
        
        /// <summary>
        /// Unattached until it is given to AddstyleCode, InsertstyleCodeAt or ReplacestyleCodeAt.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewstyleCode() 
        {
              return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetstyleCodeAt(int index)
        {
            // Zero-based read of styleCode, wrapped fresh on each call.
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","styleCode",index)));
        }
        
        internal System.Xml.XmlNode GetStartingstyleCodeCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","styleCode");
        }
        
        internal System.Xml.XmlNode GetAdvancedstyleCodeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","styleCode",curNode);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetstyleCodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor throws XmlException Out of range here as well.
            if( curNode == null) throw (new System.Xml.XmlException("Out of range"));
            return  new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString( curNode.Value);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetstyleCode() 
        {
              return this.GetstyleCodeAt(0);
        }
        
        /// <summary>
        /// Read-only shortcut for index 0.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString styleCode
        {
            get
            {
                return GetstyleCodeAt(0);
            }
        }
        
        internal void RemovestyleCodeAt(int index) 
        {
              // Removes by position among styleCode attributes only.
              this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","styleCode",index);
        }
        
        internal void RemovestyleCode() 
        {
              this.RemovestyleCodeAt(0);
        }
        
        internal void AddstyleCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) 
        {
            // Silently ignores a value whose IsNull is true.
            if (!(newValue.IsNull()))
            {
                   // Create and append the new node
                   AppendDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","styleCode",newValue.ToString());      
            }
        }
        
        internal void InsertstyleCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            if (!(newValue.IsNull()))
            {
                   // Inserts only when the value does not report IsNull.
                   InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","styleCode",index,newValue.ToString());
            }
        }
        
        internal void ReplacestyleCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue , int index)
        {
              // Replace writes the ToString text without an IsNull check.
              ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "","styleCode",index,newValue.ToString());
        }

        
        /* content accessor methods */ 
		
        internal static int GetcontentMinCount() { return 1;}
        
        /// <summary>
        /// From content onward the element groups report a minimum of 1 and a maximum of 1, while
        /// the three attributes report 0 to 1. The Add, Insert and Remove methods below do not
        /// consult these static values.
        /// </summary>
        internal static int contentMinCount
        {
            get
            {
                   return GetcontentMinCount();
            }
        }
		
        internal static int GetcontentMaxCount() { return 1;}
        
        internal static int contentMaxCount
        {
            get
            {
                   return GetcontentMaxCount();
            }
        }
        
        internal int GetcontentCount() 
        {
              // Counts element children named content in the urn:hl7-org:v3 namespace only; a
              // content element in another namespace or in none is not counted.
              return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","content");
        }
        
        internal int contentCount
        {
            get
            {
                return GetcontentCount();
            }           
        }
        
        internal bool Hascontent() 
        {
              return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","content");
        }
        
        internal StrucDoc_TitleContent Newcontent() 
        {
              // XmlDocument.CreateElement with a plain name gives a detached element with no
              // prefix in the urn:hl7-org:v3 namespace. It belongs to the owning document, so it
              // can be attached to this tree, which happens only when it is passed to Addcontent,
              // InsertcontentAt or ReplacecontentAt.
              return new StrucDoc_TitleContent(domNode.OwnerDocument.CreateElement( "content", "urn:hl7-org:v3"));
        }
        
       /// <summary>
       ///CDA-R2 class/datatype wrapper function - Returns the Child Class StrucDoc_TitleContent selected by the index
       ///</summary>
       ///<param name="index">Index of the <c>StrucDoc_TitleContent</c> Child Class selected by the index parameter (type int) </param>
       ///<returns> the <c>StrucDoc_TitleContent</c> element </returns>      
        internal StrucDoc_TitleContent GetcontentAt(int index)
        {
            // Each call builds a new wrapper whose own nine collections are linked to it by its
            // constructor, so the result can be enumerated at once.
            return new StrucDoc_TitleContent(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","content",index));
        }
        
        internal System.Xml.XmlNode GetStartingcontentCursor()
        {
            // Cursor over content elements; pair it with GetcontentValueAtCursor and
            // GetAdvancedcontentCursor.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","content");
        }
        
        internal System.Xml.XmlNode GetAdvancedcontentCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","content",curNode);
        }
        
        internal StrucDoc_TitleContent GetcontentValueAtCursor(System.Xml.XmlNode curNode)
        {
            if( curNode == null) throw (new System.Xml.XmlException("Out of range"));
            // Wraps the cursor node as StrucDoc_TitleContent, so edits through the result change
            // that node in place.
            return  new StrucDoc_TitleContent(curNode);
        }
        
        internal StrucDoc_TitleContent Getcontent() 
        {
              // Returns the first content child, matching the single-element bounds reported
              // above.
              return this.GetcontentAt(0);
        }
        
        /// <summary>
        /// Read-only; replace the child through ReplacecontentAt or RemovecontentAt followed by
        /// Addcontent.
        /// </summary>
        internal StrucDoc_TitleContent content
        {
            get
            {
                return GetcontentAt(0);
            }
        }
        
        internal void RemovecontentAt(int index) 
        {
              // The index counts only content elements in the urn:hl7-org:v3 namespace, not text
              // or other children.
              this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","content",index);
        }
        
        internal void Removecontent() 
        {
              this.RemovecontentAt(0);
        }
        
        internal void Addcontent(StrucDoc_TitleContent newValue) 
        {
            // Element adds take a wrapper and hand it to AppendDomElement with the namespace and
            // name; unlike the attribute adds there is no IsNull filter.
            AppendDomElement("urn:hl7-org:v3","content",newValue);
        }
        
        internal void InsertcontentAt(StrucDoc_TitleContent newValue, int index)
        {
            // Positions are counted among content children only, as in the other indexed methods.
            InsertDomElementAt("urn:hl7-org:v3","content",index,newValue);
        }
        
        internal void ReplacecontentAt(StrucDoc_TitleContent newValue , int index)
        {
            // Replacement also goes through the Node helper, with the wrapper passed as the new
            // value.
            ReplaceDomElementAt("urn:hl7-org:v3","content",index,newValue);
        }

        
        /* sub accessor methods */ 
		
        internal static int GetsubMinCount() { return 1;}
        
        /// <summary>
        /// sub reports the same 1-to-1 bounds as content.
        /// </summary>
        internal static int subMinCount
        {
            get
            {
                   return GetsubMinCount();
            }
        }
		
        internal static int GetsubMaxCount() { return 1;}
        
        internal static int subMaxCount
        {
            get
            {
                   return GetsubMaxCount();
            }
        }
        
        internal int GetsubCount() 
        {
              // Live count of sub elements in the urn:hl7-org:v3 namespace.
              return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","sub");
        }
        
        internal int subCount
        {
            get
            {
                return GetsubCount();
            }           
        }
        
        internal bool Hassub() 
        {
              return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","sub");
        }
        
        internal StrucDoc_Sub Newsub() 
        {
              // A detached sub element from the owning document, wrapped as StrucDoc_Sub and not
              // yet in the tree.
              return new StrucDoc_Sub(domNode.OwnerDocument.CreateElement( "sub", "urn:hl7-org:v3"));
        }
        
       /// <summary>
       ///CDA-R2 class/datatype wrapper function - Returns the Child Class StrucDoc_Sub selected by the index
       ///</summary>
       ///<param name="index">Index of the <c>StrucDoc_Sub</c> Child Class selected by the index parameter (type int) </param>
       ///<returns> the <c>StrucDoc_Sub</c> element </returns>      
        internal StrucDoc_Sub GetsubAt(int index)
        {
            // Each call wraps the found node in a new StrucDoc_Sub.
            return new StrucDoc_Sub(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","sub",index));
        }
        
        internal System.Xml.XmlNode GetStartingsubCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","sub");
        }
        
        internal System.Xml.XmlNode GetAdvancedsubCursor(System.Xml.XmlNode curNode)
        {
            // Advances from curNode to the next sub element of this element, or to null at the
            // end.
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","sub",curNode);
        }
        
        internal StrucDoc_Sub GetsubValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor is reported as XmlException Out of range.
            if( curNode == null) throw (new System.Xml.XmlException("Out of range"));
            return  new StrucDoc_Sub(curNode);
        }
        
        internal StrucDoc_Sub Getsub() 
        {
              return this.GetsubAt(0);
        }
        
        internal StrucDoc_Sub sub
        {
            get
            {
                // Index 0 read-only view of the sub child.
                return GetsubAt(0);
            }
        }
        
        internal void RemovesubAt(int index) 
        {
              // Removes by position among sub elements only.
              this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","sub",index);
        }
        
        internal void Removesub() 
        {
              this.RemovesubAt(0);
        }
        
        internal void Addsub(StrucDoc_Sub newValue) 
        {
            // Appends the wrapped sub through AppendDomElement; nothing here checks the 1-to-1
            // bound first.
            AppendDomElement("urn:hl7-org:v3","sub",newValue);
        }
        
        internal void InsertsubAt(StrucDoc_Sub newValue, int index)
        {
            // Inserts the sub at a position counted among sub children.
            InsertDomElementAt("urn:hl7-org:v3","sub",index,newValue);
        }
        
        internal void ReplacesubAt(StrucDoc_Sub newValue , int index)
        {
            // Replaces the sub child at the given position.
            ReplaceDomElementAt("urn:hl7-org:v3","sub",index,newValue);
        }

        
        /* sup accessor methods */ 
		
        internal static int GetsupMinCount() { return 1;}
        
        /// <summary>
        /// sup is likewise bounded 1 to 1.
        /// </summary>
        internal static int supMinCount
        {
            get
            {
                   return GetsupMinCount();
            }
        }
		
        internal static int GetsupMaxCount() { return 1;}
        
        internal static int supMaxCount
        {
            get
            {
                   return GetsupMaxCount();
            }
        }
        
        internal int GetsupCount() 
        {
              // Live count of sup elements in the urn:hl7-org:v3 namespace.
              return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","sup");
        }
        
        internal int supCount
        {
            get
            {
                return GetsupCount();
            }           
        }
        
        internal bool Hassup() 
        {
              return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","sup");
        }
        
        internal StrucDoc_Sup Newsup() 
        {
              // A detached sup element made by the owning document; attach it with Addsup,
              // InsertsupAt or ReplacesupAt.
              return new StrucDoc_Sup(domNode.OwnerDocument.CreateElement( "sup", "urn:hl7-org:v3"));
        }
        
       /// <summary>
       ///CDA-R2 class/datatype wrapper function - Returns the Child Class StrucDoc_Sup selected by the index
       ///</summary>
       ///<param name="index">Index of the <c>StrucDoc_Sup</c> Child Class selected by the index parameter (type int) </param>
       ///<returns> the <c>StrucDoc_Sup</c> element </returns>      
        internal StrucDoc_Sup GetsupAt(int index)
        {
            // Wraps the index-th sup element in a new StrucDoc_Sup.
            return new StrucDoc_Sup(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","sup",index));
        }
        
        internal System.Xml.XmlNode GetStartingsupCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","sup");
        }
        
        internal System.Xml.XmlNode GetAdvancedsupCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","sup",curNode);
        }
        
        internal StrucDoc_Sup GetsupValueAtCursor(System.Xml.XmlNode curNode)
        {
            // The sup cursor walk ends on null, and reading at that point throws XmlException Out
            // of range.
            if( curNode == null) throw (new System.Xml.XmlException("Out of range"));
            return  new StrucDoc_Sup(curNode);
        }
        
        internal StrucDoc_Sup Getsup() 
        {
              return this.GetsupAt(0);
        }
        
        internal StrucDoc_Sup sup
        {
            get
            {
                // Read-only view of the first sup child.
                return GetsupAt(0);
            }
        }
        
        internal void RemovesupAt(int index) 
        {
              // Removes the sup child at the given position.
              this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","sup",index);
        }
        
        internal void Removesup() 
        {
              this.RemovesupAt(0);
        }
        
        internal void Addsup(StrucDoc_Sup newValue) 
        {
            // Appends the wrapped sup with its namespace and name.
            AppendDomElement("urn:hl7-org:v3","sup",newValue);
        }
        
        internal void InsertsupAt(StrucDoc_Sup newValue, int index)
        {
            // Inserts a wrapped sup, with the position counted among sup children.
            InsertDomElementAt("urn:hl7-org:v3","sup",index,newValue);
        }
        
        internal void ReplacesupAt(StrucDoc_Sup newValue , int index)
        {
            // Replaces the sup at the given index.
            ReplaceDomElementAt("urn:hl7-org:v3","sup",index,newValue);
        }

        
        /* br accessor methods */ 
		
        internal static int GetbrMinCount() { return 1;}
        
        /// <summary>
        /// br is bounded 1 to 1 like the other element groups.
        /// </summary>
        internal static int brMinCount
        {
            get
            {
                   return GetbrMinCount();
            }
        }
		
        internal static int GetbrMaxCount() { return 1;}
        
        internal static int brMaxCount
        {
            get
            {
                   return GetbrMaxCount();
            }
        }
        
        internal int GetbrCount() 
        {
              // Counts br elements in the urn:hl7-org:v3 namespace.
              return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","br");
        }
        
        internal int brCount
        {
            get
            {
                return GetbrCount();
            }           
        }
        
        internal bool Hasbr() 
        {
              return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","br");
        }
        
        internal StrucDoc_Br Newbr() 
        {
              // A new detached br element wrapped as StrucDoc_Br.
              return new StrucDoc_Br(domNode.OwnerDocument.CreateElement( "br", "urn:hl7-org:v3"));
        }
        
       /// <summary>
       ///CDA-R2 class/datatype wrapper function - Returns the Child Class StrucDoc_Br selected by the index
       ///</summary>
       ///<param name="index">Index of the <c>StrucDoc_Br</c> Child Class selected by the index parameter (type int) </param>
       ///<returns> the <c>StrucDoc_Br</c> element </returns>      
        internal StrucDoc_Br GetbrAt(int index)
        {
            // Wraps the index-th br node in a new StrucDoc_Br on each call.
            return new StrucDoc_Br(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","br",index));
        }
        
        internal System.Xml.XmlNode GetStartingbrCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","br");
        }
        
        internal System.Xml.XmlNode GetAdvancedbrCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","br",curNode);
        }
        
        internal StrucDoc_Br GetbrValueAtCursor(System.Xml.XmlNode curNode)
        {
            // Reading a null br cursor throws XmlException Out of range.
            if( curNode == null) throw (new System.Xml.XmlException("Out of range"));
            return  new StrucDoc_Br(curNode);
        }
        
        internal StrucDoc_Br Getbr() 
        {
              return this.GetbrAt(0);
        }
        
        internal StrucDoc_Br br
        {
            get
            {
                // Read-only view of index 0 among br children.
                return GetbrAt(0);
            }
        }
        
        internal void RemovebrAt(int index) 
        {
              // Removes the br child at the given position.
              this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","br",index);
        }
        
        internal void Removebr() 
        {
              this.RemovebrAt(0);
        }
        
        internal void Addbr(StrucDoc_Br newValue) 
        {
            // Appends a wrapped br through the element helper.
            AppendDomElement("urn:hl7-org:v3","br",newValue);
        }
        
        internal void InsertbrAt(StrucDoc_Br newValue, int index)
        {
            // Inserts a wrapped br, counting positions among br children.
            InsertDomElementAt("urn:hl7-org:v3","br",index,newValue);
        }
        
        internal void ReplacebrAt(StrucDoc_Br newValue , int index)
        {
            // Replaces the br child at the given position.
            ReplaceDomElementAt("urn:hl7-org:v3","br",index,newValue);
        }

        
        /* footnote accessor methods */ 
		
        internal static int GetfootnoteMinCount() { return 1;}
        
        /// <summary>
        /// footnote is bounded 1 to 1.
        /// </summary>
        internal static int footnoteMinCount
        {
            get
            {
                   return GetfootnoteMinCount();
            }
        }
		
        internal static int GetfootnoteMaxCount() { return 1;}
        
        internal static int footnoteMaxCount
        {
            get
            {
                   return GetfootnoteMaxCount();
            }
        }
        
        internal int GetfootnoteCount() 
        {
              // Counts footnote elements in the urn:hl7-org:v3 namespace.
              return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","footnote");
        }
        
        internal int footnoteCount
        {
            get
            {
                return GetfootnoteCount();
            }           
        }
        
        internal bool Hasfootnote() 
        {
              return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","footnote");
        }
        
        internal StrucDoc_TitleFootnote Newfootnote() 
        {
              // The new footnote element is wrapped as StrucDoc_TitleFootnote, the same type the
              // getters and the footnote loop in AdjustPrefix use.
              return new StrucDoc_TitleFootnote(domNode.OwnerDocument.CreateElement( "footnote", "urn:hl7-org:v3"));
        }
        
       /// <summary>
       ///CDA-R2 class/datatype wrapper function - Returns the Child Class StrucDoc_TitleFootnote selected by the index
       ///</summary>
       ///<param name="index">Index of the <c>StrucDoc_TitleFootnote</c> Child Class selected by the index parameter (type int) </param>
       ///<returns> the <c>StrucDoc_TitleFootnote</c> element </returns>      
        internal StrucDoc_TitleFootnote GetfootnoteAt(int index)
        {
            // Each call wraps the found footnote node in a new StrucDoc_TitleFootnote.
            return new StrucDoc_TitleFootnote(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","footnote",index));
        }
        
        internal System.Xml.XmlNode GetStartingfootnoteCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","footnote");
        }
        
        internal System.Xml.XmlNode GetAdvancedfootnoteCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","footnote",curNode);
        }
        
        internal StrucDoc_TitleFootnote GetfootnoteValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null footnote cursor throws XmlException Out of range.
            if( curNode == null) throw (new System.Xml.XmlException("Out of range"));
            return  new StrucDoc_TitleFootnote(curNode);
        }
        
        internal StrucDoc_TitleFootnote Getfootnote() 
        {
              return this.GetfootnoteAt(0);
        }
        
        internal StrucDoc_TitleFootnote footnote
        {
            get
            {
                // Read-only view of the first footnote child.
                return GetfootnoteAt(0);
            }
        }
        
        internal void RemovefootnoteAt(int index) 
        {
              // Removes the footnote child at the given position.
              this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","footnote",index);
        }
        
        internal void Removefootnote() 
        {
              this.RemovefootnoteAt(0);
        }
        
        internal void Addfootnote(StrucDoc_TitleFootnote newValue) 
        {
            // Appends a wrapped footnote element.
            AppendDomElement("urn:hl7-org:v3","footnote",newValue);
        }
        
        internal void InsertfootnoteAt(StrucDoc_TitleFootnote newValue, int index)
        {
            // Inserts a wrapped footnote, counting positions among footnote children.
            InsertDomElementAt("urn:hl7-org:v3","footnote",index,newValue);
        }
        
        internal void ReplacefootnoteAt(StrucDoc_TitleFootnote newValue , int index)
        {
            // Replaces the footnote at the given index.
            ReplaceDomElementAt("urn:hl7-org:v3","footnote",index,newValue);
        }

        
        /* footnoteRef accessor methods */ 
		
        internal static int GetfootnoteRefMinCount() { return 1;}
        
        /// <summary>
        /// footnoteRef, the last element group, is also bounded 1 to 1.
        /// </summary>
        internal static int footnoteRefMinCount
        {
            get
            {
                   return GetfootnoteRefMinCount();
            }
        }
		
        internal static int GetfootnoteRefMaxCount() { return 1;}
        
        internal static int footnoteRefMaxCount
        {
            get
            {
                   return GetfootnoteRefMaxCount();
            }
        }
        
        internal int GetfootnoteRefCount() 
        {
              // Counts footnoteRef elements in the urn:hl7-org:v3 namespace.
              return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","footnoteRef");
        }
        
        internal int footnoteRefCount
        {
            get
            {
                return GetfootnoteRefCount();
            }           
        }
        
        internal bool HasfootnoteRef() 
        {
              return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","footnoteRef");
        }
        
        internal StrucDoc_FootnoteRef NewfootnoteRef() 
        {
              // A detached footnoteRef element wrapped as StrucDoc_FootnoteRef.
              return new StrucDoc_FootnoteRef(domNode.OwnerDocument.CreateElement( "footnoteRef", "urn:hl7-org:v3"));
        }
        
       /// <summary>
       ///CDA-R2 class/datatype wrapper function - Returns the Child Class StrucDoc_FootnoteRef selected by the index
       ///</summary>
       ///<param name="index">Index of the <c>StrucDoc_FootnoteRef</c> Child Class selected by the index parameter (type int) </param>
       ///<returns> the <c>StrucDoc_FootnoteRef</c> element </returns>      
        internal StrucDoc_FootnoteRef GetfootnoteRefAt(int index)
        {
            // Wraps the index-th footnoteRef node in a new StrucDoc_FootnoteRef on each call.
            return new StrucDoc_FootnoteRef(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","footnoteRef",index));
        }
        
        internal System.Xml.XmlNode GetStartingfootnoteRefCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","footnoteRef");
        }
        
        internal System.Xml.XmlNode GetAdvancedfootnoteRefCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","footnoteRef",curNode);
        }
        
        internal StrucDoc_FootnoteRef GetfootnoteRefValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null footnoteRef cursor throws XmlException Out of range.
            if( curNode == null) throw (new System.Xml.XmlException("Out of range"));
            return  new StrucDoc_FootnoteRef(curNode);
        }
        
        internal StrucDoc_FootnoteRef GetfootnoteRef() 
        {
              return this.GetfootnoteRefAt(0);
        }
        
        internal StrucDoc_FootnoteRef footnoteRef
        {
            get
            {
                // Read-only view of the first footnoteRef child.
                return GetfootnoteRefAt(0);
            }
        }
        
        internal void RemovefootnoteRefAt(int index) 
        {
              // Removes the footnoteRef at the given position.
              this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3","footnoteRef",index);
        }
        
        internal void RemovefootnoteRef() 
        {
              this.RemovefootnoteRefAt(0);
        }
        
        internal void AddfootnoteRef(StrucDoc_FootnoteRef newValue) 
        {
            // Appends a wrapped footnoteRef element.
            AppendDomElement("urn:hl7-org:v3","footnoteRef",newValue);
        }
        
        internal void InsertfootnoteRefAt(StrucDoc_FootnoteRef newValue, int index)
        {
            // Inserts a wrapped footnoteRef, counting positions among footnoteRef children.
            InsertDomElementAt("urn:hl7-org:v3","footnoteRef",index,newValue);
        }
        
        internal void ReplacefootnoteRefAt(StrucDoc_FootnoteRef newValue , int index)
        {
            // Replaces the footnoteRef at the given index.
            ReplaceDomElementAt("urn:hl7-org:v3","footnoteRef",index,newValue);
        }

        internal void AddTextNode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
           // Adds a text child through the same AppendDomChild helper the attribute adds use, with
           // empty namespace and name since text nodes have neither. There is no IsNull filter
           // here, so the ToString text is always written.
           AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Text, "","",newValue.ToString());
        }
        
        internal void AddProcessingInstruction(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString name, GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
           // The name argument goes into the name slot, which for a processing instruction is its
           // target; newValue supplies its data.
           AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.ProcessingInstruction, "",name.ToString(), newValue.ToString());
        }
        
        internal void AddCDataNode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
           // Adds a CDATA section child through the same helper, with empty namespace and name.
           AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.CData, "","",newValue.ToString());
        }
        
        internal void AddComment(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
           // Adds an XML comment child through the same helper; it is not counted by any of the
           // element or attribute counts above.
           AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Comment, "","",newValue.ToString());
        }

        /// <summary>
        /// Every constructor calls this last. Each collection's Parent is set-only and has no other
        /// source, so an unlinked collection's enumerator would dereference a null parent in
        /// MoveNext and throw NullReferenceException.
        /// </summary>
        private void SetCollectionParents()
        {
            MyIDs.Parent = this;
            Mylanguages.Parent = this;
            MystyleCodes.Parent = this;
            Mycontents.Parent = this;
            Mysubs.Parent = this;
            Mysups.Parent = this;
            Mybrs.Parent = this;
            Myfootnotes.Parent = this;
            MyfootnoteRefs.Parent = this;
        }
        
        /// <summary>
        /// foreach binds to the internal typed GetEnumerator, giving a SchemaString Current, while
        /// the explicit interface method serves non-generic callers through IEnumerable.
        /// </summary>
        internal class IDCollection : System.Collections.IEnumerable
        {
              
            /// <summary>
            /// The only state the collection keeps; items are looked up through it on each step.
            /// </summary>
            private StrucDoc_TitleContent parent;
            
            /// <summary>
            /// Set-only, so nothing outside this class can read the parent back from the
            /// collection.
            /// </summary>
            internal StrucDoc_TitleContent Parent
            {
                set
                {
                    parent = value;
                }
            }
              
            
            /// <summary>
            /// Returns a new enumerator on each call, so nested or repeated foreach loops over the
            /// same collection do not share a position.
            /// </summary>
            internal StrucDoc_TitleContent.IDEnumerator GetEnumerator()
            {
                return new StrucDoc_TitleContent.IDEnumerator(parent);
            }
            
            /// <summary>
            /// Returns the same typed enumerator as an IEnumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
        }
        
        /// <summary>
        /// Keeps a position, not a node, and asks the parent for the count and the item at each
        /// step, so DOM changes made during iteration are visible. With one ID attribute, MoveNext
        /// sets nIndex to 0 and returns true because 0 &lt; 1; Current reads GetIDAt(0); the next
        /// MoveNext sets 1 and returns false.
        /// </summary>
        internal class IDEnumerator : System.Collections.IEnumerator
        {
            
            int nIndex;
            
            private StrucDoc_TitleContent parent;
            
            internal IDEnumerator(StrucDoc_TitleContent par)
            {
                   this.parent = par;
                   // -1 marks the position before the first item, as IEnumerator requires before
                   // the first MoveNext.
                   nIndex = -1;
            }
            
            public void Reset()
            {
                // Back to before-first; the next MoveNext starts again at index 0.
                nIndex = -1;
            }
            
            public bool MoveNext()
            {
                  nIndex ++;
                  // Increments before comparing, so the first call tests index 0. The count is
                  // reread from the DOM each time, so removing an ID during the loop can end it
                  // early.
                  return(nIndex < parent.IDCount);
            }
            
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                get
                {
                    // Reads the DOM again on every access, so two reads of Current at the same
                    // position give two separate SchemaString objects.
                    return(parent.GetIDAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    // Hands back the typed Current as object for non-generic consumers.
                    return(Current);
                }
            }
        }

        /// <summary>
        /// Same shape as IDCollection, for the language attribute.
        /// </summary>
        internal class languageCollection : System.Collections.IEnumerable
        {
              
            private StrucDoc_TitleContent parent;
            
            internal StrucDoc_TitleContent Parent
            {
                set
                {
                    parent = value;
                }
            }
              
            
            internal StrucDoc_TitleContent.languageEnumerator GetEnumerator()
            {
                // A fresh languageEnumerator bound to this collection's parent.
                return new StrucDoc_TitleContent.languageEnumerator(parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
        }
        
        internal class languageEnumerator : System.Collections.IEnumerator
        {
            
            int nIndex;
            
            private StrucDoc_TitleContent parent;
            
            internal languageEnumerator(StrucDoc_TitleContent par)
            {
                   this.parent = par;
                   // Starts before the first language value.
                   nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            public bool MoveNext()
            {
                  nIndex ++;
                  // Compared against the live languageCount, which is 0 or 1, so at most one item
                  // is yielded.
                  return(nIndex < parent.languageCount);
            }
            
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                get
                {
                    // Rereads the language attribute at the current index.
                    return(parent.GetlanguageAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over styleCode values.
        /// </summary>
        internal class styleCodeCollection : System.Collections.IEnumerable
        {
              
            private StrucDoc_TitleContent parent;
            
            internal StrucDoc_TitleContent Parent
            {
                set
                {
                    parent = value;
                }
            }
              
            
            internal StrucDoc_TitleContent.styleCodeEnumerator GetEnumerator()
            {
                // A new styleCodeEnumerator for each foreach.
                return new StrucDoc_TitleContent.styleCodeEnumerator(parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
        }
        
        internal class styleCodeEnumerator : System.Collections.IEnumerator
        {
            
            int nIndex;
            
            private StrucDoc_TitleContent parent;
            
            internal styleCodeEnumerator(StrucDoc_TitleContent par)
            {
                   this.parent = par;
                   // The position starts at -1, before the first item.
                   nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            public bool MoveNext()
            {
                  nIndex ++;
                  // Uses the live styleCodeCount, so at most one iteration occurs.
                  return(nIndex < parent.styleCodeCount);
            }
            
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                get
                {
                    // Each access rebuilds the SchemaString from the DOM.
                    return(parent.GetstyleCodeAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over nested content elements; the items it yields are wrappers of this
        /// same outer class.
        /// </summary>
        internal class contentCollection : System.Collections.IEnumerable
        {
              
            private StrucDoc_TitleContent parent;
            
            internal StrucDoc_TitleContent Parent
            {
                set
                {
                    parent = value;
                }
            }
              
            
            internal StrucDoc_TitleContent.contentEnumerator GetEnumerator()
            {
                // A fresh contentEnumerator bound to the parent.
                return new StrucDoc_TitleContent.contentEnumerator(parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
        }
        
        internal class contentEnumerator : System.Collections.IEnumerator
        {
            
            int nIndex;
            
            private StrucDoc_TitleContent parent;
            
            internal contentEnumerator(StrucDoc_TitleContent par)
            {
                   this.parent = par;
                   // -1 until the first MoveNext.
                   nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            public bool MoveNext()
            {
                  nIndex ++;
                  // Checks the index against the live count of namespace-matched content elements.
                  return(nIndex < parent.contentCount);
            }
            
            internal StrucDoc_TitleContent Current
            {
                get
                {
                    // Returns a new StrucDoc_TitleContent for the node at the position; edits
                    // through it go straight to that node in the DOM.
                    return(parent.GetcontentAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over sub children.
        /// </summary>
        internal class subCollection : System.Collections.IEnumerable
        {
              
            private StrucDoc_TitleContent parent;
            
            internal StrucDoc_TitleContent Parent
            {
                set
                {
                    parent = value;
                }
            }
              
            
            internal StrucDoc_TitleContent.subEnumerator GetEnumerator()
            {
                // A new subEnumerator for each enumeration.
                return new StrucDoc_TitleContent.subEnumerator(parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
        }
        
        internal class subEnumerator : System.Collections.IEnumerator
        {
            
            int nIndex;
            
            private StrucDoc_TitleContent parent;
            
            internal subEnumerator(StrucDoc_TitleContent par)
            {
                   this.parent = par;
                   // The position starts before the first sub.
                   nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            public bool MoveNext()
            {
                  nIndex ++;
                  // Bounded by the live subCount.
                  return(nIndex < parent.subCount);
            }
            
            internal StrucDoc_Sub Current
            {
                get
                {
                    // Wraps the sub at the current index anew on each read.
                    return(parent.GetsubAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over sup children.
        /// </summary>
        internal class supCollection : System.Collections.IEnumerable
        {
              
            private StrucDoc_TitleContent parent;
            
            internal StrucDoc_TitleContent Parent
            {
                set
                {
                    parent = value;
                }
            }
              
            
            internal StrucDoc_TitleContent.supEnumerator GetEnumerator()
            {
                // A new supEnumerator for each enumeration.
                return new StrucDoc_TitleContent.supEnumerator(parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
        }
        
        internal class supEnumerator : System.Collections.IEnumerator
        {
            
            int nIndex;
            
            private StrucDoc_TitleContent parent;
            
            internal supEnumerator(StrucDoc_TitleContent par)
            {
                   this.parent = par;
                   // -1 until the first MoveNext.
                   nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            public bool MoveNext()
            {
                  nIndex ++;
                  // Bounded by the live supCount.
                  return(nIndex < parent.supCount);
            }
            
            internal StrucDoc_Sup Current
            {
                get
                {
                    // A new StrucDoc_Sup on each read of Current.
                    return(parent.GetsupAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over br children.
        /// </summary>
        internal class brCollection : System.Collections.IEnumerable
        {
              
            private StrucDoc_TitleContent parent;
            
            internal StrucDoc_TitleContent Parent
            {
                set
                {
                    parent = value;
                }
            }
              
            
            internal StrucDoc_TitleContent.brEnumerator GetEnumerator()
            {
                // A new brEnumerator for each enumeration.
                return new StrucDoc_TitleContent.brEnumerator(parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
        }
        
        internal class brEnumerator : System.Collections.IEnumerator
        {
            
            int nIndex;
            
            private StrucDoc_TitleContent parent;
            
            internal brEnumerator(StrucDoc_TitleContent par)
            {
                   this.parent = par;
                   // Starts before the first br.
                   nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            public bool MoveNext()
            {
                  nIndex ++;
                  // Bounded by the live brCount.
                  return(nIndex < parent.brCount);
            }
            
            internal StrucDoc_Br Current
            {
                get
                {
                    // Rewraps the br node at the current index on each read.
                    return(parent.GetbrAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over footnote children, typed as StrucDoc_TitleFootnote.
        /// </summary>
        internal class footnoteCollection : System.Collections.IEnumerable
        {
              
            private StrucDoc_TitleContent parent;
            
            internal StrucDoc_TitleContent Parent
            {
                set
                {
                    parent = value;
                }
            }
              
            
            internal StrucDoc_TitleContent.footnoteEnumerator GetEnumerator()
            {
                // A new footnoteEnumerator for each enumeration.
                return new StrucDoc_TitleContent.footnoteEnumerator(parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
        }
        
        internal class footnoteEnumerator : System.Collections.IEnumerator
        {
            
            int nIndex;
            
            private StrucDoc_TitleContent parent;
            
            internal footnoteEnumerator(StrucDoc_TitleContent par)
            {
                   this.parent = par;
                   // The position starts at -1.
                   nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            public bool MoveNext()
            {
                  nIndex ++;
                  // Bounded by the live footnoteCount.
                  return(nIndex < parent.footnoteCount);
            }
            
            internal StrucDoc_TitleFootnote Current
            {
                get
                {
                    // Builds a new StrucDoc_TitleFootnote for the current index on each read.
                    return(parent.GetfootnoteAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over footnoteRef children, the last of the nine collections.
        /// </summary>
        internal class footnoteRefCollection : System.Collections.IEnumerable
        {
              
            private StrucDoc_TitleContent parent;
            
            internal StrucDoc_TitleContent Parent
            {
                set
                {
                    parent = value;
                }
            }
              
            
            internal StrucDoc_TitleContent.footnoteRefEnumerator GetEnumerator()
            {
                // A new footnoteRefEnumerator for each enumeration.
                return new StrucDoc_TitleContent.footnoteRefEnumerator(parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
        }
        
        internal class footnoteRefEnumerator : System.Collections.IEnumerator
        {
            
            int nIndex;
            
            private StrucDoc_TitleContent parent;
            
            internal footnoteRefEnumerator(StrucDoc_TitleContent par)
            {
                   this.parent = par;
                   // Starts before the first footnoteRef.
                   nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            public bool MoveNext()
            {
                  nIndex ++;
                  // Bounded by the live footnoteRefCount, reread on each step.
                  return(nIndex < parent.footnoteRefCount);
            }
            
            internal StrucDoc_FootnoteRef Current
            {
                get
                {
                    // A new StrucDoc_FootnoteRef on each read of Current.
                    return(parent.GetfootnoteRefAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    // Returns the typed Current as object for non-generic callers, completing the
                    // IEnumerator contract.
                    return(Current);
                }
            }
        }
    }
}

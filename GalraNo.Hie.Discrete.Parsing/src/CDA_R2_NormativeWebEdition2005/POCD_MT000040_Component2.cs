/*
 * Gives typed access to one XML element and its parts: the nullFlavor, typeCode and
 * contextConductionInd attributes, and the realmCode, typeId, templateId, nonXMLBody and
 * structuredBody child elements. It reads and edits the wrapped DOM node directly through helpers
 * inherited from the base Node. Attributes are matched with an empty namespace and child elements
 * with "urn:hl7-org:v3". Each accessor kind has a nested collection and enumerator pair that walks
 * by index and asks the parent for the live count, so every constructor must call
 * SetCollectionParents before those collections are enumerated. AdjustPrefix walks the same
 * attributes and elements and recurses into each child element's own typed wrapper.
 */
using System;
using System.Collections;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// The only fields declared here are the seven collection helpers. Every attribute and child
	/// value is looked up in the wrapped DOM node at the moment of the call, so nothing is cached
	/// between reads and writes.
	/// </summary>
	internal class POCD_MT000040_Component2: GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
        #region Constructors
        /// <summary>
        /// Field initializers create the seven collections before the base constructor runs, so by
        /// the time this body calls SetCollectionParents they are non-null. Each of the four
        /// constructors ends with that call.
        /// </summary>
        internal POCD_MT000040_Component2(XmlDocument doc):base(doc)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Wraps an existing DOM node; the same parent wiring follows the base call.
        /// </summary>
        internal POCD_MT000040_Component2(XmlNode node):base(node)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Builds from another Node wrapper and then wires the collections exactly as the other
        /// constructors do.
        /// </summary>
        internal POCD_MT000040_Component2(Utils.Xml.Node node): base(node)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// The namespace URI, prefix and local name are all handed to the base constructor, which
        /// decides how the element is created; only the collection wiring is done here.
        /// </summary>
        internal POCD_MT000040_Component2(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI
            , string prefix, string name): base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
		#endregion
        /// <summary>
        /// Processes matches in a fixed order: the three attributes first, then realmCode, typeId,
        /// templateId, nonXMLBody and structuredBody elements. Attributes go to
        /// InternalAdjustPrefix with false and elements with true. Each element is then wrapped in
        /// its typed class so that class's own AdjustPrefix runs, which carries the adjustment down
        /// through the whole subtree below this node.
        /// </summary>
        internal override void AdjustPrefix()
        {

            // A single cursor is reused by all the loops. Each loop starts it at the first match
            // and advances with the same node type, namespace and name, stopping when the helper
            // returns null.
            XmlNode inner;
            for (inner = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "nullFlavor");
                inner != null;
                inner = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "nullFlavor", inner))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(inner, false);
            }
            
            // typeCode is matched with an empty namespace like the other attributes, and it is
            // adjusted without recursion because an attribute has no typed wrapper of its own.
            for (inner = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "typeCode");
                inner != null;
                inner = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "typeCode", inner))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(inner, false);
            }
            
            for (inner = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "contextConductionInd");
                inner != null;
                inner = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "contextConductionInd", inner))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(inner, false);
            }
            
            for (inner = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "realmCode");
                inner != null;
                inner = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "realmCode", inner))
            {
                // The CS2 wrapper built here is temporary. It exists only so CS2's own
                // AdjustPrefix can walk the realmCode element's children after the element itself
                // has been adjusted.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(inner, true);
                (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2(inner)).AdjustPrefix();
            }
            
            for (inner = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "typeId");
                inner != null;
                inner = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "typeId", inner))
            {
                // Same two steps for typeId: the element's own prefix first, then its subtree
                // through its typed wrapper.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(inner, true);
                (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId(inner)).AdjustPrefix();
            }
            
            for (inner = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "templateId");
                inner != null;
                inner = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "templateId", inner))
            {
                // templateId may occur many times, so the loop adjusts and recurses into every
                // occurrence, not just the first.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(inner, true);
                (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II(inner)).AdjustPrefix();
            }
            
            for (inner = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "nonXMLBody");
                inner != null;
                inner = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "nonXMLBody", inner))
            {
                // nonXMLBody and structuredBody are both visited. Neither loop depends on the
                // other, so an element with only one of them still works.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(inner, true);
                (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_NonXMLBody(inner)).AdjustPrefix();
            }
            
            for (inner = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "structuredBody");
                inner != null;
                inner = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "structuredBody", inner))
            {
                // structuredBody is visited last. Its wrapper's AdjustPrefix carries the
                // adjustment into the body content below it.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(inner, true);
                (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_StructuredBody(inner)).AdjustPrefix();
            }
        }


        #region nullFlavor
        /// <summary>
        /// This collection stores no items. It only remembers the owning wrapper and hands out a
        /// fresh enumerator each time, so every foreach starts at the beginning and reads the
        /// current DOM.
        /// </summary>
        internal class nullFlavorCollection: IEnumerable
        {
            private POCD_MT000040_Component2 parent;
            /// <summary>
            /// This property is write-only and is set by SetCollectionParents. If it were never
            /// set, GetEnumerator would pass null and the first MoveNext would throw
            /// NullReferenceException when reading the count.
            /// </summary>
            internal POCD_MT000040_Component2 Parent
            {
                set {parent = value;}
            }
            
            /// <summary>
            /// foreach binds to this typed overload inside the assembly, so loop variables come out
            /// as NullFlavor without a cast. The explicit interface version below serves
            /// non-generic IEnumerable callers.
            /// </summary>
            internal nullFlavorEnumerator GetEnumerator()
            {
                return new nullFlavorEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
            	return GetEnumerator();
            }
        }  
        
        /// <summary>
        /// Created per instance by the field initializer. Its parent is filled in later by
        /// SetCollectionParents.
        /// </summary>
        internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
        
        /// <summary>
        /// Index-based enumerator that starts at -1, before the first item, and reads through the
        /// parent's index accessors.
        /// </summary>
        internal class nullFlavorEnumerator: IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component2 parent;
            
            internal nullFlavorEnumerator(POCD_MT000040_Component2 par)
            {
                parent = par;
                nIndex = -1;
            }
        
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// The bound is re-read from the DOM on every step, so adding or removing nullFlavor
            /// attributes during a loop changes how far it runs. With one attribute, the first call
            /// moves to 0 and returns true (0 &lt; 1); the second moves to 1 and returns false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return( nIndex < parent.nullFlavorCount );
            }
            
            /// <summary>
            /// Each read builds a new NullFlavor from the attribute text at the current index.
            /// Reading it twice parses twice.
            /// </summary>
            internal NullFlavor Current
            {
                get
                {
                    return( parent.GetnullFlavorAt(nIndex) );
                }
            }

            object IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }

        }  
        
        /// <summary>
        /// Schema bounds for nullFlavor are zero to one occurrence. They are returned as constants
        /// only, and no method in this class compares against them before adding.
        /// </summary>
        internal static int GetnullFlavorMinCount() {return 0;}
        internal static int nullFlavorMinCount
        {
            get {return 0;}
        }

        internal static int GetnullFlavorMaxCount() {return 1;}
        internal static int nullFlavorMaxCount
        {
            get {return 1;}
        }

        /// <summary>
        /// Counted afresh from the DOM on each call. The property below performs the identical
        /// lookup, and the enumerator relies on it.
        /// </summary>
        internal int GetnullFlavorCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "nullFlavor");
        }
        internal int nullFlavorCount
        {
            get 
            {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "nullFlavor");
            }
        }

		/// <summary>
		/// Tests for the attribute without reading or parsing its value.
		/// </summary>
		internal bool HasnullFlavor()
		{
        return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "nullFlavor");
		}
        /// <summary>
        /// Returns a default-constructed NullFlavor that is not tied to any node. It reaches the
        /// DOM only when passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor()
		{
        return new NullFlavor();
		}
		
		/// <summary>
		/// Finds the index-th nullFlavor attribute, takes its text with GetDomNodeValue and parses
		/// that into a new NullFlavor. With the bounds of zero to one, index 0 is the only position
		/// that can exist.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index) 
		{
        return new NullFlavor(GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
		}
		
        /// <summary>
        /// Cursor walk without indexes: start here, pass each node to GetAdvancednullFlavorCursor
        /// until it returns null, as AdjustPrefix does, and read values with
        /// GetnullFlavorValueAtCursor.
        /// </summary>
        internal XmlNode GetStartingnullFlavorCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "nullFlavor");
        }

        internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "nullFlavor", curNode);
        }

        /// <summary>
        /// A null cursor, meaning the walk has ended or nothing matched, raises XmlException
        /// instead of producing a value. Otherwise the attribute node's raw Value string is parsed.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
        {
            if (curNode==null)
                throw new XmlException("Out of range");
            else
                return new NullFlavor(curNode.Value);
        }

		/// <summary>
		/// Shortcut for index 0. The nullFlavor property below is the same read.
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
        /// The index counts only nullFlavor attributes, not all attributes of the element.
        /// </summary>
        internal void RemovenullFlavorAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "nullFlavor", index);
        }
        /// <summary>
        /// Removes only position 0, which under a maximum of one occurrence is the whole attribute.
        /// </summary>
        internal void RemovenullFlavor()
        {
			RemovenullFlavorAt(0);
        }
    				
		/// <summary>
		/// A value reporting IsNull() is skipped without any error or change. Otherwise its
		/// ToString() text is appended as the attribute value.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		/// <summary>
		/// Follows the same IsNull() rule as AddnullFlavor, then places the text at the given
		/// position among nullFlavor attributes.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		
		/// <summary>
		/// Unlike Add and Insert, there is no IsNull() test here. newValue.ToString() is handed
		/// straight to ReplaceDomChildAt.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

        #endregion
        #region contextConductionInd
        /// <summary>
        /// Storage-free view over contextConductionInd attributes that yields SchemaBoolean values
        /// through a fresh enumerator on each GetEnumerator call.
        /// </summary>
        internal class contextConductionIndCollection: IEnumerable
        {
            private POCD_MT000040_Component2 parent;
            /// <summary>
            /// Assigned only by SetCollectionParents. There is no getter, so the wired parent
            /// cannot be read back through this property.
            /// </summary>
            internal POCD_MT000040_Component2 Parent
            {
                set {parent = value;}
            }
            
            internal contextConductionIndEnumerator GetEnumerator()
            {
                return new contextConductionIndEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
            	return GetEnumerator();
            }
        }  
        
        /// <summary>
        /// Field initializer instance whose parent is set by SetCollectionParents.
        /// </summary>
        internal contextConductionIndCollection MycontextConductionInds = new contextConductionIndCollection();
        
        /// <summary>
        /// Enumerator over contextConductionInd attributes. It starts at -1, and Reset returns it
        /// there.
        /// </summary>
        internal class contextConductionIndEnumerator: IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component2 parent;
            
            internal contextConductionIndEnumerator(POCD_MT000040_Component2 par)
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
                // The count is compared live on each step. With no contextConductionInd attribute,
                // the first call moves to 0 and returns false (0 < 0 fails).
                return( nIndex < parent.contextConductionIndCount );
            }
            
            /// <summary>
            /// Each read builds a SchemaBoolean by parsing the attribute text at the current index.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Current
            {
                get
                {
                    return( parent.GetcontextConductionIndAt(nIndex) );
                }
            }

            object IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }

        }  
        
        /// <summary>
        /// Bounds are zero to one, the same as nullFlavor. They are exposed as constants only.
        /// </summary>
        internal static int GetcontextConductionIndMinCount() {return 0;}
        internal static int contextConductionIndMinCount
        {
            get {return 0;}
        }

        internal static int GetcontextConductionIndMaxCount() {return 1;}
        internal static int contextConductionIndMaxCount
        {
            get {return 1;}
        }

        /// <summary>
        /// Re-counts matching attributes in the DOM on each call. The property below repeats the
        /// same lookup.
        /// </summary>
        internal int GetcontextConductionIndCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "contextConductionInd");
        }
        internal int contextConductionIndCount
        {
            get 
            {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "contextConductionInd");
            }
        }

		internal bool HascontextConductionInd()
		{
        return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "contextConductionInd");
		}
        /// <summary>
        /// Gives a default SchemaBoolean that is detached from the DOM until passed to one of the
        /// add, insert or replace methods.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean NewcontextConductionInd()
		{
        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean();
		}
		
		/// <summary>
		/// Reads the index-th contextConductionInd attribute's text and parses it with the
		/// SchemaBoolean string constructor.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetcontextConductionIndAt(int index) 
		{
        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextConductionInd", index)));
		}
		
        /// <summary>
        /// Returns the first contextConductionInd attribute node; walk on with
        /// GetAdvancedcontextConductionIndCursor until it returns null.
        /// </summary>
        internal XmlNode GetStartingcontextConductionIndCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "contextConductionInd");
        }

        internal XmlNode GetAdvancedcontextConductionIndCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "contextConductionInd", curNode);
        }

        /// <summary>
        /// Throws XmlException on a null cursor. Otherwise it parses the node's Value string
        /// directly instead of looking the node up by index again.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetcontextConductionIndValueAtCursor(XmlNode curNode)
        {
            if (curNode==null)
                throw new XmlException("Out of range");
            else
                return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(curNode.Value);
        }

		/// <summary>
		/// Reads position 0; the contextConductionInd property returns the same value.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetcontextConductionInd() 
		{
        return GetcontextConductionIndAt(0);
		}
		
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean contextConductionInd
		{
			get 
			{
                return GetcontextConductionIndAt(0);
			}
        }
        
        internal void RemovecontextConductionIndAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,  "", "contextConductionInd", index);
        }
        /// <summary>
        /// Removes position 0 only, which is enough under the one-occurrence maximum.
        /// </summary>
        internal void RemovecontextConductionInd()
        {
			RemovecontextConductionIndAt(0);
        }
    				
		/// <summary>
		/// A value reporting IsNull() is ignored. Otherwise its ToString() text is appended as the
		/// attribute.
		/// </summary>
		internal void AddcontextConductionInd(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextConductionInd", newValue.ToString());
		}

		internal void InsertcontextConductionIndAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextConductionInd", index, newValue.ToString());
		}
		
		/// <summary>
		/// No IsNull() check is made before the value's text replaces the attribute at the given
		/// index.
		/// </summary>
		internal void ReplacecontextConductionIndAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextConductionInd", index, newValue.ToString());
		}

        #endregion
        #region realmCode
        /// <summary>
        /// View over realmCode child elements. Unlike the attribute views, its items are element
        /// wrappers (CS2) rather than parsed values.
        /// </summary>
        internal class realmCodeCollection: IEnumerable
        {
            private POCD_MT000040_Component2 parent;
            internal POCD_MT000040_Component2 Parent
            {
                set {parent = value;}
            }
            
            internal realmCodeEnumerator GetEnumerator()
            {
                return new realmCodeEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
            	return GetEnumerator();
            }
        }  
        
        internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
        
        internal class realmCodeEnumerator: IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component2 parent;
            
            internal realmCodeEnumerator(POCD_MT000040_Component2 par)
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
                // Re-counts realmCode elements each step, so with three children it yields indexes
                // 0, 1 and 2 and then stops at 3 < 3.
                return( nIndex < parent.realmCodeCount );
            }
            
            /// <summary>
            /// Each read constructs a new CS2 wrapper around the element at the current index.
            /// </summary>
            internal CS2 Current
            {
                get
                {
                    return( parent.GetrealmCodeAt(nIndex) );
                }
            }

            object IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }

        }  
        
        /// <summary>
        /// realmCode may be absent. Its upper bound is int.MaxValue, unlike the one-occurrence
        /// members.
        /// </summary>
        internal static int GetrealmCodeMinCount() {return 0;}
        internal static int realmCodeMinCount
        {
            get {return 0;}
        }

        internal static int GetrealmCodeMaxCount() {return int.MaxValue;}
        internal static int realmCodeMaxCount
        {
            get {return int.MaxValue;}
        }

        /// <summary>
        /// Counts child elements named realmCode in the "urn:hl7-org:v3" namespace; elements with
        /// the same name in another namespace are not included.
        /// </summary>
        internal int GetrealmCodeCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "realmCode");
        }
        internal int realmCodeCount
        {
            get 
            {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "realmCode");
            }
        }

		internal bool HasrealmCode()
		{
        return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "realmCode");
		}
        /// <summary>
        /// Creates a realmCode element in this node's owner document and wraps it, without
        /// attaching it. Using domNode.OwnerDocument matters because System.Xml only lets a node be
        /// inserted into the document that created it.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2 NewrealmCode()
		{
        return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2((XmlNode)(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3")));
		}
		
		/// <summary>
		/// Builds a CS2 wrapper for the index-th matching child element. Each call returns a new
		/// wrapper object.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index) 
		{
        return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.CS2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}
		
        /// <summary>
        /// Starting point for an index-free walk over realmCode elements; advance with
        /// GetAdvancedrealmCodeCursor until null.
        /// </summary>
        internal XmlNode GetStartingrealmCodeCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "realmCode");
        }

        internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "realmCode", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException. Otherwise the cursor node itself is wrapped, with no
        /// index lookup.
        /// </summary>
        internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode==null)
                throw new XmlException("Out of range");
            else
                return new CS2(curNode);
        }

		/// <summary>
		/// Reads only the first realmCode, even when several are present.
		/// </summary>
		internal CS2 GetrealmCode() 
		{
        return GetrealmCodeAt(0);
		}
		
        internal CS2 realmCode
		{
			get 
			{
                return GetrealmCodeAt(0);
			}
        }
        
        /// <summary>
        /// The index counts realmCode elements only, skipping other children of this node.
        /// </summary>
        internal void RemoverealmCodeAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "realmCode", index);
        }
        /// <summary>
        /// Removes every realmCode, always at index 0, because positions shift down after each
        /// removal. With three children, index 0 is removed three times, then HasrealmCode returns
        /// false and the loop ends.
        /// </summary>
        internal void RemoverealmCode()
        {
			while (HasrealmCode()) 
				RemoverealmCodeAt(0);
        }
    				
		/// <summary>
		/// Elements are added through AppendDomElement with the namespace, name and wrapper,
		/// whereas attributes pass a text value.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement( "urn:hl7-org:v3", "realmCode", newValue);
		}

		/// <summary>
		/// Places the wrapped element at the given position among realmCode siblings.
		/// </summary>
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt( "urn:hl7-org:v3", "realmCode", index, newValue);
		}
		
		/// <summary>
		/// Swaps in the wrapped element at the given realmCode position.
		/// </summary>
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt( "urn:hl7-org:v3", "realmCode", index, newValue);
		}

        #endregion
        #region typeId
        /// <summary>
        /// View over typeId child elements that yields POCD_MT000040_InfrastructureRoot_typeId
        /// wrappers.
        /// </summary>
        internal class typeIdCollection: IEnumerable
        {
            private POCD_MT000040_Component2 parent;
            internal POCD_MT000040_Component2 Parent
            {
                set {parent = value;}
            }
            
            internal typeIdEnumerator GetEnumerator()
            {
                return new typeIdEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
            	return GetEnumerator();
            }
        }  
        
        internal typeIdCollection MytypeIds = new typeIdCollection();
        
        internal class typeIdEnumerator: IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component2 parent;
            
            internal typeIdEnumerator(POCD_MT000040_Component2 par)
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
                // The live count decides when iteration ends. Under the one-occurrence maximum it
                // yields at most index 0.
                return( nIndex < parent.typeIdCount );
            }
            
            /// <summary>
            /// Constructs a new typeId wrapper on every read.
            /// </summary>
            internal POCD_MT000040_InfrastructureRoot_typeId Current
            {
                get
                {
                    return( parent.GettypeIdAt(nIndex) );
                }
            }

            object IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }

        }  
        
        internal static int GettypeIdMinCount() {return 0;}
        internal static int typeIdMinCount
        {
            get {return 0;}
        }

        /// <summary>
        /// typeId bounds are zero to one.
        /// </summary>
        internal static int GettypeIdMaxCount() {return 1;}
        internal static int typeIdMaxCount
        {
            get {return 1;}
        }

        /// <summary>
        /// Counts typeId elements in the "urn:hl7-org:v3" namespace afresh on each call.
        /// </summary>
        internal int GettypeIdCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "typeId");
        }
        internal int typeIdCount
        {
            get 
            {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "typeId");
            }
        }

		internal bool HastypeId()
		{
        return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "typeId");
		}
        /// <summary>
        /// Builds a detached typeId element in the owner document and wraps it. It becomes a child
        /// only through AddtypeId, InserttypeIdAt or ReplacetypeIdAt.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
        return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId((XmlNode)(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3")));
		}
		
		/// <summary>
		/// Wraps the index-th typeId child element in a new wrapper object.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) 
		{
        return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}
		
        internal XmlNode GetStartingtypeIdCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "typeId");
        }

        internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "typeId", curNode);
        }

        /// <summary>
        /// Throws XmlException when the cursor is null, so callers must check for null after
        /// advancing before asking for a value.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
        {
            if (curNode==null)
                throw new XmlException("Out of range");
            else
                return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
        }

		/// <summary>
		/// Returns the typeId at index 0; the typeId property is identical.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() 
		{
        return GettypeIdAt(0);
		}
		
        internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get 
			{
                return GettypeIdAt(0);
			}
        }
        
        internal void RemovetypeIdAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "typeId", index);
        }
        /// <summary>
        /// Removes index 0 once. Unlike RemoverealmCode it does not loop, relying on the
        /// one-occurrence maximum.
        /// </summary>
        internal void RemovetypeId()
        {
			RemovetypeIdAt(0);
        }
    				
		/// <summary>
		/// Appends the wrapped element after any existing children through AppendDomElement. No
		/// count check is made here.
		/// </summary>
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			AppendDomElement( "urn:hl7-org:v3", "typeId", newValue);
		}

		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			InsertDomElementAt( "urn:hl7-org:v3", "typeId", index, newValue);
		}
		
		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			ReplaceDomElementAt( "urn:hl7-org:v3", "typeId", index, newValue);
		}

        #endregion
        #region templateId
        /// <summary>
        /// View over templateId child elements, yielding II wrappers.
        /// </summary>
        internal class templateIdCollection: IEnumerable
        {
            private POCD_MT000040_Component2 parent;
            internal POCD_MT000040_Component2 Parent
            {
                set {parent = value;}
            }
            
            internal templateIdEnumerator GetEnumerator()
            {
                return new templateIdEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
            	return GetEnumerator();
            }
        }  
        
        internal templateIdCollection MytemplateIds = new templateIdCollection();
        
        internal class templateIdEnumerator: IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component2 parent;
            
            internal templateIdEnumerator(POCD_MT000040_Component2 par)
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
                // Bound re-read on every step. With two templateId children it yields 0 and 1 and
                // then stops.
                return( nIndex < parent.templateIdCount );
            }
            
            /// <summary>
            /// Each read creates a new II wrapper for the element at the current index.
            /// </summary>
            internal II Current
            {
                get
                {
                    return( parent.GettemplateIdAt(nIndex) );
                }
            }

            object IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }

        }  
        
        internal static int GettemplateIdMinCount() {return 0;}
        internal static int templateIdMinCount
        {
            get {return 0;}
        }

        /// <summary>
        /// templateId is unbounded in the same way as realmCode: a minimum of zero and an upper
        /// bound of int.MaxValue.
        /// </summary>
        internal static int GettemplateIdMaxCount() {return int.MaxValue;}
        internal static int templateIdMaxCount
        {
            get {return int.MaxValue;}
        }

        /// <summary>
        /// Counted from the DOM each time, so the value reflects any edits made since the last
        /// call.
        /// </summary>
        internal int GettemplateIdCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "templateId");
        }
        internal int templateIdCount
        {
            get 
            {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "templateId");
            }
        }

		internal bool HastemplateId()
		{
        return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "templateId");
		}
        /// <summary>
        /// Creates a templateId element in the owner document, wrapped as II and not yet attached.
        /// Pass it to AddtemplateId or InserttemplateIdAt to place it.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II NewtemplateId()
		{
        return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II((XmlNode)(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3")));
		}
		
		/// <summary>
		/// Builds an II wrapper for the index-th templateId element.
		/// </summary>
		internal II GettemplateIdAt(int index) 
		{
        return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.II(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}
		
        internal XmlNode GetStartingtemplateIdCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "templateId");
        }

        internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "templateId", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException. A non-null cursor is wrapped as II directly.
        /// </summary>
        internal II GettemplateIdValueAtCursor(XmlNode curNode)
        {
            if (curNode==null)
                throw new XmlException("Out of range");
            else
                return new II(curNode);
        }

		/// <summary>
		/// Gives only the first templateId. Use the collection, cursors or index accessors to reach
		/// the rest.
		/// </summary>
		internal II GettemplateId() 
		{
        return GettemplateIdAt(0);
		}
		
        internal II templateId
		{
			get 
			{
                return GettemplateIdAt(0);
			}
        }
        
        internal void RemovetemplateIdAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "templateId", index);
        }
        /// <summary>
        /// Clears every templateId by repeatedly removing index 0 until HastemplateId is false,
        /// because later items shift into position 0.
        /// </summary>
        internal void RemovetemplateId()
        {
			while (HastemplateId()) 
				RemovetemplateIdAt(0);
        }
    				
		/// <summary>
		/// Appends another templateId. Repeated calls keep adding siblings, since the upper bound
		/// is int.MaxValue.
		/// </summary>
		internal void AddtemplateId(II newValue)
		{
			AppendDomElement( "urn:hl7-org:v3", "templateId", newValue);
		}

		/// <summary>
		/// Inserts at the given position counted among templateId siblings only.
		/// </summary>
		internal void InserttemplateIdAt(II newValue, int index)
		{
			InsertDomElementAt( "urn:hl7-org:v3", "templateId", index, newValue);
		}
		
		/// <summary>
		/// Replaces the templateId at the given position with the wrapped element.
		/// </summary>
		internal void ReplacetemplateIdAt(II newValue, int index)
		{
			ReplaceDomElementAt( "urn:hl7-org:v3", "templateId", index, newValue);
		}

        #endregion
        #region nonXMLBody
        /// <summary>
        /// View over nonXMLBody child elements, yielding POCD_MT000040_NonXMLBody wrappers.
        /// </summary>
        internal class nonXMLBodyCollection: IEnumerable
        {
            private POCD_MT000040_Component2 parent;
            internal POCD_MT000040_Component2 Parent
            {
                set {parent = value;}
            }
            
            internal nonXMLBodyEnumerator GetEnumerator()
            {
                return new nonXMLBodyEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
            	return GetEnumerator();
            }
        }  
        
        internal nonXMLBodyCollection MynonXMLBodys = new nonXMLBodyCollection();
        
        internal class nonXMLBodyEnumerator: IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component2 parent;
            
            internal nonXMLBodyEnumerator(POCD_MT000040_Component2 par)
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
                // Compares against the live nonXMLBody count, so with one child it yields index 0
                // only.
                return( nIndex < parent.nonXMLBodyCount );
            }
            
            /// <summary>
            /// Builds a new nonXMLBody wrapper on each access.
            /// </summary>
            internal POCD_MT000040_NonXMLBody Current
            {
                get
                {
                    return( parent.GetnonXMLBodyAt(nIndex) );
                }
            }

            object IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }

        }  
        
        /// <summary>
        /// Both bounds are 1, the same as for structuredBody. They are returned as constants and
        /// not checked by the methods in this class.
        /// </summary>
        internal static int GetnonXMLBodyMinCount() {return 1;}
        internal static int nonXMLBodyMinCount
        {
            get {return 1;}
        }

        internal static int GetnonXMLBodyMaxCount() {return 1;}
        internal static int nonXMLBodyMaxCount
        {
            get {return 1;}
        }

        /// <summary>
        /// Re-counts nonXMLBody elements in the DOM on each call.
        /// </summary>
        internal int GetnonXMLBodyCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "nonXMLBody");
        }
        internal int nonXMLBodyCount
        {
            get 
            {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "nonXMLBody");
            }
        }

		internal bool HasnonXMLBody()
		{
        return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "nonXMLBody");
		}
        /// <summary>
        /// Creates a detached nonXMLBody element from the owner document so that it can later be
        /// inserted into this same document.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_NonXMLBody NewnonXMLBody()
		{
        return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_NonXMLBody((XmlNode)(domNode.OwnerDocument.CreateElement("nonXMLBody", "urn:hl7-org:v3")));
		}
		
		/// <summary>
		/// Wraps the index-th nonXMLBody child.
		/// </summary>
		internal POCD_MT000040_NonXMLBody GetnonXMLBodyAt(int index) 
		{
        return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_NonXMLBody(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "nonXMLBody", index));
		}
		
        internal XmlNode GetStartingnonXMLBodyCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "nonXMLBody");
        }

        internal XmlNode GetAdvancednonXMLBodyCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "nonXMLBody", curNode);
        }

        /// <summary>
        /// Throws XmlException on a null cursor; otherwise wraps the cursor node.
        /// </summary>
        internal POCD_MT000040_NonXMLBody GetnonXMLBodyValueAtCursor(XmlNode curNode)
        {
            if (curNode==null)
                throw new XmlException("Out of range");
            else
                return new POCD_MT000040_NonXMLBody(curNode);
        }

		/// <summary>
		/// Reads index 0; the nonXMLBody property returns the same element.
		/// </summary>
		internal POCD_MT000040_NonXMLBody GetnonXMLBody() 
		{
        return GetnonXMLBodyAt(0);
		}
		
        internal POCD_MT000040_NonXMLBody nonXMLBody
		{
			get 
			{
                return GetnonXMLBodyAt(0);
			}
        }
        
        internal void RemovenonXMLBodyAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "nonXMLBody", index);
        }
        /// <summary>
        /// Removes only the first nonXMLBody, matching the one-occurrence maximum.
        /// </summary>
        internal void RemovenonXMLBody()
        {
			RemovenonXMLBodyAt(0);
        }
    				
		/// <summary>
		/// Appends through AppendDomElement, whether or not a nonXMLBody or structuredBody is
		/// already present.
		/// </summary>
		internal void AddnonXMLBody(POCD_MT000040_NonXMLBody newValue)
		{
			AppendDomElement( "urn:hl7-org:v3", "nonXMLBody", newValue);
		}

		internal void InsertnonXMLBodyAt(POCD_MT000040_NonXMLBody newValue, int index)
		{
			InsertDomElementAt( "urn:hl7-org:v3", "nonXMLBody", index, newValue);
		}
		
		internal void ReplacenonXMLBodyAt(POCD_MT000040_NonXMLBody newValue, int index)
		{
			ReplaceDomElementAt( "urn:hl7-org:v3", "nonXMLBody", index, newValue);
		}

        #endregion
        #region structuredBody
        /// <summary>
        /// View over structuredBody child elements, yielding POCD_MT000040_StructuredBody wrappers.
        /// </summary>
        internal class structuredBodyCollection: IEnumerable
        {
            private POCD_MT000040_Component2 parent;
            internal POCD_MT000040_Component2 Parent
            {
                set {parent = value;}
            }
            
            internal structuredBodyEnumerator GetEnumerator()
            {
                return new structuredBodyEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
            	return GetEnumerator();
            }
        }  
        
        internal structuredBodyCollection MystructuredBodys = new structuredBodyCollection();
        
        internal class structuredBodyEnumerator: IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component2 parent;
            
            internal structuredBodyEnumerator(POCD_MT000040_Component2 par)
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
                // The live count ends iteration, so with no structuredBody child the first call
                // returns false.
                return( nIndex < parent.structuredBodyCount );
            }
            
            /// <summary>
            /// Each read makes a new structuredBody wrapper for the current index.
            /// </summary>
            internal POCD_MT000040_StructuredBody Current
            {
                get
                {
                    return( parent.GetstructuredBodyAt(nIndex) );
                }
            }

            object IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }

        }  
        
        /// <summary>
        /// Both bounds are 1, exposed as constants.
        /// </summary>
        internal static int GetstructuredBodyMinCount() {return 1;}
        internal static int structuredBodyMinCount
        {
            get {return 1;}
        }

        internal static int GetstructuredBodyMaxCount() {return 1;}
        internal static int structuredBodyMaxCount
        {
            get {return 1;}
        }

        /// <summary>
        /// Counts structuredBody elements in the "urn:hl7-org:v3" namespace on each call.
        /// </summary>
        internal int GetstructuredBodyCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "structuredBody");
        }
        internal int structuredBodyCount
        {
            get 
            {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "structuredBody");
            }
        }

		internal bool HasstructuredBody()
		{
        return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "structuredBody");
		}
        /// <summary>
        /// Builds a structuredBody element in this node's owner document, wrapped but not yet
        /// attached.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_StructuredBody NewstructuredBody()
		{
        return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_StructuredBody((XmlNode)(domNode.OwnerDocument.CreateElement("structuredBody", "urn:hl7-org:v3")));
		}
		
		/// <summary>
		/// Returns a new wrapper for the index-th structuredBody child.
		/// </summary>
		internal POCD_MT000040_StructuredBody GetstructuredBodyAt(int index) 
		{
        return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_StructuredBody(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "structuredBody", index));
		}
		
        internal XmlNode GetStartingstructuredBodyCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "structuredBody");
        }

        internal XmlNode GetAdvancedstructuredBodyCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "structuredBody", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException; otherwise the node is wrapped as is.
        /// </summary>
        internal POCD_MT000040_StructuredBody GetstructuredBodyValueAtCursor(XmlNode curNode)
        {
            if (curNode==null)
                throw new XmlException("Out of range");
            else
                return new POCD_MT000040_StructuredBody(curNode);
        }

		/// <summary>
		/// Reads the structuredBody at index 0; the property below is the same.
		/// </summary>
		internal POCD_MT000040_StructuredBody GetstructuredBody() 
		{
        return GetstructuredBodyAt(0);
		}
		
        internal POCD_MT000040_StructuredBody structuredBody
		{
			get 
			{
                return GetstructuredBodyAt(0);
			}
        }
        
        internal void RemovestructuredBodyAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,  "urn:hl7-org:v3", "structuredBody", index);
        }
        /// <summary>
        /// Removes position 0 once, which clears it under the one-occurrence maximum.
        /// </summary>
        internal void RemovestructuredBody()
        {
			RemovestructuredBodyAt(0);
        }
    				
		/// <summary>
		/// Appends the wrapped element as a new structuredBody child.
		/// </summary>
		internal void AddstructuredBody(POCD_MT000040_StructuredBody newValue)
		{
			AppendDomElement( "urn:hl7-org:v3", "structuredBody", newValue);
		}

		internal void InsertstructuredBodyAt(POCD_MT000040_StructuredBody newValue, int index)
		{
			InsertDomElementAt( "urn:hl7-org:v3", "structuredBody", index, newValue);
		}
		
		/// <summary>
		/// Replaces the structuredBody at the given position with the wrapped element.
		/// </summary>
		internal void ReplacestructuredBodyAt(POCD_MT000040_StructuredBody newValue, int index)
		{
			ReplaceDomElementAt( "urn:hl7-org:v3", "structuredBody", index, newValue);
		}

        #endregion
        
        /// <summary>
        /// Points each of the seven collection helpers at this wrapper so their enumerators can
        /// read counts and items from it. Every constructor calls this method. Without it, the
        /// enumerators get a null parent and fail on their first MoveNext.
        /// </summary>
        private void SetCollectionParents()
		{
		MynullFlavors.Parent = this;
		MycontextConductionInds.Parent = this;
		MyrealmCodes.Parent = this;
		MytypeIds.Parent = this;
		MytemplateIds.Parent = this;
		MynonXMLBodys.Parent = this;
		MystructuredBodys.Parent = this;
		}
	}
} 

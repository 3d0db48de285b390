/*
 * Wraps one XML element in the urn:hl7-org:v3 namespace and exposes its two attributes and seven
 * kinds of child element through typed count, get, add, insert, replace and remove methods. These
 * methods read and write the underlying DOM on every call rather than caching values. Each field
 * follows the same pattern: presence and count checks, index access, a cursor walk over matching
 * children, and a nested collection and enumerator pair for foreach loops. The enumerators reach
 * the DOM through a back reference to the owning wrapper, which every constructor sets through
 * SetCollectionParents. AdjustPrefix walks every matching attribute and child element and recurses
 * into each child through that child's own wrapper type.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    using System;
    using System.Collections;
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// The base class Node supplies the DOM helpers used throughout, such as DomChildCount,
    /// GetDomChildAt and AppendDomElement. This class only supplies the node kind, namespace, local
    /// name and wrapper type for each field, so every read goes back to the XML tree at the moment
    /// it is made.
    /// </summary>
    internal class POCD_MT000040_ManufacturedProduct : Node
    {

        //
        // Constructors and helpers
        //

        internal POCD_MT000040_ManufacturedProduct(XmlDocument doc):base(doc)
        {
            // Points every nested collection at this instance. The collection fields are created
            // by their initializers before this body runs, so this is where their Parent is filled
            // in. Without it the enumerator's parent stays null and the first MoveNext of a
            // foreach fails on the count lookup.
            SetCollectionParents();
        }
        
        internal POCD_MT000040_ManufacturedProduct (XmlNode node):base(node)
        {
            // Each overload has to make this call, because the collections get their parent
            // nowhere else.
            SetCollectionParents();
        }
        
        internal POCD_MT000040_ManufacturedProduct(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
        {
            // Same parent wiring as the other constructors, so it applies whichever way the
            // wrapper is built.
            SetCollectionParents();
        }
        
        internal POCD_MT000040_ManufacturedProduct(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name):base(doc, namespaceURI, prefix, name)
        {
            // The base constructor runs first with the namespace, prefix and name, and only after
            // that are the collections given this instance as their parent.
            SetCollectionParents();
        }
        
        /// <summary>
        /// Visits matching nodes in a fixed order: the two attributes first, then the child
        /// elements in their declared order. Attributes are passed to InternalAdjustPrefix with
        /// false and elements with true. Each element is then wrapped in its own type so that its
        /// AdjustPrefix handles its descendants, which makes the walk recurse through the whole
        /// subtree under this node.
        /// </summary>
        internal override void AdjustPrefix()
        {
	        
	        // Attributes are looked up with an empty namespace string. They have no children, so
	        // no wrapper is built for them and nothing recurses.
	        for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); 
	             curNode != null; 
	             curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
            }
	        // classCode is handled in the same way as nullFlavor: its prefix is adjusted with
	        // false and there is no recursion.
	        for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode"); 
	             curNode != null; 
	             curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
            }
	        // Each loop ends when GetDomNextChild returns null, the same end signal that the
	        // public cursor methods hand to callers. Each realmCode is adjusted itself and then
	        // through CS2 for its own content.
	        for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); 
	             curNode != null; 
	             curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                // A throwaway CS2 is built only to reach its AdjustPrefix; the wrapper is not
                // kept.
                new CS2(curNode).AdjustPrefix();
            }
	        // typeId reports a maximum of one, but this loop still visits every typeId child
	        // present in the document.
	        for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); 
	             curNode != null; 
	             curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new POCD_MT000040_InfrastructureRoot_typeId(curNode).AdjustPrefix();
            }
	        // templateId and id children are both wrapped as II for the recursive pass.
	        for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); 
	             curNode != null; 
	             curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new II(curNode).AdjustPrefix();
            }
	        for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id"); 
	             curNode != null; 
	             curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new II(curNode).AdjustPrefix();
            }
	        // The two product kinds below each report a minimum of one, yet this loop simply does
	        // nothing when none is present, so a missing child raises no error here.
	        for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedLabeledDrug"); 
	             curNode != null; 
	             curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedLabeledDrug", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new POCD_MT000040_LabeledDrug(curNode).AdjustPrefix();
            }
	        for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedMaterial"); 
	             curNode != null; 
	             curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedMaterial", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new POCD_MT000040_Material(curNode).AdjustPrefix();
            }
	        // manufacturerOrganization is the last field visited, after both product kinds.
	        for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturerOrganization"); 
	             curNode != null; 
	             curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturerOrganization", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new POCD_MT000040_Organization(curNode).AdjustPrefix();
            }
        }

        //
        // Attribute: nullFlavor (NullFlavor)
        // 
     

        internal class nullFlavorCollection : IEnumerable
        {
            /// <summary>
            /// Backs the foreach view over MynullFlavors. The collection stores no values of its
            /// own: the parent reference, set once by SetCollectionParents, is all it needs to
            /// create a fresh enumerator on each GetEnumerator call.
            /// </summary>
            private POCD_MT000040_ManufacturedProduct parent;

            /// <summary>
            /// Write-only: the reference can be set from outside but never read back through this
            /// property.
            /// </summary>
            internal POCD_MT000040_ManufacturedProduct Parent
            {
                set {parent = value;}
            }

            /// <summary>
            /// This typed overload returns the concrete enumerator, so a foreach over the
            /// collection sees NullFlavor items rather than object.
            /// </summary>
            internal nullFlavorEnumerator GetEnumerator()
            {
                return new nullFlavorEnumerator(parent);
            }

            /// <summary>
            /// The explicit non-generic form forwards to the typed overload, so both paths share
            /// one enumerator type.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over the parent's nullFlavor attributes. Nothing is copied up
        /// front: each MoveNext re-reads the live count and each Current reads the attribute again,
        /// so changes made to the attributes between steps are seen by the walk.
        /// </summary>
        internal class nullFlavorEnumerator: IEnumerator
        {
            /// <summary>
            /// Starts at -1 so that the first MoveNext lands on index 0.
            /// </summary>
            private int nIndex;
            private POCD_MT000040_ManufacturedProduct parent;
    
            internal nullFlavorEnumerator(POCD_MT000040_ManufacturedProduct par)
            {
                parent = par;
                nIndex = -1;
            }
    
            /// <summary>
            /// Moves back before the first item, so the next MoveNext starts again at index 0.
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// Increments before testing, as IEnumerator expects. With one nullFlavor attribute,
            /// the first call moves to 0 and 0 &lt; 1 is true. The second call moves to 1 and 1
            /// &lt; 1 is false, which ends the loop.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.nullFlavorCount);
            }
    
            /// <summary>
            /// Builds a new NullFlavor from the attribute text on each read, so reading Current
            /// twice gives two separate values.
            /// </summary>
            internal NullFlavor Current
            {
                get {return(parent.GetnullFlavorAt(nIndex));}
            }
    
            /// <summary>
            /// The non-generic Current returns the same value, boxed as object.
            /// </summary>
            object IEnumerator.Current 
            {
                get {return(Current);}
            }
        }

        /// <summary>
        /// Schema bounds returned as constants: the attribute is optional and appears at most once.
        /// These values are only returned; the add and insert methods below do not consult them.
        /// </summary>
        internal static int GetnullFlavorMinCount()
        {
            return 0;
        }

        internal static int nullFlavorMinCount
        {
            get {return 0;}
        }

        /// <summary>
        /// The maximum of one is why the single-value accessors further down always use index 0.
        /// </summary>
        internal static int GetnullFlavorMaxCount()
        {
            return 1;
        }

        internal static int nullFlavorMaxCount
        {
            get {return 1;}
        }
	    

        /// <summary>
        /// Counts matching attributes through the base helper on every call; nothing is cached.
        /// </summary>
        internal int GetnullFlavorCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Gives the same count as GetnullFlavorCount. The enumerator's MoveNext compares its index
        /// against this property.
        /// </summary>
        internal int nullFlavorCount 
        {
            get {return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");}
        }

        internal bool HasnullFlavor()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Returns a free-standing value that touches no XML; it is stored only when passed to
        /// AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor()
        {
            return new NullFlavor();
        }

        /// <summary>
        /// Takes the attribute node at the index, reads its text through GetDomNodeValue and wraps
        /// that text in a new NullFlavor.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index)
        {
            return new NullFlavor(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
        }

        /// <summary>
        /// Cursor walk: start here, step with GetAdvancednullFlavorCursor, and stop when it returns
        /// null, as the loops in AdjustPrefix do.
        /// </summary>
        internal System.Xml.XmlNode GetStartingnullFlavorCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
        }

        /// <summary>
        /// Throws XmlException when the cursor is null, which is what the walk returns past the
        /// last match, so callers must test the cursor before reading. The text is taken from the
        /// node's Value directly rather than through GetDomNodeValue.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
                throw new XmlException("Out of range");
	
            return new NullFlavor(curNode.Value);
        }

        /// <summary>
        /// Shorthand for the first attribute, at index 0.
        /// </summary>
        internal NullFlavor GetnullFlavor()
        {
            return GetnullFlavorAt(0);
        }

        internal NullFlavor nullFlavor
        {
            get {return GetnullFlavorAt(0);}
        }

        internal void RemovenullFlavorAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
        }

        /// <summary>
        /// Removes only index 0; with a maximum of one, that is the whole field.
        /// </summary>
        internal void RemovenullFlavor()
        {
            RemovenullFlavorAt(0);
        }

        /// <summary>
        /// Nothing is written when newValue.IsNull() is true, so adding a null value leaves the
        /// attributes unchanged. Otherwise the value is stored as the string its ToString returns.
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue)
        {
            if (!newValue.IsNull()) {
                AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
            }
        }

        /// <summary>
        /// Uses the same IsNull guard as AddnullFlavor, with the position passed on to
        /// InsertDomChildAt.
        /// </summary>
        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
        {
            if (!newValue.IsNull()) {
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Unlike Add and Insert, this method makes no IsNull check and writes newValue.ToString()
        /// at the given index as it stands.
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }
        /// <summary>
        /// Its parent is assigned by SetCollectionParents in each constructor, after this
        /// initializer has already created the object.
        /// </summary>
        internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
        

        //
        // Attribute: classCode (RoleClassManufacturedProduct)
        // 
     

        internal class classCodeCollection : IEnumerable
        {
            /// <summary>
            /// Back reference to the owning wrapper, through which every classCode read goes; it
            /// stays null until SetCollectionParents runs.
            /// </summary>
            private POCD_MT000040_ManufacturedProduct parent;

            internal POCD_MT000040_ManufacturedProduct Parent
            {
                set {parent = value;}
            }

            internal classCodeEnumerator GetEnumerator()
            {
                return new classCodeEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Walks the classCode attributes by index, re-checking the live count on every step
        /// instead of taking a snapshot.
        /// </summary>
        internal class classCodeEnumerator: IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_ManufacturedProduct parent;
    
            internal classCodeEnumerator(POCD_MT000040_ManufacturedProduct par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// Each call costs one DomChildCount lookup on the parent. With no classCode attribute
            /// the first call moves to 0, and 0 &lt; 0 is false, so the loop body never runs.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.classCodeCount);
            }
    
            /// <summary>
            /// Each read builds a new RoleClassManufacturedProduct from the attribute text through
            /// GetclassCodeAt.
            /// </summary>
            internal RoleClassManufacturedProduct Current
            {
                get {return(parent.GetclassCodeAt(nIndex));}
            }
    
            object IEnumerator.Current 
            {
                get {return(Current);}
            }
        }

        /// <summary>
        /// classCode is optional with at most one occurrence. As with the other bounds in this
        /// class, these constants are reported, not enforced.
        /// </summary>
        internal static int GetclassCodeMinCount()
        {
            return 0;
        }

        internal static int classCodeMinCount
        {
            get {return 0;}
        }

        internal static int GetclassCodeMaxCount()
        {
            return 1;
        }

        internal static int classCodeMaxCount
        {
            get {return 1;}
        }
	    

        /// <summary>
        /// Method form of classCodeCount; both ask the base helper for the attribute count.
        /// </summary>
        internal int GetclassCodeCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
        }

        internal int classCodeCount 
        {
            get {return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");}
        }

        internal bool HasclassCode()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
        }

        /// <summary>
        /// Creates a value that is not attached to any node. It has to be passed to one of the add,
        /// insert or replace methods to reach the XML.
        /// </summary>
        internal RoleClassManufacturedProduct NewclassCode()
        {
            return new RoleClassManufacturedProduct();
        }

        /// <summary>
        /// Reads the attribute text through GetDomNodeValue and wraps it.
        /// </summary>
        internal RoleClassManufacturedProduct GetclassCodeAt(int index)
        {
            return new RoleClassManufacturedProduct(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index)));
        }

        internal System.Xml.XmlNode GetStartingclassCodeCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
        }

        internal System.Xml.XmlNode GetAdvancedclassCodeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode);
        }

        /// <summary>
        /// A null cursor, which marks the end of the walk, raises XmlException("Out of range");
        /// otherwise the node's Value is wrapped.
        /// </summary>
        internal RoleClassManufacturedProduct GetclassCodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
                throw new XmlException("Out of range");
	
            return new RoleClassManufacturedProduct(curNode.Value);
        }

        internal RoleClassManufacturedProduct GetclassCode()
        {
            return GetclassCodeAt(0);
        }

        internal RoleClassManufacturedProduct classCode
        {
            get {return GetclassCodeAt(0);}
        }

        internal void RemoveclassCodeAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index);
        }

        /// <summary>
        /// Deletes only the attribute at index 0, which is enough given the maximum of one.
        /// </summary>
        internal void RemoveclassCode()
        {
            RemoveclassCodeAt(0);
        }

        /// <summary>
        /// A value whose IsNull() is true is skipped silently, so no attribute is created for it.
        /// </summary>
        internal void AddclassCode(RoleClassManufacturedProduct newValue)
        {
            if (!newValue.IsNull()) {
                AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", newValue.ToString());
            }
        }

        internal void InsertclassCodeAt(RoleClassManufacturedProduct newValue, int index)
        {
            if (!newValue.IsNull()) {
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes newValue.ToString() at the index with no IsNull check, unlike AddclassCode and
        /// InsertclassCodeAt.
        /// </summary>
        internal void ReplaceclassCodeAt(RoleClassManufacturedProduct newValue, int index)
        {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
        }
        internal classCodeCollection MyclassCodes = new classCodeCollection();
        

        //
        // Element: realmCode (urn:hl7-org:v3)
        // 
     

        internal class realmCodeCollection : IEnumerable
        {
            /// <summary>
            /// Back reference to the owning wrapper, set by SetCollectionParents and used by each
            /// enumerator this collection creates.
            /// </summary>
            private POCD_MT000040_ManufacturedProduct parent;

            internal POCD_MT000040_ManufacturedProduct Parent
            {
                set {parent = value;}
            }

            internal realmCodeEnumerator GetEnumerator()
            {
                return new realmCodeEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Walks realmCode child elements by index. Each Current wraps the node in CS2 rather than
        /// reading text, because realmCode is an element with content of its own.
        /// </summary>
        internal class realmCodeEnumerator: IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_ManufacturedProduct parent;
    
            internal realmCodeEnumerator(POCD_MT000040_ManufacturedProduct par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// Re-reads realmCodeCount on each step. With two realmCode children, calls return
            /// true, true, then false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.realmCodeCount);
            }
    
            internal CS2 Current
            {
                get {return(parent.GetrealmCodeAt(nIndex));}
            }
    
            object IEnumerator.Current 
            {
                get {return(Current);}
            }
        }

        internal static int GetrealmCodeMinCount()
        {
            return 0;
        }

        internal static int realmCodeMinCount
        {
            get {return 0;}
        }

        /// <summary>
        /// Int32.MaxValue stands for an unbounded count, so realmCode may repeat any number of
        /// times.
        /// </summary>
        internal static int GetrealmCodeMaxCount()
        {
            return Int32.MaxValue;
        }

        internal static int realmCodeMaxCount
        {
            get {return Int32.MaxValue;}
        }
	    

        /// <summary>
        /// Counts child elements by the namespace urn:hl7-org:v3 and the local name realmCode.
        /// </summary>
        internal int GetrealmCodeCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        internal int realmCodeCount 
        {
            get {return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");}
        }

        internal bool HasrealmCode()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        /// <summary>
        /// Creates an element named realmCode in urn:hl7-org:v3 through the document that owns this
        /// node, but does not attach it. The caller must pass the returned CS2 to AddrealmCode,
        /// InsertrealmCodeAt or ReplacerealmCodeAt for it to appear under this node.
        /// </summary>
        internal CS2 NewrealmCode()
        {
            return new CS2(
			           domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Builds a new CS2 around the child at the index on every call; no wrapper is kept between
        /// calls.
        /// </summary>
        internal CS2 GetrealmCodeAt(int index)
        {
            return new CS2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
        }

        internal System.Xml.XmlNode GetStartingrealmCodeCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
        }

        /// <summary>
        /// Wraps the cursor node itself, where the attribute cursors read its text. A null cursor
        /// raises XmlException.
        /// </summary>
        internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
                throw new XmlException("Out of range");
	
            return new CS2(curNode);
        }

        /// <summary>
        /// Returns only the first of what may be several realmCode children.
        /// </summary>
        internal CS2 GetrealmCode()
        {
            return GetrealmCodeAt(0);
        }

        internal CS2 realmCode
        {
            get {return GetrealmCodeAt(0);}
        }

        internal void RemoverealmCodeAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
        }

        /// <summary>
        /// Removes every realmCode child, not just the first: it keeps deleting index 0 while any
        /// remain. With three children the loop runs three times, and each removal leaves the next
        /// one at index 0.
        /// </summary>
        internal void RemoverealmCode()
        {
            while (HasrealmCode())
                RemoverealmCodeAt(0);
        }

        /// <summary>
        /// Hands the wrapper to AppendDomElement with this field's namespace and local name. Unlike
        /// the attribute adders, there is no IsNull check.
        /// </summary>
        internal void AddrealmCode(CS2 newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
        }

        /// <summary>
        /// The element counterparts of insert and replace take the wrapper object itself rather
        /// than a string.
        /// </summary>
        internal void InsertrealmCodeAt(CS2 newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }

        internal void ReplacerealmCodeAt(CS2 newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }
        /// <summary>
        /// Foreach view over the realmCode children; it gets its parent from SetCollectionParents.
        /// </summary>
        internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
        

        //
        // Element: typeId (urn:hl7-org:v3)
        // 
     

        internal class typeIdCollection : IEnumerable
        {
            /// <summary>
            /// Back reference to the owning wrapper, through which typeId enumeration reads the
            /// DOM.
            /// </summary>
            private POCD_MT000040_ManufacturedProduct parent;

            internal POCD_MT000040_ManufacturedProduct Parent
            {
                set {parent = value;}
            }

            internal typeIdEnumerator GetEnumerator()
            {
                return new typeIdEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index walk over typeId children, each returned as a new
        /// POCD_MT000040_InfrastructureRoot_typeId.
        /// </summary>
        internal class typeIdEnumerator: IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_ManufacturedProduct parent;
    
            internal typeIdEnumerator(POCD_MT000040_ManufacturedProduct par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// Compares the incremented index against the live typeIdCount, so with the usual
            /// single typeId the loop runs once.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.typeIdCount);
            }
    
            internal POCD_MT000040_InfrastructureRoot_typeId Current
            {
                get {return(parent.GettypeIdAt(nIndex));}
            }
    
            object IEnumerator.Current 
            {
                get {return(Current);}
            }
        }

        /// <summary>
        /// typeId is optional and reported as appearing at most once.
        /// </summary>
        internal static int GettypeIdMinCount()
        {
            return 0;
        }

        internal static int typeIdMinCount
        {
            get {return 0;}
        }

        internal static int GettypeIdMaxCount()
        {
            return 1;
        }

        internal static int typeIdMaxCount
        {
            get {return 1;}
        }
	    

        internal int GettypeIdCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        internal int typeIdCount 
        {
            get {return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");}
        }

        internal bool HastypeId()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        /// <summary>
        /// Creates a detached typeId element in the owning document. It only becomes a child of
        /// this node once passed to AddtypeId, InserttypeIdAt or ReplacetypeIdAt.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
        {
            return new POCD_MT000040_InfrastructureRoot_typeId(
			           domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Wraps the typeId child at the index in a new object on each call.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
        {
            return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index));
        }

        internal System.Xml.XmlNode GetStartingtypeIdCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
        }

        /// <summary>
        /// Throws XmlException for a null cursor; otherwise it wraps the node.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
                throw new XmlException("Out of range");
	
            return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
        }

        internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
        {
            return GettypeIdAt(0);
        }

        internal POCD_MT000040_InfrastructureRoot_typeId typeId
        {
            get {return GettypeIdAt(0);}
        }

        internal void RemovetypeIdAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index);
        }

        /// <summary>
        /// Removes only index 0. Unlike RemoverealmCode, it does not loop, because the field's
        /// maximum is one.
        /// </summary>
        internal void RemovetypeId()
        {
            RemovetypeIdAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement with no check against typeIdMaxCount.
        /// </summary>
        internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
        }

        internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
        }

        internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
        }
        /// <summary>
        /// Foreach view over typeId children; its parent is set in every constructor.
        /// </summary>
        internal typeIdCollection MytypeIds = new typeIdCollection();
        

        //
        // Element: templateId (urn:hl7-org:v3)
        // 
     

        internal class templateIdCollection : IEnumerable
        {
            /// <summary>
            /// Back reference to the owning wrapper, set once by SetCollectionParents.
            /// </summary>
            private POCD_MT000040_ManufacturedProduct parent;

            internal POCD_MT000040_ManufacturedProduct Parent
            {
                set {parent = value;}
            }

            internal templateIdEnumerator GetEnumerator()
            {
                return new templateIdEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index walk over templateId children, each wrapped as II.
        /// </summary>
        internal class templateIdEnumerator: IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_ManufacturedProduct parent;
    
            internal templateIdEnumerator(POCD_MT000040_ManufacturedProduct par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// With no templateId present the first call tests 0 &lt; 0 and returns false at once.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.templateIdCount);
            }
    
            internal II Current
            {
                get {return(parent.GettemplateIdAt(nIndex));}
            }
    
            object IEnumerator.Current 
            {
                get {return(Current);}
            }
        }

        internal static int GettemplateIdMinCount()
        {
            return 0;
        }

        internal static int templateIdMinCount
        {
            get {return 0;}
        }

        /// <summary>
        /// Unbounded, like realmCode and id, which is why RemovetemplateId loops.
        /// </summary>
        internal static int GettemplateIdMaxCount()
        {
            return Int32.MaxValue;
        }

        internal static int templateIdMaxCount
        {
            get {return Int32.MaxValue;}
        }
	    

        internal int GettemplateIdCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        internal int templateIdCount 
        {
            get {return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");}
        }

        internal bool HastemplateId()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        /// <summary>
        /// Creates a detached templateId element in this node's owning document; it is attached
        /// only when passed to AddtemplateId, InserttemplateIdAt or ReplacetemplateIdAt.
        /// </summary>
        internal II NewtemplateId()
        {
            return new II(
			           domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Builds a new II around the child at the index on each call.
        /// </summary>
        internal II GettemplateIdAt(int index)
        {
            return new II(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index));
        }

        internal System.Xml.XmlNode GetStartingtemplateIdCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException("Out of range"), so check the cursor before reading.
        /// </summary>
        internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
                throw new XmlException("Out of range");
	
            return new II(curNode);
        }

        /// <summary>
        /// Returns only the first templateId, although several may be present.
        /// </summary>
        internal II GettemplateId()
        {
            return GettemplateIdAt(0);
        }

        internal II templateId
        {
            get {return GettemplateIdAt(0);}
        }

        internal void RemovetemplateIdAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index);
        }

        /// <summary>
        /// Clears all templateId children by removing index 0 until HastemplateId reports none.
        /// Each pass queries the DOM twice, once for the check and once for the removal.
        /// </summary>
        internal void RemovetemplateId()
        {
            while (HastemplateId())
                RemovetemplateIdAt(0);
        }

        /// <summary>
        /// Appends the II wrapper as a templateId element in urn:hl7-org:v3.
        /// </summary>
        internal void AddtemplateId(II newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
        }

        internal void InserttemplateIdAt(II newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
        }

        internal void ReplacetemplateIdAt(II newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
        }
        /// <summary>
        /// Foreach view over templateId children.
        /// </summary>
        internal templateIdCollection MytemplateIds = new templateIdCollection();
        

        //
        // Element: id (urn:hl7-org:v3)
        // 
     

        internal class idCollection : IEnumerable
        {
            /// <summary>
            /// Back reference to the owning wrapper, used by every id enumerator this collection
            /// creates.
            /// </summary>
            private POCD_MT000040_ManufacturedProduct parent;

            internal POCD_MT000040_ManufacturedProduct Parent
            {
                set {parent = value;}
            }

            internal idEnumerator GetEnumerator()
            {
                return new idEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index walk over id children, each wrapped as II, the same type templateId uses.
        /// </summary>
        internal class idEnumerator: IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_ManufacturedProduct parent;
    
            internal idEnumerator(POCD_MT000040_ManufacturedProduct par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// Re-reads idCount on every step, so ids removed during the walk shorten it.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.idCount);
            }
    
            internal II Current
            {
                get {return(parent.GetidAt(nIndex));}
            }
    
            object IEnumerator.Current 
            {
                get {return(Current);}
            }
        }

        internal static int GetidMinCount()
        {
            return 0;
        }

        internal static int idMinCount
        {
            get {return 0;}
        }

        /// <summary>
        /// id may repeat without limit; Int32.MaxValue marks that.
        /// </summary>
        internal static int GetidMaxCount()
        {
            return Int32.MaxValue;
        }

        internal static int idMaxCount
        {
            get {return Int32.MaxValue;}
        }
	    

        internal int GetidCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
        }

        internal int idCount 
        {
            get {return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");}
        }

        internal bool Hasid()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
        }

        /// <summary>
        /// Creates a detached id element in the owning document; it is added under this node only
        /// through Addid, InsertidAt or ReplaceidAt.
        /// </summary>
        internal II Newid()
        {
            return new II(
			           domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Builds a new II around the id child at the index on each call.
        /// </summary>
        internal II GetidAt(int index)
        {
            return new II(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", index));
        }

        internal System.Xml.XmlNode GetStartingidCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
        }

        internal System.Xml.XmlNode GetAdvancedidCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", curNode);
        }

        /// <summary>
        /// Throws XmlException on a null cursor and otherwise wraps the node as II.
        /// </summary>
        internal II GetidValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
                throw new XmlException("Out of range");
	
            return new II(curNode);
        }

        /// <summary>
        /// Returns only the first id, index 0.
        /// </summary>
        internal II Getid()
        {
            return GetidAt(0);
        }

        internal II id
        {
            get {return GetidAt(0);}
        }

        internal void RemoveidAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", index);
        }

        /// <summary>
        /// Removes every id child, repeating the removal at index 0 while Hasid reports one. With
        /// two ids it makes two passes.
        /// </summary>
        internal void Removeid()
        {
            while (Hasid())
                RemoveidAt(0);
        }

        /// <summary>
        /// Appends the II wrapper under the name id in urn:hl7-org:v3.
        /// </summary>
        internal void Addid(II newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "id", newValue);
        }

        internal void InsertidAt(II newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue);
        }

        internal void ReplaceidAt(II newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue);
        }
        /// <summary>
        /// Foreach view over id children.
        /// </summary>
        internal idCollection Myids = new idCollection();
        

        //
        // Element: manufacturedLabeledDrug (urn:hl7-org:v3)
        // 
     

        internal class manufacturedLabeledDrugCollection : IEnumerable
        {
            /// <summary>
            /// Back reference to the owning wrapper, through which labeled-drug enumeration reaches
            /// the DOM.
            /// </summary>
            private POCD_MT000040_ManufacturedProduct parent;

            internal POCD_MT000040_ManufacturedProduct Parent
            {
                set {parent = value;}
            }

            internal manufacturedLabeledDrugEnumerator GetEnumerator()
            {
                return new manufacturedLabeledDrugEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index walk over manufacturedLabeledDrug children, each wrapped as
        /// POCD_MT000040_LabeledDrug.
        /// </summary>
        internal class manufacturedLabeledDrugEnumerator: IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_ManufacturedProduct parent;
    
            internal manufacturedLabeledDrugEnumerator(POCD_MT000040_ManufacturedProduct par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// With the single child that the bounds call for, the loop runs exactly once.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.manufacturedLabeledDrugCount);
            }
    
            internal POCD_MT000040_LabeledDrug Current
            {
                get {return(parent.GetmanufacturedLabeledDrugAt(nIndex));}
            }
    
            object IEnumerator.Current 
            {
                get {return(Current);}
            }
        }

        /// <summary>
        /// manufacturedLabeledDrug reports both minimum and maximum as one, as does
        /// manufacturedMaterial below. Like every bound here, these are returned, not checked by
        /// the methods in this class.
        /// </summary>
        internal static int GetmanufacturedLabeledDrugMinCount()
        {
            return 1;
        }

        internal static int manufacturedLabeledDrugMinCount
        {
            get {return 1;}
        }

        internal static int GetmanufacturedLabeledDrugMaxCount()
        {
            return 1;
        }

        internal static int manufacturedLabeledDrugMaxCount
        {
            get {return 1;}
        }
	    

        internal int GetmanufacturedLabeledDrugCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedLabeledDrug");
        }

        internal int manufacturedLabeledDrugCount 
        {
            get {return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedLabeledDrug");}
        }

        internal bool HasmanufacturedLabeledDrug()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedLabeledDrug");
        }

        /// <summary>
        /// Creates a detached manufacturedLabeledDrug element in the owning document; it must be
        /// passed to one of the add, insert or replace methods to become a child here.
        /// </summary>
        internal POCD_MT000040_LabeledDrug NewmanufacturedLabeledDrug()
        {
            return new POCD_MT000040_LabeledDrug(
			           domNode.OwnerDocument.CreateElement("manufacturedLabeledDrug", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Wraps the child at the index in a new POCD_MT000040_LabeledDrug on each call.
        /// </summary>
        internal POCD_MT000040_LabeledDrug GetmanufacturedLabeledDrugAt(int index)
        {
            return new POCD_MT000040_LabeledDrug(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedLabeledDrug", index));
        }

        internal System.Xml.XmlNode GetStartingmanufacturedLabeledDrugCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedLabeledDrug");
        }

        internal System.Xml.XmlNode GetAdvancedmanufacturedLabeledDrugCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedLabeledDrug", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException("Out of range").
        /// </summary>
        internal POCD_MT000040_LabeledDrug GetmanufacturedLabeledDrugValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
                throw new XmlException("Out of range");
	
            return new POCD_MT000040_LabeledDrug(curNode);
        }

        internal POCD_MT000040_LabeledDrug GetmanufacturedLabeledDrug()
        {
            return GetmanufacturedLabeledDrugAt(0);
        }

        internal POCD_MT000040_LabeledDrug manufacturedLabeledDrug
        {
            get {return GetmanufacturedLabeledDrugAt(0);}
        }

        internal void RemovemanufacturedLabeledDrugAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedLabeledDrug", index);
        }

        /// <summary>
        /// Removes only the child at index 0, matching the maximum of one.
        /// </summary>
        internal void RemovemanufacturedLabeledDrug()
        {
            RemovemanufacturedLabeledDrugAt(0);
        }

        /// <summary>
        /// Appends without checking whether a manufacturedLabeledDrug is already present.
        /// </summary>
        internal void AddmanufacturedLabeledDrug(POCD_MT000040_LabeledDrug newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "manufacturedLabeledDrug", newValue);
        }

        internal void InsertmanufacturedLabeledDrugAt(POCD_MT000040_LabeledDrug newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "manufacturedLabeledDrug", index, newValue);
        }

        internal void ReplacemanufacturedLabeledDrugAt(POCD_MT000040_LabeledDrug newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "manufacturedLabeledDrug", index, newValue);
        }
        /// <summary>
        /// Foreach view over manufacturedLabeledDrug children.
        /// </summary>
        internal manufacturedLabeledDrugCollection MymanufacturedLabeledDrugs = new manufacturedLabeledDrugCollection();
        

        //
        // Element: manufacturedMaterial (urn:hl7-org:v3)
        // 
     

        internal class manufacturedMaterialCollection : IEnumerable
        {
            /// <summary>
            /// Back reference to the owning wrapper, set by SetCollectionParents.
            /// </summary>
            private POCD_MT000040_ManufacturedProduct parent;

            internal POCD_MT000040_ManufacturedProduct Parent
            {
                set {parent = value;}
            }

            internal manufacturedMaterialEnumerator GetEnumerator()
            {
                return new manufacturedMaterialEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index walk over manufacturedMaterial children, each wrapped as POCD_MT000040_Material.
        /// </summary>
        internal class manufacturedMaterialEnumerator: IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_ManufacturedProduct parent;
    
            internal manufacturedMaterialEnumerator(POCD_MT000040_ManufacturedProduct par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// Each step compares the new index against the live manufacturedMaterialCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.manufacturedMaterialCount);
            }
    
            internal POCD_MT000040_Material Current
            {
                get {return(parent.GetmanufacturedMaterialAt(nIndex));}
            }
    
            object IEnumerator.Current 
            {
                get {return(Current);}
            }
        }

        /// <summary>
        /// Reported as exactly one, the same bounds as manufacturedLabeledDrug.
        /// </summary>
        internal static int GetmanufacturedMaterialMinCount()
        {
            return 1;
        }

        internal static int manufacturedMaterialMinCount
        {
            get {return 1;}
        }

        internal static int GetmanufacturedMaterialMaxCount()
        {
            return 1;
        }

        internal static int manufacturedMaterialMaxCount
        {
            get {return 1;}
        }
	    

        internal int GetmanufacturedMaterialCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedMaterial");
        }

        internal int manufacturedMaterialCount 
        {
            get {return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedMaterial");}
        }

        internal bool HasmanufacturedMaterial()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedMaterial");
        }

        /// <summary>
        /// Creates a detached manufacturedMaterial element in the owning document; it stays outside
        /// the tree until added, inserted or used as a replacement.
        /// </summary>
        internal POCD_MT000040_Material NewmanufacturedMaterial()
        {
            return new POCD_MT000040_Material(
			           domNode.OwnerDocument.CreateElement("manufacturedMaterial", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Wraps the child at the index in a new POCD_MT000040_Material on each call.
        /// </summary>
        internal POCD_MT000040_Material GetmanufacturedMaterialAt(int index)
        {
            return new POCD_MT000040_Material(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedMaterial", index));
        }

        internal System.Xml.XmlNode GetStartingmanufacturedMaterialCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedMaterial");
        }

        internal System.Xml.XmlNode GetAdvancedmanufacturedMaterialCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedMaterial", curNode);
        }

        /// <summary>
        /// Throws XmlException for a null cursor and otherwise wraps the node.
        /// </summary>
        internal POCD_MT000040_Material GetmanufacturedMaterialValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
                throw new XmlException("Out of range");
	
            return new POCD_MT000040_Material(curNode);
        }

        internal POCD_MT000040_Material GetmanufacturedMaterial()
        {
            return GetmanufacturedMaterialAt(0);
        }

        internal POCD_MT000040_Material manufacturedMaterial
        {
            get {return GetmanufacturedMaterialAt(0);}
        }

        internal void RemovemanufacturedMaterialAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturedMaterial", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void RemovemanufacturedMaterial()
        {
            RemovemanufacturedMaterialAt(0);
        }

        /// <summary>
        /// Appends the material wrapper through AppendDomElement under this field's name.
        /// </summary>
        internal void AddmanufacturedMaterial(POCD_MT000040_Material newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "manufacturedMaterial", newValue);
        }

        internal void InsertmanufacturedMaterialAt(POCD_MT000040_Material newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "manufacturedMaterial", index, newValue);
        }

        internal void ReplacemanufacturedMaterialAt(POCD_MT000040_Material newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "manufacturedMaterial", index, newValue);
        }
        /// <summary>
        /// Foreach view over manufacturedMaterial children.
        /// </summary>
        internal manufacturedMaterialCollection MymanufacturedMaterials = new manufacturedMaterialCollection();
        

        //
        // Element: manufacturerOrganization (urn:hl7-org:v3)
        // 
     

        internal class manufacturerOrganizationCollection : IEnumerable
        {
            /// <summary>
            /// Back reference to the owning wrapper, used when enumerating the organization child.
            /// </summary>
            private POCD_MT000040_ManufacturedProduct parent;

            internal POCD_MT000040_ManufacturedProduct Parent
            {
                set {parent = value;}
            }

            internal manufacturerOrganizationEnumerator GetEnumerator()
            {
                return new manufacturerOrganizationEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index walk over manufacturerOrganization children, each wrapped as
        /// POCD_MT000040_Organization.
        /// </summary>
        internal class manufacturerOrganizationEnumerator: IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_ManufacturedProduct parent;
    
            internal manufacturerOrganizationEnumerator(POCD_MT000040_ManufacturedProduct par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// With no organization present the first call returns false, and an empty foreach is
            /// the normal outcome.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.manufacturerOrganizationCount);
            }
    
            internal POCD_MT000040_Organization Current
            {
                get {return(parent.GetmanufacturerOrganizationAt(nIndex));}
            }
    
            object IEnumerator.Current 
            {
                get {return(Current);}
            }
        }

        /// <summary>
        /// manufacturerOrganization is optional (minimum zero) with at most one occurrence.
        /// </summary>
        internal static int GetmanufacturerOrganizationMinCount()
        {
            return 0;
        }

        internal static int manufacturerOrganizationMinCount
        {
            get {return 0;}
        }

        internal static int GetmanufacturerOrganizationMaxCount()
        {
            return 1;
        }

        internal static int manufacturerOrganizationMaxCount
        {
            get {return 1;}
        }
	    

        internal int GetmanufacturerOrganizationCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturerOrganization");
        }

        internal int manufacturerOrganizationCount 
        {
            get {return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturerOrganization");}
        }

        internal bool HasmanufacturerOrganization()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturerOrganization");
        }

        /// <summary>
        /// Creates a detached manufacturerOrganization element in the owning document; attach it
        /// through AddmanufacturerOrganization or one of its siblings.
        /// </summary>
        internal POCD_MT000040_Organization NewmanufacturerOrganization()
        {
            return new POCD_MT000040_Organization(
			           domNode.OwnerDocument.CreateElement("manufacturerOrganization", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Wraps the child at the index in a new POCD_MT000040_Organization on each call.
        /// </summary>
        internal POCD_MT000040_Organization GetmanufacturerOrganizationAt(int index)
        {
            return new POCD_MT000040_Organization(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturerOrganization", index));
        }

        internal System.Xml.XmlNode GetStartingmanufacturerOrganizationCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturerOrganization");
        }

        internal System.Xml.XmlNode GetAdvancedmanufacturerOrganizationCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturerOrganization", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException("Out of range").
        /// </summary>
        internal POCD_MT000040_Organization GetmanufacturerOrganizationValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
                throw new XmlException("Out of range");
	
            return new POCD_MT000040_Organization(curNode);
        }

        /// <summary>
        /// Returns the organization at index 0. Because the field is optional, test
        /// HasmanufacturerOrganization first.
        /// </summary>
        internal POCD_MT000040_Organization GetmanufacturerOrganization()
        {
            return GetmanufacturerOrganizationAt(0);
        }

        internal POCD_MT000040_Organization manufacturerOrganization
        {
            get {return GetmanufacturerOrganizationAt(0);}
        }

        internal void RemovemanufacturerOrganizationAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "manufacturerOrganization", index);
        }

        /// <summary>
        /// Removes only index 0, enough for a field capped at one.
        /// </summary>
        internal void RemovemanufacturerOrganization()
        {
            RemovemanufacturerOrganizationAt(0);
        }

        /// <summary>
        /// Appends the organization wrapper under this field's name and namespace.
        /// </summary>
        internal void AddmanufacturerOrganization(POCD_MT000040_Organization newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "manufacturerOrganization", newValue);
        }

        internal void InsertmanufacturerOrganizationAt(POCD_MT000040_Organization newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "manufacturerOrganization", index, newValue);
        }

        internal void ReplacemanufacturerOrganizationAt(POCD_MT000040_Organization newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "manufacturerOrganization", index, newValue);
        }
        internal manufacturerOrganizationCollection MymanufacturerOrganizations = new manufacturerOrganizationCollection();
        /// <summary>
        /// Gives each of the nine collection fields a back reference to this instance. All four
        /// constructors call it, and any new field's collection has to be added here too, or a
        /// foreach over it fails on a null parent.
        /// </summary>
        private void SetCollectionParents()
        {
            MynullFlavors.Parent = this;
            MyclassCodes.Parent = this;
            MyrealmCodes.Parent = this;
            MytypeIds.Parent = this;
            MytemplateIds.Parent = this;
            Myids.Parent = this;
            MymanufacturedLabeledDrugs.Parent = this;
            MymanufacturedMaterials.Parent = this;
            MymanufacturerOrganizations.Parent = this;
        }
    }
}

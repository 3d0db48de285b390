/*
 * Wraps one XML node and gives typed, index-based access to three attributes in no namespace
 * (nullFlavor, typeCode, contextControlCode) and five child elements in the urn:hl7-org:v3
 * namespace (realmCode, typeId, templateId, assignedEntity, relatedEntity). Every count, getter
 * and mutator passes the member's node kind, namespace and local name to the base Node's DOM
 * helpers, so this class keeps no copy of any value and always reflects the current document.
 * Attribute values come back as small objects built from the attribute text, while element
 * children come back as wrapper objects around the matched node. Eight nested collection and
 * enumerator pairs let callers use foreach on each member, and each constructor links them to this
 * instance through SetCollectionParents. AdjustPrefix walks the same members and recurses into the
 * wrapped children.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	#region Class: POCD_MT000040_Informant12
	/// <summary>
	/// Typed view over a single node whose xsi:type SetXsiType writes as POCD_MT000040.Informant12;
	/// the class adds no state beyond the eight collection fields, and everything else lives in the
	/// wrapped DOM node held by the base Node.
	/// </summary>
	internal class POCD_MT000040_Informant12 : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		#region Collections
		/// <summary>
		/// Each collection field only forwards to this instance, so it is usable only after
		/// SetCollectionParents has run; every constructor in this class calls it.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal typeCodeCollection MytypeCodes = new typeCodeCollection();
		internal contextControlCodeCollection MycontextControlCodes = new contextControlCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal assignedEntityCollection MyassignedEntitys = new assignedEntityCollection();
		internal relatedEntityCollection MyrelatedEntitys = new relatedEntityCollection();
		
		/// <summary>
		/// Enumerable front for the nullFlavor attribute; it holds nothing but the parent link and
		/// creates a fresh enumerator over the parent on each GetEnumerator call.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Informant12 parent;
			internal POCD_MT000040_Informant12 Parent { set { this.parent = value; } }
			
			/// <summary>
			/// The typed GetEnumerator lets foreach yield NullFlavor directly, while the explicit
			/// interface member below serves non-generic callers with the same enumerator.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator() { return new nullFlavorEnumerator(this.parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
		}
		/// <summary>
		/// Index-based enumerator: it starts at -1, and MoveNext advances before comparing, so the
		/// first MoveNext lands on index 0 and an empty member gives false at once.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Informant12 parent;
			internal nullFlavorEnumerator(POCD_MT000040_Informant12 par) { this.parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// The count is read from the parent on every step, so adding or removing nullFlavor
			/// attributes during a foreach changes where the loop stops; for example, with one
			/// attribute, MoveNext gives true at index 0 and false at index 1.
			/// </summary>
			public bool MoveNext() { nIndex++; return (nIndex < parent.nullFlavorCount); }
			/// <summary>
			/// Current builds a new value from the DOM at the current index on each read, rather
			/// than returning an item stored when MoveNext ran.
			/// </summary>
			internal NullFlavor Current { get { return parent.GetnullFlavorAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return this.Current; } }
		}
		
		internal class typeCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Informant12 parent;
			internal POCD_MT000040_Informant12 Parent { set { this.parent = value; } }
			
			internal typeCodeEnumerator GetEnumerator() { return new typeCodeEnumerator(this.parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
		}
		/// <summary>
		/// Same index pattern as the nullFlavor enumerator, bounded by typeCodeCount and yielding
		/// ParticipationType values.
		/// </summary>
		internal class typeCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Informant12 parent;
			internal typeCodeEnumerator(POCD_MT000040_Informant12 par) { this.parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return (nIndex < parent.typeCodeCount); }
			internal ParticipationType Current { get { return parent.GettypeCodeAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return this.Current; } }
		}
		
		internal class contextControlCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Informant12 parent;
			internal POCD_MT000040_Informant12 Parent { set { this.parent = value; } }
			
			internal contextControlCodeEnumerator GetEnumerator() { return new contextControlCodeEnumerator(this.parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
		}
		/// <summary>
		/// Same index pattern, bounded by contextControlCodeCount and yielding ContextControl
		/// values read from the attribute text.
		/// </summary>
		internal class contextControlCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Informant12 parent;
			internal contextControlCodeEnumerator(POCD_MT000040_Informant12 par) { this.parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return (nIndex < parent.contextControlCodeCount); }
			internal ContextControl Current { get { return parent.GetcontextControlCodeAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return this.Current; } }
		}
		
		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Informant12 parent;
			internal POCD_MT000040_Informant12 Parent { set { this.parent = value; } }
			
			internal realmCodeEnumerator GetEnumerator() { return new realmCodeEnumerator(this.parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
		}
		/// <summary>
		/// Same index pattern over realmCode child elements; each Current is a fresh CS2 wrapper
		/// around the element at that index.
		/// </summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Informant12 parent;
			internal realmCodeEnumerator(POCD_MT000040_Informant12 par) { this.parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return (nIndex < parent.realmCodeCount); }
			internal CS2 Current { get { return parent.GetrealmCodeAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return this.Current; } }
		}
		
		internal class typeIdCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Informant12 parent;
			internal POCD_MT000040_Informant12 Parent { set { this.parent = value; } }
			
			internal typeIdEnumerator GetEnumerator() { return new typeIdEnumerator(this.parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
		}
		/// <summary>
		/// Same index pattern over typeId child elements, yielding a new
		/// POCD_MT000040_InfrastructureRoot_typeId wrapper per read.
		/// </summary>
		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Informant12 parent;
			internal typeIdEnumerator(POCD_MT000040_Informant12 par) { this.parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return (nIndex < parent.typeIdCount); }
			internal POCD_MT000040_InfrastructureRoot_typeId Current { get { return parent.GettypeIdAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return this.Current; } }
		}
		
		internal class templateIdCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Informant12 parent;
			internal POCD_MT000040_Informant12 Parent { set { this.parent = value; } }
			
			internal templateIdEnumerator GetEnumerator() { return new templateIdEnumerator(this.parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
		}
		/// <summary>
		/// Same index pattern over templateId child elements, which the max count allows to repeat
		/// without limit, yielding II wrappers.
		/// </summary>
		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Informant12 parent;
			internal templateIdEnumerator(POCD_MT000040_Informant12 par) { this.parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return (nIndex < parent.templateIdCount); }
			internal II Current { get { return parent.GettemplateIdAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return this.Current; } }
		}
		
		internal class assignedEntityCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Informant12 parent;
			internal POCD_MT000040_Informant12 Parent { set { this.parent = value; } }
			
			internal assignedEntityEnumerator GetEnumerator() { return new assignedEntityEnumerator(this.parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
		}
		/// <summary>
		/// Same index pattern over assignedEntity child elements, bounded by assignedEntityCount.
		/// </summary>
		internal class assignedEntityEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Informant12 parent;
			internal assignedEntityEnumerator(POCD_MT000040_Informant12 par) { this.parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return (nIndex < parent.assignedEntityCount); }
			internal POCD_MT000040_AssignedEntity Current { get { return parent.GetassignedEntityAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return this.Current; } }
		}
		
		internal class relatedEntityCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Informant12 parent;
			internal POCD_MT000040_Informant12 Parent { set { this.parent = value; } }
			
			internal relatedEntityEnumerator GetEnumerator() { return new relatedEntityEnumerator(this.parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
		}
		/// <summary>
		/// Same index pattern over relatedEntity child elements, bounded by relatedEntityCount.
		/// </summary>
		internal class relatedEntityEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Informant12 parent;
			internal relatedEntityEnumerator(POCD_MT000040_Informant12 par) { this.parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return (nIndex < parent.relatedEntityCount); }
			internal POCD_MT000040_RelatedEntity Current { get { return parent.GetrelatedEntityAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return this.Current; } }
		}
		
		#endregion
		
		#region Constructors
		/// <summary>
		/// All four constructors hand their argument to the matching base constructor and then link
		/// the collections; a new constructor must also call SetCollectionParents, or foreach over
		/// the collections will fail on a null parent.
		/// </summary>
		internal POCD_MT000040_Informant12(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		internal POCD_MT000040_Informant12(XmlNode node) : base(node) { SetCollectionParents(); }
		internal POCD_MT000040_Informant12(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) { SetCollectionParents(); }
		/// <summary>
		/// Takes an explicit namespace, prefix and local name, so the caller chooses the element
		/// name for the node this instance wraps.
		/// </summary>
		internal POCD_MT000040_Informant12(Document doc, string namespaceURI, string prefix, string name): base (doc, namespaceURI, prefix, name) { SetCollectionParents(); }
		#endregion
		
		/// <summary>
		/// Runs InternalAdjustPrefix over every matching attribute and child element, in the member
		/// order of this class, passing false for the three attributes and true for the five
		/// elements, whose names are namespace-qualified.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Each loop uses the same cursor pattern as the public cursor methods: it starts from
			// the first matching node and steps to the next match until the base helper returns
			// null.
			for (XmlNode xmlNodenullFlavor = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); xmlNodenullFlavor != null; xmlNodenullFlavor = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", xmlNodenullFlavor))
			{
				InternalAdjustPrefix(xmlNodenullFlavor, false);
			}
			for (XmlNode xmlNodetypeCode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode"); xmlNodetypeCode != null; xmlNodetypeCode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", xmlNodetypeCode))
			{
				InternalAdjustPrefix(xmlNodetypeCode, false);
			}
			for (XmlNode xmlNodecontextControlCode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode"); xmlNodecontextControlCode != null; xmlNodecontextControlCode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode", xmlNodecontextControlCode))
			{
				InternalAdjustPrefix(xmlNodecontextControlCode, false);
			}
			for (XmlNode xmlNoderealmCode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); xmlNoderealmCode != null; xmlNoderealmCode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", xmlNoderealmCode))
			{
				// The element's own prefix is adjusted first, and then a typed wrapper is built
				// over it so that its attributes and descendants are handled by CS2's own
				// AdjustPrefix; this recursion is how the whole subtree is covered.
				InternalAdjustPrefix(xmlNoderealmCode, true);
				new CS2(xmlNoderealmCode).AdjustPrefix();
			}
			for (XmlNode xmlNodetypeId = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); xmlNodetypeId != null; xmlNodetypeId = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", xmlNodetypeId))
			{
				InternalAdjustPrefix(xmlNodetypeId, true);
				new POCD_MT000040_InfrastructureRoot_typeId(xmlNodetypeId).AdjustPrefix();
			}
			for (XmlNode xmlNodetemplateId = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); xmlNodetemplateId != null; xmlNodetemplateId = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", xmlNodetemplateId))
			{
				InternalAdjustPrefix(xmlNodetemplateId, true);
				new II(xmlNodetemplateId).AdjustPrefix();
			}
			for (XmlNode xmlNodeassignedEntity = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity"); xmlNodeassignedEntity != null; xmlNodeassignedEntity = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity", xmlNodeassignedEntity))
			{
				InternalAdjustPrefix(xmlNodeassignedEntity, true);
				// The assignedEntity and relatedEntity wrappers recurse the same way, so the depth
				// of the walk follows the depth of the document.
				new POCD_MT000040_AssignedEntity(xmlNodeassignedEntity).AdjustPrefix();
			}
			for (XmlNode xmlNoderelatedEntity = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "relatedEntity"); xmlNoderelatedEntity != null; xmlNoderelatedEntity = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "relatedEntity", xmlNoderelatedEntity))
			{
				InternalAdjustPrefix(xmlNoderelatedEntity, true);
				new POCD_MT000040_RelatedEntity(xmlNoderelatedEntity).AdjustPrefix();
			}
		}
		
		/// <summary>
		/// Marks the wrapped element with xsi:type POCD_MT000040.Informant12 in the XML Schema
		/// instance namespace, which is how a reader can tell this structure apart from others
		/// sharing an element name.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast throws InvalidCastException when the wrapped node is not an element, for
			// example when the instance was built over a whole XmlDocument.
			XmlElement el = (XmlElement)this.domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "POCD_MT000040.Informant12");
		}
		
		#region nullFlavor
		#region nullFlavor - Minimum
		/// <summary>
		/// Schema bounds are fixed constants given both as a method and as a static property; the
		/// mutators in this class do not consult them, so keeping within them is left to callers.
		/// </summary>
		internal static int GetnullFlavorMinCount()
		{
			return 0;
		}
		internal static int nullFlavorMinCount { get { return 0; } }
		#endregion
		#region nullFlavor - Maximum
		internal static int GetnullFlavorMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// At most one nullFlavor is allowed, which fits an XML attribute: an element cannot carry
		/// two attributes with the same name.
		/// </summary>
		internal static int nullFlavorMaxCount { get { return 1; } }
		#endregion
		#region nullFlavor - Accessors
		/// <summary>
		/// Counts the nullFlavor attributes in no namespace on this node; the result is 0 or 1 for
		/// a well-formed element.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}
		internal int nullFlavorCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
			}
		}
		internal bool HasnullFlavor()
		{
			return (this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"));
		}
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}
		/// <summary>
		/// Reads the attribute text at the given index through GetDomNodeValue and parses it into a
		/// NullFlavor; how an index past the end is handled is up to the base helpers.
		/// </summary>
		internal NullFlavor GetnullFlavorAt( int index )
		{
			return new NullFlavor(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
		}
		/// <summary>
		/// Cursor walk: start here, step with GetAdvancednullFlavorCursor, and stop when the result
		/// is null; read each position with GetnullFlavorValueAtCursor.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}
		internal XmlNode GetAdvancednullFlavorCursor( XmlNode curNode )
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
		}
		/// <summary>
		/// A null cursor means the walk has passed its end, so reading it raises XmlException with
		/// "Out of range" instead of building a value from nothing.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor( XmlNode curNode )
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Unlike GetnullFlavorAt, this reads curNode.Value directly, so the cursor must point
			// at the attribute node itself.
			return new NullFlavor( curNode.Value );
		}
		/// <summary>
		/// The single-value getter and the property both read index 0, so with no nullFlavor
		/// present they behave like GetnullFlavorAt(0).
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return this.GetnullFlavorAt(0);
		}
		internal NullFlavor nullFlavor
		{
			get
			{
				return this.GetnullFlavorAt(0);
			}
		}
		#endregion
		#region nullFlavor - Mutators
		internal void RemovenullFlavorAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
		}
		/// <summary>
		/// Removes only index 0; with a maximum of one attribute, that clears the member.
		/// </summary>
		internal void RemovenullFlavor()
		{
			this.RemovenullFlavorAt(0);
		}
		/// <summary>
		/// A value whose IsNull is true is skipped and null is returned, so callers can tell from
		/// the return value whether an attribute was written.
		/// </summary>
		internal XmlNode AddnullFlavor( NullFlavor newValue )
		{
			if (!newValue.IsNull())
				return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Insert skips IsNull values without any signal, while Replace below writes
		/// newValue.ToString() whatever IsNull returns.
		/// </summary>
		internal void InsertnullFlavorAt( NullFlavor newValue, int index )
		{
			if (!newValue.IsNull())
				this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		internal void ReplacenullFlavorAt( NullFlavor newValue, int index )
		{
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		
		#endregion
		
		#endregion
		#region typeCode
		#region typeCode - Minimum
		/// <summary>
		/// Same bounds as nullFlavor: typeCode is optional and single, and nothing in this class
		/// enforces the bounds.
		/// </summary>
		internal static int GettypeCodeMinCount()
		{
			return 0;
		}
		internal static int typeCodeMinCount { get { return 0; } }
		#endregion
		#region typeCode - Maximum
		internal static int GettypeCodeMaxCount()
		{
			return 1;
		}
		internal static int typeCodeMaxCount { get { return 1; } }
		#endregion
		#region typeCode - Accessors
		internal int GettypeCodeCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode");
		}
		internal int typeCodeCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode");
			}
		}
		internal bool HastypeCode()
		{
			return (this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode"));
		}
		internal ParticipationType NewtypeCode()
		{
			return new ParticipationType();
		}
		/// <summary>
		/// Parses the typeCode attribute text at the index into a ParticipationType; the value is
		/// rebuilt from the DOM on every call.
		/// </summary>
		internal ParticipationType GettypeCodeAt( int index )
		{
			return new ParticipationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", index)));
		}
		internal XmlNode GetStartingtypeCodeCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode");
		}
		internal XmlNode GetAdvancedtypeCodeCursor( XmlNode curNode )
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", curNode);
		}
		/// <summary>
		/// Throws XmlException for a null cursor, which is where a cursor walk stops; otherwise
		/// parses the attribute's Value.
		/// </summary>
		internal ParticipationType GettypeCodeValueAtCursor( XmlNode curNode )
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new ParticipationType( curNode.Value );
		}
		internal ParticipationType GettypeCode()
		{
			return this.GettypeCodeAt(0);
		}
		internal ParticipationType typeCode
		{
			get
			{
				return this.GettypeCodeAt(0);
			}
		}
		#endregion
		#region typeCode - Mutators
		internal void RemovetypeCodeAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", index);
		}
		/// <summary>
		/// Removes index 0 only, which is enough because at most one typeCode attribute can exist.
		/// </summary>
		internal void RemovetypeCode()
		{
			this.RemovetypeCodeAt(0);
		}
		/// <summary>
		/// IsNull values are not written and give a null return; otherwise the returned node is the
		/// appended attribute as produced by AppendDomChild.
		/// </summary>
		internal XmlNode AddtypeCode( ParticipationType newValue )
		{
			if (!newValue.IsNull())
				return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", newValue.ToString());
			return null;
		}
		internal void InserttypeCodeAt( ParticipationType newValue, int index )
		{
			if (!newValue.IsNull())
				this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}
		internal void ReplacetypeCodeAt( ParticipationType newValue, int index )
		{
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}
		
		#endregion
		
		#endregion
		#region contextControlCode
		#region contextControlCode - Minimum
		/// <summary>
		/// contextControlCode follows the same optional, single-valued pattern as the other two
		/// attributes.
		/// </summary>
		internal static int GetcontextControlCodeMinCount()
		{
			return 0;
		}
		internal static int contextControlCodeMinCount { get { return 0; } }
		#endregion
		#region contextControlCode - Maximum
		internal static int GetcontextControlCodeMaxCount()
		{
			return 1;
		}
		internal static int contextControlCodeMaxCount { get { return 1; } }
		#endregion
		#region contextControlCode - Accessors
		internal int GetcontextControlCodeCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode");
		}
		internal int contextControlCodeCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode");
			}
		}
		internal bool HascontextControlCode()
		{
			return (this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode"));
		}
		internal ContextControl NewcontextControlCode()
		{
			return new ContextControl();
		}
		/// <summary>
		/// Parses the contextControlCode attribute at the index into a ContextControl through the
		/// shared GetDomNodeValue helper.
		/// </summary>
		internal ContextControl GetcontextControlCodeAt( int index )
		{
			return new ContextControl(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode", index)));
		}
		internal XmlNode GetStartingcontextControlCodeCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode");
		}
		internal XmlNode GetAdvancedcontextControlCodeCursor( XmlNode curNode )
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode", curNode);
		}
		internal ContextControl GetcontextControlCodeValueAtCursor( XmlNode curNode )
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new ContextControl( curNode.Value );
		}
		internal ContextControl GetcontextControlCode()
		{
			return this.GetcontextControlCodeAt(0);
		}
		internal ContextControl contextControlCode
		{
			get
			{
				return this.GetcontextControlCodeAt(0);
			}
		}
		#endregion
		#region contextControlCode - Mutators
		internal void RemovecontextControlCodeAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode", index);
		}
		internal void RemovecontextControlCode()
		{
			this.RemovecontextControlCodeAt(0);
		}
		/// <summary>
		/// Returns null and writes nothing when the ContextControl reports IsNull; otherwise
		/// appends the attribute with the value's string form.
		/// </summary>
		internal XmlNode AddcontextControlCode( ContextControl newValue )
		{
			if (!newValue.IsNull())
				return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode", newValue.ToString());
			return null;
		}
		internal void InsertcontextControlCodeAt( ContextControl newValue, int index )
		{
			if (!newValue.IsNull())
				this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());
		}
		/// <summary>
		/// Replace does not test IsNull, so passing a null-state value writes whatever its ToString
		/// returns.
		/// </summary>
		internal void ReplacecontextControlCodeAt( ContextControl newValue, int index )
		{
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());
		}
		
		#endregion
		
		#endregion
		#region realmCode
		#region realmCode - Minimum
		/// <summary>
		/// realmCode is the first element member: optional, with int.MaxValue standing for no upper
		/// limit on repeats.
		/// </summary>
		internal static int GetrealmCodeMinCount()
		{
			return 0;
		}
		internal static int realmCodeMinCount { get { return 0; } }
		#endregion
		#region realmCode - Maximum
		internal static int GetrealmCodeMaxCount()
		{
			return int.MaxValue;
		}
		internal static int realmCodeMaxCount { get { return int.MaxValue; } }
		#endregion
		#region realmCode - Accessors
		/// <summary>
		/// Element counts match the local name in the urn:hl7-org:v3 namespace, so a realmCode in
		/// another namespace or with no namespace is not counted.
		/// </summary>
		internal int GetrealmCodeCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		internal int realmCodeCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}
		}
		internal bool HasrealmCode()
		{
			return (this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"));
		}
		/// <summary>
		/// Creates a realmCode element in the owner document but does not attach it; it joins the
		/// tree only when passed to AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			// Going through OwnerDocument means the new element can be inserted under this node
			// without importing it from another document.
			return new CS2((XmlNode)this.domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Wraps the matched child element in a new CS2 each call instead of reading its text, so
		/// repeated calls give distinct wrapper objects over the same node.
		/// </summary>
		internal CS2 GetrealmCodeAt( int index )
		{
			return new CS2(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}
		internal XmlNode GetStartingrealmCodeCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		internal XmlNode GetAdvancedrealmCodeCursor( XmlNode curNode )
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}
		/// <summary>
		/// Throws for a null cursor; otherwise wraps the cursor node itself in CS2.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor( XmlNode curNode )
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CS2( curNode );
		}
		internal CS2 GetrealmCode()
		{
			return this.GetrealmCodeAt(0);
		}
		internal CS2 realmCode
		{
			get
			{
				return this.GetrealmCodeAt(0);
			}
		}
		#endregion
		#region realmCode - Mutators
		internal void RemoverealmCodeAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}
		/// <summary>
		/// Because realmCode can repeat, this removes index 0 again and again until HasrealmCode is
		/// false; with three realmCode children it runs three removals.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (this.HasrealmCode())
				this.RemoverealmCodeAt(0);
		}
		/// <summary>
		/// Element mutators pass the wrapper to AppendDomElement with this member's namespace and
		/// name; unlike the attribute mutators, they apply no IsNull check here.
		/// </summary>
		internal XmlNode AddrealmCode( CS2 newValue )
		{
			return this.AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}
		internal void InsertrealmCodeAt( CS2 newValue, int index )
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		internal void ReplacerealmCodeAt( CS2 newValue, int index )
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		
		#endregion
		
		#endregion
		#region typeId
		#region typeId - Minimum
		/// <summary>
		/// typeId is optional and single-valued, like the attributes, but it is stored as a child
		/// element.
		/// </summary>
		internal static int GettypeIdMinCount()
		{
			return 0;
		}
		internal static int typeIdMinCount { get { return 0; } }
		#endregion
		#region typeId - Maximum
		internal static int GettypeIdMaxCount()
		{
			return 1;
		}
		internal static int typeIdMaxCount { get { return 1; } }
		#endregion
		#region typeId - Accessors
		internal int GettypeIdCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal int typeIdCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
			}
		}
		internal bool HastypeId()
		{
			return (this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"));
		}
		/// <summary>
		/// Builds an unattached typeId element in the owner document, wrapped and ready to be
		/// added.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)this.domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt( int index )
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}
		internal XmlNode GetStartingtypeIdCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal XmlNode GetAdvancedtypeIdCursor( XmlNode curNode )
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}
		/// <summary>
		/// Null cursors raise XmlException, matching every other cursor reader in this class.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor( XmlNode curNode )
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new POCD_MT000040_InfrastructureRoot_typeId( curNode );
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return this.GettypeIdAt(0);
		}
		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return this.GettypeIdAt(0);
			}
		}
		#endregion
		#region typeId - Mutators
		internal void RemovetypeIdAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}
		/// <summary>
		/// Removes only the first typeId, which clears the member when the count stays within its
		/// maximum of one.
		/// </summary>
		internal void RemovetypeId()
		{
			this.RemovetypeIdAt(0);
		}
		internal XmlNode AddtypeId( POCD_MT000040_InfrastructureRoot_typeId newValue )
		{
			return this.AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}
		internal void InserttypeIdAt( POCD_MT000040_InfrastructureRoot_typeId newValue, int index )
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		internal void ReplacetypeIdAt( POCD_MT000040_InfrastructureRoot_typeId newValue, int index )
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		
		#endregion
		
		#endregion
		#region templateId
		#region templateId - Minimum
		/// <summary>
		/// templateId can repeat without bound, so its whole-member remover loops, as
		/// RemoverealmCode does.
		/// </summary>
		internal static int GettemplateIdMinCount()
		{
			return 0;
		}
		internal static int templateIdMinCount { get { return 0; } }
		#endregion
		#region templateId - Maximum
		internal static int GettemplateIdMaxCount()
		{
			return int.MaxValue;
		}
		internal static int templateIdMaxCount { get { return int.MaxValue; } }
		#endregion
		#region templateId - Accessors
		internal int GettemplateIdCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal int templateIdCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
			}
		}
		internal bool HastemplateId()
		{
			return (this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"));
		}
		/// <summary>
		/// Creates an unattached templateId element wrapped as II; it must be added with
		/// AddtemplateId or an insert or replace call to appear in the document.
		/// </summary>
		internal II NewtemplateId()
		{
			return new II((XmlNode)this.domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}
		internal II GettemplateIdAt( int index )
		{
			return new II(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}
		internal XmlNode GetStartingtemplateIdCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal XmlNode GetAdvancedtemplateIdCursor( XmlNode curNode )
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}
		internal II GettemplateIdValueAtCursor( XmlNode curNode )
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new II( curNode );
		}
		internal II GettemplateId()
		{
			return this.GettemplateIdAt(0);
		}
		internal II templateId
		{
			get
			{
				return this.GettemplateIdAt(0);
			}
		}
		#endregion
		#region templateId - Mutators
		internal void RemovetemplateIdAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}
		/// <summary>
		/// Loops until no templateId remains, so a single call clears every repetition, not just
		/// the first.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (this.HastemplateId())
				this.RemovetemplateIdAt(0);
		}
		/// <summary>
		/// Appends at the end of the matching children, so after two calls the later value sits at
		/// index 1.
		/// </summary>
		internal XmlNode AddtemplateId( II newValue )
		{
			return this.AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}
		internal void InserttemplateIdAt( II newValue, int index )
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		internal void ReplacetemplateIdAt( II newValue, int index )
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		
		#endregion
		
		#endregion
		#region assignedEntity
		#region assignedEntity - Minimum
		/// <summary>
		/// assignedEntity has minimum and maximum of 1; nothing here adds one automatically, so a
		/// newly built node has count 0 until a caller adds it.
		/// </summary>
		internal static int GetassignedEntityMinCount()
		{
			return 1;
		}
		internal static int assignedEntityMinCount { get { return 1; } }
		#endregion
		#region assignedEntity - Maximum
		internal static int GetassignedEntityMaxCount()
		{
			return 1;
		}
		internal static int assignedEntityMaxCount { get { return 1; } }
		#endregion
		#region assignedEntity - Accessors
		internal int GetassignedEntityCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
		}
		internal int assignedEntityCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
			}
		}
		/// <summary>
		/// Lets callers check for presence before calling GetassignedEntity, which always asks for
		/// index 0.
		/// </summary>
		internal bool HasassignedEntity()
		{
			return (this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity"));
		}
		/// <summary>
		/// Builds an unattached assignedEntity element in the owner document, wrapped so its own
		/// members can be filled before or after it is added.
		/// </summary>
		internal POCD_MT000040_AssignedEntity NewassignedEntity()
		{
			return new POCD_MT000040_AssignedEntity((XmlNode)this.domNode.OwnerDocument.CreateElement("assignedEntity", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_AssignedEntity GetassignedEntityAt( int index )
		{
			return new POCD_MT000040_AssignedEntity(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity", index));
		}
		internal XmlNode GetStartingassignedEntityCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
		}
		internal XmlNode GetAdvancedassignedEntityCursor( XmlNode curNode )
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity", curNode);
		}
		/// <summary>
		/// Throws XmlException on a null cursor; otherwise wraps the cursor element.
		/// </summary>
		internal POCD_MT000040_AssignedEntity GetassignedEntityValueAtCursor( XmlNode curNode )
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new POCD_MT000040_AssignedEntity( curNode );
		}
		internal POCD_MT000040_AssignedEntity GetassignedEntity()
		{
			return this.GetassignedEntityAt(0);
		}
		internal POCD_MT000040_AssignedEntity assignedEntity
		{
			get
			{
				return this.GetassignedEntityAt(0);
			}
		}
		#endregion
		#region assignedEntity - Mutators
		internal void RemoveassignedEntityAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity", index);
		}
		/// <summary>
		/// Removes index 0 only; this leaves the count below the minimum of 1 until a replacement
		/// is added.
		/// </summary>
		internal void RemoveassignedEntity()
		{
			this.RemoveassignedEntityAt(0);
		}
		/// <summary>
		/// Appending while one assignedEntity already exists gives a count of 2, above the maximum,
		/// because this method does not check the bounds.
		/// </summary>
		internal XmlNode AddassignedEntity( POCD_MT000040_AssignedEntity newValue )
		{
			return this.AppendDomElement("urn:hl7-org:v3", "assignedEntity", newValue);
		}
		internal void InsertassignedEntityAt( POCD_MT000040_AssignedEntity newValue, int index )
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "assignedEntity", index, newValue);
		}
		internal void ReplaceassignedEntityAt( POCD_MT000040_AssignedEntity newValue, int index )
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "assignedEntity", index, newValue);
		}
		
		#endregion
		
		#endregion
		#region relatedEntity
		#region relatedEntity - Minimum
		/// <summary>
		/// relatedEntity uses the same fixed bounds as assignedEntity: exactly one is expected, and
		/// nothing here enforces that.
		/// </summary>
		internal static int GetrelatedEntityMinCount()
		{
			return 1;
		}
		internal static int relatedEntityMinCount { get { return 1; } }
		#endregion
		#region relatedEntity - Maximum
		internal static int GetrelatedEntityMaxCount()
		{
			return 1;
		}
		internal static int relatedEntityMaxCount { get { return 1; } }
		#endregion
		#region relatedEntity - Accessors
		internal int GetrelatedEntityCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "relatedEntity");
		}
		internal int relatedEntityCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "relatedEntity");
			}
		}
		internal bool HasrelatedEntity()
		{
			return (this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "relatedEntity"));
		}
		/// <summary>
		/// Creates an unattached relatedEntity element wrapped as POCD_MT000040_RelatedEntity,
		/// owned by the same document as this node.
		/// </summary>
		internal POCD_MT000040_RelatedEntity NewrelatedEntity()
		{
			return new POCD_MT000040_RelatedEntity((XmlNode)this.domNode.OwnerDocument.CreateElement("relatedEntity", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_RelatedEntity GetrelatedEntityAt( int index )
		{
			return new POCD_MT000040_RelatedEntity(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "relatedEntity", index));
		}
		internal XmlNode GetStartingrelatedEntityCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "relatedEntity");
		}
		internal XmlNode GetAdvancedrelatedEntityCursor( XmlNode curNode )
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "relatedEntity", curNode);
		}
		/// <summary>
		/// The last of the cursor readers: a null cursor throws, and anything else is wrapped as a
		/// relatedEntity.
		/// </summary>
		internal POCD_MT000040_RelatedEntity GetrelatedEntityValueAtCursor( XmlNode curNode )
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new POCD_MT000040_RelatedEntity( curNode );
		}
		internal POCD_MT000040_RelatedEntity GetrelatedEntity()
		{
			return this.GetrelatedEntityAt(0);
		}
		internal POCD_MT000040_RelatedEntity relatedEntity
		{
			get
			{
				return this.GetrelatedEntityAt(0);
			}
		}
		#endregion
		#region relatedEntity - Mutators
		internal void RemoverelatedEntityAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "relatedEntity", index);
		}
		/// <summary>
		/// Removes only the first relatedEntity, which empties the member when the count is within
		/// its bound.
		/// </summary>
		internal void RemoverelatedEntity()
		{
			this.RemoverelatedEntityAt(0);
		}
		internal XmlNode AddrelatedEntity( POCD_MT000040_RelatedEntity newValue )
		{
			return this.AppendDomElement("urn:hl7-org:v3", "relatedEntity", newValue);
		}
		internal void InsertrelatedEntityAt( POCD_MT000040_RelatedEntity newValue, int index )
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "relatedEntity", index, newValue);
		}
		/// <summary>
		/// Replace targets the existing child at the index; pair it with HasrelatedEntity when a
		/// caller cannot be sure one exists.
		/// </summary>
		internal void ReplacerelatedEntityAt( POCD_MT000040_RelatedEntity newValue, int index )
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "relatedEntity", index, newValue);
		}
		
		#endregion
		
		#endregion
		/// <summary>
		/// Links all eight collections to this instance; the enumerators read counts and items
		/// through that link, so leaving one out would make foreach over that collection fail on a
		/// null parent.
		/// </summary>
		void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MycontextControlCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			MyassignedEntitys.Parent = this;
			MyrelatedEntitys.Parent = this;
		}
	}
	#endregion
}

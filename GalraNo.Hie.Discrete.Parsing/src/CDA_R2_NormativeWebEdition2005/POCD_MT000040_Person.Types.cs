/*
 * Wraps one XML element of a CDA person in a typed accessor object. It reads and writes three
 * attributes (nullFlavor, classCode, determinerCode) and four child elements in the urn:hl7-org:v3
 * namespace (realmCode, typeId, templateId, name). The class keeps no copies of its own: each
 * count, read, insert and removal goes straight to the underlying DOM through the inherited Node
 * helpers, so results always reflect the live document. Each attribute or element kind has a
 * nested collection and enumerator pair that walks the items by index. A collection can only be
 * enumerated after its Parent has been set, which every constructor does through
 * SetCollectionParents. Element getters build a new wrapper around the matching DOM child on every
 * call, while attribute getters copy the attribute's string value into a NullFlavor or
 * SchemaString.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.Interfaces;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Derives from Node, which owns the wrapped DOM node (domNode) and the DomChild helpers that
	/// every accessor below delegates to.
	/// </summary>
	class POCD_MT000040_Person : Node, ICDANameProperties
	{
		/// <summary>
		/// Holds nothing but a back-reference to the owning person, so it must have Parent assigned
		/// before GetEnumerator is used. Otherwise the enumerator's first MoveNext dereferences a
		/// null parent and throws NullReferenceException.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Person parent;
			internal POCD_MT000040_Person Parent
			{
				set { parent = value; }
			}
			/// <summary>
			/// Within this assembly, foreach can bind to this typed method, so the loop variable is
			/// a NullFlavor rather than an object.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}
			/// <summary>
			/// Explicit implementation for non-generic IEnumerable callers; the cast is an upcast
			/// and always succeeds.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
	
		}
	
	
		/// <summary>
		/// Iterates by position rather than over a snapshot. The index starts at -1 so that the
		/// first MoveNext lands on 0.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Person parent;
			internal nullFlavorEnumerator(POCD_MT000040_Person par)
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
				// The bound is re-read from the DOM on every step, so attributes added or removed
				// during a loop change where it stops. Example: with one nullFlavor attribute, the
				// first call gives 0 < 1, which is true, and the second gives 1 < 1, which is
				// false.
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Only meaningful after MoveNext has returned true. Each read builds a fresh
			/// NullFlavor from the attribute at nIndex.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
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
		/// Same shape as nullFlavorCollection, but for the classCode attribute; Parent must be set
		/// before enumerating.
		/// </summary>
		internal class classCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Person parent;
			internal POCD_MT000040_Person Parent
			{
				set { parent = value; }
			}
			internal classCodeEnumerator GetEnumerator()
			{
				return new classCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
	
		}
	
	
		/// <summary>
		/// Index-based walk over classCode attributes, bounded by the live classCodeCount on each
		/// MoveNext.
		/// </summary>
		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Person parent;
			internal classCodeEnumerator(POCD_MT000040_Person par)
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
				return(nIndex < parent.classCodeCount);
			}

			/// <summary>
			/// Returns the attribute text copied into a new SchemaString, so changing the result
			/// does not touch the DOM.
			/// </summary>
			internal SchemaString Current
			{
				get
				{
					return(parent.GetclassCodeAt(nIndex));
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
		/// Collection for the determinerCode attribute; it needs Parent set first, as the others
		/// do.
		/// </summary>
		internal class determinerCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Person parent;
			internal POCD_MT000040_Person Parent
			{
				set { parent = value; }
			}
			internal determinerCodeEnumerator GetEnumerator()
			{
				return new determinerCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
	
		}
	
	
		/// <summary>
		/// Uses the same -1 start and live-count bound as the other enumerators in this class.
		/// </summary>
		internal class determinerCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Person parent;
			internal determinerCodeEnumerator(POCD_MT000040_Person par)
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
				return(nIndex < parent.determinerCodeCount);
			}

			internal SchemaString Current
			{
				get
				{
					return(parent.GetdeterminerCodeAt(nIndex));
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
		/// Collection over realmCode child elements, which, unlike the attributes, may occur any
		/// number of times.
		/// </summary>
		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Person parent;
			internal POCD_MT000040_Person Parent
			{
				set { parent = value; }
			}
			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
	
		}
	
	
		/// <summary>
		/// Steps through the realmCode elements in document order by index, bounded by
		/// realmCodeCount.
		/// </summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Person parent;
			internal realmCodeEnumerator(POCD_MT000040_Person par)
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
				return(nIndex < parent.realmCodeCount);
			}

			/// <summary>
			/// Each read wraps the DOM element found at nIndex in a new CS2 instance.
			/// </summary>
			internal CS2 Current
			{
				get
				{
					return(parent.GetrealmCodeAt(nIndex));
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
		/// Collection over typeId child elements.
		/// </summary>
		internal class typeIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Person parent;
			internal POCD_MT000040_Person Parent
			{
				set { parent = value; }
			}
			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
	
		}
	
	
		/// <summary>
		/// Index-based walk over typeId elements, bounded by the live typeIdCount.
		/// </summary>
		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Person parent;
			internal typeIdEnumerator(POCD_MT000040_Person par)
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
				return(nIndex < parent.typeIdCount);
			}

			internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get
				{
					return(parent.GettypeIdAt(nIndex));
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
		/// Collection over templateId child elements, which are unbounded in number.
		/// </summary>
		internal class templateIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Person parent;
			internal POCD_MT000040_Person Parent
			{
				set { parent = value; }
			}
			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
	
		}
	
	
		/// <summary>
		/// Steps through templateId elements in order, re-reading templateIdCount on each MoveNext.
		/// </summary>
		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Person parent;
			internal templateIdEnumerator(POCD_MT000040_Person par)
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
				return(nIndex < parent.templateIdCount);
			}

			/// <summary>
			/// Each read wraps the element at nIndex in a new II.
			/// </summary>
			internal II Current
			{
				get
				{
					return(parent.GettemplateIdAt(nIndex));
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
		/// Collection over name child elements, which are unbounded in number.
		/// </summary>
		internal class nameCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Person parent;
			internal POCD_MT000040_Person Parent
			{
				set { parent = value; }
			}
			internal nameEnumerator GetEnumerator()
			{
				return new nameEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
	
		}
	
	
		/// <summary>
		/// Index-based walk over name elements, bounded by the live nameCount.
		/// </summary>
		internal class nameEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Person parent;
			internal nameEnumerator(POCD_MT000040_Person par)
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
				return(nIndex < parent.nameCount);
			}

			/// <summary>
			/// Each read wraps the name element at nIndex in a new EN.
			/// </summary>
			internal EN Current
			{
				get
				{
					return(parent.GetnameAt(nIndex));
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
		/// The collections are created by field initializers before any constructor body runs, but
		/// their parents are set only in SetCollectionParents.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal classCodeCollection MyclassCodes = new classCodeCollection();
		internal determinerCodeCollection MydeterminerCodes = new determinerCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal nameCollection Mynames = new nameCollection();
	/*
	*	POCD_MT000040_Person(System.Xml.XmlDocument doc)
	*
	*	Constructor.  
	*/
		internal POCD_MT000040_Person(System.Xml.XmlDocument doc) : base(doc)
		{
            // Attaches the collections to this instance; without this call every enumerator would
            // receive a null parent.
            SetCollectionParents();
        }
	
	/*
	*	POCD_MT000040_Person(System.Xml.XmlNode node)
	*
	*	Constructor.  
	*/
		internal POCD_MT000040_Person(System.Xml.XmlNode node) : base(node)
		{
            // The same wiring is needed when wrapping an existing DOM node.
            SetCollectionParents();
        }
	
	/*
	*	POCD_MT000040_Person(Node node)
	*
	*	Constructor.  
	*/
		internal POCD_MT000040_Person(Node node) : base(node)
		{
            // The same wiring is needed when wrapping another Node.
            SetCollectionParents();
        }
	/*
	*	POCD_MT000040_Person(Document doc, string namespaceURI, string prefix, string name)
	*
	*	Constructor.  
	*/
		internal POCD_MT000040_Person(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
            // The same wiring is needed when a new element is created with an explicit namespace,
            // prefix and name.
            SetCollectionParents();
        }

		/// <summary>
		/// Walks every attribute and child element this type knows about and calls
		/// InternalAdjustPrefix on each. The second argument is false for the three attributes,
		/// which have no namespace, and true for the four elements. Element children are also
		/// wrapped in their own types and asked to AdjustPrefix, so the adjustment recurses down
		/// the subtree.
		/// </summary>
		internal override void AdjustPrefix() {
			// Cursor loop: it starts at the first matching node and advances until GetDomNextChild
			// returns null.
			for (System.Xml.XmlNode curNode=GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode!=null; curNode=GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			for (System.Xml.XmlNode curNode=GetDomFirstChild(NodeType.Attribute, "", "classCode"); curNode!=null; curNode=GetDomNextChild(NodeType.Attribute, "", "classCode", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			for (System.Xml.XmlNode curNode=GetDomFirstChild(NodeType.Attribute, "", "determinerCode"); curNode!=null; curNode=GetDomNextChild(NodeType.Attribute, "", "determinerCode", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			// Besides adjusting the element itself, this builds a CS2 around it so that its own
			// children are processed too.
			for (System.Xml.XmlNode curNode=GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode!=null; curNode=GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
				(new CS2(curNode)).AdjustPrefix();
			}
			// Recurses into each typeId element through its wrapper type.
			for (System.Xml.XmlNode curNode=GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode!=null; curNode=GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode)) {
				InternalAdjustPrefix(curNode, true);
				(new POCD_MT000040_InfrastructureRoot_typeId(curNode)).AdjustPrefix();
			}
			// Recurses into each templateId element through II.
			for (System.Xml.XmlNode curNode=GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode!=null; curNode=GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode)) {
				InternalAdjustPrefix(curNode, true);
				(new II(curNode)).AdjustPrefix();
			}
			// Recurses into each name element through EN.
			for (System.Xml.XmlNode curNode=GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "name"); curNode!=null; curNode=GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "name", curNode)) {
				InternalAdjustPrefix(curNode, true);
				(new EN(curNode)).AdjustPrefix();
			}
		}
	
	/*
	* nullFlavor
	*/
		internal static int GetnullFlavorMinCount() { return 0; }
		/// <summary>
		/// Schema bounds for callers that check cardinality. An XML element cannot carry the same
		/// attribute twice, so the count can only be 0 or 1.
		/// </summary>
		internal static int nullFlavorMinCount { get { return 0; } }
	
		internal static int GetnullFlavorMaxCount() { return 1; }
		internal static int nullFlavorMaxCount { get { return 1; } }
	
		/// <summary>
		/// Counts on the live DOM on each call; the nested enumerator's MoveNext relies on this.
		/// </summary>
		internal int GetnullFlavorCount() { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); }
		internal int nullFlavorCount { get { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); } }
	
		internal bool HasnullFlavor() { return HasDomChild(NodeType.Attribute, "", "nullFlavor"); }
	
		internal NullFlavor NewnullFlavor() {
			return new NullFlavor();
		}
	
		internal NullFlavor GetnullFlavorAt(int index){
			// Finds the nullFlavor attribute at the given index, reads its value and copies the
			// text into a NullFlavor. For an attribute the only present index is 0.
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Cursor API: begin with this start node, read it with GetnullFlavorValueAtCursor and move
		/// on with GetAdvancednullFlavorCursor until it yields null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnullFlavorCursor(){
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}

		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode){
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}

		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode){
			// A null cursor means iteration has passed the end, and that is reported as an
			// XmlException.
			if (curNode == null) throw (new System.Xml.XmlException("Out of range"));
			return new NullFlavor(curNode.Value);
		}

		internal NullFlavor GetnullFlavor(){
			// Shortcut for the single permitted occurrence at index 0.
			return GetnullFlavorAt(0);
		}

		internal NullFlavor nullFlavor {
			get { return GetnullFlavorAt(0); }
		}
	
		internal void RemovenullFlavorAt(int index) {
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		internal void RemovenullFlavor() {
			// Removing index 0 clears the attribute, since at most one can exist.
			RemovenullFlavorAt(0);
		}

		internal void AddnullFlavor(NullFlavor newValue){
			// Values reporting IsNull are skipped silently, so adding an empty NullFlavor leaves
			// the element unchanged.
			if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		internal void InsertnullFlavorAt(NullFlavor newValue, int index) {
			if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}	

		internal void ReplacenullFlavorAt(NullFlavor newValue, int index) {
			// Unlike Add and Insert, this writes newValue.ToString() without an IsNull check.
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
	
	/*
	* classCode
	*/
		internal static int GetclassCodeMinCount() { return 0; }
		/// <summary>
		/// Bounds of 0 to 1, as with any XML attribute.
		/// </summary>
		internal static int classCodeMinCount { get { return 0; } }
	
		internal static int GetclassCodeMaxCount() { return 1; }
		internal static int classCodeMaxCount { get { return 1; } }
	
		/// <summary>
		/// Counts classCode attributes directly on the DOM node.
		/// </summary>
		internal int GetclassCodeCount() { return DomChildCount(NodeType.Attribute, "", "classCode"); }
		internal int classCodeCount { get { return DomChildCount(NodeType.Attribute, "", "classCode"); } }
	
		internal bool HasclassCode() { return HasDomChild(NodeType.Attribute, "", "classCode"); }
	
		/// <summary>
		/// Returns an empty SchemaString that is not tied to the DOM; it takes effect only once
		/// passed to AddclassCode or a similar method.
		/// </summary>
		internal SchemaString NewclassCode() {
			return new SchemaString();
		}
	
		internal SchemaString GetclassCodeAt(int index){
			// Copies the classCode attribute text at the given index into a new SchemaString.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
		}

		internal System.Xml.XmlNode GetStartingclassCodeCursor(){
			return GetDomFirstChild(NodeType.Attribute, "", "classCode");
		}

		internal System.Xml.XmlNode GetAdvancedclassCodeCursor(System.Xml.XmlNode curNode){
			return GetDomNextChild(NodeType.Attribute, "", "classCode", curNode);
		}

		internal SchemaString GetclassCodeValueAtCursor(System.Xml.XmlNode curNode){
			// Throws once the cursor has run past the last attribute, that is, when it is null.
			if (curNode == null) throw (new System.Xml.XmlException("Out of range"));
			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetclassCode(){
			return GetclassCodeAt(0);
		}

		internal SchemaString classCode {
			get { return GetclassCodeAt(0); }
		}
	
		internal void RemoveclassCodeAt(int index) {
			RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
		}

		internal void RemoveclassCode() {
			RemoveclassCodeAt(0);
		}

		internal void AddclassCode(SchemaString newValue){
			// An IsNull value is ignored, so no empty classCode attribute is written.
			if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
		}

		internal void InsertclassCodeAt(SchemaString newValue, int index) {
			if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}	

		internal void ReplaceclassCodeAt(SchemaString newValue, int index) {
			// Writes the value's ToString() at the given index without first checking IsNull.
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}
	
	/*
	* determinerCode
	*/
		internal static int GetdeterminerCodeMinCount() { return 0; }
		/// <summary>
		/// Bounds of 0 to 1 for the determinerCode attribute.
		/// </summary>
		internal static int determinerCodeMinCount { get { return 0; } }
	
		internal static int GetdeterminerCodeMaxCount() { return 1; }
		internal static int determinerCodeMaxCount { get { return 1; } }
	
		internal int GetdeterminerCodeCount() { return DomChildCount(NodeType.Attribute, "", "determinerCode"); }
		internal int determinerCodeCount { get { return DomChildCount(NodeType.Attribute, "", "determinerCode"); } }
	
		internal bool HasdeterminerCode() { return HasDomChild(NodeType.Attribute, "", "determinerCode"); }
	
		/// <summary>
		/// Returns a detached empty value; it has no effect until it is added.
		/// </summary>
		internal SchemaString NewdeterminerCode() {
			return new SchemaString();
		}
	
		internal SchemaString GetdeterminerCodeAt(int index){
			// Copies the determinerCode text at the given index into a new SchemaString.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "determinerCode", index)));
		}

		internal System.Xml.XmlNode GetStartingdeterminerCodeCursor(){
			return GetDomFirstChild(NodeType.Attribute, "", "determinerCode");
		}

		internal System.Xml.XmlNode GetAdvanceddeterminerCodeCursor(System.Xml.XmlNode curNode){
			return GetDomNextChild(NodeType.Attribute, "", "determinerCode", curNode);
		}

		internal SchemaString GetdeterminerCodeValueAtCursor(System.Xml.XmlNode curNode){
			// A null cursor marks the end of iteration and raises XmlException.
			if (curNode == null) throw (new System.Xml.XmlException("Out of range"));
			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetdeterminerCode(){
			return GetdeterminerCodeAt(0);
		}

		internal SchemaString determinerCode {
			get { return GetdeterminerCodeAt(0); }
		}
	
		internal void RemovedeterminerCodeAt(int index) {
			RemoveDomChildAt(NodeType.Attribute, "", "determinerCode", index);
		}

		internal void RemovedeterminerCode() {
			RemovedeterminerCodeAt(0);
		}

		internal void AdddeterminerCode(SchemaString newValue){
			// Null-valued SchemaStrings are dropped rather than appended.
			if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "determinerCode", newValue.ToString());
		}

		internal void InsertdeterminerCodeAt(SchemaString newValue, int index) {
			if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}	

		internal void ReplacedeterminerCodeAt(SchemaString newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}
	
	/*
	* realmCode
	*/
		internal static int GetrealmCodeMinCount() { return 0; }
		/// <summary>
		/// realmCode is optional and repeatable.
		/// </summary>
		internal static int realmCodeMinCount { get { return 0; } }
	
		/// <summary>
		/// Int32.MaxValue stands for an unbounded upper count.
		/// </summary>
		internal static int GetrealmCodeMaxCount() { return System.Int32.MaxValue; }
		internal static int realmCodeMaxCount { get { return System.Int32.MaxValue; } }
	
		/// <summary>
		/// Counts only elements named realmCode in the urn:hl7-org:v3 namespace; elements of the
		/// same local name in other namespaces are not included.
		/// </summary>
		internal int GetrealmCodeCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }
		internal int realmCodeCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"); } }
	
		internal bool HasrealmCode() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }
	
		internal CS2 NewrealmCode() {
			// XmlDocument.CreateElement makes an element owned by this document but not yet
			// inserted anywhere. The caller must pass the returned CS2 to AddrealmCode,
			// InsertrealmCodeAt or ReplacerealmCodeAt for it to appear in the tree. Example: build
			// rc = NewrealmCode(), fill it in, then call AddrealmCode(rc).
			return new CS2((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}
	
		internal CS2 GetrealmCodeAt(int index){
			// Wraps the existing DOM child, so edits made through the returned CS2 act on that
			// node in the document.
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}

		internal System.Xml.XmlNode GetStartingrealmCodeCursor(){
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode){
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}

		internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode){
			// Wraps the cursor node directly; a null cursor, returned after the last element, is
			// rejected.
			if (curNode == null) throw (new System.Xml.XmlException("Out of range"));
			return new CS2(curNode);
		}

		internal CS2 GetrealmCode(){
			// Returns only the first of possibly many realmCode elements.
			return GetrealmCodeAt(0);
		}

		internal CS2 realmCode {
			get { return GetrealmCodeAt(0); }
		}
	
		internal void RemoverealmCodeAt(int index) {
			// Later siblings shift down one position after a removal.
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		internal void RemoverealmCode() {
			while (HasrealmCode()) RemoverealmCodeAt(0);
		}

		internal void AddrealmCode(CS2 newValue){
			// Appends newValue as a realmCode child in the HL7 namespace.
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}

		internal void InsertrealmCodeAt(CS2 newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}	

		internal void ReplacerealmCodeAt(CS2 newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
	
	/*
	* typeId
	*/
		internal static int GettypeIdMinCount() { return 0; }
		/// <summary>
		/// Bounds of 0 to 1 for typeId.
		/// </summary>
		internal static int typeIdMinCount { get { return 0; } }
	
		internal static int GettypeIdMaxCount() { return 1; }
		internal static int typeIdMaxCount { get { return 1; } }
	
		internal int GettypeIdCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"); }
		internal int typeIdCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"); } }
	
		internal bool HastypeId() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); }
	
		/// <summary>
		/// Creates an unattached typeId element in this document; it takes effect only after
		/// AddtypeId or a similar call.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() {
			return new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}
	
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index){
			// Wraps the typeId element at the given index in a new
			// POCD_MT000040_InfrastructureRoot_typeId.
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}

		internal System.Xml.XmlNode GetStartingtypeIdCursor(){
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode){
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode){
			// Rejects a null cursor with XmlException.
			if (curNode == null) throw (new System.Xml.XmlException("Out of range"));
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId(){
			return GettypeIdAt(0);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId typeId {
			get { return GettypeIdAt(0); }
		}
	
		internal void RemovetypeIdAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		internal void RemovetypeId() {
			// Removes only the first typeId, which is enough when the bound of one holds.
			RemovetypeIdAt(0);
		}

		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue){
			// Appends a typeId element to this element.
			AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}

		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}	

		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
	
	/*
	* templateId
	*/
		internal static int GettemplateIdMinCount() { return 0; }
		/// <summary>
		/// templateId is optional and repeatable.
		/// </summary>
		internal static int templateIdMinCount { get { return 0; } }
	
		/// <summary>
		/// Int32.MaxValue marks the upper bound as unbounded.
		/// </summary>
		internal static int GettemplateIdMaxCount() { return System.Int32.MaxValue; }
		internal static int templateIdMaxCount { get { return System.Int32.MaxValue; } }
	
		internal int GettemplateIdCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"); }
		internal int templateIdCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"); } }
	
		internal bool HastemplateId() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); }
	
		internal II NewtemplateId() {
			// Creates a detached templateId element; the II must be added before it becomes part
			// of the tree.
			return new II((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}
	
		internal II GettemplateIdAt(int index){
			// Returns an II bound to the existing templateId node at the given index.
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}

		internal System.Xml.XmlNode GetStartingtemplateIdCursor(){
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode){
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}

		internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode){
			// A null cursor means the walk is finished; reading it throws XmlException.
			if (curNode == null) throw (new System.Xml.XmlException("Out of range"));
			return new II(curNode);
		}

		internal II GettemplateId(){
			return GettemplateIdAt(0);
		}

		internal II templateId {
			get { return GettemplateIdAt(0); }
		}
	
		internal void RemovetemplateIdAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		internal void RemovetemplateId() {
			while (HastemplateId()) RemovetemplateIdAt(0);
		}

		internal void AddtemplateId(II newValue){
			// Appends another templateId; existing ones stay in place.
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}

		internal void InserttemplateIdAt(II newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}	

		internal void ReplacetemplateIdAt(II newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
	
	/*
	* name
	*/
		internal static int GetnameMinCount() { return 0; }
		/// <summary>
		/// name is optional and repeatable.
		/// </summary>
		internal static int nameMinCount { get { return 0; } }
	
		internal static int GetnameMaxCount() { return System.Int32.MaxValue; }
		/// <summary>
		/// Int32.MaxValue marks the count as unbounded.
		/// </summary>
		internal static int nameMaxCount { get { return System.Int32.MaxValue; } }
	
		internal int GetnameCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "name"); }
		internal int nameCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "name"); } }
	
		internal bool Hasname() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "name"); }
	
		/// <summary>
		/// Creates an unattached name element owned by this document. It has to be passed to
		/// Addname, InsertnameAt or ReplacenameAt to appear under this person.
		/// </summary>
		public EN Newname() {
			return new EN((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("name", "urn:hl7-org:v3"));
		}
	
		internal EN GetnameAt(int index){
			// Returns an EN wrapping the name element at the given index.
			return new EN(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "name", index));
		}

		internal System.Xml.XmlNode GetStartingnameCursor(){
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "name");
		}

		internal System.Xml.XmlNode GetAdvancednameCursor(System.Xml.XmlNode curNode){
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "name", curNode);
		}

		internal EN GetnameValueAtCursor(System.Xml.XmlNode curNode){
			// Throws XmlException for a null cursor, which GetAdvancednameCursor returns after the
			// last name.
			if (curNode == null) throw (new System.Xml.XmlException("Out of range"));
			return new EN(curNode);
		}

		internal EN Getname(){
			// Returns only the first name when several are present.
			return GetnameAt(0);
		}

		internal EN name {
			get { return GetnameAt(0); }
		}
	
		internal void RemovenameAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "name", index);
		}

		internal void Removename() {
			while (Hasname()) RemovenameAt(0);
		}

		public void Addname(EN newValue){
			// Appends newValue as a name element in the HL7 namespace after any existing names.
			AppendDomElement("urn:hl7-org:v3", "name", newValue);
		}

		internal void InsertnameAt(EN newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "name", index, newValue);
		}	

		internal void ReplacenameAt(EN newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "name", index, newValue);
		}
	

        /// <summary>
        /// Gives each of the seven collections its back-reference to this instance; all four
        /// constructors call it.
        /// </summary>
        private void SetCollectionParents()
        {
            MynullFlavors.Parent = this;
            MyclassCodes.Parent = this;
            MydeterminerCodes.Parent = this;
            MyrealmCodes.Parent = this;
            MytypeIds.Parent = this;
            MytemplateIds.Parent = this;
            Mynames.Parent = this;
        }
    }

}

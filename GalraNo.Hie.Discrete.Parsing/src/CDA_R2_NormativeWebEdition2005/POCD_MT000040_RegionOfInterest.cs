/*
 * Wraps one XML node and gives typed, index-based access to its four attributes (ID, nullFlavor,
 * classCode, moodCode) and its twelve child elements in the HL7 v3 namespace. No values are
 * cached: every count, value and wrapper is rebuilt from the DOM through helpers inherited from
 * Node each time it is asked for. Each child kind has a nested collection and enumerator pair so
 * callers can use foreach. Each collection learns which instance owns it only through
 * SetCollectionParents, which every constructor runs. AdjustPrefix visits the attributes first,
 * then each element kind in a fixed order, and recurses into every child element through that
 * element's own wrapper type.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
	/// <summary>
	/// Holds no data of its own besides the sixteen collection objects declared below. All content
	/// lives in the DOM, reached through Node helpers and the inherited domNode. Every attribute
	/// and element kind gets the same set of members: static bounds, a live count, Has, New, GetAt,
	/// cursor start and advance, value at cursor, a first-item shorthand, and Remove, Add, Insert
	/// and Replace.
	/// </summary>
	internal class POCD_MT000040_RegionOfInterest : Node {
		/// <summary>
		/// Each constructor passes its argument to the matching Node constructor and then runs
		/// SetCollectionParents. Field initializers run before any constructor body, so the
		/// collections already exist when they are wired here.
		/// </summary>
		internal POCD_MT000040_RegionOfInterest(XmlDocument doc) : base(doc) {
			SetCollectionParents();
		}

		internal POCD_MT000040_RegionOfInterest(XmlNode node) : base(node) {
			SetCollectionParents();
		}

		internal POCD_MT000040_RegionOfInterest(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) {
			SetCollectionParents();
		}

		/// <summary>
		/// Namespace, prefix and local name go straight to Node to build the node. Collection
		/// wiring is the same as in the other three constructors.
		/// </summary>
		internal POCD_MT000040_RegionOfInterest(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}

		/// <summary>
		/// Runs InternalAdjustPrefix on every matching node, passing false for the four attributes
		/// and true for the twelve element kinds. Each element is also wrapped in its own type and
		/// its AdjustPrefix is called, so a subtree is finished before the next sibling kind
		/// starts. The order comes from these loops, not from the document: a node holding code
		/// before id still has id visited first.
		/// </summary>
		internal override void AdjustPrefix() {
			// Attributes are looked up with an empty namespace string. Each cursor loop ends when
			// GetDomNextChild returns null, which is the same null that the ValueAtCursor methods
			// reject.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "ID"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "ID", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "classCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "classCode", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "moodCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			// From here on, lookups pass the HL7 v3 namespace together with the local name, unlike
			// the attribute loops above.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
				// The wrapper exists only to carry the recursion into the child's own attributes
				// and elements. It is dropped once its AdjustPrefix returns.
				CS2 curValue = new CS2(curNode);
				curValue.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_InfrastructureRoot_typeId curValue = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
				curValue.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode)) {
				InternalAdjustPrefix(curNode, true);
				II curValue = new II(curNode);
				curValue.AdjustPrefix();
			}
			// This loop handles the element named id. The ID attribute was handled by the first
			// loop, so both names get their prefix adjusted separately.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode)) {
				InternalAdjustPrefix(curNode, true);
				II curValue = new II(curNode);
				curValue.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode)) {
				InternalAdjustPrefix(curNode, true);
				CS2 curValue = new CS2(curNode);
				curValue.AdjustPrefix();
			}
			// Value elements recurse through POCD_MT000040_RegionOfInterest_value, the same
			// wrapper type the value2 accessors return.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "value"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "value", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_RegionOfInterest_value curValue = new POCD_MT000040_RegionOfInterest_value(curNode);
				curValue.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "subject"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "subject", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Subject curValue = new POCD_MT000040_Subject(curNode);
				curValue.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "specimen"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "specimen", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Specimen curValue = new POCD_MT000040_Specimen(curNode);
				curValue.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "performer"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "performer", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Performer2 curValue = new POCD_MT000040_Performer2(curNode);
				curValue.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "author"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "author", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Author curValue = new POCD_MT000040_Author(curNode);
				curValue.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "participant"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "participant", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Participant2 curValue = new POCD_MT000040_Participant2(curNode);
				curValue.AdjustPrefix();
			}
			// This is the last kind visited. Nested entryRelationship wrappers run their own
			// AdjustPrefix, so the walk goes as deep as the tree does.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_EntryRelationship curValue = new POCD_MT000040_EntryRelationship(curNode);
				curValue.AdjustPrefix();
			}
		}

		#region IDCollection
		/// <summary>
		/// Adapter that lets callers write foreach over the ID attribute. foreach binds to the
		/// typed GetEnumerator, while the explicit IEnumerable version serves non-generic callers.
		/// It keeps only a back reference, so every enumeration reads the DOM as it is at that
		/// moment.
		/// </summary>
		internal class IDCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			/// <summary>
			/// The setter is write-only and is only assigned by SetCollectionParents. If it is
			/// never set, the first MoveNext of an enumerator throws NullReferenceException when it
			/// reads parent.IDCount.
			/// </summary>
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			/// <summary>
			/// Returns a new enumerator on every call, so two foreach loops over the same
			/// collection keep separate positions.
			/// </summary>
			internal IDEnumerator GetEnumerator() {
				return new IDEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion IDCollection

		/// <summary>
		/// Created parentless by its field initializer. The back reference is filled in later by
		/// SetCollectionParents.
		/// </summary>
		internal IDCollection MyIDs = new IDCollection();

		#region IDEnumerator
		/// <summary>
		/// Walks by index rather than by node reference. The index starts at -1, and each MoveNext
		/// adds one and compares against the live count. With one ID attribute, -1 becomes 0 and 0
		/// &lt; 1 gives true, then 1 &lt; 1 gives false.
		/// </summary>
		internal class IDEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal IDEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Going back to -1 lets the same enumerator start the walk again from the first item.
			/// </summary>
			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				// The count is read again on every call, so adding or removing IDs during
				// iteration changes where the walk stops. No error is raised for that.
				return(nIndex < parent.IDCount);
			}

			/// <summary>
			/// Each read builds a new SchemaString from the attribute at nIndex. Reading before the
			/// first MoveNext asks GetIDAt for index -1.
			/// </summary>
			internal SchemaString Current { 
				get {
					return(parent.GetIDAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Fixed schema bounds: ID may be absent and can occur at most once. The Add and Insert
		/// methods below do not consult these bounds.
		/// </summary>
		internal static int GetIDMinCount() { return 0; }
		internal static int IDMinCount { get { return 0; } }
		internal static int GetIDMaxCount() { return 1; }
		internal static int IDMaxCount { get { return 1; } }
		/// <summary>
		/// Counts matching attributes through DomChildCount. XML allows only one attribute of a
		/// given name per element, so in practice this is 0 or 1.
		/// </summary>
		internal int GetIDCount() { return DomChildCount(NodeType.Attribute, "", "ID"); }
		internal int IDCount { get { return DomChildCount(NodeType.Attribute, "", "ID"); } }

		internal bool HasID() { return HasDomChild(NodeType.Attribute, "", "ID"); }

		/// <summary>
		/// Returns an empty SchemaString that is not attached to the DOM. It reaches the tree only
		/// through AddID, InsertIDAt or ReplaceIDAt, and the first two skip a value whose IsNull is
		/// true.
		/// </summary>
		internal SchemaString NewID() { return new SchemaString(); }

		/// <summary>
		/// Fetches the attribute node by index, reads its text through GetDomNodeValue, and wraps
		/// that text in a new SchemaString.
		/// </summary>
		internal SchemaString GetIDAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index))); }

		/// <summary>
		/// Starting point of a cursor walk. Pass each node to GetAdvancedIDCursor until it returns
		/// null, as the AdjustPrefix loops do.
		/// </summary>
		internal XmlNode GetStartingIDCursor() { return GetDomFirstChild(NodeType.Attribute, "", "ID"); }

		internal XmlNode GetAdvancedIDCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "ID", curNode); }

		/// <summary>
		/// Converts a cursor node into a value. A null cursor, which is what marks the end of a
		/// walk, raises XmlException with the message Out of range. The text is taken from
		/// curNode.Value directly rather than through GetDomNodeValue.
		/// </summary>
		internal SchemaString GetIDValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new SchemaString(curNode.Value);
		}

		/// <summary>
		/// Both the method and the property are shorthands for index 0, the only position a single
		/// occurrence allows.
		/// </summary>
		internal SchemaString GetID() { return GetIDAt(0); }
		internal SchemaString ID { get { return GetIDAt(0); } }

		internal void RemoveIDAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "ID", index); }
		/// <summary>
		/// Removes only index 0, which is enough because the attribute can occur only once.
		/// </summary>
		internal void RemoveID() { RemoveIDAt(0); }
		/// <summary>
		/// Add and Insert do nothing when newValue.IsNull() is true, so adding an empty value
		/// leaves IDCount unchanged. ReplaceIDAt passes newValue.ToString() on without that check.
		/// </summary>
		internal void AddID(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString()); }
		internal void InsertIDAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString()); }
		internal void ReplaceIDAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString()); }

		#region nullFlavorCollection
		/// <summary>
		/// The same foreach adapter as IDCollection, except that it yields NullFlavor values read
		/// from the nullFlavor attribute.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal nullFlavorEnumerator GetEnumerator() {
				return new nullFlavorEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion nullFlavorCollection

		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();

		#region nullFlavorEnumerator
		/// <summary>
		/// Uses the same index walk as IDEnumerator. Because the attribute occurs at most once, a
		/// foreach yields either zero or one NullFlavor.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal nullFlavorEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				// Bounded by the live nullFlavorCount, which is read on every step.
				return(nIndex < parent.nullFlavorCount);
			}

			internal NullFlavor Current { 
				get {
					return(parent.GetnullFlavorAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// nullFlavor is optional and occurs at most once, the same bounds as ID.
		/// </summary>
		internal static int GetnullFlavorMinCount() { return 0; }
		internal static int nullFlavorMinCount { get { return 0; } }
		internal static int GetnullFlavorMaxCount() { return 1; }
		internal static int nullFlavorMaxCount { get { return 1; } }
		internal int GetnullFlavorCount() { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); }
		internal int nullFlavorCount { get { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); } }

		internal bool HasnullFlavor() { return HasDomChild(NodeType.Attribute, "", "nullFlavor"); }

		/// <summary>
		/// The parameterless NullFlavor constructor gives a detached value. As with NewID, nothing
		/// touches the DOM until the value is added.
		/// </summary>
		internal NullFlavor NewnullFlavor() { return new NullFlavor(); }

		/// <summary>
		/// No parsing happens here: the raw attribute text is handed to the NullFlavor constructor
		/// as it is.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index) { return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index))); }

		internal XmlNode GetStartingnullFlavorCursor() { return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); }

		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode); }

		/// <summary>
		/// Rejects a null cursor with XmlException, as the other cursor readers do, and otherwise
		/// wraps curNode.Value.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new NullFlavor(curNode.Value);
		}

		internal NullFlavor GetnullFlavor() { return GetnullFlavorAt(0); }
		internal NullFlavor nullFlavor { get { return GetnullFlavorAt(0); } }

		internal void RemovenullFlavorAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index); }
		internal void RemovenullFlavor() { RemovenullFlavorAt(0); }
		/// <summary>
		/// The same IsNull guard as AddID applies here. The result of ToString() becomes the
		/// attribute text.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString()); }
		internal void InsertnullFlavorAt(NullFlavor newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString()); }
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString()); }
		#region classCodeCollection
		/// <summary>
		/// foreach adapter over the classCode attribute. It yields SchemaString values and reads
		/// the count fresh through the parent on every step.
		/// </summary>
		internal class classCodeCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal classCodeEnumerator GetEnumerator() {
				return new classCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion classCodeCollection

		internal classCodeCollection MyclassCodes = new classCodeCollection();

		#region classCodeEnumerator
		/// <summary>
		/// Index walk over classCode that stops when nIndex reaches classCodeCount.
		/// </summary>
		internal class classCodeEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal classCodeEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.classCodeCount);
			}

			internal SchemaString Current { 
				get {
					return(parent.GetclassCodeAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// classCode and moodCode are the two attributes with a minimum of one. A wrapper over a
		/// node that lacks one still works, but its count is 0, below the bound, and nothing in
		/// this class adds the attribute.
		/// </summary>
		internal static int GetclassCodeMinCount() { return 1; }
		internal static int classCodeMinCount { get { return 1; } }
		internal static int GetclassCodeMaxCount() { return 1; }
		internal static int classCodeMaxCount { get { return 1; } }
		/// <summary>
		/// Live count. Comparing it with GetclassCodeMinCount shows whether the required attribute
		/// is present.
		/// </summary>
		internal int GetclassCodeCount() { return DomChildCount(NodeType.Attribute, "", "classCode"); }
		internal int classCodeCount { get { return DomChildCount(NodeType.Attribute, "", "classCode"); } }

		internal bool HasclassCode() { return HasDomChild(NodeType.Attribute, "", "classCode"); }

		internal SchemaString NewclassCode() { return new SchemaString(); }

		/// <summary>
		/// Returns the code as plain SchemaString text read from the attribute, not as a typed code
		/// value.
		/// </summary>
		internal SchemaString GetclassCodeAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index))); }

		internal XmlNode GetStartingclassCodeCursor() { return GetDomFirstChild(NodeType.Attribute, "", "classCode"); }

		internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "classCode", curNode); }

		internal SchemaString GetclassCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetclassCode() { return GetclassCodeAt(0); }
		internal SchemaString classCode { get { return GetclassCodeAt(0); } }

		internal void RemoveclassCodeAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "classCode", index); }
		/// <summary>
		/// Deletes the required attribute as well; no check here keeps the count at or above the
		/// minimum of one.
		/// </summary>
		internal void RemoveclassCode() { RemoveclassCodeAt(0); }
		internal void AddclassCode(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString()); }
		internal void InsertclassCodeAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString()); }
		/// <summary>
		/// Goes straight to ReplaceDomChildAt, without the IsNull guard that AddclassCode and
		/// InsertclassCodeAt use.
		/// </summary>
		internal void ReplaceclassCodeAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString()); }
		#region moodCodeCollection
		/// <summary>
		/// foreach adapter over the moodCode attribute, wired to this instance by
		/// SetCollectionParents.
		/// </summary>
		internal class moodCodeCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal moodCodeEnumerator GetEnumerator() {
				return new moodCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion moodCodeCollection

		internal moodCodeCollection MymoodCodes = new moodCodeCollection();

		#region moodCodeEnumerator
		/// <summary>
		/// Index walk over moodCode. Reset sets the index back to -1 so the walk can start again.
		/// </summary>
		internal class moodCodeEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal moodCodeEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.moodCodeCount);
			}

			internal SchemaString Current { 
				get {
					return(parent.GetmoodCodeAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Required and single: the same bounds as classCode.
		/// </summary>
		internal static int GetmoodCodeMinCount() { return 1; }
		internal static int moodCodeMinCount { get { return 1; } }
		internal static int GetmoodCodeMaxCount() { return 1; }
		internal static int moodCodeMaxCount { get { return 1; } }
		internal int GetmoodCodeCount() { return DomChildCount(NodeType.Attribute, "", "moodCode"); }
		internal int moodCodeCount { get { return DomChildCount(NodeType.Attribute, "", "moodCode"); } }

		internal bool HasmoodCode() { return HasDomChild(NodeType.Attribute, "", "moodCode"); }

		internal SchemaString NewmoodCode() { return new SchemaString(); }

		/// <summary>
		/// Reads the moodCode attribute text at the given index and wraps it in a new SchemaString.
		/// </summary>
		internal SchemaString GetmoodCodeAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "moodCode", index))); }

		internal XmlNode GetStartingmoodCodeCursor() { return GetDomFirstChild(NodeType.Attribute, "", "moodCode"); }

		internal XmlNode GetAdvancedmoodCodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode); }

		internal SchemaString GetmoodCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetmoodCode() { return GetmoodCodeAt(0); }
		internal SchemaString moodCode { get { return GetmoodCodeAt(0); } }

		internal void RemovemoodCodeAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "moodCode", index); }
		/// <summary>
		/// Removes only index 0, the single possible moodCode, even though the minimum is one.
		/// </summary>
		internal void RemovemoodCode() { RemovemoodCodeAt(0); }
		/// <summary>
		/// Empty values are skipped on Add and Insert. Replace writes whatever ToString() returns.
		/// </summary>
		internal void AddmoodCode(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "moodCode", newValue.ToString()); }
		internal void InsertmoodCodeAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString()); }
		internal void ReplacemoodCodeAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString()); }
		#region realmCodeCollection
		/// <summary>
		/// First of the element collections. Its enumerator yields CS2 wrappers over realmCode
		/// child elements.
		/// </summary>
		internal class realmCodeCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal realmCodeEnumerator GetEnumerator() {
				return new realmCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion realmCodeCollection

		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();

		#region realmCodeEnumerator
		/// <summary>
		/// Element enumerators walk exactly like the attribute ones; only the type returned by
		/// Current changes.
		/// </summary>
		internal class realmCodeEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal realmCodeEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}

			internal CS2 Current { 
				get {
					return(parent.GetrealmCodeAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Optional and repeatable. int.MaxValue stands for no upper limit on the number of
		/// realmCode elements.
		/// </summary>
		internal static int GetrealmCodeMinCount() { return 0; }
		internal static int realmCodeMinCount { get { return 0; } }
		internal static int GetrealmCodeMaxCount() { return int.MaxValue; }
		internal static int realmCodeMaxCount { get { return int.MaxValue; } }
		/// <summary>
		/// Counts child elements named realmCode that are passed in the HL7 v3 namespace.
		/// </summary>
		internal int GetrealmCodeCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }
		internal int realmCodeCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"); } }

		internal bool HasrealmCode() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }

		/// <summary>
		/// Creates a detached realmCode element in this node's own document and wraps it. Using
		/// OwnerDocument matters because an XmlNode can only be inserted into the document that
		/// created it. The element becomes a child only through AddrealmCode, InsertrealmCodeAt or
		/// ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode() { return new CS2((XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3")); }

		/// <summary>
		/// Unlike the attribute getters, this wraps the element node itself rather than its text.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index) { return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index)); }

		internal XmlNode GetStartingrealmCodeCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }

		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode); }

		/// <summary>
		/// The element form of a cursor read: the node itself is wrapped, and a null cursor raises
		/// XmlException with the message Out of range.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new CS2(curNode);
		}

		internal CS2 GetrealmCode() { return GetrealmCodeAt(0); }
		internal CS2 realmCode { get { return GetrealmCodeAt(0); } }

		internal void RemoverealmCodeAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index); }
		/// <summary>
		/// Removes every realmCode, not just the first. Each pass deletes index 0 and the rest move
		/// up, so with three children the loop runs three times and stops once HasrealmCode is
		/// false.
		/// </summary>
		internal void RemoverealmCode() { while (HasrealmCode()) RemoverealmCodeAt(0); }
		/// <summary>
		/// Element writers take a wrapper and pass it, together with the namespace and local name,
		/// to the inherited AppendDomElement, InsertDomElementAt and ReplaceDomElementAt. There is
		/// no IsNull check like the one on the attribute writers.
		/// </summary>
		internal void AddrealmCode(CS2 newValue) { AppendDomElement("urn:hl7-org:v3", "realmCode", newValue); }
		internal void InsertrealmCodeAt(CS2 newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue); }
		internal void ReplacerealmCodeAt(CS2 newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue); }
		#region typeIdCollection
		/// <summary>
		/// foreach adapter over typeId elements, yielding POCD_MT000040_InfrastructureRoot_typeId
		/// wrappers.
		/// </summary>
		internal class typeIdCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal typeIdEnumerator GetEnumerator() {
				return new typeIdEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion typeIdCollection

		internal typeIdCollection MytypeIds = new typeIdCollection();

		#region typeIdEnumerator
		/// <summary>
		/// Because typeId occurs at most once, this walk yields zero or one wrapper.
		/// </summary>
		internal class typeIdEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal typeIdEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.typeIdCount);
			}

			internal POCD_MT000040_InfrastructureRoot_typeId Current { 
				get {
					return(parent.GettypeIdAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Optional and single, like the attributes. Unlike realmCode, RemovetypeId below removes
		/// only index 0.
		/// </summary>
		internal static int GettypeIdMinCount() { return 0; }
		internal static int typeIdMinCount { get { return 0; } }
		internal static int GettypeIdMaxCount() { return 1; }
		internal static int typeIdMaxCount { get { return 1; } }
		internal int GettypeIdCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"); }
		internal int typeIdCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"); } }

		internal bool HastypeId() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); }

		/// <summary>
		/// Wraps a typeId element created in this node's document but not yet attached to it.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() { return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3")); }

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) { return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index)); }

		internal XmlNode GetStartingtypeIdCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); }

		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode); }

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() { return GettypeIdAt(0); }
		internal POCD_MT000040_InfrastructureRoot_typeId typeId { get { return GettypeIdAt(0); } }

		internal void RemovetypeIdAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index); }
		/// <summary>
		/// A single RemovetypeIdAt(0) is enough, since the maximum count is one.
		/// </summary>
		internal void RemovetypeId() { RemovetypeIdAt(0); }
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue) { AppendDomElement("urn:hl7-org:v3", "typeId", newValue); }
		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue); }
		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue); }
		#region templateIdCollection
		/// <summary>
		/// foreach adapter over templateId elements, yielding II wrappers.
		/// </summary>
		internal class templateIdCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal templateIdEnumerator GetEnumerator() {
				return new templateIdEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion templateIdCollection

		internal templateIdCollection MytemplateIds = new templateIdCollection();

		#region templateIdEnumerator
		/// <summary>
		/// Walks every templateId in index order. With two children, MoveNext returns true for
		/// indexes 0 and 1 and false at 2.
		/// </summary>
		internal class templateIdEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal templateIdEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.templateIdCount);
			}

			internal II Current { 
				get {
					return(parent.GettemplateIdAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Optional and repeatable with no upper limit.
		/// </summary>
		internal static int GettemplateIdMinCount() { return 0; }
		internal static int templateIdMinCount { get { return 0; } }
		internal static int GettemplateIdMaxCount() { return int.MaxValue; }
		internal static int templateIdMaxCount { get { return int.MaxValue; } }
		internal int GettemplateIdCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"); }
		internal int templateIdCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"); } }

		internal bool HastemplateId() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); }

		/// <summary>
		/// Builds a detached templateId element in the HL7 v3 namespace. The caller attaches it
		/// with AddtemplateId or InserttemplateIdAt.
		/// </summary>
		internal II NewtemplateId() { return new II((XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3")); }

		internal II GettemplateIdAt(int index) { return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index)); }

		internal XmlNode GetStartingtemplateIdCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); }

		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode); }

		internal II GettemplateIdValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new II(curNode);
		}

		internal II GettemplateId() { return GettemplateIdAt(0); }
		internal II templateId { get { return GettemplateIdAt(0); } }

		internal void RemovetemplateIdAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index); }
		/// <summary>
		/// Loops until none are left, which clears every templateId rather than only the first.
		/// </summary>
		internal void RemovetemplateId() { while (HastemplateId()) RemovetemplateIdAt(0); }
		internal void AddtemplateId(II newValue) { AppendDomElement("urn:hl7-org:v3", "templateId", newValue); }
		internal void InserttemplateIdAt(II newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue); }
		internal void ReplacetemplateIdAt(II newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue); }
		#region id2Collection
		/// <summary>
		/// The id2 members work on child elements whose local name is id, in the HL7 v3 namespace.
		/// They are separate from the ID members above, which read and write the ID attribute with
		/// no namespace.
		/// </summary>
		internal class id2Collection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal id2Enumerator GetEnumerator() {
				return new id2Enumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion id2Collection

		internal id2Collection Myid2s = new id2Collection();

		#region id2Enumerator
		/// <summary>
		/// Walks the id elements by index, rereading id2Count on each step.
		/// </summary>
		internal class id2Enumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal id2Enumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.id2Count);
			}

			internal II Current { 
				get {
					return(parent.Getid2At(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Required and repeatable: at least one, with no upper limit.
		/// </summary>
		internal static int Getid2MinCount() { return 1; }
		internal static int id2MinCount { get { return 1; } }
		internal static int Getid2MaxCount() { return int.MaxValue; }
		internal static int id2MaxCount { get { return int.MaxValue; } }
		internal int Getid2Count() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id"); }
		internal int id2Count { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id"); } }

		/// <summary>
		/// True when at least one element named id exists. The ID attribute is not counted here.
		/// </summary>
		internal bool Hasid2() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "id"); }

		/// <summary>
		/// Creates the element with local name id, not id2. The name used in the tree is the one
		/// passed to CreateElement.
		/// </summary>
		internal II Newid2() { return new II((XmlNode)domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3")); }

		internal II Getid2At(int index) { return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index)); }

		internal XmlNode GetStartingid2Cursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); }

		internal XmlNode GetAdvancedid2Cursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode); }

		internal II Getid2ValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new II(curNode);
		}

		internal II Getid2() { return Getid2At(0); }
		internal II id2 { get { return Getid2At(0); } }

		internal void Removeid2At(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index); }
		/// <summary>
		/// Clears every id element, leaving id2Count at 0 even though the minimum is one.
		/// </summary>
		internal void Removeid2() { while (Hasid2()) Removeid2At(0); }
		internal void Addid2(II newValue) { AppendDomElement("urn:hl7-org:v3", "id", newValue); }
		internal void Insertid2At(II newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue); }
		internal void Replaceid2At(II newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue); }
		#region codeCollection
		/// <summary>
		/// foreach adapter over the code element, yielding CS2 wrappers just as realmCode does.
		/// </summary>
		internal class codeCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal codeEnumerator GetEnumerator() {
				return new codeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion codeCollection

		internal codeCollection Mycodes = new codeCollection();

		#region codeEnumerator
		/// <summary>
		/// Since code occurs at most once, a walk yields zero or one wrapper.
		/// </summary>
		internal class codeEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal codeEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.codeCount);
			}

			internal CS2 Current { 
				get {
					return(parent.GetcodeAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Required and single: exactly one code element is expected.
		/// </summary>
		internal static int GetcodeMinCount() { return 1; }
		internal static int codeMinCount { get { return 1; } }
		internal static int GetcodeMaxCount() { return 1; }
		internal static int codeMaxCount { get { return 1; } }
		internal int GetcodeCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code"); }
		internal int codeCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code"); } }

		internal bool Hascode() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "code"); }

		/// <summary>
		/// Builds a detached code element in this node's document.
		/// </summary>
		internal CS2 Newcode() { return new CS2((XmlNode)domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3")); }

		internal CS2 GetcodeAt(int index) { return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index)); }

		internal XmlNode GetStartingcodeCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"); }

		internal XmlNode GetAdvancedcodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode); }

		internal CS2 GetcodeValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new CS2(curNode);
		}

		internal CS2 Getcode() { return GetcodeAt(0); }
		internal CS2 code { get { return GetcodeAt(0); } }

		internal void RemovecodeAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index); }
		/// <summary>
		/// Removes only index 0, the single code element. This differs from realmCode, whose
		/// remover loops.
		/// </summary>
		internal void Removecode() { RemovecodeAt(0); }
		internal void Addcode(CS2 newValue) { AppendDomElement("urn:hl7-org:v3", "code", newValue); }
		internal void InsertcodeAt(CS2 newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "code", index, newValue); }
		internal void ReplacecodeAt(CS2 newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue); }
		#region value2Collection
		/// <summary>
		/// The value2 collection iterates child elements named value, yielding
		/// POCD_MT000040_RegionOfInterest_value wrappers.
		/// </summary>
		internal class value2Collection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal value2Enumerator GetEnumerator() {
				return new value2Enumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion value2Collection

		internal value2Collection Myvalue2s = new value2Collection();

		#region value2Enumerator
		/// <summary>
		/// Index walk over the value elements, rereading value2Count on each step.
		/// </summary>
		internal class value2Enumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal value2Enumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.value2Count);
			}

			internal POCD_MT000040_RegionOfInterest_value Current { 
				get {
					return(parent.Getvalue2At(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Required and repeatable: at least one value element, with no upper limit.
		/// </summary>
		internal static int Getvalue2MinCount() { return 1; }
		internal static int value2MinCount { get { return 1; } }
		internal static int Getvalue2MaxCount() { return int.MaxValue; }
		internal static int value2MaxCount { get { return int.MaxValue; } }
		/// <summary>
		/// Counts elements named value. value2 is only the accessor name and never appears in the
		/// tree.
		/// </summary>
		internal int Getvalue2Count() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "value"); }
		internal int value2Count { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "value"); } }

		internal bool Hasvalue2() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "value"); }

		/// <summary>
		/// Creates the element with local name value in the HL7 v3 namespace, detached until it is
		/// added.
		/// </summary>
		internal POCD_MT000040_RegionOfInterest_value Newvalue2() { return new POCD_MT000040_RegionOfInterest_value((XmlNode)domNode.OwnerDocument.CreateElement("value", "urn:hl7-org:v3")); }

		internal POCD_MT000040_RegionOfInterest_value Getvalue2At(int index) { return new POCD_MT000040_RegionOfInterest_value(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "value", index)); }

		internal XmlNode GetStartingvalue2Cursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "value"); }

		internal XmlNode GetAdvancedvalue2Cursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "value", curNode); }

		internal POCD_MT000040_RegionOfInterest_value Getvalue2ValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new POCD_MT000040_RegionOfInterest_value(curNode);
		}

		internal POCD_MT000040_RegionOfInterest_value Getvalue2() { return Getvalue2At(0); }
		internal POCD_MT000040_RegionOfInterest_value value2 { get { return Getvalue2At(0); } }

		internal void Removevalue2At(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "value", index); }
		/// <summary>
		/// Deletes every value element, one index-0 removal per pass.
		/// </summary>
		internal void Removevalue2() { while (Hasvalue2()) Removevalue2At(0); }
		internal void Addvalue2(POCD_MT000040_RegionOfInterest_value newValue) { AppendDomElement("urn:hl7-org:v3", "value", newValue); }
		internal void Insertvalue2At(POCD_MT000040_RegionOfInterest_value newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "value", index, newValue); }
		internal void Replacevalue2At(POCD_MT000040_RegionOfInterest_value newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "value", index, newValue); }

		#region subjectCollection
		/// <summary>
		/// foreach adapter over the subject element, yielding POCD_MT000040_Subject wrappers.
		/// </summary>
		internal class subjectCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal subjectEnumerator GetEnumerator() {
				return new subjectEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion subjectCollection

		internal subjectCollection Mysubjects = new subjectCollection();

		#region subjectEnumerator
		/// <summary>
		/// Yields at most one wrapper, because subject has a maximum of one.
		/// </summary>
		internal class subjectEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal subjectEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.subjectCount);
			}

			internal POCD_MT000040_Subject Current { 
				get {
					return(parent.GetsubjectAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Optional and single, the only element kind besides typeId with these bounds.
		/// </summary>
		internal static int GetsubjectMinCount() { return 0; }
		internal static int subjectMinCount { get { return 0; } }
		internal static int GetsubjectMaxCount() { return 1; }
		internal static int subjectMaxCount { get { return 1; } }
		internal int GetsubjectCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "subject"); }
		internal int subjectCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "subject"); } }

		internal bool Hassubject() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "subject"); }

		/// <summary>
		/// Builds a detached subject element in this node's document.
		/// </summary>
		internal POCD_MT000040_Subject Newsubject() { return new POCD_MT000040_Subject((XmlNode)domNode.OwnerDocument.CreateElement("subject", "urn:hl7-org:v3")); }

		internal POCD_MT000040_Subject GetsubjectAt(int index) { return new POCD_MT000040_Subject(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "subject", index)); }

		internal XmlNode GetStartingsubjectCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "subject"); }

		internal XmlNode GetAdvancedsubjectCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "subject", curNode); }

		internal POCD_MT000040_Subject GetsubjectValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new POCD_MT000040_Subject(curNode);
		}

		internal POCD_MT000040_Subject Getsubject() { return GetsubjectAt(0); }
		internal POCD_MT000040_Subject subject { get { return GetsubjectAt(0); } }

		internal void RemovesubjectAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "subject", index); }
		/// <summary>
		/// Removes just index 0, matching the maximum of one.
		/// </summary>
		internal void Removesubject() { RemovesubjectAt(0); }
		internal void Addsubject(POCD_MT000040_Subject newValue) { AppendDomElement("urn:hl7-org:v3", "subject", newValue); }
		internal void InsertsubjectAt(POCD_MT000040_Subject newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "subject", index, newValue); }
		internal void ReplacesubjectAt(POCD_MT000040_Subject newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "subject", index, newValue); }
		#region specimenCollection
		/// <summary>
		/// foreach adapter over specimen elements, yielding POCD_MT000040_Specimen wrappers.
		/// </summary>
		internal class specimenCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal specimenEnumerator GetEnumerator() {
				return new specimenEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion specimenCollection

		internal specimenCollection Myspecimens = new specimenCollection();

		#region specimenEnumerator
		/// <summary>
		/// Index walk over specimen elements, bounded by the live specimenCount.
		/// </summary>
		internal class specimenEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal specimenEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.specimenCount);
			}

			internal POCD_MT000040_Specimen Current { 
				get {
					return(parent.GetspecimenAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Optional and repeatable with no upper limit.
		/// </summary>
		internal static int GetspecimenMinCount() { return 0; }
		internal static int specimenMinCount { get { return 0; } }
		internal static int GetspecimenMaxCount() { return int.MaxValue; }
		internal static int specimenMaxCount { get { return int.MaxValue; } }
		internal int GetspecimenCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "specimen"); }
		internal int specimenCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "specimen"); } }

		internal bool Hasspecimen() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "specimen"); }

		/// <summary>
		/// Builds a detached specimen element that becomes a child only when it is added or
		/// inserted.
		/// </summary>
		internal POCD_MT000040_Specimen Newspecimen() { return new POCD_MT000040_Specimen((XmlNode)domNode.OwnerDocument.CreateElement("specimen", "urn:hl7-org:v3")); }

		internal POCD_MT000040_Specimen GetspecimenAt(int index) { return new POCD_MT000040_Specimen(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "specimen", index)); }

		internal XmlNode GetStartingspecimenCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "specimen"); }

		internal XmlNode GetAdvancedspecimenCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "specimen", curNode); }

		internal POCD_MT000040_Specimen GetspecimenValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new POCD_MT000040_Specimen(curNode);
		}

		internal POCD_MT000040_Specimen Getspecimen() { return GetspecimenAt(0); }
		internal POCD_MT000040_Specimen specimen { get { return GetspecimenAt(0); } }

		internal void RemovespecimenAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "specimen", index); }
		/// <summary>
		/// Loops until Hasspecimen is false, removing every specimen element.
		/// </summary>
		internal void Removespecimen() { while (Hasspecimen()) RemovespecimenAt(0); }
		internal void Addspecimen(POCD_MT000040_Specimen newValue) { AppendDomElement("urn:hl7-org:v3", "specimen", newValue); }
		internal void InsertspecimenAt(POCD_MT000040_Specimen newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "specimen", index, newValue); }
		internal void ReplacespecimenAt(POCD_MT000040_Specimen newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "specimen", index, newValue); }
		#region performerCollection
		/// <summary>
		/// foreach adapter over performer elements, yielding POCD_MT000040_Performer2 wrappers.
		/// </summary>
		internal class performerCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal performerEnumerator GetEnumerator() {
				return new performerEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion performerCollection

		internal performerCollection Myperformers = new performerCollection();

		#region performerEnumerator
		/// <summary>
		/// Index walk over performer elements, rereading performerCount on each MoveNext.
		/// </summary>
		internal class performerEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal performerEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.performerCount);
			}

			internal POCD_MT000040_Performer2 Current { 
				get {
					return(parent.GetperformerAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Optional and repeatable with no upper limit.
		/// </summary>
		internal static int GetperformerMinCount() { return 0; }
		internal static int performerMinCount { get { return 0; } }
		internal static int GetperformerMaxCount() { return int.MaxValue; }
		internal static int performerMaxCount { get { return int.MaxValue; } }
		internal int GetperformerCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "performer"); }
		internal int performerCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "performer"); } }

		internal bool Hasperformer() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "performer"); }

		/// <summary>
		/// Creates the element with local name performer. The wrapper type is
		/// POCD_MT000040_Performer2, but the name in the tree is performer.
		/// </summary>
		internal POCD_MT000040_Performer2 Newperformer() { return new POCD_MT000040_Performer2((XmlNode)domNode.OwnerDocument.CreateElement("performer", "urn:hl7-org:v3")); }

		internal POCD_MT000040_Performer2 GetperformerAt(int index) { return new POCD_MT000040_Performer2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "performer", index)); }

		internal XmlNode GetStartingperformerCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "performer"); }

		internal XmlNode GetAdvancedperformerCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "performer", curNode); }

		internal POCD_MT000040_Performer2 GetperformerValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new POCD_MT000040_Performer2(curNode);
		}

		internal POCD_MT000040_Performer2 Getperformer() { return GetperformerAt(0); }
		internal POCD_MT000040_Performer2 performer { get { return GetperformerAt(0); } }

		internal void RemoveperformerAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "performer", index); }
		/// <summary>
		/// Removes every performer element, one index-0 removal per pass.
		/// </summary>
		internal void Removeperformer() { while (Hasperformer()) RemoveperformerAt(0); }
		internal void Addperformer(POCD_MT000040_Performer2 newValue) { AppendDomElement("urn:hl7-org:v3", "performer", newValue); }
		internal void InsertperformerAt(POCD_MT000040_Performer2 newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "performer", index, newValue); }
		internal void ReplaceperformerAt(POCD_MT000040_Performer2 newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "performer", index, newValue); }
		#region authorCollection
		/// <summary>
		/// foreach adapter over author elements, yielding POCD_MT000040_Author wrappers.
		/// </summary>
		internal class authorCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal authorEnumerator GetEnumerator() {
				return new authorEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion authorCollection

		internal authorCollection Myauthors = new authorCollection();

		#region authorEnumerator
		/// <summary>
		/// Removing during a walk shifts positions. With three authors, removing index 0 while at
		/// nIndex 0 makes the next MoveNext land on index 1, which is the former third, so the
		/// former second is skipped.
		/// </summary>
		internal class authorEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal authorEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.authorCount);
			}

			internal POCD_MT000040_Author Current { 
				get {
					return(parent.GetauthorAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Optional and repeatable with no upper limit.
		/// </summary>
		internal static int GetauthorMinCount() { return 0; }
		internal static int authorMinCount { get { return 0; } }
		internal static int GetauthorMaxCount() { return int.MaxValue; }
		internal static int authorMaxCount { get { return int.MaxValue; } }
		internal int GetauthorCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "author"); }
		internal int authorCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "author"); } }

		internal bool Hasauthor() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "author"); }

		internal POCD_MT000040_Author Newauthor() { return new POCD_MT000040_Author((XmlNode)domNode.OwnerDocument.CreateElement("author", "urn:hl7-org:v3")); }

		internal POCD_MT000040_Author GetauthorAt(int index) { return new POCD_MT000040_Author(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "author", index)); }

		internal XmlNode GetStartingauthorCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "author"); }

		internal XmlNode GetAdvancedauthorCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "author", curNode); }

		internal POCD_MT000040_Author GetauthorValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new POCD_MT000040_Author(curNode);
		}

		internal POCD_MT000040_Author Getauthor() { return GetauthorAt(0); }
		internal POCD_MT000040_Author author { get { return GetauthorAt(0); } }

		internal void RemoveauthorAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "author", index); }
		/// <summary>
		/// Clears all author elements. With three, RemoveauthorAt(0) runs three times before
		/// Hasauthor reports none.
		/// </summary>
		internal void Removeauthor() { while (Hasauthor()) RemoveauthorAt(0); }
		internal void Addauthor(POCD_MT000040_Author newValue) { AppendDomElement("urn:hl7-org:v3", "author", newValue); }
		internal void InsertauthorAt(POCD_MT000040_Author newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "author", index, newValue); }
		internal void ReplaceauthorAt(POCD_MT000040_Author newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "author", index, newValue); }
		#region participantCollection
		/// <summary>
		/// foreach adapter over participant elements, yielding POCD_MT000040_Participant2 wrappers.
		/// </summary>
		internal class participantCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal participantEnumerator GetEnumerator() {
				return new participantEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion participantCollection

		internal participantCollection Myparticipants = new participantCollection();

		#region participantEnumerator
		/// <summary>
		/// Index walk over participant elements. Current builds a new wrapper on every read.
		/// </summary>
		internal class participantEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal participantEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.participantCount);
			}

			internal POCD_MT000040_Participant2 Current { 
				get {
					return(parent.GetparticipantAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Optional and repeatable with no upper limit.
		/// </summary>
		internal static int GetparticipantMinCount() { return 0; }
		internal static int participantMinCount { get { return 0; } }
		internal static int GetparticipantMaxCount() { return int.MaxValue; }
		internal static int participantMaxCount { get { return int.MaxValue; } }
		internal int GetparticipantCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "participant"); }
		internal int participantCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "participant"); } }

		internal bool Hasparticipant() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "participant"); }

		/// <summary>
		/// Creates the element with local name participant. The wrapper type is
		/// POCD_MT000040_Participant2, but the name in the tree is participant.
		/// </summary>
		internal POCD_MT000040_Participant2 Newparticipant() { return new POCD_MT000040_Participant2((XmlNode)domNode.OwnerDocument.CreateElement("participant", "urn:hl7-org:v3")); }

		internal POCD_MT000040_Participant2 GetparticipantAt(int index) { return new POCD_MT000040_Participant2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "participant", index)); }

		internal XmlNode GetStartingparticipantCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "participant"); }

		internal XmlNode GetAdvancedparticipantCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "participant", curNode); }

		internal POCD_MT000040_Participant2 GetparticipantValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new POCD_MT000040_Participant2(curNode);
		}

		internal POCD_MT000040_Participant2 Getparticipant() { return GetparticipantAt(0); }
		internal POCD_MT000040_Participant2 participant { get { return GetparticipantAt(0); } }

		internal void RemoveparticipantAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "participant", index); }
		/// <summary>
		/// Loops until no participant element remains.
		/// </summary>
		internal void Removeparticipant() { while (Hasparticipant()) RemoveparticipantAt(0); }
		internal void Addparticipant(POCD_MT000040_Participant2 newValue) { AppendDomElement("urn:hl7-org:v3", "participant", newValue); }
		internal void InsertparticipantAt(POCD_MT000040_Participant2 newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "participant", index, newValue); }
		internal void ReplaceparticipantAt(POCD_MT000040_Participant2 newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "participant", index, newValue); }
		#region entryRelationshipCollection
		/// <summary>
		/// foreach adapter over entryRelationship elements, yielding
		/// POCD_MT000040_EntryRelationship wrappers.
		/// </summary>
		internal class entryRelationshipCollection : IEnumerable {
			POCD_MT000040_RegionOfInterest parent;
			internal POCD_MT000040_RegionOfInterest Parent { set { parent = value; } }
			internal entryRelationshipEnumerator GetEnumerator() {
				return new entryRelationshipEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() { 
				return GetEnumerator(); 
			}
		}
		#endregion entryRelationshipCollection

		internal entryRelationshipCollection MyentryRelationships = new entryRelationshipCollection();

		#region entryRelationshipEnumerator
		/// <summary>
		/// Last enumerator. It uses the same index walk, bounded by entryRelationshipCount.
		/// </summary>
		internal class entryRelationshipEnumerator : IEnumerator  {
			int nIndex;
			POCD_MT000040_RegionOfInterest parent;
			internal entryRelationshipEnumerator(POCD_MT000040_RegionOfInterest par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.entryRelationshipCount);
			}

			internal POCD_MT000040_EntryRelationship Current { 
				get {
					return(parent.GetentryRelationshipAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get { return(Current); }
			}
		}
		#endregion

		/// <summary>
		/// Optional and repeatable with no upper limit.
		/// </summary>
		internal static int GetentryRelationshipMinCount() { return 0; }
		internal static int entryRelationshipMinCount { get { return 0; } }
		internal static int GetentryRelationshipMaxCount() { return int.MaxValue; }
		internal static int entryRelationshipMaxCount { get { return int.MaxValue; } }
		internal int GetentryRelationshipCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "entryRelationship"); }
		internal int entryRelationshipCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "entryRelationship"); } }

		internal bool HasentryRelationship() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship"); }

		/// <summary>
		/// Builds a detached entryRelationship element in this node's document.
		/// </summary>
		internal POCD_MT000040_EntryRelationship NewentryRelationship() { return new POCD_MT000040_EntryRelationship((XmlNode)domNode.OwnerDocument.CreateElement("entryRelationship", "urn:hl7-org:v3")); }

		internal POCD_MT000040_EntryRelationship GetentryRelationshipAt(int index) { return new POCD_MT000040_EntryRelationship(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", index)); }

		internal XmlNode GetStartingentryRelationshipCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship"); }

		internal XmlNode GetAdvancedentryRelationshipCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", curNode); }

		internal POCD_MT000040_EntryRelationship GetentryRelationshipValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw (new XmlException("Out of range"));
			return new POCD_MT000040_EntryRelationship(curNode);
		}

		internal POCD_MT000040_EntryRelationship GetentryRelationship() { return GetentryRelationshipAt(0); }
		internal POCD_MT000040_EntryRelationship entryRelationship { get { return GetentryRelationshipAt(0); } }

		internal void RemoveentryRelationshipAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", index); }
		/// <summary>
		/// Removes every entryRelationship, one index-0 removal per pass.
		/// </summary>
		internal void RemoveentryRelationship() { while (HasentryRelationship()) RemoveentryRelationshipAt(0); }
		internal void AddentryRelationship(POCD_MT000040_EntryRelationship newValue) { AppendDomElement("urn:hl7-org:v3", "entryRelationship", newValue); }
		internal void InsertentryRelationshipAt(POCD_MT000040_EntryRelationship newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "entryRelationship", index, newValue); }
		internal void ReplaceentryRelationshipAt(POCD_MT000040_EntryRelationship newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "entryRelationship", index, newValue); }
		/// <summary>
		/// Points all sixteen collections back at this instance. It must run in every constructor,
		/// because the field initializers create each collection without a parent. Any collection
		/// left unwired makes foreach throw on its first MoveNext. A new child kind would need its
		/// collection added here.
		/// </summary>
		void SetCollectionParents() {
			MyIDs.Parent = this;
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MymoodCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Myid2s.Parent = this;
			Mycodes.Parent = this;
			Myvalue2s.Parent = this;
			Mysubjects.Parent = this;
			Myspecimens.Parent = this;
			Myperformers.Parent = this;
			Myauthors.Parent = this;
			Myparticipants.Parent = this;
			MyentryRelationships.Parent = this;
		}
	}
}

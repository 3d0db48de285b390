/*
 * Wraps one XML element of the urn:astm-org:CCR namespace and gives typed access to its four kinds
 * of child element: Value, Type, Priority and Status. Value and Priority are read and written as
 * text through SchemaString, while Type and Status are wrapped in CodedDescriptionType objects
 * over the same DOM nodes. No child state is cached. Every count, read, insert or removal goes
 * straight to the DOM through Node's helper methods, matching children by namespace and local
 * name. Each constructor must finish by linking the four collection fields to this instance,
 * because their enumerators read back through that parent.
 */
#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	using System;
	using System.Xml;
	using System.Collections;
	using GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.Interfaces;
	using Utils;
	using Utils.Xml;

	/// <summary>
	/// Each child kind gets the same set of members: schema bounds, a live count, indexed and
	/// cursor reads, add/insert/replace/remove, and an enumerable collection. Value and Priority
	/// use text nodes; Type and Status use CodedDescriptionType wrappers.
	/// </summary>
	internal class CommunicationType : Node, IPriorityStatusContainable, ITypeContainable
	{
		/// <summary>
		/// These collection fields hold no items, only a parent reference. Enumerating one walks
		/// the parent's current DOM children, so it sees any edits made since the collection was
		/// created.
		/// </summary>
		internal CommunicationType.Value2Collection MyValue2s = new CommunicationType.Value2Collection();
		internal CommunicationType.Type2Collection MyType2s = new CommunicationType.Type2Collection();
		internal CommunicationType.PriorityCollection MyPrioritys = new CommunicationType.PriorityCollection();
		internal CommunicationType.StatusCollection MyStatuss = new CommunicationType.StatusCollection();

		/// <summary>
		/// All four constructors call SetCollectionParents after the base constructor. Without that
		/// call, the collections would hand their enumerators a null parent.
		/// </summary>
		internal CommunicationType(XmlDocument doc) : base(doc) {
			SetCollectionParents();
		}
		internal CommunicationType(XmlNode node) : base(node) {
			SetCollectionParents();
		}
		internal CommunicationType(Node node) : base(node) {
			SetCollectionParents();
		}
		internal CommunicationType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}

		/// <summary>
		/// Visits every child kind in turn and passes each matching element to
		/// InternalAdjustPrefix. For Type and Status it also recurses into a CodedDescriptionType
		/// wrapper, so nested elements below those children are processed as well.
		/// </summary>
		override internal void AdjustPrefix() {
			{
				// MINOCCURS==1 MAXOCCURS==1
				XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Value");
				// Loops until GetDomNextChild returns null, so any number of Value elements is
				// handled, including zero, even though the schema comment allows exactly one.
				while (curNode != null)
				{
					InternalAdjustPrefix(curNode, true);
					curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Value", curNode);
				}
			}
			{
				// MINOCCURS==0 MAXOCCURS==1
				XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Type");
				while (curNode != null)
				{
					InternalAdjustPrefix(curNode, true);
					// Wrapping the existing node creates no new element. It only lets the child's
					// own AdjustPrefix walk that subtree.
					CodedDescriptionType tmpType2 = new CodedDescriptionType(curNode);
					tmpType2.AdjustPrefix();
					curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Type", curNode);
				}
			}
			{
				// MINOCCURS==0 MAXOCCURS==1. 
				XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Priority");
				while (curNode != null)
				{
					InternalAdjustPrefix(curNode, true);
					curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Priority", curNode);
				}
			}
			{
				// MINOCCURS==0 MAXOCCURS==1
				XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Status");
				while (curNode != null)
				{
					InternalAdjustPrefix(curNode, true);
					CodedDescriptionType tmpStatus = new CodedDescriptionType(curNode);
					tmpStatus.AdjustPrefix();
					curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Status", curNode);
				}
			}
		}

		/// <summary>
		/// The collection classes expose only a setter for their parent, so this is the single
		/// place where they are tied to this instance.
		/// </summary>
		void SetCollectionParents()
		{
			MyValue2s.Parent = this;
			MyType2s.Parent = this;
			MyPrioritys.Parent = this;
			MyStatuss.Parent = this;
		}

		#region Value2

		/// <summary>
		/// The schema bounds are fixed constants. The add and insert methods shown here do not
		/// check them, so keeping the count within them is left to callers.
		/// </summary>
		internal static int Value2MinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int Value2MaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// This is counted live from the DOM on every access. The enumerators call it at each
		/// MoveNext step.
		/// </summary>
		internal int Value2Count
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Value");
			}
		}

		// GET: MINOCCURS = 1
		internal SchemaString Value2
		{
			get
			{
				return GetValue2At(0);
			}
		}

		/// <summary>
		/// The method forms duplicate the static properties above and return the same constants.
		/// </summary>
		internal static int GetValue2MinCount() {
			return 1;
		}
		internal static int GetValue2MaxCount() {
			return 1;
		}
		internal int GetValue2Count() {
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Value");
		}
		internal bool HasValue2() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Value");
		}
		/// <summary>
		/// Returns an empty SchemaString. Passing it unchanged to AddValue2 or InsertValue2At
		/// writes nothing if it reports IsNull.
		/// </summary>
		internal SchemaString NewValue2() {
			return new SchemaString();
		}
		/// <summary>
		/// Reads through GetDomNodeValue on the index-th Value element, counting only matching
		/// elements in the CCR namespace and skipping other siblings.
		/// </summary>
		internal SchemaString GetValue2At(int index) {
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index)));
		}

		/// <summary>
		/// Cursor walking goes like this: start with this method, read with GetValue2ValueAtCursor,
		/// then advance with GetAdvancedValue2Cursor until it returns null. This avoids re-scanning
		/// for an index on each step.
		/// </summary>
		internal XmlNode GetStartingValue2Cursor() {
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Value");
		}
		internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Value", curNode);
		}
		/// <summary>
		/// A null cursor marks the end of the walk and raises an XmlException here. The value is
		/// taken from InnerText, whereas indexed reads go through GetDomNodeValue.
		/// </summary>
		internal SchemaString GetValue2ValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetValue2()
		{
			return GetValue2At(0);
		}
		internal void RemoveValue2At(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index);
		}
		internal void RemoveValue2()
		{
			RemoveValue2At(0);
		}
		/// <summary>
		/// A value whose IsNull is true is ignored silently rather than creating an empty element.
		/// Otherwise its string form becomes the text of a new Value element.
		/// </summary>
		internal void AddValue2(SchemaString newValue)
		{
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Value", newValue.ToString());
			}
		}
		internal void InsertValue2At(SchemaString newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Unlike add and insert, this has no IsNull check and always writes newValue.ToString()
		/// into the indexed element.
		/// </summary>
		internal void ReplaceValue2At(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString());
		}

		/// <summary>
		/// Returns the typed Value2Enumerator for foreach. The non-generic interface method casts
		/// that same object.
		/// </summary>
		internal class Value2Collection : IEnumerable
		{
			private CommunicationType parent;
			internal CommunicationType Parent { set { parent = value; } } 
			IEnumerator IEnumerable.GetEnumerator() {
				return (IEnumerator)GetEnumerator();
			}
			internal Value2Enumerator GetEnumerator() {
				return new Value2Enumerator(parent);
			}
		}

		/// <summary>
		/// Each step re-reads the parent's DOM, so there is no snapshot. If children are added or
		/// removed mid-loop, the remaining steps follow the changed count.
		/// </summary>
		internal class Value2Enumerator : IEnumerator
		{
			private int nIndex;
			private CommunicationType parent;
			internal Value2Enumerator(CommunicationType par) {
				parent = par;
				// The index starts one before the first element, and MoveNext advances before
				// comparing.
				nIndex = -1;
			}
			internal SchemaString Current
			{
				get
				{
					return parent.GetValue2At(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// For example, with one Value child the first call moves to 0 and 0 &lt; 1 returns
			/// true. The second moves to 1 and 1 &lt; 1 returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.Value2Count);
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}


		#endregion

		#region Type2

		/// <summary>
		/// Type is optional with at most one occurrence. A Type2 read with no Type child depends on
		/// what GetDomChildAt returns for a missing index.
		/// </summary>
		internal static int Type2MinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int Type2MaxCount
		{
			get
			{
				return 1;
			}
		}

		public int Type2Count
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Type");
			}
		}

		// GET: MINOCCURS = 0
		public CodedDescriptionType Type2
		{
			get
			{
				return GetType2At(0);
			}
		}

		internal static int GetType2MinCount() {
			return 0;
		}
		internal static int GetType2MaxCount() {
			return 1;
		}
		internal int GetType2Count() {
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Type");
		}
		internal bool HasType2() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Type");
		}
		/// <summary>
		/// CreateElement makes an unprefixed Type element owned by this document but not yet in the
		/// tree. It appears only after AddType2, InsertType2At or ReplaceType2At places it.
		/// </summary>
		internal CodedDescriptionType NewType2()
		{
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Type", "urn:astm-org:CCR") as XmlNode);
		}
		internal CodedDescriptionType GetType2At(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index));
		}

		internal XmlNode GetStartingType2Cursor() {
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Type");
		}
		internal XmlNode GetAdvancedType2Cursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Type", curNode);
		}
		/// <summary>
		/// The wrapper is built directly on the cursor node, so changes made through it edit this
		/// element's child in place.
		/// </summary>
		internal CodedDescriptionType GetType2ValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetType2()
		{
			return GetType2At(0);
		}
		internal void RemoveType2At(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index);
		}
		internal void RemoveType2()
		{
			RemoveType2At(0);
		}
		/// <summary>
		/// Element children are placed through AppendDomElement with the wrapper object, instead of
		/// the text-based AppendDomChild used for Value and Priority.
		/// </summary>
		internal void AddType2(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Type", newValue);
		}
		internal void InsertType2At(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
		}
		internal void ReplaceType2At(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
		}

		/// <summary>
		/// This works like Value2Collection but yields CodedDescriptionType wrappers over the Type
		/// children.
		/// </summary>
		internal class Type2Collection : IEnumerable
		{
			private CommunicationType parent;
			internal CommunicationType Parent { set { parent = value; } } 
			IEnumerator IEnumerable.GetEnumerator() {
				return (IEnumerator)GetEnumerator();
			}
			internal Type2Enumerator GetEnumerator() {
				return new Type2Enumerator(parent);
			}
		}

		/// <summary>
		/// Each Current call builds a new CodedDescriptionType over the element at nIndex, so two
		/// reads give separate wrappers over the same node.
		/// </summary>
		internal class Type2Enumerator : IEnumerator
		{
			private int nIndex;
			private CommunicationType parent;
			internal Type2Enumerator(CommunicationType par) {
				parent = par;
				nIndex = -1;
			}
			internal CodedDescriptionType Current
			{
				get
				{
					return parent.GetType2At(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// The bound is the live Type2Count, checked after incrementing from -1.
			/// </summary>
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.Type2Count);
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}


		#endregion

		#region Priority

		/// <summary>
		/// Priority is optional text with at most one occurrence, and its members mirror those of
		/// Value.
		/// </summary>
		internal static int PriorityMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int PriorityMaxCount
		{
			get
			{
				return 1;
			}
		}

		public int PriorityCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Priority");
			}
		}

		// GET: MINOCCURS = 0
		public SchemaString Priority
		{
			get
			{
				return GetPriorityAt(0);
			}
		}

		internal static int GetPriorityMinCount() {
			return 0;
		}
		internal static int GetPriorityMaxCount() {
			return 1;
		}
		internal int GetPriorityCount() {
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Priority");
		}
		internal bool HasPriority() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Priority");
		}
		internal SchemaString NewPriority() {
			return new SchemaString();
		}
		/// <summary>
		/// Indexed reads count only Priority elements in the CCR namespace. Index 0 is the first
		/// such element, whatever siblings come before it.
		/// </summary>
		internal SchemaString GetPriorityAt(int index) {
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Priority", index)));
		}

		internal XmlNode GetStartingPriorityCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Priority");
		}
		internal XmlNode GetAdvancedPriorityCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Priority", curNode);
		}
		internal SchemaString GetPriorityValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetPriority()
		{
			return GetPriorityAt(0);
		}
		internal void RemovePriorityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Priority", index);
		}
		internal void RemovePriority()
		{
			RemovePriorityAt(0);
		}
		/// <summary>
		/// As with AddValue2, a value whose IsNull is true adds no element.
		/// </summary>
		internal void AddPriority(SchemaString newValue)
		{
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Priority", newValue.ToString());
			}
		}
		internal void InsertPriorityAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Priority", index, newValue.ToString());
			}
		}
		/// <summary>
		/// This writes newValue.ToString() whether or not the value reports IsNull.
		/// </summary>
		internal void ReplacePriorityAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Priority", index, newValue.ToString());
		}

		internal class PriorityCollection : IEnumerable
		{
			private CommunicationType parent;
			internal CommunicationType Parent { set { parent = value; } } 
			IEnumerator IEnumerable.GetEnumerator() {
				return (IEnumerator)GetEnumerator();
			}
			internal PriorityEnumerator GetEnumerator() {
				return new PriorityEnumerator(parent);
			}
		}

		/// <summary>
		/// This steps through Priority children by index, re-reading PriorityCount after each
		/// increment.
		/// </summary>
		internal class PriorityEnumerator : IEnumerator
		{
			private int nIndex;
			private CommunicationType parent;
			internal PriorityEnumerator(CommunicationType par) {
				parent = par;
				nIndex = -1;
			}
			internal SchemaString Current
			{
				get
				{
					return parent.GetPriorityAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.PriorityCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}


		#endregion

		#region Status

		/// <summary>
		/// Status is an optional coded child with at most one occurrence, and its members mirror
		/// those of Type.
		/// </summary>
		internal static int StatusMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int StatusMaxCount
		{
			get
			{
				return 1;
			}
		}

		public int StatusCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Status");
			}
		}

		// GET: MINOCCURS = 0
		public CodedDescriptionType Status
		{
			get
			{
				return GetStatusAt(0);
			}
		}

		internal static int GetStatusMinCount() {
			return 0;
		}
		internal static int GetStatusMaxCount() {
			return 1;
		}
		internal int GetStatusCount() {
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Status");
		}
		internal bool HasStatus() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Status");
		}
		/// <summary>
		/// The new Status element is detached from the tree until it is added, inserted or used in
		/// a replace.
		/// </summary>
		internal CodedDescriptionType NewStatus()
		{
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Status", "urn:astm-org:CCR") as XmlNode);
		}
		internal CodedDescriptionType GetStatusAt(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Status", index));
		}

		internal XmlNode GetStartingStatusCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Status");
		}
		internal XmlNode GetAdvancedStatusCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Status", curNode);
		}
		internal CodedDescriptionType GetStatusValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetStatus()
		{
			return GetStatusAt(0);
		}
		internal void RemoveStatusAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Status", index);
		}
		internal void RemoveStatus()
		{
			RemoveStatusAt(0);
		}
		/// <summary>
		/// The wrapper is handed to AppendDomElement, the same path AddType2 uses.
		/// </summary>
		internal void AddStatus(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Status", newValue);
		}
		internal void InsertStatusAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Status", index, newValue);
		}
		internal void ReplaceStatusAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Status", index, newValue);
		}

		internal class StatusCollection : IEnumerable
		{
			private CommunicationType parent;
			internal CommunicationType Parent { set { parent = value; } } 
			IEnumerator IEnumerable.GetEnumerator() {
				return (IEnumerator)GetEnumerator();
			}
			internal StatusEnumerator GetEnumerator() {
				return new StatusEnumerator(parent);
			}
		}

		/// <summary>
		/// This yields CodedDescriptionType wrappers for each Status child in document order.
		/// </summary>
		internal class StatusEnumerator : IEnumerator
		{
			private int nIndex;
			private CommunicationType parent;
			internal StatusEnumerator(CommunicationType par) {
				parent = par;
				nIndex = -1;
			}
			internal CodedDescriptionType Current
			{
				get
				{
					return parent.GetStatusAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// With no Status child, the first call moves to 0 and 0 &lt; 0 is false, so the loop
			/// body never runs.
			/// </summary>
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.StatusCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}


		#endregion

	}
}
#pragma warning restore 1591

/*
 * Wraps one XML element in the surescripts messaging namespace and reads and edits four kinds of
 * child element on it: DurationNumericValue, DurationText, DurationTextCodeQualifier and
 * DurationTextCode. Each kind has the same set of members for counting, reading by index or by
 * cursor, adding, inserting, replacing and removing, all built on base Node DOM helpers with the
 * child's namespace and local name passed on every call. Reads wrap the child's text in a value
 * type such as DecimalType, and writes pass that type's ToString text back to the DOM. No child
 * values are cached, so each call reads the DOM as it is at that moment. Four nested collection
 * and enumerator pairs let callers run foreach over each kind; this works only because every
 * constructor runs SetCollectionParents, which points the collections at this instance.
 */
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{

	/// <summary>
	/// Typed view over a Node whose child elements make up a duration value; the four element
	/// regions below follow one pattern and differ only in the local name and value type.
	/// </summary>
	internal class DurationType : Node
	{
		/// <summary>
		/// Every constructor, whatever its source (document, raw XmlNode, another Node, or a
		/// namespace/prefix/name triple), ends by calling SetCollectionParents.
		/// </summary>
		internal DurationType(XmlDocument doc) : base(doc)
		{
			// Without this the collections keep a null parent, and the first MoveNext of any
			// enumerator would throw a NullReferenceException when it reads the parent's count.
			this.SetCollectionParents();
		}
		internal DurationType(XmlNode node) : base(node) { SetCollectionParents(); }
		internal DurationType(Node node) : base(node) { SetCollectionParents(); }
		/// <summary>
		/// Passes the namespace URI, prefix and local name on to the base constructor and then
		/// wires the collections the same way as the other constructors.
		/// </summary>
		internal DurationType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {SetCollectionParents();}

		#region ADJUST PREFIX
		/// <summary>
		/// Visits every child of each of the four kinds, one kind after another, and passes each
		/// node to Node.InternalAdjustPrefix with true; children of any other name are not visited
		/// here.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Cursor loop: start from the first matching child, then ask for the next match after
			// the current node until the helper returns null.
			XmlNode DurationNumericValueNode = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationNumericValue");
			while (DurationNumericValueNode != null)
			{
				Node.InternalAdjustPrefix(DurationNumericValueNode, true);
				DurationNumericValueNode = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationNumericValue", DurationNumericValueNode);
			}

			// Same walk as above, for DurationText children.
			XmlNode DurationTextNode = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationText");
			while (DurationTextNode != null)
			{
				Node.InternalAdjustPrefix(DurationTextNode, true);
				DurationTextNode = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationText", DurationTextNode);
			}

			// Same walk, for DurationTextCodeQualifier children.
			XmlNode DurationTextCodeQualifierNode = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCodeQualifier");
			while (DurationTextCodeQualifierNode != null)
			{
				Node.InternalAdjustPrefix(DurationTextCodeQualifierNode, true);
				DurationTextCodeQualifierNode = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCodeQualifier", DurationTextCodeQualifierNode);
			}

			// Same walk, for DurationTextCode children, the last of the four kinds.
			XmlNode DurationTextCodeNode = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCode");
			while (DurationTextCodeNode != null)
			{
				Node.InternalAdjustPrefix(DurationTextCodeNode, true);
				DurationTextCodeNode = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCode", DurationTextCodeNode);
			}

		}
		#endregion

		#region SET XSI TYPE
		/// <summary>
		/// Writes the type attribute in the XMLSchema-instance namespace with the value "Duration"
		/// on the wrapped element; the DOM picks the prefix for that namespace.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast throws InvalidCastException if domNode is not an XmlElement, for example an
			// attribute or a document node.
			XmlElement TheElement = (XmlElement) this.domNode;
			TheElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Duration");
		}
		#endregion

		#region COLLECTION MANAGEMENT

		/// <summary>
		/// These collections hold no items of their own; they are foreach entry points that read
		/// the parent's DOM children on demand. They are created at field initialisation, and the
		/// constructors then set their parent.
		/// </summary>
		internal DurationNumericValueCollection MyDurationNumericValues = new DurationNumericValueCollection();

		internal DurationTextCollection MyDurationTexts = new DurationTextCollection();

		internal DurationTextCodeQualifierCollection MyDurationTextCodeQualifiers = new DurationTextCodeQualifierCollection();

		internal DurationTextCodeCollection MyDurationTextCodes = new DurationTextCodeCollection();

		/// <summary>
		/// Gives each of the four collections a reference to this instance, which its enumerators
		/// use for every count and read.
		/// </summary>
		private void SetCollectionParents()
		{
			this.MyDurationNumericValues.Parent = this;
			this.MyDurationTexts.Parent = this;
			this.MyDurationTextCodeQualifiers.Parent = this;
			this.MyDurationTextCodes.Parent = this;
		}
		#endregion

		#region ELEMENT management
		#region DURATIONNUMERICVALUE
		/// <summary>
		/// Static limits of exactly one DurationNumericValue; the add and insert methods below do
		/// not read them, so callers that care must compare against DurationNumericValueCount
		/// themselves.
		/// </summary>
		internal static int DurationNumericValueMinCount { get { return 1; } }
		internal static int DurationNumericValueMaxCount { get { return 1; } }

		/// <summary>
		/// Counts matching children in the DOM on every access; the enumerator's MoveNext relies on
		/// this live count.
		/// </summary>
		internal int DurationNumericValueCount { get { return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationNumericValue"); } }
		/// <summary>
		/// Same result as GetDurationNumericValue(): the child at index 0.
		/// </summary>
		internal DecimalType DurationNumericValue { get { return this.GetDurationNumericValueAt(0); } }

		internal static int GetDurationNumericValueMinCount() { return DurationNumericValueMinCount; }
		internal static int GetDurationNumericValueMaxCount() { return DurationNumericValueMaxCount; }
		internal int GetDurationNumericValueCount() { return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationNumericValue"); }
		internal bool HasDurationNumericValue() { return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationNumericValue"); }

		/// <summary>
		/// Returns an empty DecimalType that is not yet in the DOM; it takes effect only once
		/// passed to an Add, Insert or Replace method.
		/// </summary>
		internal DecimalType NewDurationNumericValue() { return new DecimalType();}

		/// <summary>
		/// Finds the index-th DurationNumericValue child (counting matching elements only), reads
		/// its value through Node.GetDomNodeValue and builds a new DecimalType from it; changing
		/// the DOM afterwards goes through ReplaceDurationNumericValueAt, not through the returned
		/// object.
		/// </summary>
		internal DecimalType GetDurationNumericValueAt(int index) { return new DecimalType(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationNumericValue", index))); }

		/// <summary>
		/// Cursor API: take the starting node, read it with GetDurationNumericValueValueAtCursor,
		/// then pass it to GetAdvancedDurationNumericValueCursor; a null node means there are no
		/// more children.
		/// </summary>
		internal XmlNode GetStartingDurationNumericValueCursor() { return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationNumericValue"); }
		internal XmlNode GetAdvancedDurationNumericValueCursor(XmlNode curNode) { return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationNumericValue", curNode); }
		/// <summary>
		/// Reads the cursor node's InnerText rather than going through GetDomNodeValue as the index
		/// reader does; a null cursor throws XmlException "Out of range", so check for null before
		/// calling.
		/// </summary>
		internal DecimalType GetDurationNumericValueValueAtCursor(XmlNode curNode)
		{
			if(curNode == null) throw new System.Xml.XmlException("Out of range");
			else return new DecimalType(curNode.InnerText);
		}

		internal DecimalType GetDurationNumericValue() { return this.GetDurationNumericValueAt(0); }

		/// <summary>
		/// The index counts only DurationNumericValue children: with children A, X, B where only A
		/// and B match, index 1 removes B.
		/// </summary>
		internal void RemoveDurationNumericValueAt(int index) { this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationNumericValue", index); }
		internal void RemoveDurationNumericValue() { this.RemoveDurationNumericValueAt(0); }

		/// <summary>
		/// A value whose IsNull() is true is skipped and null is returned instead of a node;
		/// otherwise a new child holding newValue.ToString() is appended and the new node is
		/// returned.
		/// </summary>
		internal XmlNode AddDurationNumericValue(DecimalType newValue)
		{
			if (!newValue.IsNull()) return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationNumericValue", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Like Add, a null value is silently skipped, but nothing is returned, so the caller
		/// cannot tell a skip from an insert.
		/// </summary>
		internal void InsertDurationNumericValueAt(DecimalType newValue, int index)
		{
			if (!newValue.IsNull()) this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationNumericValue", index, newValue.ToString());
		}
		/// <summary>
		/// Unlike Add and Insert, no IsNull check is made here; the ToString text of whatever value
		/// is given is written into the index-th child.
		/// </summary>
		internal void ReplaceDurationNumericValueAt(DecimalType newValue, int index) { this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationNumericValue", index, newValue.ToString()); }
		#endregion DURATIONNUMERICVALUE

		#region DURATIONTEXT
		/// <summary>
		/// Same exactly-one limits as DurationNumericValue, for DurationText.
		/// </summary>
		internal static int DurationTextMinCount { get { return 1; } }
		internal static int DurationTextMaxCount { get { return 1; } }

		internal int DurationTextCount { get { return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationText"); } }
		/// <summary>
		/// Reads the DurationText child at index 0 as a StUed051TextCoreType.
		/// </summary>
		internal StUed051TextCoreType DurationText { get { return this.GetDurationTextAt(0); } }

		internal static int GetDurationTextMinCount() { return DurationTextMinCount; }
		internal static int GetDurationTextMaxCount() { return DurationTextMaxCount; }
		internal int GetDurationTextCount() { return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationText"); }
		internal bool HasDurationText() { return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationText"); }

		internal StUed051TextCoreType NewDurationText() { return new StUed051TextCoreType();}

		/// <summary>
		/// Builds a new StUed051TextCoreType from the index-th DurationText child's value.
		/// </summary>
		internal StUed051TextCoreType GetDurationTextAt(int index) { return new StUed051TextCoreType(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationText", index))); }

		internal XmlNode GetStartingDurationTextCursor() { return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationText"); }
		internal XmlNode GetAdvancedDurationTextCursor(XmlNode curNode) { return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationText", curNode); }
		/// <summary>
		/// Null cursor throws XmlException; otherwise wraps the node's InnerText.
		/// </summary>
		internal StUed051TextCoreType GetDurationTextValueAtCursor(XmlNode curNode)
		{
			if(curNode == null) throw new System.Xml.XmlException("Out of range");
			else return new StUed051TextCoreType(curNode.InnerText);
		}

		internal StUed051TextCoreType GetDurationText() { return this.GetDurationTextAt(0); }

		internal void RemoveDurationTextAt(int index) { this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationText", index); }
		internal void RemoveDurationText() { this.RemoveDurationTextAt(0); }

		/// <summary>
		/// Returns null and leaves the DOM as it was when newValue.IsNull() is true.
		/// </summary>
		internal XmlNode AddDurationText(StUed051TextCoreType newValue)
		{
			if (!newValue.IsNull()) return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationText", newValue.ToString());
			return null;
		}
		internal void InsertDurationTextAt(StUed051TextCoreType newValue, int index)
		{
			if (!newValue.IsNull()) this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationText", index, newValue.ToString());
		}
		/// <summary>
		/// Writes the value without an IsNull check, in the same way as
		/// ReplaceDurationNumericValueAt.
		/// </summary>
		internal void ReplaceDurationTextAt(StUed051TextCoreType newValue, int index) { this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationText", index, newValue.ToString()); }
		#endregion DURATIONTEXT

		#region DURATIONTEXTCODEQUALIFIER
		/// <summary>
		/// Exactly-one limits for DurationTextCodeQualifier, again only reported, not checked by
		/// the writers.
		/// </summary>
		internal static int DurationTextCodeQualifierMinCount { get { return 1; } }
		internal static int DurationTextCodeQualifierMaxCount { get { return 1; } }

		internal int DurationTextCodeQualifierCount { get { return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCodeQualifier"); } }
		internal TerminologyType DurationTextCodeQualifier { get { return this.GetDurationTextCodeQualifierAt(0); } }

		internal static int GetDurationTextCodeQualifierMinCount() { return DurationTextCodeQualifierMinCount; }
		internal static int GetDurationTextCodeQualifierMaxCount() { return DurationTextCodeQualifierMaxCount; }
		internal int GetDurationTextCodeQualifierCount() { return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCodeQualifier"); }
		internal bool HasDurationTextCodeQualifier() { return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCodeQualifier"); }

		internal TerminologyType NewDurationTextCodeQualifier() { return new TerminologyType();}

		/// <summary>
		/// Wraps the index-th DurationTextCodeQualifier child's value in a new TerminologyType.
		/// </summary>
		internal TerminologyType GetDurationTextCodeQualifierAt(int index) { return new TerminologyType(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCodeQualifier", index))); }

		internal XmlNode GetStartingDurationTextCodeQualifierCursor() { return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCodeQualifier"); }
		internal XmlNode GetAdvancedDurationTextCodeQualifierCursor(XmlNode curNode) { return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCodeQualifier", curNode); }
		/// <summary>
		/// Null cursor throws; otherwise wraps InnerText in a TerminologyType.
		/// </summary>
		internal TerminologyType GetDurationTextCodeQualifierValueAtCursor(XmlNode curNode)
		{
			if(curNode == null) throw new System.Xml.XmlException("Out of range");
			else return new TerminologyType(curNode.InnerText);
		}

		internal TerminologyType GetDurationTextCodeQualifier() { return this.GetDurationTextCodeQualifierAt(0); }

		internal void RemoveDurationTextCodeQualifierAt(int index) { this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCodeQualifier", index); }
		internal void RemoveDurationTextCodeQualifier() { this.RemoveDurationTextCodeQualifierAt(0); }

		/// <summary>
		/// Null-valued input is skipped with a null return, as for the other Add methods.
		/// </summary>
		internal XmlNode AddDurationTextCodeQualifier(TerminologyType newValue)
		{
			if (!newValue.IsNull()) return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCodeQualifier", newValue.ToString());
			return null;
		}
		internal void InsertDurationTextCodeQualifierAt(TerminologyType newValue, int index)
		{
			if (!newValue.IsNull()) this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCodeQualifier", index, newValue.ToString());
		}
		/// <summary>
		/// Replace writes newValue.ToString() with no IsNull check.
		/// </summary>
		internal void ReplaceDurationTextCodeQualifierAt(TerminologyType newValue, int index) { this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCodeQualifier", index, newValue.ToString()); }
		#endregion DURATIONTEXTCODEQUALIFIER

		#region DURATIONTEXTCODE
		/// <summary>
		/// Exactly-one limits for DurationTextCode.
		/// </summary>
		internal static int DurationTextCodeMinCount { get { return 1; } }
		internal static int DurationTextCodeMaxCount { get { return 1; } }

		internal int DurationTextCodeCount { get { return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCode"); } }
		internal Identifier15Type DurationTextCode { get { return this.GetDurationTextCodeAt(0); } }

		internal static int GetDurationTextCodeMinCount() { return DurationTextCodeMinCount; }
		internal static int GetDurationTextCodeMaxCount() { return DurationTextCodeMaxCount; }
		internal int GetDurationTextCodeCount() { return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCode"); }
		internal bool HasDurationTextCode() { return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCode"); }

		internal Identifier15Type NewDurationTextCode() { return new Identifier15Type();}

		/// <summary>
		/// Wraps the index-th DurationTextCode child's value in a new Identifier15Type.
		/// </summary>
		internal Identifier15Type GetDurationTextCodeAt(int index) { return new Identifier15Type(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCode", index))); }

		internal XmlNode GetStartingDurationTextCodeCursor() { return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCode"); }
		internal XmlNode GetAdvancedDurationTextCodeCursor(XmlNode curNode) { return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCode", curNode); }
		/// <summary>
		/// Null cursor throws XmlException "Out of range"; otherwise wraps the node's InnerText.
		/// </summary>
		internal Identifier15Type GetDurationTextCodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null) throw new System.Xml.XmlException("Out of range");
			else return new Identifier15Type(curNode.InnerText);
		}

		internal Identifier15Type GetDurationTextCode() { return this.GetDurationTextCodeAt(0); }

		internal void RemoveDurationTextCodeAt(int index) { this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCode", index); }
		internal void RemoveDurationTextCode() { this.RemoveDurationTextCodeAt(0); }

		/// <summary>
		/// Appends only when the value is not null and returns the new node, otherwise returns
		/// null.
		/// </summary>
		internal XmlNode AddDurationTextCode(Identifier15Type newValue)
		{
			if (!newValue.IsNull()) return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCode", newValue.ToString());
			return null;
		}
		internal void InsertDurationTextCodeAt(Identifier15Type newValue, int index)
		{
			if (!newValue.IsNull()) this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCode", index, newValue.ToString());
		}
		/// <summary>
		/// The last Replace method; like the others it performs no IsNull check.
		/// </summary>
		internal void ReplaceDurationTextCodeAt(Identifier15Type newValue, int index) { this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DurationTextCode", index, newValue.ToString()); }
		#endregion DURATIONTEXTCODE
		#endregion

		#region Nested Type: DurationNumericValueCollection

		/// <summary>
		/// Enumerable view over the parent's DurationNumericValue children; each GetEnumerator call
		/// starts a fresh enumerator at index -1, so repeated foreach loops over the same
		/// collection each begin at the first child.
		/// </summary>
		internal class DurationNumericValueCollection : IEnumerable
		{
			private DurationType parent;
			internal DurationType Parent { set { this.parent = value; }}
			#region IEnumerable Members

			/// <summary>
			/// Explicit interface method for non-generic callers; foreach inside the assembly binds
			/// to the typed GetEnumerator below, so the loop variable is a DecimalType.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal DurationNumericValueEnumerator GetEnumerator()
			{
				return new DurationNumericValueEnumerator(this.parent);
			}

			#endregion
		}

		#endregion Nested Type: DurationNumericValueCollection

		#region Nested Type: DurationNumericValueEnumerator

		/// <summary>
		/// Index-based enumerator that re-reads the parent DOM on every step rather than taking a
		/// snapshot. If a child is removed during a loop, later indexes shift: with three children,
		/// removing index 0 while at index 0 makes the next MoveNext land on what was the third
		/// child.
		/// </summary>
		internal class DurationNumericValueEnumerator : IEnumerator
		{
			private readonly DurationType parent;
			/// <summary>
			/// Starts at -1 so that the first MoveNext moves to index 0.
			/// </summary>
			private int nIndex;


			internal DurationNumericValueEnumerator(DurationType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal DecimalType Current
			{
				// Builds a new DecimalType from the DOM on every access to Current.
				get {	return this.parent.GetDurationNumericValueAt(nIndex); }
			}

			#region IEnumerator Members

			public void Reset()
			{
				// Resetting only rewinds the index; the next MoveNext reads the current count
				// again.
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				// With one child: the first call gives 0 < 1, true; the second gives 1 < 1, false.
				// With no children the first call returns false at once.
				return (this.nIndex < this.parent.DurationNumericValueCount);
			}

			object IEnumerator.Current
			{
				get { return this.Current; }
			}

			#endregion
		}

		#endregion Nested Type: DurationNumericValueEnumerator

		#region Nested Type: DurationTextCollection

		/// <summary>
		/// Same enumerable pattern over the parent's DurationText children.
		/// </summary>
		internal class DurationTextCollection : IEnumerable
		{
			private DurationType parent;
			internal DurationType Parent { set { this.parent = value; }}
			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal DurationTextEnumerator GetEnumerator()
			{
				return new DurationTextEnumerator(this.parent);
			}

			#endregion
		}

		#endregion Nested Type: DurationTextCollection

		#region Nested Type: DurationTextEnumerator

		/// <summary>
		/// Live, index-based enumerator over DurationText children, starting at -1.
		/// </summary>
		internal class DurationTextEnumerator : IEnumerator
		{
			private readonly DurationType parent;
			private int nIndex;


			internal DurationTextEnumerator(DurationType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal StUed051TextCoreType Current
			{
				// Re-reads the DurationText child at the current index each time Current is read.
				get {	return this.parent.GetDurationTextAt(nIndex); }
			}

			#region IEnumerator Members

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				// Compares against the DurationText count freshly read from the DOM.
				return (this.nIndex < this.parent.DurationTextCount);
			}

			object IEnumerator.Current
			{
				get { return this.Current; }
			}

			#endregion
		}

		#endregion Nested Type: DurationTextEnumerator

		#region Nested Type: DurationTextCodeQualifierCollection

		/// <summary>
		/// Enumerable view over DurationTextCodeQualifier children, wired to the parent by
		/// SetCollectionParents.
		/// </summary>
		internal class DurationTextCodeQualifierCollection : IEnumerable
		{
			private DurationType parent;
			internal DurationType Parent { set { this.parent = value; }}
			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal DurationTextCodeQualifierEnumerator GetEnumerator()
			{
				return new DurationTextCodeQualifierEnumerator(this.parent);
			}

			#endregion
		}

		#endregion Nested Type: DurationTextCodeQualifierCollection

		#region Nested Type: DurationTextCodeQualifierEnumerator

		/// <summary>
		/// Enumerator over DurationTextCodeQualifier children that yields TerminologyType values.
		/// </summary>
		internal class DurationTextCodeQualifierEnumerator : IEnumerator
		{
			private readonly DurationType parent;
			private int nIndex;


			internal DurationTextCodeQualifierEnumerator(DurationType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal TerminologyType Current
			{
				// Each access builds a new TerminologyType from the current child.
				get {	return this.parent.GetDurationTextCodeQualifierAt(nIndex); }
			}

			#region IEnumerator Members

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				// Ends when the index reaches the live DurationTextCodeQualifier count.
				return (this.nIndex < this.parent.DurationTextCodeQualifierCount);
			}

			object IEnumerator.Current
			{
				get { return this.Current; }
			}

			#endregion
		}

		#endregion Nested Type: DurationTextCodeQualifierEnumerator

		#region Nested Type: DurationTextCodeCollection

		/// <summary>
		/// Enumerable view over DurationTextCode children; it holds only the parent reference.
		/// </summary>
		internal class DurationTextCodeCollection : IEnumerable
		{
			private DurationType parent;
			internal DurationType Parent { set { this.parent = value; }}
			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal DurationTextCodeEnumerator GetEnumerator()
			{
				return new DurationTextCodeEnumerator(this.parent);
			}

			#endregion
		}

		#endregion Nested Type: DurationTextCodeCollection

		#region Nested Type: DurationTextCodeEnumerator

		/// <summary>
		/// Enumerator over DurationTextCode children that yields Identifier15Type values, following
		/// the same live-index rules as the other three enumerators.
		/// </summary>
		internal class DurationTextCodeEnumerator : IEnumerator
		{
			private readonly DurationType parent;
			private int nIndex;


			internal DurationTextCodeEnumerator(DurationType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal Identifier15Type Current
			{
				// Each access builds a new Identifier15Type from the child at the current index.
				get {	return this.parent.GetDurationTextCodeAt(nIndex); }
			}

			#region IEnumerator Members

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				// Increments first, then compares against the live DurationTextCode count, so two
				// children give true, true, then false.
				return (this.nIndex < this.parent.DurationTextCodeCount);
			}

			object IEnumerator.Current
			{
				get { return this.Current; }
			}

			#endregion
		}
		#endregion Nested Type: DurationTextCodeEnumerator
	}
}

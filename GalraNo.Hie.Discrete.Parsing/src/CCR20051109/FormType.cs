/*
 * Wraps an XML element in the urn:astm-org:CCR namespace and exposes its two optional children:
 * FormSequencePosition, read as text into a SchemaLong, and MultipleFormModifier, wrapped as a
 * CodedDescriptionType. Every accessor reads or writes the DOM children directly, so counts and
 * values always reflect the current document. Each constructor links the two nested collection
 * objects back to the instance, and a foreach over a collection then gets an enumerator that
 * indexes into the parent's children. The cursor methods walk the same children by XmlNode instead
 * of by index. AdjustPrefix fixes both child kinds before calling the inherited version.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	using GalraNo.Hie.Discrete.Parsing.Utils;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
#pragma warning disable 1591

	/// <remarks>
	/// This class corresponds to the types element, FormType.
	/// The element has the following contents.  The sequence below specifies the arrangement of sub-elements.
	/// <list type = "none">
	/// 		<item>(at most one, form sequence, optional) element, FormSequencePosition, of type long</item>
	/// 		<item>(at most one, coding information for a multiple form indicator, optional) element, MultipleFormModifier, of type CodedDescriptionType</item>
	/// </list>
	/// </remarks>
	internal class FormType : CodedDescriptionType
	{
		/// <summary>
		/// The collections store no items themselves; they only need Parent set so their
		/// enumerators can query this element's DOM children.
		/// </summary>
		internal FormSequencePositionCollection MyFormSequencePositions = new FormSequencePositionCollection();
		internal MultipleFormModifierCollection MyMultipleFormModifiers = new MultipleFormModifierCollection();

		internal FormType(System.Xml.XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		internal FormType(System.Xml.XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal FormType(Node node) : base(node)
		{
			SetCollectionParents();
		}

		internal FormType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Must run in every constructor: with Parent left null, MoveNext would read
		/// parent.FormSequencePositionCount and throw NullReferenceException.
		/// </summary>
		private void SetCollectionParents()
		{
			this.MyFormSequencePositions.Parent = this;
			this.MyMultipleFormModifiers.Parent = this;
		}

		internal override void AdjustPrefix()
		{
			// Visits each FormSequencePosition element in document order, advancing from the
			// current node until GetDomNextChild returns null.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "FormSequencePosition"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "FormSequencePosition", curNode))
			{
				Node.InternalAdjustPrefix(curNode, true);
			}

			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "MultipleFormModifier"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "MultipleFormModifier", curNode))
			{
				Node.InternalAdjustPrefix(curNode, true);
				// MultipleFormModifier has its own nested content, so a CodedDescriptionType is
				// built over the node and its AdjustPrefix descends into it; FormSequencePosition
				// carries only text, so the element alone is adjusted above.
				new CodedDescriptionType(curNode).AdjustPrefix();
			}

			// Runs after both child loops, on this same element.
			base.AdjustPrefix();
		}

		/// <summary>
		/// Matches the 0..1 occurrence in the remarks; the GetFormSequencePositionMinCount and
		/// GetFormSequencePositionMaxCount methods return the same numbers.
		/// </summary>
		internal static int FormSequencePositionMinCount {
			get {return 0;}
		}

		internal static int FormSequencePositionMaxCount {
			get {return 1;}
		}

		internal int FormSequencePositionCount {
			get {
				// Counts only element children in the CCR namespace with this local name; other
				// children are ignored.
				return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "FormSequencePosition");
			}

		}

		internal SchemaLong FormSequencePosition {
			get {
				// Always index 0, since the element allows at most one occurrence.
				return this.GetFormSequencePositionAt(0);
			}
 
		}
		internal static int GetFormSequencePositionMinCount()
		{
			return 0;
		}

		internal static int GetFormSequencePositionMaxCount()
		{
			return 1;
		}

		internal int GetFormSequencePositionCount()
		{
			return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "FormSequencePosition");
		}

		internal bool HasFormSequencePosition()
		{
			return this.HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "FormSequencePosition");
		}

		internal SchemaLong NewFormSequencePosition()
		{
			return new SchemaLong();
		}

		internal SchemaLong GetFormSequencePositionAt(int index)
		{
			// Builds a new SchemaLong from the element's text on every call; to change the stored
			// value, use ReplaceFormSequencePositionAt.
			return new SchemaLong(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "FormSequencePosition", index)));
		}

		/// <summary>
		/// Cursor pattern: start here, pass each result to GetAdvancedFormSequencePositionCursor
		/// until it returns null, and read values with GetFormSequencePositionValueAtCursor.
		/// </summary>
		internal System.Xml.XmlNode GetStartingFormSequencePositionCursor()
		{
			return this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "FormSequencePosition");
		}

		internal System.Xml.XmlNode GetAdvancedFormSequencePositionCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "FormSequencePosition", curNode);
		}

		internal SchemaLong GetFormSequencePositionValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				// A null cursor means the walk has passed the last matching child, so reading it
				// is rejected.
				throw new System.Xml.XmlException("Out of range");
			}

			// Reads InnerText directly, whereas GetFormSequencePositionAt goes through
			// Node.GetDomNodeValue.
			return new SchemaLong(curNode.InnerText);
		}

		internal SchemaLong GetFormSequencePosition()
		{
			return this.GetFormSequencePositionAt(0);
		}

		internal void RemoveFormSequencePositionAt(int index)
		{
			this.RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "FormSequencePosition", index);
		}

		internal void RemoveFormSequencePosition()
		{
			this.RemoveFormSequencePositionAt(0);
		}

		internal void AddFormSequencePosition(SchemaLong newValue)
		{
			// A null value appends nothing, so the count stays as it was, for example 0 stays 0.
			if (!newValue.IsNull())
			{
				this.AppendDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "FormSequencePosition", newValue.ToString());
			}
		}

		internal void InsertFormSequencePositionAt(SchemaLong newValue, int index)
		{
			if (!newValue.IsNull())
			{
				this.InsertDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "FormSequencePosition", index, newValue.ToString());
			}
		}

		internal void ReplaceFormSequencePositionAt(SchemaLong newValue, int index)
		{
			// Unlike Add and Insert, there is no IsNull check here; newValue.ToString() is written
			// as given.
			this.ReplaceDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "FormSequencePosition", index, newValue.ToString());
		}

		internal static int MultipleFormModifierMinCount {
			get {return 0;}
		}

		internal static int MultipleFormModifierMaxCount {
			get {return 1;}
		}

		internal int MultipleFormModifierCount {
			get {
				return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "MultipleFormModifier");
			}

		}

		internal CodedDescriptionType MultipleFormModifier {
			get {
				return this.GetMultipleFormModifierAt(0);
			}
 
		}
		internal static int GetMultipleFormModifierMinCount()
		{
			return 0;
		}

		internal static int GetMultipleFormModifierMaxCount()
		{
			return 1;
		}

		internal int GetMultipleFormModifierCount()
		{
			return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "MultipleFormModifier");
		}

		internal bool HasMultipleFormModifier()
		{
			return this.HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "MultipleFormModifier");
		}

		internal CodedDescriptionType NewMultipleFormModifier()
		{
			// Creates the element in this node's owner document without attaching it; the caller
			// fills it and passes it to AddMultipleFormModifier, InsertMultipleFormModifierAt or
			// ReplaceMultipleFormModifierAt.
			return new CodedDescriptionType((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("MultipleFormModifier", "urn:astm-org:CCR"));
		}

		internal CodedDescriptionType GetMultipleFormModifierAt(int index)
		{
			// Wraps the child node itself, rather than copying its text as the
			// FormSequencePosition getter does.
			return new CodedDescriptionType(this.GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "MultipleFormModifier", index));
		}

		internal System.Xml.XmlNode GetStartingMultipleFormModifierCursor()
		{
			return this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "MultipleFormModifier");
		}

		internal System.Xml.XmlNode GetAdvancedMultipleFormModifierCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "MultipleFormModifier", curNode);
		}

		internal CodedDescriptionType GetMultipleFormModifierValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}

			// Same null guard as the FormSequencePosition cursor reader; a non-null cursor is
			// wrapped as is.
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetMultipleFormModifier()
		{
			return this.GetMultipleFormModifierAt(0);
		}

		internal void RemoveMultipleFormModifierAt(int index)
		{
			this.RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "MultipleFormModifier", index);
		}

		internal void RemoveMultipleFormModifier()
		{
			this.RemoveMultipleFormModifierAt(0);
		}

		internal void AddMultipleFormModifier(CodedDescriptionType newValue)
		{
			this.AppendDomElement("urn:astm-org:CCR", "MultipleFormModifier", newValue);
		}

		internal void InsertMultipleFormModifierAt(CodedDescriptionType newValue, int index)
		{
			this.InsertDomElementAt("urn:astm-org:CCR", "MultipleFormModifier", index, newValue);
		}

		internal void ReplaceMultipleFormModifierAt(CodedDescriptionType newValue, int index)
		{
			this.ReplaceDomElementAt("urn:astm-org:CCR", "MultipleFormModifier", index, newValue);
		}

		internal class FormSequencePositionCollection : System.Collections.IEnumerable
		{
			private FormType parent;

			public FormSequencePositionCollection()
			{
			}

			internal FormType Parent {
				set {
					parent = value;
				}
			}
			/// <summary>
			/// The explicit interface method hands foreach the typed enumerator below.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal FormSequencePositionEnumerator GetEnumerator()
			{
				return new FormSequencePositionEnumerator(this.parent);
			}

		}

		internal class FormSequencePositionEnumerator : System.Collections.IEnumerator
		{
			private readonly FormType parent;
			/// <summary>
			/// Starts at -1, so the first MoveNext moves to 0. With one child, MoveNext gives 0
			/// &lt; 1, true, and then 1 &lt; 1, false.
			/// </summary>
			private int nIndex;

			internal FormSequencePositionEnumerator(FormType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			internal SchemaLong Current {
				get {
					// Reads the parent at the current index on every access, so children removed
					// during iteration shift what later positions return.
					return this.parent.GetFormSequencePositionAt(nIndex);
				}

			}
			public void  Reset()
			{
				this.nIndex = -1;
			}

			public bool  MoveNext()
			{
				this.nIndex++;
				// The count is read from the DOM again on each call, so children added mid-loop
				// are also visited.
				return this.nIndex < this.parent.FormSequencePositionCount;
			}

			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}

		internal class MultipleFormModifierCollection : System.Collections.IEnumerable
		{
			private FormType parent;

			public MultipleFormModifierCollection()
			{
			}

			internal FormType Parent {
				set {
					parent = value;
				}
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			internal MultipleFormModifierEnumerator GetEnumerator()
			{
				return new MultipleFormModifierEnumerator(this.parent);
			}

		}

		internal class MultipleFormModifierEnumerator : System.Collections.IEnumerator
		{
			private readonly FormType parent;
			private int nIndex;

			internal MultipleFormModifierEnumerator(FormType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			internal CodedDescriptionType Current {
				get {
					// Each access wraps the child found at nIndex in a new CodedDescriptionType.
					return this.parent.GetMultipleFormModifierAt(nIndex);
				}

			}
			public void  Reset()
			{
				this.nIndex = -1;
			}

			public bool  MoveNext()
			{
				this.nIndex++;
				// Same bound check as the FormSequencePosition enumerator, with
				// MultipleFormModifierCount read from the DOM on each call.
				return this.nIndex < this.parent.MultipleFormModifierCount;
			}

			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
	}
#pragma warning restore 1591
}

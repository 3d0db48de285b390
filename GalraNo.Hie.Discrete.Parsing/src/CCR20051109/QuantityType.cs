/*
 * Wraps a CCR quantity element and exposes two optional child elements on top of the base measure
 * data: QuantitySequencePosition, a long value stored as element text, and
 * VariableQuantityModifier, a coded-description subtree. Every accessor reads or writes the live
 * XML tree through base-class DOM helpers, passing the "urn:astm-org:CCR" namespace and the
 * child's local name, so counts and indexed reads always reflect the current document. Each
 * constructor links both collection objects back to this instance, and their enumerators then call
 * the indexed getters. AdjustPrefix visits both kinds of child before handing off to the base
 * class.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class QuantityType : MeasureType
	{
		internal QuantityType(XmlDocument doc) : base (doc)
		{
			// Field initializers have already created both collections by the time this runs, but
			// their parent is unset until here. Skipping this call in a new constructor would make
			// MoveNext on their enumerators dereference a null parent.
			SetCollectionParents();
		}
		internal QuantityType(XmlNode node) : base (node)
		{
			SetCollectionParents();
		}
		internal QuantityType(Node node) : base (node)
		{
			SetCollectionParents();
		}
		internal QuantityType(Document doc, string namespaceURI, string prefix, string name) : base (doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		internal override void AdjustPrefix()
		{
			// QuantitySequencePosition children hold only text, so each gets its own prefix
			// adjusted with no further descent.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "QuantitySequencePosition"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "QuantitySequencePosition", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableQuantityModifier"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableQuantityModifier", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Modifier elements have their own children, so a temporary wrapper over the same
				// node adjusts the whole subtree.
				new CodedDescriptionType(curNode).AdjustPrefix();
			}
			// The base class is handled after this type's own children.
			base.AdjustPrefix();
		}
		
		// Parent Setter
		private void SetCollectionParents()
		{
			MyQuantitySequencePositions.Parent = this;
			MyVariableQuantityModifiers.Parent = this;
		}
		
		// QuantitySequencePosition
		internal class QuantitySequencePositionCollection : IEnumerable
		{
			private QuantityType parent;
			internal QuantityType Parent
			{
				set
				{
					this.parent = value;
				}
			}
	
			/// <summary>
			/// The non-generic interface forwards to the typed method below, so foreach over the
			/// collection still sees SchemaLong items.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			/// <summary>
			/// Each call builds a fresh enumerator over the parent, so separate loops don't share a
			/// position.
			/// </summary>
			internal QuantityType.QuantitySequencePositionEnumerator GetEnumerator()
			{
				return new QuantityType.QuantitySequencePositionEnumerator(parent);
			}
		}
		internal class QuantitySequencePositionEnumerator : IEnumerator
		{
			private readonly QuantityType parent;
			private int nIndex;
			internal QuantitySequencePositionEnumerator(QuantityType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			internal SchemaLong Current
			{
				get
				{
					return parent.GetQuantitySequencePositionAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				// The count is re-read on every step; with one child, the first call moves to
				// index 0 and returns true (0 < 1), and the second moves to 1 and returns false.
				nIndex ++;
				return (nIndex < parent.QuantitySequencePositionCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
		internal QuantitySequencePositionCollection MyQuantitySequencePositions = new QuantitySequencePositionCollection();
		/// <summary>
		/// These bounds describe a cardinality of zero or one; the Add and Insert methods below do
		/// not consult them.
		/// </summary>
		internal static int QuantitySequencePositionMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int QuantitySequencePositionMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int QuantitySequencePositionCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "QuantitySequencePosition");
			}
		}
		/// <summary>
		/// Same as GetQuantitySequencePosition(): the child at index 0.
		/// </summary>
		internal SchemaLong QuantitySequencePosition
		{
			get
			{
				return GetQuantitySequencePositionAt(0);
			}
		}
		internal static int GetQuantitySequencePositionMinCount()
		{
			return 0;
		}
		internal static int GetQuantitySequencePositionMaxCount()
		{
			return 1;
		}
		internal int GetQuantitySequencePositionCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "QuantitySequencePosition");
		}
		internal bool HasQuantitySequencePosition()
		{
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "QuantitySequencePosition");
		}
		/// <summary>
		/// Returns a detached value only; nothing reaches the XML until it is passed to Add, Insert
		/// or Replace.
		/// </summary>
		internal SchemaLong NewQuantitySequencePosition()
		{
			return new SchemaLong();
		}
		internal SchemaLong GetQuantitySequencePositionAt(int index)
		{
			// Takes the text of the index-th matching child and parses it into a SchemaLong.
			return new SchemaLong(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "QuantitySequencePosition", index)));
		}
		/// <summary>
		/// Cursor walking starts here and continues with GetAdvancedQuantitySequencePositionCursor
		/// until it returns null, as AdjustPrefix does, without recounting by index.
		/// </summary>
		internal XmlNode GetStartingQuantitySequencePositionCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "QuantitySequencePosition");
		}
		internal XmlNode GetAdvancedQuantitySequencePositionCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "QuantitySequencePosition", curNode);
		}
		/// <summary>
		/// Reads the node's InnerText directly; a null cursor, which is what the advance call
		/// yields past the last child, raises XmlException.
		/// </summary>
		internal SchemaLong GetQuantitySequencePositionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaLong(curNode.InnerText);
		}
		internal SchemaLong GetQuantitySequencePosition()
		{
			return GetQuantitySequencePositionAt(0);
		}
		internal void RemoveQuantitySequencePositionAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "QuantitySequencePosition", index);
		}
		internal void RemoveQuantitySequencePosition()
		{
			RemoveQuantitySequencePositionAt(0);
		}
		internal void AddQuantitySequencePosition(SchemaLong newValue)
		{
			// A null value is skipped without error, so the child count stays unchanged; otherwise
			// its ToString text becomes the new element's content.
			if (!newValue.IsNull())
				AppendDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "QuantitySequencePosition", newValue.ToString());
		}
		internal void InsertQuantitySequencePositionAt(SchemaLong newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "QuantitySequencePosition", index, newValue.ToString());
		}
		internal void ReplaceQuantitySequencePositionAt(SchemaLong newValue, int index)
		{
			// Unlike Add and Insert, no IsNull check is made, so whatever ToString yields for the
			// value is written.
			ReplaceDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "QuantitySequencePosition", index, newValue.ToString());
		}

		// VariableQuantityModifier
		internal class VariableQuantityModifierCollection : IEnumerable
		{
			private QuantityType parent;
			internal QuantityType Parent
			{
				set
				{
					this.parent = value;
				}
			}
	
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal QuantityType.VariableQuantityModifierEnumerator GetEnumerator()
			{
				return new QuantityType.VariableQuantityModifierEnumerator(parent);
			}
		}
		internal class VariableQuantityModifierEnumerator : IEnumerator
		{
			private readonly QuantityType parent;
			private int nIndex;
			internal VariableQuantityModifierEnumerator(QuantityType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Each access builds a new wrapper over the child at the current index.
			/// </summary>
			internal CodedDescriptionType Current
			{
				get
				{
					return parent.GetVariableQuantityModifierAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				return (nIndex < parent.VariableQuantityModifierCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
		internal VariableQuantityModifierCollection MyVariableQuantityModifiers = new VariableQuantityModifierCollection();
		internal static int VariableQuantityModifierMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int VariableQuantityModifierMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int VariableQuantityModifierCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "VariableQuantityModifier");
			}
		}
		internal CodedDescriptionType VariableQuantityModifier
		{
			get
			{
				return GetVariableQuantityModifierAt(0);
			}
		}
		internal static int GetVariableQuantityModifierMinCount()
		{
			return 0;
		}
		internal static int GetVariableQuantityModifierMaxCount()
		{
			return 1;
		}
		internal int GetVariableQuantityModifierCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "VariableQuantityModifier");
		}
		internal bool HasVariableQuantityModifier()
		{
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableQuantityModifier");
		}
		internal CodedDescriptionType NewVariableQuantityModifier()
		{
			// The element is created in this node's owner document with the CCR namespace but is
			// not attached; the caller fills it and passes it to Add, Insert or Replace.
			return new CodedDescriptionType((XmlNode)domNode.OwnerDocument.CreateElement("VariableQuantityModifier", "urn:astm-org:CCR"));
		}
		internal CodedDescriptionType GetVariableQuantityModifierAt(int index)
		{
			// The wrapper sits over the existing child node, so edits made through it change this
			// document directly.
			return new CodedDescriptionType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "VariableQuantityModifier", index));
		}
		internal XmlNode GetStartingVariableQuantityModifierCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableQuantityModifier");
		}
		internal XmlNode GetAdvancedVariableQuantityModifierCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableQuantityModifier", curNode);
		}
		internal CodedDescriptionType GetVariableQuantityModifierValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Unlike the sequence-position cursor reader, this wraps the node itself rather than
			// parsing its text.
			return new CodedDescriptionType(curNode);
		}
		internal CodedDescriptionType GetVariableQuantityModifier()
		{
			return GetVariableQuantityModifierAt(0);
		}
		internal void RemoveVariableQuantityModifierAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "VariableQuantityModifier", index);
		}
		internal void RemoveVariableQuantityModifier()
		{
			RemoveVariableQuantityModifierAt(0);
		}
		internal void AddVariableQuantityModifier(CodedDescriptionType newValue)
		{
			// The whole coded-description element is handed to the base helper; no null check is
			// made here.
			AppendDomElement("urn:astm-org:CCR", "VariableQuantityModifier", newValue);
		}
		internal void InsertVariableQuantityModifierAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "VariableQuantityModifier", index, newValue);
		}
		internal void ReplaceVariableQuantityModifierAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "VariableQuantityModifier", index, newValue);
		}
	}
}

using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Represents the XML type StrengthType.
	/// </summary>
	internal class StrengthType : MeasureType
	{
		/// <summary>
		/// Created once per instance and bound to this node by SetCollectionParents, so foreach can
		/// run over it directly.
		/// </summary>
		internal StrengthSequencePositionCollection MyStrengthSequencePositions = new StrengthSequencePositionCollection();
		internal VariableStrengthModifierCollection MyVariableStrengthModifiers = new VariableStrengthModifierCollection();

		internal StrengthType(XmlDocument doc)
			: base (doc)
		{
			SetCollectionParents();
		}
		internal StrengthType(XmlNode node)
			: base (node)
		{
			SetCollectionParents();
		}
		internal StrengthType(Node node)
			: base (node)
		{
			SetCollectionParents();
		}
		internal StrengthType(Document doc, String namespaceURI, String prefix, String name)
			: base (doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}



		internal override void AdjustPrefix()
		{
			// Each child found here gets its prefix fixed in place. The walk restarts from the
			// first match, so it only sees elements in the CCR namespace with this exact local
			// name.
			for (XmlNode tmpNode = GetDomFirstChild(NodeType.Element,"urn:astm-org:CCR","StrengthSequencePosition"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element,"urn:astm-org:CCR","StrengthSequencePosition", tmpNode))
			{
				InternalAdjustPrefix(tmpNode, true);
			}

			// Modifiers are complex elements. After the modifier's own prefix is adjusted, a
			// CodedDescriptionType wrapper is built over the same node so its descendants are
			// adjusted too.
			for (XmlNode tmpNode2 = GetDomFirstChild(NodeType.Element,"urn:astm-org:CCR","VariableStrengthModifier"); tmpNode2 != null; tmpNode2 = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR","VariableStrengthModifier", tmpNode2))
			{
				InternalAdjustPrefix(tmpNode2, true);
				new CodedDescriptionType(tmpNode2).AdjustPrefix();
			}
			// The base type is adjusted after this type's own children, so the MeasureType parts
			// are handled once per call.
			base.AdjustPrefix();
		}
		/// <summary>
		/// Every constructor must call this. The collections hand their parent to each new
		/// enumerator, and without it enumerating would hit a null parent on the first MoveNext.
		/// </summary>
		private void SetCollectionParents()
		{
			MyStrengthSequencePositions.Parent = this;
			MyVariableStrengthModifiers.Parent = this;
		}


		//
		// Common methods
		// 
		/// <summary>
		/// Gets the minimum number of StrengthSequencePosition nodes.
		/// </summary>
		internal static int StrengthSequencePositionMinCount
		{
			get
			{
				// These limits follow the schema: zero or one occurrence. A count above 1 can
				// still appear in parsed input.
				return (0);
			}
		}


		/// <summary>
		/// Gets the maximum number of StrengthSequencePosition nodes.
		/// </summary>
		internal static int StrengthSequencePositionMaxCount
		{
			get
			{
				return (1);
			}
		}


		/// <summary>
		/// Gets the current number of StrengthSequencePosition nodes.
		/// </summary>
		internal int StrengthSequencePositionCount
		{
			get
			{
				// Counted live from the DOM on every call, so it always reflects the latest
				// inserts and removals.
				return (DomChildCount(NodeType.Element,"urn:astm-org:CCR","StrengthSequencePosition"));
			}
		}


		/// <summary>
		/// Gets the first StrengthSequencePosition node.
		/// </summary>
		internal SchemaLong StrengthSequencePosition
		{
			get
			{
				// Index 0, so reading this when the element is absent goes through GetDomChildAt
				// with no match.
				return (GetStrengthSequencePositionAt(0));
			}
		}


		/// <summary>
		/// Gets the minimum number of StrengthSequencePosition nodes.
		/// </summary>
		internal static int GetStrengthSequencePositionMinCount()
		{
			return (0);
		}


		/// <summary>
		/// Gets the maximum number of StrengthSequencePosition nodes.
		/// </summary>
		internal static int GetStrengthSequencePositionMaxCount()
		{
			return (1);
		}


		/// <summary>
		/// Gets the current number of StrengthSequencePosition nodes.
		/// </summary>
		internal int GetStrengthSequencePositionCount()
		{
			return (DomChildCount(NodeType.Element,"urn:astm-org:CCR","StrengthSequencePosition"));
		}


		/// <summary>
		/// Indicates whether StrengthSequencePosition nodes exist.
		/// </summary>
		internal bool HasStrengthSequencePosition()
		{
			return (HasDomChild(NodeType.Element,"urn:astm-org:CCR","StrengthSequencePosition"));
		}


		/// <summary>
		/// Returns a new SchemaLong.
		/// </summary>
		internal SchemaLong NewStrengthSequencePosition()
		{
			return (new SchemaLong());
		}


		/// <summary>
		/// Gets a child StrengthSequencePosition node based on its index.
		/// </summary>
		/// <param name="index">
		/// Index of the child node, starting from 0.
		/// </param>
		internal SchemaLong GetStrengthSequencePositionAt(int index)
		{
			// Each call parses the current text of the indexed element into a new SchemaLong.
			// Changing the returned value does not write back to the XML; use
			// ReplaceStrengthSequencePositionAt for that.
			return (new SchemaLong(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element,"urn:astm-org:CCR","StrengthSequencePosition",index))));
		}


		/// <summary>
		/// Gets a cursor to the first StrengthSequencePosition node.
		/// </summary>
		internal XmlNode GetStartingStrengthSequencePositionCursor()
		{
			return(GetDomFirstChild(NodeType.Element,"urn:astm-org:CCR","StrengthSequencePosition"));
		}


		/// <summary>
		/// Gets the next StrengthSequencePosition node.
		/// </summary>
		/// <param name="curNode">
		/// A cursor obtained by calling GetStartingCursor() or GetAdvancedCursor().
		/// </param>
		internal XmlNode GetAdvancedStrengthSequencePositionCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Element,"urn:astm-org:CCR","StrengthSequencePosition", curNode));
		}


		/// <summary>
		/// Converts the value of the node pointed to by the specified cursor to its equivalent SchemaLong representation.
		/// </summary>
		/// <param name="curNode">
		/// Must have been obtained from GetStartingCursor() or GetAdvancedCursor(). Cannot be a node that was inserted,
		/// deleted or replaced since the cursor was obtained.
		/// </param>
		internal SchemaLong GetStrengthSequencePositionValueAtCursor(XmlNode curNode)
		{
			// The advance call returns null once past the last match. Passing that null here gives
			// an "Out of range" XmlException, not a null result.
			if (curNode == null)
				throw new XmlException("Out of range");
			// Reads the whole InnerText of the cursor element. Any nested text would be joined
			// into the parsed value.
			return (new SchemaLong(curNode.InnerText));
		}

		/// <summary>
		/// Gets the StrengthSequencePosition node.
		/// </summary>
		internal SchemaLong GetStrengthSequencePosition()
		{
			return(GetStrengthSequencePositionAt(0));
		}


		/// <summary>
		/// Deletes the child StrengthSequencePosition node at the specified index.
		/// </summary>
		/// <param name="index">
		/// Indicates the index of the StrengthSequencePosition to be removed, starting from 0.
		/// </param>
		internal void RemoveStrengthSequencePositionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element,"urn:astm-org:CCR","StrengthSequencePosition",index);
		}


		/// <summary>
		/// Deletes the StrengthSequencePosition node.
		/// </summary>
		internal void RemoveStrengthSequencePosition()
		{
			// Removes only the first occurrence, which is the only one the schema allows.
			RemoveStrengthSequencePositionAt(0);
		}


		/// <summary>
		/// Inserts a StrengthSequencePosition node as the last child node.
		/// </summary>
		/// <param name="newValue">
		/// The new StrengthSequencePosition value.
		/// </param>
		internal void AddStrengthSequencePosition(SchemaLong newValue)
		{
			// A null SchemaLong is skipped without error, so adding an empty value leaves the
			// count unchanged. The element text is the value's ToString form.
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Element,"urn:astm-org:CCR","StrengthSequencePosition",newValue.ToString());
		}


		/// <summary>
		/// Inserts the specified StrengthSequencePosition node before the node with the specified index.
		/// </summary>
		/// <param name="newValue">
		/// The new StrengthSequencePosition value.
		/// </param>
		/// <param name="index">
		/// Indicates the index of the StrengthSequencePosition before which the new StrengthSequencePosition is to
		/// be inserted, starting from 0.
		/// </param>
		internal void InsertStrengthSequencePositionAt(SchemaLong newValue, int index)
		{
			// As with Add, a null value inserts nothing. The index counts only
			// StrengthSequencePosition children, not other siblings.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element,"urn:astm-org:CCR","StrengthSequencePosition",index,newValue.ToString());
		}


		/// <summary>
		/// Replaces the child StrengthSequencePosition node at the specified index.
		/// </summary>
		/// <param name="newValue">
		/// The new StrengthSequencePosition value.
		/// </param>
		/// <param name="index">
		/// Indicates the index of the StrengthSequencePosition to be replaced, starting from 0.
		/// </param>
		internal void ReplaceStrengthSequencePositionAt(SchemaLong newValue, int index)
		{
			// The replacement text is newValue.ToString(), with no null check before it.
			ReplaceDomChildAt(NodeType.Element,"urn:astm-org:CCR","StrengthSequencePosition",index,newValue.ToString());
		}


		/// <summary>
		/// Gets the minimum number of VariableStrengthModifier nodes.
		/// </summary>
		internal static int VariableStrengthModifierMinCount
		{
			get
			{
				return (0);
			}
		}


		/// <summary>
		/// Gets the maximum number of VariableStrengthModifier nodes.
		/// </summary>
		internal static int VariableStrengthModifierMaxCount
		{
			get
			{
				return (1);
			}
		}


		/// <summary>
		/// Gets the current number of VariableStrengthModifier nodes.
		/// </summary>
		internal int VariableStrengthModifierCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "VariableStrengthModifier"));
			}
		}


		/// <summary>
		/// Gets the first VariableStrengthModifier node.
		/// </summary>
		internal CodedDescriptionType VariableStrengthModifier
		{
			get
			{
				return (GetVariableStrengthModifierAt(0));
			}
		}


		//
		// XML Schema type: CodedDescriptionType
		// 

		/// <summary>
		/// Gets the minimum number of VariableStrengthModifier nodes.
		/// </summary>
		internal static int GetVariableStrengthModifierMinCount()
		{
			return (0);
		}


		/// <summary>
		/// Gets the maximum number of VariableStrengthModifier nodes.
		/// </summary>
		internal static int GetVariableStrengthModifierMaxCount()
		{
			return (1);
		}


		/// <summary>
		/// Gets the current number of VariableStrengthModifier nodes.
		/// </summary>
		internal int GetVariableStrengthModifierCount()
		{
			return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "VariableStrengthModifier"));
		}


		/// <summary>
		/// Indicates whether VariableStrengthModifier nodes exist.
		/// </summary>
		internal bool HasVariableStrengthModifier()
		{
			return (HasDomChild(NodeType.Element, "urn:astm-org:CCR", "VariableStrengthModifier"));
		}


		/// <summary>
		/// Returns a new CodedDescriptionType.
		/// </summary>
		internal CodedDescriptionType NewVariableStrengthModifier()
		{
			// The element is created in this node's owner document, with the CCR namespace and no
			// prefix. It is not attached to the tree until it is passed to
			// AddVariableStrengthModifier, InsertVariableStrengthModifierAt or
			// ReplaceVariableStrengthModifierAt.
			return (new CodedDescriptionType((XmlNode)domNode.OwnerDocument.CreateElement("VariableStrengthModifier","urn:astm-org:CCR")));
		}


		/// <summary>
		/// Gets a child VariableStrengthModifier node based on its index.
		/// </summary>
		/// <param name="index">
		/// Index of the child node, starting from 0.
		/// </param>
		internal CodedDescriptionType GetVariableStrengthModifierAt(int index)
		{
			// The returned CodedDescriptionType wraps the existing child node. Unlike the
			// SchemaLong getter, changes through it go into the document.
			return (new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "VariableStrengthModifier",index)));
		}


		/// <summary>
		/// Gets a cursor to the first VariableStrengthModifier node.
		/// </summary>
		internal XmlNode GetStartingVariableStrengthModifierCursor()
		{
			return(GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "VariableStrengthModifier"));
		}


		/// <summary>
		/// Gets the next VariableStrengthModifier node.
		/// </summary>
		/// <param name="curNode">
		/// A cursor obtained by calling GetStartingCursor() or GetAdvancedCursor().
		/// </param>
		internal XmlNode GetAdvancedVariableStrengthModifierCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "VariableStrengthModifier", curNode));
		}


		/// <summary>
		/// Converts the value of the node pointed to by the specified cursor to its equivalent CodedDescriptionType representation.
		/// </summary>
		/// <param name="curNode">
		/// Must have been obtained from GetStartingCursor() or GetAdvancedCursor(). Cannot be a node that was inserted,
		/// deleted or replaced since the cursor was obtained.
		/// </param>
		internal CodedDescriptionType GetVariableStrengthModifierValueAtCursor(XmlNode curNode)
		{
			// Same end-of-sequence rule as the position cursor: a null cursor throws rather than
			// wrapping nothing.
			if (curNode == null)
				throw new XmlException("Out of range");
			// The wrapper shares the live node, so edits made through it change the document
			// directly.
			return (new CodedDescriptionType(curNode));
		}

		/// <summary>
		/// Gets the VariableStrengthModifier node.
		/// </summary>
		internal CodedDescriptionType GetVariableStrengthModifier()
		{
			return(GetVariableStrengthModifierAt(0));
		}


		/// <summary>
		/// Deletes the child VariableStrengthModifier node at the specified index.
		/// </summary>
		/// <param name="index">
		/// Indicates the index of the VariableStrengthModifier to be removed, starting from 0.
		/// </param>
		internal void RemoveVariableStrengthModifierAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "VariableStrengthModifier",index);
		}


		/// <summary>
		/// Deletes the VariableStrengthModifier node.
		/// </summary>
		internal void RemoveVariableStrengthModifier()
		{
			// Removes only the first modifier element.
			RemoveVariableStrengthModifierAt(0);
		}


		/// <summary>
		/// Inserts an element that contains the provided value as the last child node.
		/// </summary>
		/// <param name="newValue">
		/// The XmlNode representation of the new element.
		/// </param>
		internal void AddVariableStrengthModifier(CodedDescriptionType newValue)
		{
			// Appends the element after any existing VariableStrengthModifier children.
			AppendDomElement("urn:astm-org:CCR", "VariableStrengthModifier",newValue);
		}


		/// <summary>
		/// Inserts an element that contains the provided value before the node with the specified index.
		/// </summary>
		/// <param name="newValue">
		/// The XmlNode representation of the new element.
		/// </param>
		/// <param name="index">
		/// Indicates the index of the VariableStrengthModifier before which the new VariableStrengthModifier is to
		/// be inserted, starting from 0.
		/// </param>
		internal void InsertVariableStrengthModifierAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "VariableStrengthModifier",index,newValue);
		}


		/// <summary>
		/// Replaces the child VariableStrengthModifier node at the specified index.
		/// </summary>
		/// <param name="newValue">
		/// The XmlNode representation of the new element.
		/// </param>
		/// <param name="index">
		/// Indicates the index of the VariableStrengthModifier to be replaced, starting from 0.
		/// </param>
		internal void ReplaceVariableStrengthModifierAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "VariableStrengthModifier",index,newValue);
		}


		/// <summary>
		/// Holds no nodes itself. Each enumeration reads through the parent, so it always sees the
		/// document as it is at that moment.
		/// </summary>
		internal class StrengthSequencePositionCollection : IEnumerable
		{
			private StrengthType parent;
			internal StrengthType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}


			internal StrengthSequencePositionEnumerator GetEnumerator()
			{
				return (new StrengthSequencePositionEnumerator(parent));
			}
		}


		internal class StrengthSequencePositionEnumerator : IEnumerator
		{
			private readonly StrengthType parent;
			private Int32 nIndex;

			internal StrengthSequencePositionEnumerator(StrengthType par)
			{
				parent = par;
				// Starts before the first element, so MoveNext must be called before Current, as
				// IEnumerator requires.
				nIndex = -1;
			}

			internal SchemaLong Current
			{
				get
				{
					// A new SchemaLong is parsed on each access, so reading Current twice parses
					// twice.
					return (parent.GetStrengthSequencePositionAt(nIndex));
				}
			}


			public void Reset()
			{ 
				// Resets to before the first element. The next MoveNext then starts again from
				// index 0 of the current children.
				nIndex = -1;
			}


			public Boolean MoveNext()
			{
				nIndex++;
				// The count is read again on each step. Removing elements during a foreach shifts
				// indexes and can skip items; adding elements extends the loop.
				return(nIndex < parent.StrengthSequencePositionCount);
			}


			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		internal class VariableStrengthModifierCollection : IEnumerable
		{
			private StrengthType parent;
			internal StrengthType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}


			internal VariableStrengthModifierEnumerator GetEnumerator()
			{
				return (new VariableStrengthModifierEnumerator(parent));
			}
		}


		internal class VariableStrengthModifierEnumerator : IEnumerator
		{
			private readonly StrengthType parent;
			private Int32 nIndex;

			internal VariableStrengthModifierEnumerator(StrengthType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal CodedDescriptionType Current
			{
				get
				{
					// Builds a fresh wrapper over the indexed node on each access. Two reads give
					// distinct objects over the same node.
					return (parent.GetVariableStrengthModifierAt(nIndex));
				}
			}


			public void Reset()
			{ 
				nIndex = -1;
			}


			public Boolean MoveNext()
			{
				nIndex++;
				// Uses the live modifier count, with the same shifting behaviour as the position
				// enumerator when the children change during iteration.
				return(nIndex < parent.VariableStrengthModifierCount);
			}


			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
	}
}

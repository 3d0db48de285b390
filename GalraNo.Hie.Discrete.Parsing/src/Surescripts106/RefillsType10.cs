/*
 * Wraps one XML element and reads and edits its Qualifier and Value children, both in the
 * Surescripts messaging namespace, with Value surfaced through the Value2 members. None of the
 * child values are held in this class. Each accessor asks the Node base helpers to search the
 * current DOM children by name, so counts and values track edits as they happen. The nested
 * collection and enumerator pairs turn those indexed lookups into foreach loops, and they depend
 * on every constructor setting their parent first.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using ParseErrors = GalraNo.Hie.Discrete.Parsing.Utils.Errors;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// The only state of its own is the two collection objects. All child data stays in the wrapped
	/// DOM node.
	/// </summary>
	internal class RefillsType10 : Node
	{
		internal RefillsType10(XmlDocument doc) : base(doc) 
		{
			SetCollectionParents();
		}

		internal RefillsType10(XmlNode node) : base(node) 
		{
			SetCollectionParents();
		}

		internal RefillsType10(Node node) : base(node) 
		{
			SetCollectionParents();
		}

		/// <summary>
		/// This constructor, like the other three, ends by calling SetCollectionParents. Without
		/// that call, MyQualifiers and MyValue2s would have no parent to enumerate.
		/// </summary>
		internal RefillsType10(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Makes a new QualifierEnumerator per GetEnumerator call, so two loops over the same
		/// element do not share a position.
		/// </summary>
		internal class QualifierCollection : IEnumerable 
		{
			private RefillsType10 parent;
			internal RefillsType10 Parent
			{
				set 
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal QualifierEnumerator GetEnumerator()
			{
				return new QualifierEnumerator(parent);
			}
		}

		internal class QualifierEnumerator : IEnumerator
		{
			private readonly RefillsType10 parent;
			/// <summary>
			/// An index of -1 means the enumerator is positioned before the first child. Current is
			/// meaningful only after MoveNext has returned true.
			/// </summary>
			private int nIndex;
			internal QualifierEnumerator(RefillsType10 par)
			{
				parent = par;
				nIndex = -1;
			}

			internal QualifierType16 Current
			{
				get  
				{
					return(parent.GetQualifierAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Compares the incremented index with the live QualifierCount. For example, with one
			/// Qualifier child the first call gives 0 &lt; 1 (true) and the second gives 1 &lt; 1
			/// (false).
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.QualifierCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get  
				{
					return(Current);
				}
			}

		}

		internal QualifierCollection MyQualifiers = new QualifierCollection();
		internal class Value2Collection : IEnumerable 
		{
			private RefillsType10 parent;
			internal RefillsType10 Parent
			{
				set 
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal Value2Enumerator GetEnumerator()
			{
				return new Value2Enumerator(parent);
			}
		}

		internal class Value2Enumerator : IEnumerator
		{
			private readonly RefillsType10 parent;
			private int nIndex;
			internal Value2Enumerator(RefillsType10 par)
			{
				parent = par;
				nIndex = -1;
			}

			internal n__2M Current
			{
				get  
				{
					return(parent.GetValue2At(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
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

		internal Value2Collection MyValue2s = new Value2Collection();
		/// <summary>
		/// Qualifier children are all processed before any Value child, each through
		/// InternalAdjustPrefix with true. The next node is found from the current one by
		/// GetDomNextChild.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode))
			{
				InternalAdjustPrefix(curNode,true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode))
			{
				InternalAdjustPrefix(curNode,true);
			}
		}

		/// <summary>
		/// Sets the type attribute in the XML Schema instance namespace to Refills. The cast throws
		/// InvalidCastException if the wrapped node is not an XmlElement.
		/// </summary>
		internal void SetXsiType()
		{
		    XmlElement el = (XmlElement)this.domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Refills");
		}

		/// <summary>
		/// Both collections need this back-reference. Their enumerators call GetQualifierAt,
		/// GetValue2At and the count properties on it.
		/// </summary>
		private void SetCollectionParents()
		{
			MyQualifiers.Parent = this;
			MyValue2s.Parent = this;
		}

		/// <summary>
		/// Exactly one Qualifier is allowed according to these constants. They are only reported,
		/// not checked by the add and insert methods.
		/// </summary>
		internal static Int32 QualifierMinCount
		{
			get  
			{
				return 1;
			}
		}

		internal static Int32 QualifierMaxCount
		{
			get  
			{
				return 1;
			}
		}
		/// <summary>
		/// Recomputed from the DOM on every read, so it returns 0 when the element has no Qualifier
		/// child. GetQualifierCount returns the same number.
		/// </summary>
		internal Int32 QualifierCount
		{
			get  
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
			}
		}

		internal QualifierType16 Qualifier
		{
			get  
			{
				return GetQualifierAt(0);
			}
		}

		internal static Int32 GetQualifierMinCount()
		{
			return 1;
		}

		internal static Int32 GetQualifierMaxCount()
		{
			return 1;
		}

		internal Int32 GetQualifierCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
		}

		internal bool HasQualifier()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
		}

		internal QualifierType16 NewQualifier()
		{
			return new QualifierType16();
		}

		/// <summary>
		/// Builds a new QualifierType16 from the node value of the index-th Qualifier element each
		/// time it is called.
		/// </summary>
		internal QualifierType16 GetQualifierAt(Int32 index)
		{
			return new QualifierType16(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index)));
		}

		/// <summary>
		/// Returns the first Qualifier node as a cursor. Keep advancing with
		/// GetAdvancedQualifierCursor until it returns null.
		/// </summary>
		internal XmlNode GetStartingQualifierCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
		}

		internal XmlNode GetAdvancedQualifierCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode);
		}

		/// <summary>
		/// Throws XmlException for a null cursor. Otherwise it wraps the node's InnerText directly.
		/// </summary>
		internal QualifierType16 GetQualifierValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) 
			{
				throw new XmlException("Out of range");
			}
			return new QualifierType16(curNode.InnerText);
		}

		internal QualifierType16 GetQualifier()
		{
			return GetQualifierAt(0);
		}

		internal void RemoveQualifierAt(Int32 index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index);
		}

		internal void RemoveQualifier()
		{
			RemoveQualifierAt(0);
		}

		/// <summary>
		/// Values whose IsNull is true are dropped and null is returned. Otherwise the ToString
		/// text is appended as a new Qualifier and that node is returned.
		/// </summary>
		internal XmlNode AddQualifier(QualifierType16 newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", ((Object)newValue).ToString());
			}
			return null;
		}

		/// <summary>
		/// Dropped values leave no trace, because the method returns nothing.
		/// </summary>
		internal void InsertQualifierAt(QualifierType16 newValue, Int32 index)
		{
			if (!newValue.IsNull())
			{
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, ((Object)newValue).ToString());
			}
		}

		/// <summary>
		/// The value's ToString text is written at the index without the IsNull guard used by Add
		/// and Insert.
		/// </summary>
		internal void ReplaceQualifierAt(QualifierType16 newValue, Int32 index)
		{
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, ((Object)newValue).ToString());
		}

		/// <summary>
		/// Zero means the Value child may be missing and one means at most a single Value child.
		/// </summary>
		internal static Int32 Value2MinCount
		{
			get  
			{
				return 0;
			}
		}

		internal static Int32 Value2MaxCount
		{
			get  
			{
				return 1;
			}
		}
		/// <summary>
		/// Read from the DOM each time, so this is 0 after RemoveValue2 has removed the only Value
		/// child.
		/// </summary>
		internal Int32 Value2Count
		{
			get  
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
			}
		}

		internal n__2M Value2
		{
			get  
			{
				return GetValue2At(0);
			}
		}

		internal static Int32 GetValue2MinCount()
		{
			return 0;
		}

		internal static Int32 GetValue2MaxCount()
		{
			return 1;
		}

		internal Int32 GetValue2Count()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
		}

		internal bool HasValue2()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
		}

		internal n__2M NewValue2()
		{
			return new n__2M();
		}

		/// <summary>
		/// Matches Value elements by index and wraps the node value from GetDomNodeValue in a new
		/// n__2M.
		/// </summary>
		internal n__2M GetValue2At(Int32 index)
		{
			return new n__2M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index)));
		}

		internal XmlNode GetStartingValue2Cursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
		}

		internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode);
		}

		/// <summary>
		/// A null cursor, such as one past the last Value, raises XmlException instead of yielding
		/// a value.
		/// </summary>
		internal n__2M GetValue2ValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) 
			{
				throw new XmlException("Out of range");
			}
			return new n__2M(curNode.InnerText);
		}

		internal n__2M GetValue2()
		{
			return GetValue2At(0);
		}

		internal void RemoveValue2At(Int32 index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index);
		}

		internal void RemoveValue2()
		{
			RemoveValue2At(0);
		}

		/// <summary>
		/// Returns null without writing when IsNull is true. The method does not compare the
		/// current count with Value2MaxCount.
		/// </summary>
		internal XmlNode AddValue2(n__2M newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", ((Object)newValue).ToString());
			}
			return null;
		}

		/// <summary>
		/// Writes nothing when IsNull is true, and the caller gets no indication of this.
		/// </summary>
		internal void InsertValue2At(n__2M newValue, Int32 index)
		{
			if (!newValue.IsNull())
			{
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, ((Object)newValue).ToString());
			}
		}

		/// <summary>
		/// Writes at the index without the IsNull check that AddValue2 and InsertValue2At apply.
		/// </summary>
		internal void ReplaceValue2At(n__2M newValue, Int32 index)
		{
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, ((Object)newValue).ToString());
		}

	}

}

/*
 * Wraps one XML element and gives typed access to its Qualifier and Value children in the
 * Surescripts messaging namespace, with Value exposed under the Value2 names. Every count, read
 * and edit goes through the Node base helpers against the live DOM, so results reflect the element
 * as it is at the moment of the call. Constructors link the two nested collections back to this
 * instance, so foreach over MyQualifiers or MyValue2s can reach GetQualifierAt and GetValue2At.
 * Cursor methods give a second way to walk children by holding an XmlNode instead of an index.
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
	internal class RefillsType : Node
	{
		/// <summary>
		/// Each constructor ends with SetCollectionParents. Field initializers have already created
		/// MyQualifiers and MyValue2s by then, so only their back-reference is still missing.
		/// </summary>
		internal RefillsType(XmlDocument doc) : base(doc) 
		{
			SetCollectionParents();
		}

		internal RefillsType(XmlNode node) : base(node) 
		{
			SetCollectionParents();
		}

		internal RefillsType(Node node) : base(node) 
		{
			SetCollectionParents();
		}

		internal RefillsType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Each GetEnumerator call makes a fresh enumerator over the parent, so nested or repeated
		/// foreach loops keep separate positions.
		/// </summary>
		internal class QualifierCollection : IEnumerable 
		{
			private RefillsType parent;
			internal RefillsType Parent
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
			private readonly RefillsType parent;
			/// <summary>
			/// Starts at -1 so the first MoveNext lands on index 0. Reading Current before that
			/// asks the parent for index -1.
			/// </summary>
			private int nIndex;
			internal QualifierEnumerator(RefillsType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal QualifierType12 Current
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
			/// The bound is read from QualifierCount on every step, so children added or removed
			/// during a loop change where it stops. With two Qualifier children the steps go -1 to
			/// 0 (true), 0 to 1 (true), then 1 to 2 (false).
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
			private RefillsType parent;
			internal RefillsType Parent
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
			private readonly RefillsType parent;
			private int nIndex;
			internal Value2Enumerator(RefillsType par)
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
		/// Visits every Qualifier child first, then every Value child, passing each node to
		/// InternalAdjustPrefix with true. Child elements with any other name are not visited here.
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
		/// Casts the wrapped node to XmlElement, so it throws InvalidCastException if that node is
		/// not an element. The attribute is set in the XML Schema instance namespace with the value
		/// RefillsType.
		/// </summary>
		internal void SetXsiType()
		{
		    XmlElement el = (XmlElement)this.domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RefillsType");
		}

		/// <summary>
		/// Without this the collections keep a null parent, and the first MoveNext would throw
		/// NullReferenceException when it reads the count.
		/// </summary>
		private void SetCollectionParents()
		{
			MyQualifiers.Parent = this;
			MyValue2s.Parent = this;
		}

		/// <summary>
		/// The static minimum and maximum state that exactly one Qualifier is allowed. Nothing in
		/// this class checks them, and AddQualifier appends whatever the current count is.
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
		internal Int32 QualifierCount
		{
			get  
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
			}
		}

		internal QualifierType12 Qualifier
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

		internal QualifierType12 NewQualifier()
		{
			return new QualifierType12();
		}

		/// <summary>
		/// Finds the index-th Qualifier element, reads it through GetDomNodeValue and builds a new
		/// QualifierType12 from that value on every call.
		/// </summary>
		internal QualifierType12 GetQualifierAt(Int32 index)
		{
			return new QualifierType12(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index)));
		}

		/// <summary>
		/// Cursor walk: start here, pass each node to GetAdvancedQualifierCursor for the next
		/// matching sibling, and stop when it returns null.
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
		/// A null cursor raises XmlException, as when the loop has run past the last Qualifier.
		/// Otherwise InnerText is read straight from the node rather than through GetDomNodeValue.
		/// </summary>
		internal QualifierType12 GetQualifierValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) 
			{
				throw new XmlException("Out of range");
			}
			return new QualifierType12(curNode.InnerText);
		}

		internal QualifierType12 GetQualifier()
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
		/// If IsNull is true, nothing is written and null is returned. Otherwise the value's
		/// ToString text is passed to AppendDomChild and the appended node is returned.
		/// </summary>
		internal XmlNode AddQualifier(QualifierType12 newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", ((Object)newValue).ToString());
			}
			return null;
		}

		/// <summary>
		/// Has the same IsNull guard as AddQualifier, but a skipped value gives the caller no sign
		/// because nothing is returned.
		/// </summary>
		internal void InsertQualifierAt(QualifierType12 newValue, Int32 index)
		{
			if (!newValue.IsNull())
			{
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, ((Object)newValue).ToString());
			}
		}

		/// <summary>
		/// Unlike Add and Insert, this has no IsNull check, so the ToString text is written at the
		/// index whatever the value holds.
		/// </summary>
		internal void ReplaceQualifierAt(QualifierType12 newValue, Int32 index)
		{
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, ((Object)newValue).ToString());
		}

		/// <summary>
		/// A minimum of zero makes Value optional. Use HasValue2 to tell whether it is present.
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
		/// Follows the same pattern as GetQualifierAt, but matches elements named Value and wraps
		/// the node value in a new n__2M.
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
		/// Skips values whose IsNull is true and returns null for them. Value2MaxCount is not
		/// consulted, so a second Value element can be appended.
		/// </summary>
		internal XmlNode AddValue2(n__2M newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", ((Object)newValue).ToString());
			}
			return null;
		}

		internal void InsertValue2At(n__2M newValue, Int32 index)
		{
			if (!newValue.IsNull())
			{
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, ((Object)newValue).ToString());
			}
		}

		/// <summary>
		/// Writes the ToString text at the index without any IsNull check.
		/// </summary>
		internal void ReplaceValue2At(n__2M newValue, Int32 index)
		{
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, ((Object)newValue).ToString());
		}

	}

}

using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Xsd;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Error;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Wraps one element holding an ItemDescriptionLong, an optional ItemNumber and an optional
	/// CodeListQualifier child. Every child lookup matches on both the element name and the
	/// messaging namespace. Children with the same local name in another namespace are never
	/// counted or returned.
	/// </summary>
	internal class SeverityCodedType : Node
	{
		/// <summary>
		/// Initializes a new instance of the node.
		/// </summary>
		/// <param name="doc">The XML document.</param>
		internal SeverityCodedType(XmlDocument doc):base(doc)
		{
			// Each constructor must wire the three collections back to this instance. Otherwise
			// their enumerators get a null parent and fail on the first MoveNext.
			SetCollectionParents();
		}

		/// <summary>
		/// Initializes a new instance of the node.
		/// </summary>
		/// <param name="node">The XML node.</param>
		internal SeverityCodedType(XmlNode node):base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Initializes a new instance of the node.
		/// </summary>
		/// <param name="node">The Node.</param>
		internal SeverityCodedType(Node node):base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Initializes a new instance of the node.
		/// </summary>
		/// <param name="doc">The XML document.</param>
		/// <param name="namespaceURI">The namespace of the new node.</param>
		/// <param name="prefix">The namespace prefix of the new node.</param>
		/// <param name="name">The name of the new node.</param>
		internal SeverityCodedType(Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// This method adjusts the prefix of children.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Each child name is walked separately. This touches the prefixes of only these three
			// element kinds, in name order rather than document order.
			for (XmlNode node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong"); node != null;
					node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", node))
			{
				InternalAdjustPrefix(node, true);
			}
			for (XmlNode node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber"); node != null;
					node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", node))
			{
				InternalAdjustPrefix(node, true);
			}
			for (XmlNode node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier"); node != null;
					node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", node))
			{
				InternalAdjustPrefix(node, true);
			}
		}

		/// <summary>
		/// Sets the xml schema type attribute to SeverityCodedType
		/// </summary>
		internal void SetXsiType()
		{
			// The cast throws InvalidCastException when the wrapped DOM node is not an element,
			// for example when it wraps a document.
			XmlElement elem = ((XmlElement)(domNode));
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "SeverityCoded");
		}

		/// <summary>
		/// The field initializers below have already run when this is called. So the collection
		/// objects exist, and only their back-references need setting.
		/// </summary>
		private void SetCollectionParents()
		{
			MyItemDescriptionLongs.Parent = this;
			MyItemNumbers.Parent = this;
			MyCodeListQualifiers.Parent = this;
		}

		internal ItemDescriptionLongCollection MyItemDescriptionLongs = new ItemDescriptionLongCollection();
		internal ItemNumberCollection MyItemNumbers = new ItemNumberCollection();
		internal CodeListQualifierCollection MyCodeListQualifiers = new CodeListQualifierCollection();

		/// <summary>
		/// This is a foreach view over the live DOM children, not a copy. It stays valid only after
		/// SetCollectionParents has run.
		/// </summary>
		internal class ItemDescriptionLongCollection : IEnumerable
		{
			private SeverityCodedType parent;
			internal SeverityCodedType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal ItemDescriptionLongEnumerator GetEnumerator()
			{
				return new ItemDescriptionLongEnumerator(parent);
			}
		}

		/// <summary>
		/// The enumerator keeps no snapshot. MoveNext reads the current child count each time, and
		/// Current fetches by index from the DOM. Removing children during a foreach shifts later
		/// indexes and can skip items.
		/// </summary>
		internal class ItemDescriptionLongEnumerator:IEnumerator
		{
			private readonly SeverityCodedType parent;
			private int nIndex;
			internal ItemDescriptionLongEnumerator(SeverityCodedType par)
			{
				parent = par;
				// The index starts at -1, so Current is only meaningful after the first MoveNext
				// returns true.
				nIndex = -1;
			}
			internal an__255M Current 
			{
				get
				{
					return(parent.GetItemDescriptionLongAt(nIndex));
				}
			}
			public void Reset() 
			{
				nIndex = -1;
			}
			public bool MoveNext() 
			{
				nIndex++;
				return(nIndex < parent.ItemDescriptionLongCount);
			}
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Gets the minimum number of an__255M instances that must appear.
		/// </summary>
		internal static int ItemDescriptionLongMinCount
		{
			get
			{
				// ItemDescriptionLong is required and single: both the minimum and maximum are 1.
				// The add and insert methods do not enforce this, so callers must check the count
				// themselves.
				return 1;
			}
		}

		/// <summary>
		/// Gets the maximum number of an__255M instances that may appear.
		/// </summary>
		internal static int ItemDescriptionLongMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Gets the number of an__255M instances that appear.
		/// </summary>
		internal int ItemDescriptionLongCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
			}
		}
		/// <summary>
		/// Property returning an__255M instance 0.
		/// </summary>
		internal an__255M ItemDescriptionLong
		{
			get
			{
				return GetItemDescriptionLongAt(0);
			}
		}

		/// <summary>
		/// Gets the minimum number of an__255M instances that must appear.
		/// </summary>
		internal static int GetItemDescriptionLongMinCount()
		{
			return 1;
		}
		/// <summary>
		/// Gets the maximum number of an__255M instances that may appear.
		/// </summary>
		internal static int GetItemDescriptionLongMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// Gets the number of an__255M instances that appear.
		/// </summary>
		internal int GetItemDescriptionLongCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
		}
		/// <summary>
		/// Tests for the existence of an instance of an__255M.
		/// </summary>
		internal bool HasItemDescriptionLong()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
		}
		/// <summary>
		/// Creates a new an__255M instance
		/// </summary>
		internal an__255M NewItemDescriptionLong()
		{
			return new an__255M();
		}
		/// <summary>
		/// Returns an__255M instance at the specified index.
		/// </summary>
		internal an__255M GetItemDescriptionLongAt(int index)
		{
			// With index 0 on an element that has no ItemDescriptionLong child, the outcome
			// depends on how GetDomChildAt and GetDomNodeValue treat a missing child. Check
			// HasItemDescriptionLong first.
			return new an__255M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index)));
		}
		/// <summary>
		/// The cursor methods walk matching children without re-scanning from the start by index. A
		/// null return means there are no more matches.
		/// </summary>
		internal XmlNode GetStartingItemDescriptionLongCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
		}
		internal XmlNode GetAdvancedItemDescriptionLongCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", curNode);
		}
		internal an__255M GetItemDescriptionLongValueAtCursor(XmlNode curNode)
		{
			// Only a null cursor is rejected here. A node from another parent or with another name
			// is read as given.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new an__255M(curNode.InnerText);
		}
		/// <summary>
		/// Returns an__255M instance 0.
		/// </summary>
		internal an__255M GetItemDescriptionLong()
		{
			return GetItemDescriptionLongAt(0);
		}

		/// <summary>
		/// Remove an__255M instance at the specified index.
		/// </summary>
		internal void RemoveItemDescriptionLongAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index);
		}

		/// <summary>
		/// Remove an__255M instance 0.
		/// </summary>
		internal void RemoveItemDescriptionLong()
		{
			RemoveItemDescriptionLongAt(0);
		}

		/// <summary>
		/// Add a an__255M instance to the collection.
		/// </summary>
		internal XmlNode AddItemDescriptionLong(an__255M newValue)
		{
			// Null values are skipped, and the method returns null instead of a node. Callers
			// cannot tell a skipped add from a failed one except by that null.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Insert a an__255M instance into the collection.
		/// </summary>
		internal void InsertItemDescriptionLongAt(an__255M newValue, int index)
		{
			// A null value is silently ignored here, so the child count stays unchanged.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index, newValue.ToString());
		}
		/// <summary>
		/// Safely replace type in DOM
		/// </summary>
		internal void ReplaceItemDescriptionLongAt(an__255M newValue, int index)
		{
			// Unlike add and insert, this has no IsNull check. A null value is written through
			// ToString.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index, newValue.ToString());
		}

		internal class ItemNumberCollection : IEnumerable
		{
			private SeverityCodedType parent;
			internal SeverityCodedType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal ItemNumberEnumerator GetEnumerator()
			{
				return new ItemNumberEnumerator(parent);
			}
		}

		/// <summary>
		/// This enumerator is live in the same way as the ItemDescriptionLong one: the count and
		/// values are re-read from the DOM on every step.
		/// </summary>
		internal class ItemNumberEnumerator:IEnumerator
		{
			private readonly SeverityCodedType parent;
			private int nIndex;
			internal ItemNumberEnumerator(SeverityCodedType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal an__35 Current 
			{
				get
				{
					return(parent.GetItemNumberAt(nIndex));
				}
			}
			public void Reset() 
			{
				nIndex = -1;
			}
			public bool MoveNext() 
			{
				nIndex++;
				return(nIndex < parent.ItemNumberCount);
			}
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Gets the minimum number of an__35 instances that must appear.
		/// </summary>
		internal static int ItemNumberMinCount
		{
			get
			{
				// ItemNumber is optional, with zero or one occurrence. AddItemNumber does not stop
				// a second one from being appended.
				return 0;
			}
		}

		/// <summary>
		/// Gets the maximum number of an__35 instances that may appear.
		/// </summary>
		internal static int ItemNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Gets the number of an__35 instances that appear.
		/// </summary>
		internal int ItemNumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
			}
		}
		/// <summary>
		/// Property returning an__35 instance 0.
		/// </summary>
		internal an__35 ItemNumber
		{
			get
			{
				return GetItemNumberAt(0);
			}
		}

		/// <summary>
		/// Gets the minimum number of an__35 instances that must appear.
		/// </summary>
		internal static int GetItemNumberMinCount()
		{
			return 0;
		}
		/// <summary>
		/// Gets the maximum number of an__35 instances that may appear.
		/// </summary>
		internal static int GetItemNumberMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// Gets the number of an__35 instances that appear.
		/// </summary>
		internal int GetItemNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
		}
		/// <summary>
		/// Tests for the existence of an instance of an__35.
		/// </summary>
		internal bool HasItemNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
		}
		/// <summary>
		/// Creates a new an__35 instance
		/// </summary>
		internal an__35 NewItemNumber()
		{
			return new an__35();
		}
		/// <summary>
		/// Returns an__35 instance at the specified index.
		/// </summary>
		internal an__35 GetItemNumberAt(int index)
		{
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index)));
		}
		internal XmlNode GetStartingItemNumberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
		}
		internal XmlNode GetAdvancedItemNumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", curNode);
		}
		internal an__35 GetItemNumberValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// The value is built from the node's InnerText, which concatenates all descendant
			// text.
			return new an__35(curNode.InnerText);
		}
		/// <summary>
		/// Returns an__35 instance 0.
		/// </summary>
		internal an__35 GetItemNumber()
		{
			return GetItemNumberAt(0);
		}

		/// <summary>
		/// Remove an__35 instance at the specified index.
		/// </summary>
		internal void RemoveItemNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index);
		}

		/// <summary>
		/// Remove an__35 instance 0.
		/// </summary>
		internal void RemoveItemNumber()
		{
			RemoveItemNumberAt(0);
		}

		/// <summary>
		/// Add a an__35 instance to the collection.
		/// </summary>
		internal XmlNode AddItemNumber(an__35 newValue)
		{
			// A null value is not appended, and null is returned.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Insert a an__35 instance into the collection.
		/// </summary>
		internal void InsertItemNumberAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Safely replace type in DOM
		/// </summary>
		internal void ReplaceItemNumberAt(an__35 newValue, int index)
		{
			// No null check is made before replacing.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index, newValue.ToString());
		}

		internal class CodeListQualifierCollection : IEnumerable
		{
			private SeverityCodedType parent;
			internal SeverityCodedType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal CodeListQualifierEnumerator GetEnumerator()
			{
				return new CodeListQualifierEnumerator(parent);
			}
		}

		/// <summary>
		/// This enumerator reads the count and values from the DOM at each step. Mutating the
		/// children while iterating changes what it sees.
		/// </summary>
		internal class CodeListQualifierEnumerator:IEnumerator
		{
			private readonly SeverityCodedType parent;
			private int nIndex;
			internal CodeListQualifierEnumerator(SeverityCodedType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal CodeListQualifierType4 Current 
			{
				get
				{
					return(parent.GetCodeListQualifierAt(nIndex));
				}
			}
			public void Reset() 
			{
				nIndex = -1;
			}
			public bool MoveNext() 
			{
				nIndex++;
				return(nIndex < parent.CodeListQualifierCount);
			}
			object IEnumerator.Current 
			{
				get 
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Gets the minimum number of CodeListQualifierType4 instances that must appear.
		/// </summary>
		internal static int CodeListQualifierMinCount
		{
			get
			{
				// CodeListQualifier is optional, with zero or one occurrence. The maximum of 1 is
				// reported but not enforced by the add or insert methods.
				return 0;
			}
		}

		/// <summary>
		/// Gets the maximum number of CodeListQualifierType4 instances that may appear.
		/// </summary>
		internal static int CodeListQualifierMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Gets the number of CodeListQualifierType4 instances that appear.
		/// </summary>
		internal int CodeListQualifierCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
			}
		}
		/// <summary>
		/// Property returning CodeListQualifierType4 instance 0.
		/// </summary>
		internal CodeListQualifierType4 CodeListQualifier
		{
			get
			{
				return GetCodeListQualifierAt(0);
			}
		}

		/// <summary>
		/// Gets the minimum number of CodeListQualifierType4 instances that must appear.
		/// </summary>
		internal static int GetCodeListQualifierMinCount()
		{
			return 0;
		}
		/// <summary>
		/// Gets the maximum number of CodeListQualifierType4 instances that may appear.
		/// </summary>
		internal static int GetCodeListQualifierMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// Gets the number of CodeListQualifierType4 instances that appear.
		/// </summary>
		internal int GetCodeListQualifierCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
		}
		/// <summary>
		/// Tests for the existence of an instance of CodeListQualifierType4.
		/// </summary>
		internal bool HasCodeListQualifier()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
		}
		/// <summary>
		/// Creates a new CodeListQualifierType4 instance
		/// </summary>
		internal CodeListQualifierType4 NewCodeListQualifier()
		{
			return new CodeListQualifierType4();
		}
		/// <summary>
		/// Returns CodeListQualifierType4 instance at the specified index.
		/// </summary>
		internal CodeListQualifierType4 GetCodeListQualifierAt(int index)
		{
			return new CodeListQualifierType4(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index)));
		}
		internal XmlNode GetStartingCodeListQualifierCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
		}
		internal XmlNode GetAdvancedCodeListQualifierCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", curNode);
		}
		internal CodeListQualifierType4 GetCodeListQualifierValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// The value is parsed from the node's InnerText, not from the node's own Value.
			return new CodeListQualifierType4(curNode.InnerText);
		}
		/// <summary>
		/// Returns CodeListQualifierType4 instance 0.
		/// </summary>
		internal CodeListQualifierType4 GetCodeListQualifier()
		{
			return GetCodeListQualifierAt(0);
		}

		/// <summary>
		/// Remove CodeListQualifierType4 instance at the specified index.
		/// </summary>
		internal void RemoveCodeListQualifierAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index);
		}

		/// <summary>
		/// Remove CodeListQualifierType4 instance 0.
		/// </summary>
		internal void RemoveCodeListQualifier()
		{
			RemoveCodeListQualifierAt(0);
		}

		/// <summary>
		/// Add a CodeListQualifierType4 instance to the collection.
		/// </summary>
		internal XmlNode AddCodeListQualifier(CodeListQualifierType4 newValue)
		{
			// A null value adds nothing, and null is returned.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Insert a CodeListQualifierType4 instance into the collection.
		/// </summary>
		internal void InsertCodeListQualifierAt(CodeListQualifierType4 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
		}
		/// <summary>
		/// Safely replace type in DOM
		/// </summary>
		internal void ReplaceCodeListQualifierAt(CodeListQualifierType4 newValue, int index)
		{
			// The value is replaced even when it is null, because no IsNull check is made.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
		}
	}
}

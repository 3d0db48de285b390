/*
 * Wraps a CCR XML element and exposes its four name children, BirthName, AdditionalName,
 * CurrentName and DisplayName, each looked up by local name in the urn:astm-org:CCR namespace.
 * Every accessor reads or edits the live DOM through Node helpers instead of caching, so counts
 * and indexes reflect the tree at call time. Three children are wrapped as PersonNameType nodes,
 * while DisplayName is handled as plain text through SchemaString. Nested collection and
 * enumerator classes let callers use foreach over each child list, and each collection must be
 * given this instance as its parent, which every constructor does before returning.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{

/// <summary>
/// Derives from Node, whose DOM helpers for child lookup, counting, appending, inserting, replacing
/// and removing hold all storage; this class only supplies the element names and the wrapper type
/// for each child.
/// </summary>
internal class NameType : Node
{
	internal NameType(XmlDocument doc)  : base(doc)
	{
		// Each constructor ends by wiring the four collection fields to this instance; the field
		// initializers have already run, so the collections exist, and skipping this call would
		// leave their enumerators with a null parent.
		SetCollectionParents();
	}

	internal NameType(XmlNode node)  : base(node)
	{
		SetCollectionParents();
	}

	internal NameType(Node node)  : base(node)
	{
		SetCollectionParents();
	}

	internal NameType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
	{
		SetCollectionParents();
	}

	/// <summary>
	/// Walks every name child in a fixed order and hands each element to InternalAdjustPrefix; the
	/// three PersonNameType children are then wrapped and asked to adjust their own subtrees, so
	/// the call descends through the whole name structure.
	/// </summary>
	internal override void AdjustPrefix()
	{
		
		XmlNode tempNode;
		
		tempNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "BirthName");
		// GetDomNextChild returning null ends the loop, which is the same end signal the cursor
		// methods below pass on to callers.
		while(tempNode != null)
		{
			InternalAdjustPrefix(tempNode, true);
			new PersonNameType(tempNode).AdjustPrefix();
			tempNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "BirthName", tempNode);
		}
		tempNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "AdditionalName");
		while(tempNode != null)
		{
			InternalAdjustPrefix(tempNode, true);
			new PersonNameType(tempNode).AdjustPrefix();
			tempNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "AdditionalName", tempNode);
		}
		tempNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CurrentName");
		while(tempNode != null)
		{
			InternalAdjustPrefix(tempNode, true);
			new PersonNameType(tempNode).AdjustPrefix();
			tempNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CurrentName", tempNode);
		}
		// DisplayName holds text only, so it gets the prefix step without a nested AdjustPrefix
		// call.
		tempNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DisplayName");
		while(tempNode != null)
		{
			InternalAdjustPrefix(tempNode, true);
			tempNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DisplayName", tempNode);
		}
	}

	private void SetCollectionParents()
	{
		MyBirthNames.Parent = this;
		MyAdditionalNames.Parent = this;
		MyCurrentNames.Parent = this;
		MyDisplayNames.Parent = this;
	}

	/// <summary>
	/// Each collection is a thin view holding no items itself; enumeration reads the DOM through
	/// the parent set in SetCollectionParents.
	/// </summary>
	internal BirthNameCollection MyBirthNames = new BirthNameCollection();
	internal AdditionalNameCollection MyAdditionalNames = new AdditionalNameCollection();
	internal CurrentNameCollection MyCurrentNames = new CurrentNameCollection();
	internal DisplayNameCollection MyDisplayNames = new DisplayNameCollection();
	internal class BirthNameCollection : System.Collections.IEnumerable
	{
		private NameType parent;
		/// <summary>
		/// Set-only, and the collection has no other way to reach the node, so enumeration depends
		/// on this assignment having been made.
		/// </summary>
		internal NameType Parent { set { parent = value; } }

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			// The explicit interface method forwards to the typed GetEnumerator, so foreach binds
			// to the typed enumerator where it is visible and to this one otherwise.
			return this.GetEnumerator();
		}

		internal BirthNameEnumerator GetEnumerator() 
		{
			return new BirthNameEnumerator(parent);
		}
	}

	/// <summary>
	/// Tracks only an index into the parent's BirthName children, starting at -1 so the first
	/// MoveNext lands on 0.
	/// </summary>
	internal class BirthNameEnumerator : System.Collections.IEnumerator
	{
		private readonly NameType parent;
        private int nIndex;

		internal BirthNameEnumerator(NameType par)
		{
			parent = par;
            nIndex = -1;
		}

		/// <summary>
		/// Builds a new PersonNameType wrapper on every read, so two reads of Current give separate
		/// wrapper objects over the same element.
		/// </summary>
		internal PersonNameType Current
		{
			get
			{
				return parent.GetBirthNameAt(nIndex);
			}
		}

		public void Reset() 
		{
			nIndex = -1;
		}

		public bool MoveNext()
		{
			// The count is read from the DOM on every step, so elements added or removed during a
			// foreach change where iteration stops; with two BirthName elements the calls return
			// true, true, false.
			nIndex++;
			return(nIndex < parent.BirthNameCount);
		}

		object System.Collections.IEnumerator.Current
		{
			// Forwards to the typed Current, so the non-generic interface yields the same
			// PersonNameType wrappers.
			get
			{
				return(Current);
			}
		}
	}

	internal static int BirthNameMinCount
	{
		get
		{
			return(0);
		}
	}

	/// <summary>
	/// Schema limits are exposed as constants here; AddBirthName and InsertBirthNameAt append
	/// without consulting them.
	/// </summary>
	internal static int BirthNameMaxCount
	{
		get
		{
			return(1);
		}
	}

	/// <summary>
	/// Counts matching element children at call time, so the value can exceed BirthNameMaxCount if
	/// the document holds more.
	/// </summary>
	internal int BirthNameCount
	{
		get
		{
			return
				DomChildCount(NodeType.Element, "urn:astm-org:CCR", "BirthName");
		}
	}

	/// <summary>
	/// Shortcut for index 0; the property, GetBirthName and GetBirthNameAt(0) all resolve the same
	/// element.
	/// </summary>
	internal PersonNameType BirthName
	{
		get
		{
			return GetBirthNameAt(0);
		}
	}

	internal static int GetBirthNameMinCount()
	{
		return(0);
	}

	internal static int GetBirthNameMaxCount()
	{
		return(1);
	}

	internal int GetBirthNameCount()
	{
		return
			DomChildCount(NodeType.Element, "urn:astm-org:CCR", "BirthName");
	}

	internal bool HasBirthName()
	{
		return
			HasDomChild(NodeType.Element, "urn:astm-org:CCR", "BirthName");
	}

	/// <summary>
	/// Creates the element in this node's owner document but does not attach it; pass the result to
	/// AddBirthName, InsertBirthNameAt or ReplaceBirthNameAt to place it in the tree.
	/// </summary>
	internal PersonNameType NewBirthName()
	{
		return new PersonNameType(domNode.OwnerDocument.CreateElement("BirthName",
			"urn:astm-org:CCR"));
	}

	internal PersonNameType GetBirthNameAt(int index)
	{
		return new PersonNameType(
			GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "BirthName", index));
	}

	/// <summary>
	/// Cursor use: start here, advance with GetAdvancedBirthNameCursor until it returns null, and
	/// read each step with GetBirthNameValueAtCursor.
	/// </summary>
	internal XmlNode GetStartingBirthNameCursor()
	{
		return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "BirthName");
	}

	internal XmlNode GetAdvancedBirthNameCursor(XmlNode curNode)
	{
		return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "BirthName", curNode);
	}

	internal PersonNameType GetBirthNameValueAtCursor(XmlNode curNode)
	{
		// A null cursor means iteration ran past the last element, and reading it raises an
		// XmlException instead of wrapping null.
		if(curNode == null)
			throw new XmlException("Out of range");
		return new PersonNameType(curNode);
	}

	internal PersonNameType GetBirthName()
	{
		return GetBirthNameAt(0);
	}

	internal void RemoveBirthNameAt(int index)
	{
		RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "BirthName", index);
	}

	/// <summary>
	/// Removes only the first BirthName, matching the maximum of one; any extra BirthName elements
	/// stay.
	/// </summary>
	internal void RemoveBirthName()
	{
		RemoveBirthNameAt(0);
	}

	internal void AddBirthName(PersonNameType newValue)
	{

		AppendDomElement("urn:astm-org:CCR", "BirthName", newValue);
	}

	internal void InsertBirthNameAt(PersonNameType newValue, int index)
	{
		InsertDomElementAt("urn:astm-org:CCR", "BirthName", index, newValue);
	}

	internal void ReplaceBirthNameAt(PersonNameType newValue, int index)
	{
		ReplaceDomElementAt("urn:astm-org:CCR", "BirthName", index, newValue);
	}

	internal class AdditionalNameCollection : System.Collections.IEnumerable
	{
		private NameType parent;
		internal NameType Parent { set { parent = value; } }

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		internal AdditionalNameEnumerator GetEnumerator() 
		{
			return new AdditionalNameEnumerator(parent);
		}
	}

	internal class AdditionalNameEnumerator : System.Collections.IEnumerator
	{
		private readonly NameType parent;
        private int nIndex;

		internal AdditionalNameEnumerator(NameType par)
		{
			parent = par;
            nIndex = -1;
		}

		internal PersonNameType Current
		{
			get
			{
				return parent.GetAdditionalNameAt(nIndex);
			}
		}

		public void Reset() 
		{
			nIndex = -1;
		}

		public bool MoveNext()
		{
			nIndex++;
			return(nIndex < parent.AdditionalNameCount);
		}

		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
	}

	internal static int AdditionalNameMinCount
	{
		get
		{
			return(0);
		}
	}

	internal static int AdditionalNameMaxCount
	{
		get
		{
			// Unlike the other three children, AdditionalName may repeat, with the upper bound
			// reported as Int32.MaxValue.
			return(Int32.MaxValue);
		}
	}

	internal int AdditionalNameCount
	{
		get
		{
			return
				DomChildCount(NodeType.Element, "urn:astm-org:CCR", "AdditionalName");
		}
	}

	internal PersonNameType AdditionalName
	{
		get
		{
			return GetAdditionalNameAt(0);
		}
	}

	internal static int GetAdditionalNameMinCount()
	{
		return(0);
	}

	internal static int GetAdditionalNameMaxCount()
	{
		return(Int32.MaxValue);
	}

	internal int GetAdditionalNameCount()
	{
		return
			DomChildCount(NodeType.Element, "urn:astm-org:CCR", "AdditionalName");
	}

	internal bool HasAdditionalName()
	{
		return
			HasDomChild(NodeType.Element, "urn:astm-org:CCR", "AdditionalName");
	}

	internal PersonNameType NewAdditionalName()
	{
		return new PersonNameType(domNode.OwnerDocument.CreateElement("AdditionalName",
			"urn:astm-org:CCR"));
	}

	internal PersonNameType GetAdditionalNameAt(int index)
	{
		return new PersonNameType(
			GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "AdditionalName", index));
	}

	internal XmlNode GetStartingAdditionalNameCursor()
	{
		return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "AdditionalName");
	}

	internal XmlNode GetAdvancedAdditionalNameCursor(XmlNode curNode)
	{
		return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "AdditionalName", curNode);
	}

	internal PersonNameType GetAdditionalNameValueAtCursor(XmlNode curNode)
	{
		if(curNode == null)
			throw new XmlException("Out of range");
		return new PersonNameType(curNode);
	}

	internal PersonNameType GetAdditionalName()
	{
		return GetAdditionalNameAt(0);
	}

	internal void RemoveAdditionalNameAt(int index)
	{
		RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "AdditionalName", index);
	}

	/// <summary>
	/// Unlike RemoveBirthName, this clears every AdditionalName by repeatedly removing index 0
	/// until none remain; index 0 is used because each removal shifts the later siblings down, so
	/// with three elements the loop runs three times.
	/// </summary>
	internal void RemoveAdditionalName()
	{
		while(HasAdditionalName())
			RemoveAdditionalNameAt(0);
	}

	internal void AddAdditionalName(PersonNameType newValue)
	{

		AppendDomElement("urn:astm-org:CCR", "AdditionalName", newValue);
	}

	internal void InsertAdditionalNameAt(PersonNameType newValue, int index)
	{
		InsertDomElementAt("urn:astm-org:CCR", "AdditionalName", index, newValue);
	}

	internal void ReplaceAdditionalNameAt(PersonNameType newValue, int index)
	{
		ReplaceDomElementAt("urn:astm-org:CCR", "AdditionalName", index, newValue);
	}

	internal class CurrentNameCollection : System.Collections.IEnumerable
	{
		private NameType parent;
		internal NameType Parent { set { parent = value; } }

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		internal CurrentNameEnumerator GetEnumerator() 
		{
			return new CurrentNameEnumerator(parent);
		}
	}

	internal class CurrentNameEnumerator : System.Collections.IEnumerator
	{
		private readonly NameType parent;
        private int nIndex;

		internal CurrentNameEnumerator(NameType par)
		{
			parent = par;
            nIndex = -1;
		}

		internal PersonNameType Current
		{
			get
			{
				return parent.GetCurrentNameAt(nIndex);
			}
		}

		public void Reset() 
		{
			nIndex = -1;
		}

		public bool MoveNext()
		{
			nIndex++;
			return(nIndex < parent.CurrentNameCount);
		}

		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
	}

	internal static int CurrentNameMinCount
	{
		get
		{
			return(0);
		}
	}

	internal static int CurrentNameMaxCount
	{
		get
		{
			return(1);
		}
	}

	internal int CurrentNameCount
	{
		get
		{
			return
				DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CurrentName");
		}
	}

	internal PersonNameType CurrentName
	{
		get
		{
			return GetCurrentNameAt(0);
		}
	}

	internal static int GetCurrentNameMinCount()
	{
		return(0);
	}

	internal static int GetCurrentNameMaxCount()
	{
		return(1);
	}

	internal int GetCurrentNameCount()
	{
		return
			DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CurrentName");
	}

	internal bool HasCurrentName()
	{
		return
			HasDomChild(NodeType.Element, "urn:astm-org:CCR", "CurrentName");
	}

	internal PersonNameType NewCurrentName()
	{
		return new PersonNameType(domNode.OwnerDocument.CreateElement("CurrentName",
			"urn:astm-org:CCR"));
	}

	internal PersonNameType GetCurrentNameAt(int index)
	{
		return new PersonNameType(
			GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CurrentName", index));
	}

	internal XmlNode GetStartingCurrentNameCursor()
	{
		return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CurrentName");
	}

	internal XmlNode GetAdvancedCurrentNameCursor(XmlNode curNode)
	{
		return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CurrentName", curNode);
	}

	internal PersonNameType GetCurrentNameValueAtCursor(XmlNode curNode)
	{
		if(curNode == null)
			throw new XmlException("Out of range");
		return new PersonNameType(curNode);
	}

	internal PersonNameType GetCurrentName()
	{
		return GetCurrentNameAt(0);
	}

	internal void RemoveCurrentNameAt(int index)
	{
		RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CurrentName", index);
	}

	/// <summary>
	/// Removes only the first CurrentName element, in line with its maximum of one.
	/// </summary>
	internal void RemoveCurrentName()
	{
		RemoveCurrentNameAt(0);
	}

	internal void AddCurrentName(PersonNameType newValue)
	{

		AppendDomElement("urn:astm-org:CCR", "CurrentName", newValue);
	}

	internal void InsertCurrentNameAt(PersonNameType newValue, int index)
	{
		InsertDomElementAt("urn:astm-org:CCR", "CurrentName", index, newValue);
	}

	internal void ReplaceCurrentNameAt(PersonNameType newValue, int index)
	{
		ReplaceDomElementAt("urn:astm-org:CCR", "CurrentName", index, newValue);
	}

	internal class DisplayNameCollection : System.Collections.IEnumerable
	{
		private NameType parent;
		internal NameType Parent { set { parent = value; } }

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		internal DisplayNameEnumerator GetEnumerator() 
		{
			return new DisplayNameEnumerator(parent);
		}
	}

	internal class DisplayNameEnumerator : System.Collections.IEnumerator
	{
		private readonly NameType parent;
        private int nIndex;

		internal DisplayNameEnumerator(NameType par)
		{
			parent = par;
            nIndex = -1;
		}

		/// <summary>
		/// DisplayName children are text, so this enumerator yields SchemaString values built from
		/// element content rather than node wrappers; changing a yielded value does not edit the
		/// DOM.
		/// </summary>
		internal SchemaString Current
		{
			get
			{
				return parent.GetDisplayNameAt(nIndex);
			}
		}

		public void Reset() 
		{
			nIndex = -1;
		}

		public bool MoveNext()
		{
			nIndex++;
			return(nIndex < parent.DisplayNameCount);
		}

		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
	}

	internal static int DisplayNameMinCount
	{
		get
		{
			return(0);
		}
	}

	internal static int DisplayNameMaxCount
	{
		get
		{
			return(1);
		}
	}

	internal int DisplayNameCount
	{
		get
		{
			return
				DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DisplayName");
		}
	}

	internal SchemaString DisplayName
	{
		get
		{
			return GetDisplayNameAt(0);
		}
	}

	internal static int GetDisplayNameMinCount()
	{
		return(0);
	}

	internal static int GetDisplayNameMaxCount()
	{
		return(1);
	}

	internal int GetDisplayNameCount()
	{
		return
			DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DisplayName");
	}

	internal bool HasDisplayName()
	{
		return
			HasDomChild(NodeType.Element, "urn:astm-org:CCR", "DisplayName");
	}

	/// <summary>
	/// Returns a SchemaString with no document link; it becomes content only when passed to an add,
	/// insert or replace method.
	/// </summary>
	internal SchemaString NewDisplayName()
	{
		return new SchemaString();
	}

	/// <summary>
	/// Reads the text through GetDomNodeValue, whereas GetDisplayNameValueAtCursor reads InnerText
	/// directly from the cursor node.
	/// </summary>
	internal SchemaString GetDisplayNameAt(int index)
	{
		return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DisplayName", index)));
	}

	internal XmlNode GetStartingDisplayNameCursor()
	{
		return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DisplayName");
	}

	internal XmlNode GetAdvancedDisplayNameCursor(XmlNode curNode)
	{
		return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DisplayName", curNode);
	}

	internal SchemaString GetDisplayNameValueAtCursor(XmlNode curNode)
	{
		if(curNode == null)
			throw new XmlException("Out of range");
		return new SchemaString(curNode.InnerText);
	}

	internal SchemaString GetDisplayName()
	{
		return GetDisplayNameAt(0);
	}

	internal void RemoveDisplayNameAt(int index)
	{
		RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DisplayName", index);
	}

	internal void RemoveDisplayName()
	{
		RemoveDisplayNameAt(0);
	}

	/// <summary>
	/// A null SchemaString is skipped without error, so no empty DisplayName element is created;
	/// InsertDisplayNameAt does the same.
	/// </summary>
	internal void AddDisplayName(SchemaString newValue)
	{
		if(!newValue.IsNull())
			AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "DisplayName", newValue.ToString());
	}

	internal void InsertDisplayNameAt(SchemaString newValue, int index)
	{
		if(!newValue.IsNull())
			InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DisplayName", index, newValue.ToString());
	}

	/// <summary>
	/// Unlike add and insert, replace has no null check and writes whatever newValue.ToString()
	/// returns.
	/// </summary>
	internal void ReplaceDisplayNameAt(SchemaString newValue, int index)
	{
		ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DisplayName", index, newValue.ToString());
	}
}

}

/*
 * Wraps one XML DOM element in the messaging namespace and reads and edits its three child
 * elements: ItemDescriptionLong, ItemNumber and CodeListQualifier. Each child kind has the same
 * set of members, which fall into a few groups: static min/max bounds, counts and getters that
 * read the live DOM on every call, add/insert/replace/remove that change it, and cursor methods
 * for walking matches in order. Each getter wraps the child's text in a value object (an__255M,
 * an__35 or CodeListQualifierType6). Each enumerator needs its collection's Parent, which every
 * constructor sets through SetCollectionParents, and it indexes into the current DOM, so removing
 * children while enumerating shifts which child each index reaches.
 */
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Collections.Generic;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	//
	// The class in this file is for the element named ProblemNameCoded in messaging 
	// Definition for a code and a code source describing the problem
	//
	// Namespace http://www.surescripts.com/messaging
	//
	internal class ProblemNameCodedType : Node
	{
		// DOM constructors
		internal ProblemNameCodedType(XmlDocument doc)
			: base (doc)
		{
			// The collection fields already exist here because field initializers run before any
			// constructor body, so only their Parent links still need setting; every constructor
			// makes this call so enumeration works however the wrapper was built.
			SetCollectionParents();
		}

		internal ProblemNameCodedType(XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}

		internal ProblemNameCodedType(Node node)
			: base(node)
		{
			SetCollectionParents();
		}

		// original value constructor - for wrapping document objects
		internal ProblemNameCodedType(Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}


		/// <summary>
		/// Visits every matching child of each kind in document order, ItemDescriptionLong first,
		/// then ItemNumber, then CodeListQualifier, and passes each to InternalAdjustPrefix with
		/// true; each loop ends when GetDomNextChild returns null.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong"); child != null; child = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", child))
			{
				InternalAdjustPrefix(child, true);
			}
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber"); child != null; child = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", child))
			{
				InternalAdjustPrefix(child, true);
			}
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier"); child != null; child = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", child))
			{
				InternalAdjustPrefix(child, true);
			}
		}

		/// <summary>
		/// Writes the type attribute in the XML Schema instance namespace with the value
		/// ProblemNameCoded; the cast throws InvalidCastException if domNode is not an element.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement el = (XmlElement) domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "ProblemNameCoded");
		}

		/// <summary>
		/// Gives each collection a back-reference to this instance, which its enumerators use to
		/// read counts and values.
		/// </summary>
		private void SetCollectionParents()
		{
			MyItemDescriptionLongs.Parent = this;
			MyItemNumbers.Parent = this;
			MyCodeListQualifiers.Parent = this;
		}

		// element accessors

		internal class ItemDescriptionLongCollection : IEnumerable
		{
			/// <summary>
			/// Stays null until Parent is set, and GetEnumerator hands this value to each new
			/// enumerator.
			/// </summary>
			ProblemNameCodedType parent;
			internal ProblemNameCodedType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal ItemDescriptionLongEnumerator GetEnumerator() { return new ItemDescriptionLongEnumerator(parent); }

		}

		/// <summary>
		/// Starts at -1 so the first MoveNext moves to index 0; with one ItemDescriptionLong child,
		/// the first MoveNext tests 0 &lt; 1 and returns true, and the second tests 1 &lt; 1 and
		/// returns false.
		/// </summary>
		internal class ItemDescriptionLongEnumerator : IEnumerator
		{
			int nIndex;
			readonly ProblemNameCodedType parent;
			internal ItemDescriptionLongEnumerator(ProblemNameCodedType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// The count is read from the DOM on every call rather than captured once, so children
			/// added or removed mid-loop change where the enumeration stops.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.ItemDescriptionLongCount; }
			object IEnumerator.Current { get { return Current; } }
			/// <summary>
			/// Builds a new value from the DOM on each read rather than caching it.
			/// </summary>
			internal an__255M Current { get { return(parent.GetItemDescriptionLongAt(nIndex)); } }
		}

		internal ItemDescriptionLongCollection MyItemDescriptionLongs = new ItemDescriptionLongCollection();
		/// <summary>
		/// Constant schema bounds for this child, here exactly one; the add and insert methods
		/// below do not consult them.
		/// </summary>
		internal static int ItemDescriptionLongMinCount { get { return 1; } }
		internal static int ItemDescriptionLongMaxCount { get { return 1; } }
		/// <summary>
		/// Counts matching child elements each time it is read, so the result always reflects the
		/// current DOM.
		/// </summary>
		internal int       ItemDescriptionLongCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
			}
		}
		/// <summary>
		/// Reads only the first occurrence, the same as GetItemDescriptionLong().
		/// </summary>
		internal an__255M ItemDescriptionLong
		{
			get
			{
			 return GetItemDescriptionLongAt(0);
			}
		}
		internal static int GetItemDescriptionLongMinCount()
		{
			return 1;
		}

		internal static int GetItemDescriptionLongMaxCount()
		{
			return 1;
		}

		internal int GetItemDescriptionLongCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
		}

		internal bool HasItemDescriptionLong()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
		}

		internal an__255M NewItemDescriptionLong()
		{
			return new an__255M();
		}

		/// <summary>
		/// Finds the index-th matching child, takes its value through GetDomNodeValue and wraps
		/// that text in a new an__255M.
		/// </summary>
		internal an__255M GetItemDescriptionLongAt(int index)
		{
			return new an__255M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index)));
		}

		/// <summary>
		/// Returns the first matching child, or null when there is none, which is what the null
		/// tests in AdjustPrefix stop on.
		/// </summary>
		internal XmlNode GetStartingItemDescriptionLongCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
		}

		/// <summary>
		/// Passes curNode so the search resumes after it; walking from the starting cursor until
		/// null visits each match once.
		/// </summary>
		internal XmlNode GetAdvancedItemDescriptionLongCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", curNode);
		}

		/// <summary>
		/// A null cursor means the walk has run past the last match, so it throws XmlException;
		/// otherwise the value comes straight from the node's InnerText.
		/// </summary>
		internal an__255M GetItemDescriptionLongValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new an__255M(curNode.InnerText);
		}

		internal an__255M GetItemDescriptionLong()
		{
			return GetItemDescriptionLongAt (0);
		}

		internal void RemoveItemDescriptionLongAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index);
		}

		internal void RemoveItemDescriptionLong()
		{
			RemoveItemDescriptionLongAt(0);
		}

		/// <summary>
		/// Appends a new child holding newValue.ToString() and returns that node; if newValue
		/// IsNull, nothing is added and null is returned.
		/// </summary>
		internal XmlNode AddItemDescriptionLong(an__255M newValue)
		{
			if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Like the add method, this leaves the DOM unchanged when newValue IsNull.
		/// </summary>
		internal void InsertItemDescriptionLongAt(an__255M newValue, int index)
		{
			if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index, newValue.ToString());
		}
		internal void ReplaceItemDescriptionLongAt(an__255M newValue, int index)
		{
			// Overwrites the value of the index-th matching child with newValue.ToString().
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index, newValue.ToString());
		}


		internal class ItemNumberCollection : IEnumerable
		{
			ProblemNameCodedType parent;
			internal ProblemNameCodedType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			/// <summary>
			/// Each call returns a new enumerator positioned before the first ItemNumber.
			/// </summary>
			internal ItemNumberEnumerator GetEnumerator() { return new ItemNumberEnumerator(parent); }

		}

		internal class ItemNumberEnumerator : IEnumerator
		{
			int nIndex;
			readonly ProblemNameCodedType parent;
			internal ItemNumberEnumerator(ProblemNameCodedType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.ItemNumberCount; }
			object IEnumerator.Current { get { return Current; } }
			/// <summary>
			/// Indexes the current DOM through GetItemNumberAt, in the same way as the
			/// ItemDescriptionLong enumerator.
			/// </summary>
			internal an__35 Current { get { return(parent.GetItemNumberAt(nIndex)); } }
		}

		internal ItemNumberCollection MyItemNumbers = new ItemNumberCollection();
		/// <summary>
		/// ItemNumber is optional, from zero to one occurrence.
		/// </summary>
		internal static int ItemNumberMinCount { get { return 0; } }
		internal static int ItemNumberMaxCount { get { return 1; } }
		internal int       ItemNumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
			}
		}
		internal an__35 ItemNumber
		{
			get
			{
			 // Because the minimum is zero, HasItemNumber shows whether there is a child for this
			 // first-occurrence read to find.
			 return GetItemNumberAt(0);
			}
		}
		internal static int GetItemNumberMinCount()
		{
			return 0;
		}

		internal static int GetItemNumberMaxCount()
		{
			return 1;
		}

		internal int GetItemNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
		}

		internal bool HasItemNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
		}

		internal an__35 NewItemNumber()
		{
			return new an__35();
		}

		/// <summary>
		/// Uses the same lookup as GetItemDescriptionLongAt, but wraps the text in an__35.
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
			// A null cursor, reached after the last ItemNumber, throws XmlException instead of
			// returning a value.
			if (curNode == null) throw new XmlException("Out of range");
			return new an__35(curNode.InnerText);
		}

		internal an__35 GetItemNumber()
		{
			return GetItemNumberAt (0);
		}

		internal void RemoveItemNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index);
		}

		internal void RemoveItemNumber()
		{
			RemoveItemNumberAt(0);
		}

		internal XmlNode AddItemNumber(an__35 newValue)
		{
			// Returns the new node, or null without changing the DOM when newValue IsNull.
			if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", newValue.ToString());
			return null;
		}

		internal void InsertItemNumberAt(an__35 newValue, int index)
		{
			// Inserts at the given position among the ItemNumber children only, and skips newValue
			// when it IsNull.
			if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index, newValue.ToString());
		}
		internal void ReplaceItemNumberAt(an__35 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index, newValue.ToString());
		}


		internal class CodeListQualifierCollection : IEnumerable
		{
			ProblemNameCodedType parent;
			internal ProblemNameCodedType Parent
			{
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			/// <summary>
			/// Each call returns a new enumerator positioned before the first CodeListQualifier.
			/// </summary>
			internal CodeListQualifierEnumerator GetEnumerator() { return new CodeListQualifierEnumerator(parent); }

		}

		internal class CodeListQualifierEnumerator : IEnumerator
		{
			int nIndex;
			readonly ProblemNameCodedType parent;
			internal CodeListQualifierEnumerator(ProblemNameCodedType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.CodeListQualifierCount; }
			object IEnumerator.Current { get { return Current; } }
			/// <summary>
			/// Each read builds a new CodeListQualifierType6 from the child at the current index.
			/// </summary>
			internal CodeListQualifierType6 Current { get { return(parent.GetCodeListQualifierAt(nIndex)); } }
		}

		internal CodeListQualifierCollection MyCodeListQualifiers = new CodeListQualifierCollection();
		/// <summary>
		/// CodeListQualifier is optional, with zero or one occurrence.
		/// </summary>
		internal static int CodeListQualifierMinCount { get { return 0; } }
		internal static int CodeListQualifierMaxCount { get { return 1; } }
		internal int       CodeListQualifierCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
			}
		}
		internal CodeListQualifierType6 CodeListQualifier
		{
			get
			{
			 // Check HasCodeListQualifier first, since the element may be absent.
			 return GetCodeListQualifierAt(0);
			}
		}
		internal static int GetCodeListQualifierMinCount()
		{
			return 0;
		}

		internal static int GetCodeListQualifierMaxCount()
		{
			return 1;
		}

		internal int GetCodeListQualifierCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
		}

		internal bool HasCodeListQualifier()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
		}

		internal CodeListQualifierType6 NewCodeListQualifier()
		{
			return new CodeListQualifierType6();
		}

		internal CodeListQualifierType6 GetCodeListQualifierAt(int index)
		{
			// Reads the index-th CodeListQualifier child through GetDomNodeValue and wraps it in
			// CodeListQualifierType6.
			return new CodeListQualifierType6(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index)));
		}

		internal XmlNode GetStartingCodeListQualifierCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
		}

		internal XmlNode GetAdvancedCodeListQualifierCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", curNode);
		}

		internal CodeListQualifierType6 GetCodeListQualifierValueAtCursor(XmlNode curNode)
		{
			// Throws XmlException when the cursor walk has passed the last CodeListQualifier.
			if (curNode == null) throw new XmlException("Out of range");
			return new CodeListQualifierType6(curNode.InnerText);
		}

		internal CodeListQualifierType6 GetCodeListQualifier()
		{
			return GetCodeListQualifierAt (0);
		}

		internal void RemoveCodeListQualifierAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index);
		}

		internal void RemoveCodeListQualifier()
		{
			RemoveCodeListQualifierAt(0);
		}

		internal XmlNode AddCodeListQualifier(CodeListQualifierType6 newValue)
		{
			// Returns the appended node, or null when newValue IsNull, in which case the DOM is
			// left unchanged.
			if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", newValue.ToString());
			return null;
		}

		internal void InsertCodeListQualifierAt(CodeListQualifierType6 newValue, int index)
		{
			// Skips the insert entirely for a value that IsNull.
			if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
		}
		internal void ReplaceCodeListQualifierAt(CodeListQualifierType6 newValue, int index)
		{
			// Replaces the value of the index-th CodeListQualifier child with newValue.ToString().
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
		}
	}
}

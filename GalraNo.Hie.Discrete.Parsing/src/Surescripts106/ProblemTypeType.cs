/*
 * Wraps one XML element of the ProblemTypeType complexType and reads and writes its three child
 * elements, ItemDescriptionLong, ItemNumber and CodeListQualifier, all in the messaging namespace
 * this file uses throughout. Every accessor goes straight to the DOM through the base Node
 * helpers, keyed by node type, namespace and local name. Nothing is cached: each getter builds a
 * new value object from the current element text. Each child kind has count, indexed, cursor and
 * enumerator access. The enumerators reach this element through a parent reference that every
 * constructor sets by calling SetCollectionParents.
 */
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;



namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>A representation of the XSD complexType "ProblemTypeType".</summary>
	///
	internal class ProblemTypeType : Node
	{
		/// <summary>Instantiate a new instance of this Node in the specified Document.</summary>
		///
		internal ProblemTypeType(XmlDocument doc)
			: base(doc)
		{
			// C# runs field initializers before the constructor body, so the three collections
			// already exist here. Without this call they would hand their enumerators a null
			// parent, and MoveNext would throw NullReferenceException.
			SetCollectionParents();
		}

		/// <summary>Instantiate an instance wrapping the specified DOM node.</summary>
		///
		internal ProblemTypeType(XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}

		/// <summary>Instantiate an instance wrapping the same DOM node as the specified node.</summary>
		///
		internal ProblemTypeType(Node node)
			: base(node)
		{
			SetCollectionParents();
		}

		/// <summary>Instantiate an instance wrapping a DOM node with the specified namespaceURI, prefix, and name.</summary>
		///
		internal ProblemTypeType(Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}



		// AdjustPrefix.

		internal override void AdjustPrefix()
		{
			// Walks every ItemDescriptionLong child in document order, stopping when
			// GetDomNextChild yields null, and passes each one to InternalAdjustPrefix with true.
			// The two loops below do the same for ItemNumber and CodeListQualifier.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
				 curNode != null;
				 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", curNode))
				InternalAdjustPrefix(curNode, true);

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
				 curNode != null;
				 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", curNode))
				InternalAdjustPrefix(curNode, true);

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
				 curNode != null;
				 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", curNode))
				InternalAdjustPrefix(curNode, true);
		}

		internal void SetXsiType()
		{
			// The cast throws InvalidCastException if the wrapped node is not an element, for
			// example when the wrapper was built around an attribute node.
			XmlElement domElement = (XmlElement) domNode;
			// Uses the namespace-aware SetAttribute overload, so the type attribute is placed in
			// the XML Schema instance namespace. The value written is ProblemType, not the class
			// name.
			domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "ProblemType");
		}



		/// <summary>
		/// Gives each collection a back-reference to this wrapper. The collections hold no items of
		/// their own, so enumeration follows the DOM children as they are at that moment.
		/// </summary>
		private void SetCollectionParents()
		{
            this.MyItemDescriptionLongs.Parent = this;
            this.MyItemNumbers.Parent = this;
            this.MyCodeListQualifiers.Parent = this;
		}

		/// <summary>
		/// ItemDescriptionLong must occur exactly once (min 1, max 1). The static Get...MinCount
		/// and Get...MaxCount methods below return the same numbers.
		/// </summary>
		internal static int ItemDescriptionLongMinCount
		{
			get { return 1; }
		}

		internal static int ItemDescriptionLongMaxCount
		{
			get { return 1; }
		}

		// ItemDescriptionLong getter and setter.

		internal int ItemDescriptionLongCount
		{
			// Counts the matching child elements anew on every read, so the result follows any DOM
			// edit made since the last call.
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong"); }
		}

		internal an__255M ItemDescriptionLong
		{
			// Shorthand for index 0, which is the only occurrence the bounds allow.
			get { return GetItemDescriptionLongAt(0); }
		}


		internal static int GetItemDescriptionLongMinCount() { return 1; }

		internal static int GetItemDescriptionLongMaxCount() { return 1; }

		// Getter and setter implementation.

		internal int GetItemDescriptionLongCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong"); }

		internal bool HasItemDescriptionLong() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong"); }

		/// <summary>
		/// Returns a new value object that is not attached to the document. It reaches the DOM only
		/// when passed to AddItemDescriptionLong or an insert or replace method.
		/// </summary>
		internal an__255M NewItemDescriptionLong()
		{
			return new an__255M();
		}

		internal an__255M GetItemDescriptionLongAt(int index)
		{
			// Fetches the index-th matching child and wraps the text from GetDomNodeValue in a new
			// an__255M, so two calls give two distinct objects.
			return new an__255M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index)));
		}

		// GetStartingItemDescriptionLongCursor, GetAdvancedItemDescriptionLongCursor, GetItemDescriptionLongValueAtCursor functions.

		internal XmlNode GetStartingItemDescriptionLongCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
		}

		/// <summary>
		/// Moves from curNode to the next sibling with the same namespace and name. A null result
		/// ends the walk, as the AdjustPrefix loops rely on.
		/// </summary>
		internal XmlNode GetAdvancedItemDescriptionLongCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", curNode);
		}

		internal an__255M GetItemDescriptionLongValueAtCursor(XmlNode curNode)
		{
			// A null cursor, which is what the walk yields after the last match, raises
			// XmlException("Out of range") instead of a NullReferenceException.
			if (curNode == null)
				throw new XmlException("Out of range");

			// InnerText joins all descendant text of the element, not just its first text node.
			return new an__255M(curNode.InnerText);
		}

		// Convenience Getter.

		internal an__255M GetItemDescriptionLong()
		{
			return GetItemDescriptionLongAt(0);
		}

		// Setter and remover.

		internal void RemoveItemDescriptionLongAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index);
		}

		internal void RemoveItemDescriptionLong()
		{
			RemoveItemDescriptionLongAt(0);
		}

		internal XmlNode AddItemDescriptionLong(an__255M newValue)
		{
			// When newValue reports IsNull, nothing is appended and null is returned, so callers
			// must check the returned node before using it.
			if (!newValue.IsNull())
				return (AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", newValue.ToString()));
			else
				return null;
		}

		internal void InsertItemDescriptionLongAt(an__255M newValue, int index)
		{
			// For a null value this returns without changing anything and gives no signal that it
			// did so.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index, newValue.ToString());
		}

		internal void ReplaceItemDescriptionLongAt(an__255M newValue, int index)
		{
			// Has no IsNull test, unlike the add and insert paths, so newValue.ToString() is
			// always written at index.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index, newValue.ToString());
		}

		// Member variables.

		internal ItemDescriptionLongCollection MyItemDescriptionLongs = new ItemDescriptionLongCollection();

		/// <summary>
		/// An enumerable view over the current ItemDescriptionLong children. It stores only the
		/// parent set by SetCollectionParents and creates a fresh enumerator on each request.
		/// </summary>
		internal class ItemDescriptionLongCollection : System.Collections.IEnumerable
		{
            ProblemTypeType parent;
			internal ProblemTypeType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal ItemDescriptionLongEnumerator GetEnumerator()
			{
				// The new enumerator starts positioned before the first child.
				return new ItemDescriptionLongEnumerator(parent);
			}
		}

		internal class ItemDescriptionLongEnumerator : System.Collections.IEnumerator
		{
			private readonly ProblemTypeType parent;
			private int nIndex;

			internal ItemDescriptionLongEnumerator(ProblemTypeType par)
			{
				this.parent = par;
				// Starting at -1 means Current is valid only after MoveNext has returned true.
				nIndex = -1;
			}

			/// <summary>
			/// Reads the DOM again on every access, building a new value each time.
			/// </summary>
			internal an__255M Current { get { return parent.GetItemDescriptionLongAt(nIndex); } }

			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Compares against the count as it is at each step. Example: with one child, the first
			/// call moves to 0 and returns true (0 &lt; 1); the second moves to 1 and returns false
			/// (1 &lt; 1).
			/// </summary>
			public bool MoveNext() { nIndex++; return (nIndex < parent.ItemDescriptionLongCount); }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}


		/// <summary>
		/// ItemNumber is optional, allowing zero or one occurrence.
		/// </summary>
		internal static int ItemNumberMinCount
		{
			get { return 0; }
		}

		internal static int ItemNumberMaxCount
		{
			get { return 1; }
		}

		// ItemNumber getter and setter.

		internal int ItemNumberCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber"); }
		}

		internal an__35 ItemNumber
		{
			// Index 0 is the only occurrence allowed. Because the element may be absent, check
			// HasItemNumber before relying on this getter.
			get { return GetItemNumberAt(0); }
		}


		internal static int GetItemNumberMinCount() { return 0; }

		internal static int GetItemNumberMaxCount() { return 1; }

		// Getter and setter implementation.

		internal int GetItemNumberCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber"); }

		internal bool HasItemNumber() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber"); }

		internal an__35 NewItemNumber()
		{
			return new an__35();
		}

		internal an__35 GetItemNumberAt(int index)
		{
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index)));
		}

		// GetStartingItemNumberCursor, GetAdvancedItemNumberCursor, GetItemNumberValueAtCursor functions.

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

			return new an__35(curNode.InnerText);
		}

		// Convenience Getter.

		internal an__35 GetItemNumber()
		{
			return GetItemNumberAt(0);
		}

		// Setter and remover.

		internal void RemoveItemNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index);
		}

		internal void RemoveItemNumber()
		{
			RemoveItemNumberAt(0);
		}

		/// <summary>
		/// Uses the same IsNull gate as AddItemDescriptionLong: a null value appends nothing and
		/// yields null.
		/// </summary>
		internal XmlNode AddItemNumber(an__35 newValue)
		{
			if (!newValue.IsNull())
				return (AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", newValue.ToString()));
			else
				return null;
		}

		internal void InsertItemNumberAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index, newValue.ToString());
		}

		internal void ReplaceItemNumberAt(an__35 newValue, int index)
		{
			// Like the other replace methods, this writes without an IsNull test.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index, newValue.ToString());
		}

		// Member variables.

		internal ItemNumberCollection MyItemNumbers = new ItemNumberCollection();

		internal class ItemNumberCollection : System.Collections.IEnumerable
		{
            ProblemTypeType parent;
			internal ProblemTypeType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal ItemNumberEnumerator GetEnumerator()
			{
				return new ItemNumberEnumerator(parent);
			}
		}

		internal class ItemNumberEnumerator : System.Collections.IEnumerator
		{
			private readonly ProblemTypeType parent;
			private int nIndex;

			internal ItemNumberEnumerator(ProblemTypeType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			internal an__35 Current { get { return parent.GetItemNumberAt(nIndex); } }

			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Uses the same count test as the ItemDescriptionLong enumerator. With no ItemNumber
			/// child, the first call returns false (0 &lt; 0).
			/// </summary>
			public bool MoveNext() { nIndex++; return (nIndex < parent.ItemNumberCount); }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}


		/// <summary>
		/// CodeListQualifier is optional, allowing zero or one occurrence, and its values are typed
		/// as CodeListQualifierType5.
		/// </summary>
		internal static int CodeListQualifierMinCount
		{
			get { return 0; }
		}

		internal static int CodeListQualifierMaxCount
		{
			get { return 1; }
		}

		// CodeListQualifier getter and setter.

		internal int CodeListQualifierCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier"); }
		}

		internal CodeListQualifierType5 CodeListQualifier
		{
			get { return GetCodeListQualifierAt(0); }
		}


		internal static int GetCodeListQualifierMinCount() { return 0; }

		internal static int GetCodeListQualifierMaxCount() { return 1; }

		// Getter and setter implementation.

		internal int GetCodeListQualifierCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier"); }

		internal bool HasCodeListQualifier() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier"); }

		internal CodeListQualifierType5 NewCodeListQualifier()
		{
			return new CodeListQualifierType5();
		}

		internal CodeListQualifierType5 GetCodeListQualifierAt(int index)
		{
			// Builds a CodeListQualifierType5 from the element value, the same way the other two
			// child kinds are read.
			return new CodeListQualifierType5(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index)));
		}

		// GetStartingCodeListQualifierCursor, GetAdvancedCodeListQualifierCursor, GetCodeListQualifierValueAtCursor functions.

		internal XmlNode GetStartingCodeListQualifierCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
		}

		internal XmlNode GetAdvancedCodeListQualifierCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", curNode);
		}

		internal CodeListQualifierType5 GetCodeListQualifierValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			// Reads InnerText, matching the other element cursors in this class.
			return new CodeListQualifierType5(curNode.InnerText);
		}

		// Convenience Getter.

		internal CodeListQualifierType5 GetCodeListQualifier()
		{
			return GetCodeListQualifierAt(0);
		}

		// Setter and remover.

		internal void RemoveCodeListQualifierAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index);
		}

		internal void RemoveCodeListQualifier()
		{
			RemoveCodeListQualifierAt(0);
		}

		internal XmlNode AddCodeListQualifier(CodeListQualifierType5 newValue)
		{
			// A null value appends nothing and returns null.
			if (!newValue.IsNull())
				return (AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", newValue.ToString()));
			else
				return null;
		}

		internal void InsertCodeListQualifierAt(CodeListQualifierType5 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
		}

		internal void ReplaceCodeListQualifierAt(CodeListQualifierType5 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
		}

		// Member variables.

		internal CodeListQualifierCollection MyCodeListQualifiers = new CodeListQualifierCollection();

		internal class CodeListQualifierCollection : System.Collections.IEnumerable
		{
            ProblemTypeType parent;
			internal ProblemTypeType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal CodeListQualifierEnumerator GetEnumerator()
			{
				return new CodeListQualifierEnumerator(parent);
			}
		}

		internal class CodeListQualifierEnumerator : System.Collections.IEnumerator
		{
			private readonly ProblemTypeType parent;
			private int nIndex;

			internal CodeListQualifierEnumerator(ProblemTypeType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			internal CodeListQualifierType5 Current { get { return parent.GetCodeListQualifierAt(nIndex); } }

			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Re-reads CodeListQualifierCount on every step, so children removed during
			/// enumeration shorten the walk.
			/// </summary>
			public bool MoveNext() { nIndex++; return (nIndex < parent.CodeListQualifierCount); }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}


	};  // End of ProblemTypeType class definition.


} // End of namespace.

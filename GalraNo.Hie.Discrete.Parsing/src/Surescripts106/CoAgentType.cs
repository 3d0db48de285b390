using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Xml;
using System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Encapsulates access to a XML DOM node that has the following schema:
	/// <code>&lt;xs:complexType name="CoAgentType">
	///   &lt;xs:annotation>
	///     &lt;xs:documentation>Primary Care Provider information.&lt;/xs:documentation>
	///   &lt;/xs:annotation>
	///   &lt;xs:sequence>
	///     &lt;xs:element minOccurs="0" maxOccurs="1" name="CoAgentID" type="ProviderIDType">
	///       &lt;xs:annotation>
	///         &lt;xs:documentation>The identifier of this co-agent. Use your national provider identifier (NPI) if you have one; otherwise, use any other identifier that is available.&lt;/xs:documentation>
	///       &lt;/xs:annotation>
	///     &lt;/xs:element>
	///     &lt;xs:element minOccurs="0" maxOccurs="1" name="CoAgentQualifier" type="CoAgentQualifierType">
	///       &lt;xs:annotation>
	///         &lt;xs:documentation>The type of information in the CoAgentID field.&lt;/xs:documentation>
	///       &lt;/xs:annotation>
	///     &lt;/xs:element>
	///   &lt;/xs:sequence>
	/// &lt;/xs:complexType>
	/// </code>
	/// </summary>
	internal class CoAgentType: Node
	{
		/// <summary>
		/// Enumerable view over the CoAgentID children, so a foreach can walk them. It holds no
		/// elements itself; every enumerator it hands out reads the live DOM through the parent.
		/// </summary>
		internal class CoAgentIDCollection : IEnumerable
		{
			/// <summary>
			/// Stays null until SetCollectionParents runs in a constructor. An enumerator made
			/// before then would hold a null parent.
			/// </summary>
			private CoAgentType parent;

			/// <summary>
			/// Write-only, so code outside can only attach the owner, never read it back from here.
			/// </summary>
			internal CoAgentType Parent { set { parent = value; } }

			/// <summary>
			/// The non-generic interface method forwards to the strongly typed GetEnumerator below,
			/// so both paths give the same enumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal CoAgentIDEnumerator GetEnumerator()
			{
				// A new enumerator on every call. Separate foreach loops each start at -1 and do
				// not share a position.
				return new CoAgentIDEnumerator(parent);
			}
		}

		/// <summary>
		/// Strongly typed enumerator class used to process
		/// xml nodes that are children of the CoAgentType element.
		/// </summary>
		internal class CoAgentIDEnumerator : IEnumerator
		{
			/// <summary>
			/// The wrapper whose DOM children are counted and read. The index below is the only
			/// state this enumerator keeps.
			/// </summary>
			private readonly CoAgentType parent;
			private int nIndex;
			internal CoAgentIDEnumerator(CoAgentType par)
			{
				parent = par;
				// Starts one before the first element, because MoveNext increments before it
				// compares.
				nIndex = - 1;
			}
			/// <summary>
			/// Reads the node at the current index each time it is called. Reading it before the
			/// first MoveNext passes index -1 to GetCoAgentIDAt.
			/// </summary>
			internal an__19 Current { get { return parent.GetCoAgentIDAt(nIndex); } }
			public void Reset()
			{
				// Goes back to the before-first position, so the next MoveNext lands on index 0.
				nIndex = - 1;
			}
			public bool MoveNext()
			{
				// Increments first, so the first call moves from -1 to 0.
				nIndex ++;
				// The count is read again from the DOM on every step. Adding or removing CoAgentID
				// children during a loop changes where it stops. With zero children the first call
				// returns false.
				return (nIndex < parent.CoAgentIDCount);
			}
			/// <summary>
			/// The non-generic Current boxes the same value the typed Current returns.
			/// </summary>
			object IEnumerator.Current { get { return Current; } }
		}
		/// <summary>
		/// Created together with the wrapper. Its parent is set by the constructors, not by this
		/// initializer.
		/// </summary>
		internal CoAgentIDCollection MyCoAgentIDs = new CoAgentIDCollection();

		/// <summary>
		/// The minimum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The minumum number of occurrences.
		/// </returns>
		internal static int CoAgentIDMinCount { get { return 0; } }

		/// <summary>
		/// The maximum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The maximum number of occurrences.
		/// </returns>
		internal static int CoAgentIDMaxCount { get { return 1; } }

		/// <summary>
		/// The number of occurrences that actually appear in the instance document.
		/// </summary>
		internal int CoAgentIDCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID"); } }

		/// <summary>
		/// Accessor to return the value of the element at the index location for this element.
		/// </summary>
		internal an__19 CoAgentID { get { return GetCoAgentIDAt(0); } }


		/// <summary>
		/// The minimum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The minumum number of occurrences.
		/// </returns>
		internal static int GetCoAgentIDMinCount()
		{
			return 0;
		}

		/// <summary>
		/// The maximum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The maximum number of occurrences.
		/// </returns>
		internal static int GetCoAgentIDMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// The number of occurrences that actually appear in the instance document.
		/// </summary>
		/// <returns>
		/// The number of occurrences.
		/// </returns>
		internal int GetCoAgentIDCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID");
		}

		/// <summary>
		/// This function is used to test if at least one occurrence of the element has been set in the instance document.
		/// </summary>
		/// <returns>
		/// True if the element has an occurrence in the document.
		/// </returns>
		internal bool HasCoAgentID()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID");
		}

		/// <summary>
		/// This function is used to create an instance of the element without adding it into the document.
		/// </summary>
		/// <returns>
		/// An instance of the element object.
		/// </returns>
		internal an__19 NewCoAgentID()
		{
			return new an__19();
		}

		/// <summary>
		/// This function is the accessor to return the value of the element at the index location for this element.
		/// </summary>
		/// <returns>
		/// The value of the element.
		/// </returns>
		internal an__19 GetCoAgentIDAt(int index)
		{
			// Looks up the index-th CoAgentID element in the messaging namespace, takes its value,
			// and wraps it in a new an__19. Every call builds a new object from the DOM, so
			// changing the returned object does not change the document.
			return new an__19(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", index)));
		}


		/// <summary>
		/// This function is used to get a node cursor to iterate the elements in this node.
		/// </summary>
		/// <returns>
		/// A node cursor to the first element in the node.
		/// </returns>
		internal XmlNode GetStartingCoAgentIDCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID");
		}

		/// <summary>
		/// This function is used to get a node cursor to the next element in this node.
		/// </summary>
		/// <param name="curNode">
		/// The current node cursor which must be a valid cursor for an element of the same type.
		/// </param>
		/// <returns>
		/// A node cursor to the next element in the node.
		/// </returns>
		internal XmlNode GetAdvancedCoAgentIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", curNode);
		}

		/// <summary>
		/// This function is used to get the data at the node cursor specified.
		/// </summary>
		/// <returns>
		/// The element node data value
		/// </returns>
		internal an__19 GetCoAgentIDValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has run past the last matching child. Throwing here
			// keeps an exhausted cursor from being read as a value.
			if (curNode == null) throw new XmlException("Out of range");
			// InnerText joins all the text beneath the node. This path does not go through
			// GetDomNodeValue, which the index-based getter uses.
			return new an__19(curNode.InnerText);
		}


		/// <summary>
		/// This function is used to get the value of the element assuming that is has just one occurrence
		/// in the document.
		/// </summary>
		/// <returns>
		/// The value of the element.
		/// </returns>
		internal an__19 GetCoAgentID() 
		{
		// Same as index 0. The schema allows at most one CoAgentID, so the first occurrence is the
		// only one.
		return GetCoAgentIDAt(0);
		}

		/// <summary>
		/// This function is used to remove an occurrence of the element from the document.
		/// </summary>
		/// <param name="index">
		/// The ordinal position of the element to remove, zero based.
		/// </param>
		internal void RemoveCoAgentIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", index);
		}

		/// <summary>
		/// This function is used to remove the first and possibly the only occurrence of the element from the document.
		/// </summary>
		internal void RemoveCoAgentID() 
		{
		// Removes only the first occurrence. Any further CoAgentID children, which the schema does
		// not allow, stay in place.
		RemoveCoAgentIDAt(0);
		}

		/// <summary>
		/// This function is used to append an occurrence of the element to the document.
		/// </summary>
		/// <param name="newValue">
		/// The new value of the element.
		/// </param>
		/// <returns>
		/// The newly created element node.
		/// </returns>
		internal XmlNode AddCoAgentID(an__19 newValue) 
		{
			// A null value adds no element and the method returns null. Callers must handle a null
			// result as "nothing written", not as a failure.
			if (!newValue.IsNull())
			{
				// The value is written as text through ToString. Nothing here checks MaxCount, so
				// calling this twice gives two CoAgentID children.
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", newValue.ToString());
			}
		return null;
		}

		/// <summary>
		/// This function is used to insert an occurrence of the element into the document.
		/// </summary>
		/// <param name="index">
		/// The ordinal position to at which to insert the element, zero based.
		/// </param>
		/// <param name="newValue">
		/// The new value of the element.
		/// </param>
		internal void InsertCoAgentIDAt(an__19 newValue, int index)
		{
			// A null value is skipped without any signal, unlike Add, which at least returns null.
			if(!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", index, newValue.ToString());
			}
		}

		/// <summary>
		/// This function is used to replace an existing occurrence of the element with a new occurrence of the element.
		/// </summary>
		/// <param name="index">
		/// The ordinal position at which to replace the element, zero based.
		/// </param>
		/// <param name="newValue">
		/// The new value of the element.
		/// </param>
		internal void ReplaceCoAgentIDAt(an__19 newValue, int index)
		{
			// No IsNull check here, unlike Add and Insert. The value's ToString output is written
			// as given.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", index, newValue.ToString());
		}

		/// <summary>
		/// Enumerable view over the CoAgentQualifier children. It works like the CoAgentID
		/// collection and reads the live DOM through the parent.
		/// </summary>
		internal class CoAgentQualifierCollection : IEnumerable
		{
			/// <summary>
			/// Stays null until SetCollectionParents runs in a constructor.
			/// </summary>
			private CoAgentType parent;

			/// <summary>
			/// Write-only, so the owner can be attached but not read back through here.
			/// </summary>
			internal CoAgentType Parent { set { parent = value; } }

			/// <summary>
			/// Forwards to the typed GetEnumerator, so foreach and non-generic callers get the same
			/// enumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal CoAgentQualifierEnumerator GetEnumerator()
			{
				// A new enumerator on every call, so independent loops each keep their own
				// position.
				return new CoAgentQualifierEnumerator(parent);
			}
		}

		/// <summary>
		/// Strongly typed enumerator class used to process
		/// xml nodes that are children of the CoAgentType element.
		/// </summary>
		internal class CoAgentQualifierEnumerator : IEnumerator
		{
			/// <summary>
			/// The wrapper whose CoAgentQualifier children are counted and read.
			/// </summary>
			private readonly CoAgentType parent;
			private int nIndex;
			internal CoAgentQualifierEnumerator(CoAgentType par)
			{
				parent = par;
				// Starts one before the first element, because MoveNext increments before it
				// compares.
				nIndex = - 1;
			}
			/// <summary>
			/// Builds a new CoAgentQualifierType from the DOM on each access. Reading it before the
			/// first MoveNext uses index -1.
			/// </summary>
			internal CoAgentQualifierType Current { get { return parent.GetCoAgentQualifierAt(nIndex); } }
			public void Reset()
			{
				// Goes back to the before-first position.
				nIndex = - 1;
			}
			public bool MoveNext()
			{
				// Increments first, so the first call moves from -1 to 0.
				nIndex ++;
				// Reads the live count on every step, so changes made during a loop change where
				// it stops. With no children the first call returns false.
				return (nIndex < parent.CoAgentQualifierCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}
		/// <summary>
		/// Created with the wrapper. Its parent is set in SetCollectionParents.
		/// </summary>
		internal CoAgentQualifierCollection MyCoAgentQualifiers = new CoAgentQualifierCollection();

		/// <summary>
		/// The minimum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The minumum number of occurrences.
		/// </returns>
		internal static int CoAgentQualifierMinCount { get { return 0; } }

		/// <summary>
		/// The maximum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The maximum number of occurrences.
		/// </returns>
		internal static int CoAgentQualifierMaxCount { get { return 1; } }

		/// <summary>
		/// The number of occurrences that actually appear in the instance document.
		/// </summary>
		internal int CoAgentQualifierCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier"); } }

		/// <summary>
		/// Accessor to return the value of the element at the index location for this element.
		/// </summary>
		internal CoAgentQualifierType CoAgentQualifier { get { return GetCoAgentQualifierAt(0); } }


		/// <summary>
		/// The minimum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The minumum number of occurrences.
		/// </returns>
		internal static int GetCoAgentQualifierMinCount()
		{
			return 0;
		}

		/// <summary>
		/// The maximum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The maximum number of occurrences.
		/// </returns>
		internal static int GetCoAgentQualifierMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// The number of occurrences that actually appear in the instance document.
		/// </summary>
		/// <returns>
		/// The number of occurrences.
		/// </returns>
		internal int GetCoAgentQualifierCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier");
		}

		/// <summary>
		/// This function is used to test if at least one occurrence of the element has been set in the instance document.
		/// </summary>
		/// <returns>
		/// True if the element has an occurrence in the document.
		/// </returns>
		internal bool HasCoAgentQualifier()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier");
		}

		/// <summary>
		/// This function is used to create an instance of the element without adding it into the document.
		/// </summary>
		/// <returns>
		/// An instance of the element object.
		/// </returns>
		internal CoAgentQualifierType NewCoAgentQualifier()
		{
			return new CoAgentQualifierType();
		}

		/// <summary>
		/// This function is the accessor to return the value of the element at the index location for this element.
		/// </summary>
		/// <returns>
		/// The value of the element.
		/// </returns>
		internal CoAgentQualifierType GetCoAgentQualifierAt(int index)
		{
			// The element's text is passed to the CoAgentQualifierType string constructor, which
			// calls that type's Validate.
			return new CoAgentQualifierType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", index)));
		}


		/// <summary>
		/// This function is used to get a node cursor to iterate the elements in this node.
		/// </summary>
		/// <returns>
		/// A node cursor to the first element in the node.
		/// </returns>
		internal XmlNode GetStartingCoAgentQualifierCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier");
		}

		/// <summary>
		/// This function is used to get a node cursor to the next element in this node.
		/// </summary>
		/// <param name="curNode">
		/// The current node cursor which must be a valid cursor for an element of the same type.
		/// </param>
		/// <returns>
		/// A node cursor to the next element in the node.
		/// </returns>
		internal XmlNode GetAdvancedCoAgentQualifierCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", curNode);
		}

		/// <summary>
		/// This function is used to get the data at the node cursor specified.
		/// </summary>
		/// <returns>
		/// The element node data value
		/// </returns>
		internal CoAgentQualifierType GetCoAgentQualifierValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk is past the last CoAgentQualifier. It throws rather
			// than returning a value.
			if (curNode == null) throw new XmlException("Out of range");
			// Uses InnerText directly instead of GetDomNodeValue, unlike the index-based getter.
			return new CoAgentQualifierType(curNode.InnerText);
		}


		/// <summary>
		/// This function is used to get the value of the element assuming that is has just one occurrence
		/// in the document.
		/// </summary>
		/// <returns>
		/// The value of the element.
		/// </returns>
		internal CoAgentQualifierType GetCoAgentQualifier() 
		{
		// Index 0, because the schema allows at most one CoAgentQualifier.
		return GetCoAgentQualifierAt(0);
		}

		/// <summary>
		/// This function is used to remove an occurrence of the element from the document.
		/// </summary>
		/// <param name="index">
		/// The ordinal position of the element to remove, zero based.
		/// </param>
		internal void RemoveCoAgentQualifierAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", index);
		}

		/// <summary>
		/// This function is used to remove the first and possibly the only occurrence of the element from the document.
		/// </summary>
		internal void RemoveCoAgentQualifier() 
		{
		// Removes only the first occurrence.
		RemoveCoAgentQualifierAt(0);
		}

		/// <summary>
		/// This function is used to append an occurrence of the element to the document.
		/// </summary>
		/// <param name="newValue">
		/// The new value of the element.
		/// </param>
		/// <returns>
		/// The newly created element node.
		/// </returns>
		internal XmlNode AddCoAgentQualifier(CoAgentQualifierType newValue) 
		{
			// A null value writes nothing and returns null.
			if (!newValue.IsNull())
			{
				// Nothing here enforces MaxCount of 1. Repeated calls append more CoAgentQualifier
				// elements.
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", newValue.ToString());
			}
		return null;
		}

		/// <summary>
		/// This function is used to insert an occurrence of the element into the document.
		/// </summary>
		/// <param name="index">
		/// The ordinal position to at which to insert the element, zero based.
		/// </param>
		/// <param name="newValue">
		/// The new value of the element.
		/// </param>
		internal void InsertCoAgentQualifierAt(CoAgentQualifierType newValue, int index)
		{
			// A null value is skipped without any signal.
			if(!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", index, newValue.ToString());
			}
		}

		/// <summary>
		/// This function is used to replace an existing occurrence of the element with a new occurrence of the element.
		/// </summary>
		/// <param name="index">
		/// The ordinal position at which to replace the element, zero based.
		/// </param>
		/// <param name="newValue">
		/// The new value of the element.
		/// </param>
		internal void ReplaceCoAgentQualifierAt(CoAgentQualifierType newValue, int index)
		{
			// No IsNull check here. The value's ToString output is written as given.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", index, newValue.ToString());
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="doc">
		/// The Document that will own this node.  Document is a <see cref="Node"/> derived type that wraps the <see cref="XmlDocument"/>.
		/// </param>
		internal CoAgentType(XmlDocument doc) : base(doc) {
		  // Must run in every constructor, or the My* collections would enumerate against a null
		  // parent.
		  SetCollectionParents();
		}
		

		/// <summary>
		/// This constructor is used to wrap existing DOM XmlNode.  
		/// </summary>
		/// <param name="node">
		/// The DOM XmlNode that is to be wrapped.
		/// </param>
		internal CoAgentType(XmlNode node) : base(node) {
		  // Links the collections to this wrapper of an existing node.
		  SetCollectionParents();
		}
		

		/// <summary>
		/// This constructor is used to create this node based on an existing instance of <see cref="Node"/>.  
		/// </summary>
		/// <param name="node">
		/// The instance of <see cref="Node"/> is to be wrapped and converted to an instance of this node type.
		/// </param>
		internal CoAgentType(Node node) : base(node) {
		  // Links the collections to this wrapper.
		  SetCollectionParents();
		}
		

		/// <summary>
		/// This constructor is used when creating instances of this node that are NOT associated with an existing XmlNode in an existing document.   
		/// </summary>
		/// <param name="doc">
		/// An instance of the <see cref="Document"/> class.
		/// </param>
		/// <param name="namespaceURI">
		/// The namespace URI for this node type.
		/// </param>
		/// <param name="prefix">
		/// The prefix for this node type.
		/// </param>
		/// <param name="name">
		/// The name of this node type.
		/// </param>
		internal CoAgentType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
		  // Links the collections to this newly created node.
		  SetCollectionParents();
		}
		

		/// <summary>
		/// Walks both child kinds in schema order, first CoAgentID and then CoAgentQualifier, and
		/// passes each matching element to InternalAdjustPrefix with true. Only children in the
		/// messaging namespace with these names are visited.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// The cursor loop asks the DOM for the next match each time, starting from the current
			// node.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID");
			  curNode != null;
			  curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID",curNode)) {

				InternalAdjustPrefix(curNode, true);
			}
			// Second pass over CoAgentQualifier, run after all CoAgentID elements are done.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier");
			  curNode != null;
			  curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier",curNode)) {

				InternalAdjustPrefix(curNode, true);
			}
		}
		

		/// <summary>
		/// Writes xsi:type as CoAgentType on the wrapped element. The cast requires the wrapped
		/// node to be an XmlElement, otherwise it throws InvalidCastException.
		/// </summary>
		internal void SetXsiType() {
		  XmlElement domElement = (XmlElement) domNode;
		  // The attribute is placed in the XML Schema instance namespace so that schema-aware
		  // readers see it as xsi:type.
		  domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "CoAgentType");
		}
		
		/// <summary>
		/// Gives each collection a back-reference to this wrapper. Every constructor calls it
		/// because field initializers cannot pass this.
		/// </summary>
		private void SetCollectionParents()
		{
			// Without this, MyCoAgentIDs.GetEnumerator would build an enumerator with a null
			// parent.
			MyCoAgentIDs.Parent = this;
			MyCoAgentQualifiers.Parent = this;
		}
		
	}
	
} // end namespace

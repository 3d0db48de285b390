using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Xml;
using System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Encapsulates access to a XML DOM node that has the following schema:
	/// <code>&lt;xs:complexType name="CodeSystemType">
	///   &lt;xs:annotation>
	///     &lt;xs:documentation>A type to store the versions of non-proprietary code systems used to encode a message.&lt;/xs:documentation>
	///   &lt;/xs:annotation>
	///   &lt;xs:sequence>
	///     &lt;xs:element minOccurs="1" maxOccurs="1" name="SNOMEDVersion" type="xs:unsignedInt">
	///       &lt;xs:annotation>
	///         &lt;xs:documentation>The version of SNOMED CT that was used to encode a message.&lt;/xs:documentation>
	///       &lt;/xs:annotation>
	///     &lt;/xs:element>
	///     &lt;xs:element minOccurs="0" maxOccurs="1" name="FMTVersion" type="xs:unsignedInt">
	///       &lt;xs:annotation>
	///         &lt;xs:documentation>The version of the First Data Bank Main Multilingual (FMTv2) terminology set that was used to encode a message.&lt;/xs:documentation>
	///       &lt;/xs:annotation>
	///     &lt;/xs:element>
	///   &lt;/xs:sequence>
	/// &lt;/xs:complexType>
	/// </code>
	/// </summary>
	internal class CodeSystemType: Node
	{
		/// <summary>
		/// Enumerable view over SNOMEDVersion children. It reads the live DOM through its parent
		/// and holds no elements itself.
		/// </summary>
		internal class SNOMEDVersionCollection : IEnumerable
		{
			/// <summary>
			/// Stays null until SetCollectionParents runs in a constructor.
			/// </summary>
			private CodeSystemType parent;

			/// <summary>
			/// Write-only link to the owning wrapper.
			/// </summary>
			internal CodeSystemType Parent { set { parent = value; } }

			/// <summary>
			/// Forwards to the typed GetEnumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SNOMEDVersionEnumerator GetEnumerator()
			{
				// A new enumerator on every call, so loops do not share a position.
				return new SNOMEDVersionEnumerator(parent);
			}
		}

		/// <summary>
		/// Strongly typed enumerator class used to process
		/// xml nodes that are children of the CodeSystemType element.
		/// </summary>
		internal class SNOMEDVersionEnumerator : IEnumerator
		{
			/// <summary>
			/// The wrapper whose SNOMEDVersion children are counted and read.
			/// </summary>
			private readonly CodeSystemType parent;
			private int nIndex;
			internal SNOMEDVersionEnumerator(CodeSystemType par)
			{
				parent = par;
				// Starts one before the first element, because MoveNext increments first.
				nIndex = - 1;
			}
			/// <summary>
			/// Builds a new an__14 from the DOM on each access. Reading it before MoveNext uses
			/// index -1.
			/// </summary>
			internal an__14 Current { get { return parent.GetSNOMEDVersionAt(nIndex); } }
			public void Reset()
			{
				// Goes back to the before-first position.
				nIndex = - 1;
			}
			public bool MoveNext()
			{
				// Increments first, so the first call moves from -1 to 0.
				nIndex ++;
				// The count is read live on every step. With the one required element present, the
				// loop yields exactly one value.
				return (nIndex < parent.SNOMEDVersionCount);
			}
			/// <summary>
			/// The non-generic Current returns the same value, boxed.
			/// </summary>
			object IEnumerator.Current { get { return Current; } }
		}
		/// <summary>
		/// Its parent is attached by SetCollectionParents.
		/// </summary>
		internal SNOMEDVersionCollection MySNOMEDVersions = new SNOMEDVersionCollection();

		/// <summary>
		/// The minimum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The minumum number of occurrences.
		/// </returns>
		internal static int SNOMEDVersionMinCount { get { return 1; } }

		/// <summary>
		/// The maximum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The maximum number of occurrences.
		/// </returns>
		internal static int SNOMEDVersionMaxCount { get { return 1; } }

		/// <summary>
		/// The number of occurrences that actually appear in the instance document.
		/// </summary>
		internal int SNOMEDVersionCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SNOMEDVersion"); } }

		/// <summary>
		/// Accessor to return the value of the element at the index location for this element.
		/// </summary>
		internal an__14 SNOMEDVersion { get { return GetSNOMEDVersionAt(0); } }


		/// <summary>
		/// The minimum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The minumum number of occurrences.
		/// </returns>
		internal static int GetSNOMEDVersionMinCount()
		{
			return 1;
		}

		/// <summary>
		/// The maximum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The maximum number of occurrences.
		/// </returns>
		internal static int GetSNOMEDVersionMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// The number of occurrences that actually appear in the instance document.
		/// </summary>
		/// <returns>
		/// The number of occurrences.
		/// </returns>
		internal int GetSNOMEDVersionCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SNOMEDVersion");
		}

		/// <summary>
		/// This function is used to test if at least one occurrence of the element has been set in the instance document.
		/// </summary>
		/// <returns>
		/// True if the element has an occurrence in the document.
		/// </returns>
		internal bool HasSNOMEDVersion()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SNOMEDVersion");
		}

		/// <summary>
		/// This function is used to create an instance of the element without adding it into the document.
		/// </summary>
		/// <returns>
		/// An instance of the element object.
		/// </returns>
		internal an__14 NewSNOMEDVersion()
		{
			return new an__14();
		}

		/// <summary>
		/// This function is the accessor to return the value of the element at the index location for this element.
		/// </summary>
		/// <returns>
		/// The value of the element.
		/// </returns>
		internal an__14 GetSNOMEDVersionAt(int index)
		{
			// Reads the index-th SNOMEDVersion value and wraps it in a new an__14. Changing the
			// result does not touch the document.
			return new an__14(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SNOMEDVersion", index)));
		}


		/// <summary>
		/// This function is used to get a node cursor to iterate the elements in this node.
		/// </summary>
		/// <returns>
		/// A node cursor to the first element in the node.
		/// </returns>
		internal XmlNode GetStartingSNOMEDVersionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SNOMEDVersion");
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
		internal XmlNode GetAdvancedSNOMEDVersionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SNOMEDVersion", curNode);
		}

		/// <summary>
		/// This function is used to get the data at the node cursor specified.
		/// </summary>
		/// <returns>
		/// The element node data value
		/// </returns>
		internal an__14 GetSNOMEDVersionValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk is past the last SNOMEDVersion. It throws rather than
			// returning a value.
			if (curNode == null) throw new XmlException("Out of range");
			// Uses InnerText directly, not GetDomNodeValue as the index-based getter does.
			return new an__14(curNode.InnerText);
		}


		/// <summary>
		/// This function is used to get the value of the element assuming that is has just one occurrence
		/// in the document.
		/// </summary>
		/// <returns>
		/// The value of the element.
		/// </returns>
		internal an__14 GetSNOMEDVersion() 
		{
		// Index 0, because MinCount and MaxCount are both 1.
		return GetSNOMEDVersionAt(0);
		}

		/// <summary>
		/// This function is used to remove an occurrence of the element from the document.
		/// </summary>
		/// <param name="index">
		/// The ordinal position of the element to remove, zero based.
		/// </param>
		internal void RemoveSNOMEDVersionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SNOMEDVersion", index);
		}

		/// <summary>
		/// This function is used to remove the first and possibly the only occurrence of the element from the document.
		/// </summary>
		internal void RemoveSNOMEDVersion() 
		{
		// Removes the first occurrence. Doing so leaves the node below the MinCount of 1 until a
		// new one is added.
		RemoveSNOMEDVersionAt(0);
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
		internal XmlNode AddSNOMEDVersion(an__14 newValue) 
		{
			// A null value writes nothing and returns null.
			if (!newValue.IsNull())
			{
				// Written as text through ToString. Nothing enforces MaxCount, so a second call
				// adds a second element.
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SNOMEDVersion", newValue.ToString());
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
		internal void InsertSNOMEDVersionAt(an__14 newValue, int index)
		{
			// A null value is skipped without any signal.
			if(!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SNOMEDVersion", index, newValue.ToString());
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
		internal void ReplaceSNOMEDVersionAt(an__14 newValue, int index)
		{
			// No IsNull check here. The value's ToString output is written as given.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SNOMEDVersion", index, newValue.ToString());
		}

		/// <summary>
		/// Enumerable view over FMTVersion children, read live through the parent.
		/// </summary>
		internal class FMTVersionCollection : IEnumerable
		{
			/// <summary>
			/// Stays null until SetCollectionParents runs in a constructor.
			/// </summary>
			private CodeSystemType parent;

			/// <summary>
			/// Write-only link to the owning wrapper.
			/// </summary>
			internal CodeSystemType Parent { set { parent = value; } }

			/// <summary>
			/// Forwards to the typed GetEnumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal FMTVersionEnumerator GetEnumerator()
			{
				// A new enumerator on every call.
				return new FMTVersionEnumerator(parent);
			}
		}

		/// <summary>
		/// Strongly typed enumerator class used to process
		/// xml nodes that are children of the CodeSystemType element.
		/// </summary>
		internal class FMTVersionEnumerator : IEnumerator
		{
			/// <summary>
			/// The wrapper whose FMTVersion children are counted and read.
			/// </summary>
			private readonly CodeSystemType parent;
			private int nIndex;
			internal FMTVersionEnumerator(CodeSystemType par)
			{
				parent = par;
				// Starts one before the first element, because MoveNext increments first.
				nIndex = - 1;
			}
			/// <summary>
			/// Builds a new an__14 from the DOM on each access. Reading it before MoveNext uses
			/// index -1.
			/// </summary>
			internal an__14 Current { get { return parent.GetFMTVersionAt(nIndex); } }
			public void Reset()
			{
				// Goes back to the before-first position.
				nIndex = - 1;
			}
			public bool MoveNext()
			{
				// Increments first, so the first call moves from -1 to 0.
				nIndex ++;
				// The count is read live. When FMTVersion is absent, which MinCount 0 allows, the
				// first call returns false.
				return (nIndex < parent.FMTVersionCount);
			}
			/// <summary>
			/// The non-generic Current returns the same value, boxed.
			/// </summary>
			object IEnumerator.Current { get { return Current; } }
		}
		/// <summary>
		/// Its parent is attached by SetCollectionParents.
		/// </summary>
		internal FMTVersionCollection MyFMTVersions = new FMTVersionCollection();

		/// <summary>
		/// The minimum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The minumum number of occurrences.
		/// </returns>
		internal static int FMTVersionMinCount { get { return 0; } }

		/// <summary>
		/// The maximum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The maximum number of occurrences.
		/// </returns>
		internal static int FMTVersionMaxCount { get { return 1; } }

		/// <summary>
		/// The number of occurrences that actually appear in the instance document.
		/// </summary>
		internal int FMTVersionCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FMTVersion"); } }

		/// <summary>
		/// Accessor to return the value of the element at the index location for this element.
		/// </summary>
		internal an__14 FMTVersion { get { return GetFMTVersionAt(0); } }


		/// <summary>
		/// The minimum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The minumum number of occurrences.
		/// </returns>
		internal static int GetFMTVersionMinCount()
		{
			return 0;
		}

		/// <summary>
		/// The maximum number of occurrences that can appear in the instance document.
		/// </summary>
		/// <returns>
		/// The maximum number of occurrences.
		/// </returns>
		internal static int GetFMTVersionMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// The number of occurrences that actually appear in the instance document.
		/// </summary>
		/// <returns>
		/// The number of occurrences.
		/// </returns>
		internal int GetFMTVersionCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FMTVersion");
		}

		/// <summary>
		/// This function is used to test if at least one occurrence of the element has been set in the instance document.
		/// </summary>
		/// <returns>
		/// True if the element has an occurrence in the document.
		/// </returns>
		internal bool HasFMTVersion()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FMTVersion");
		}

		/// <summary>
		/// This function is used to create an instance of the element without adding it into the document.
		/// </summary>
		/// <returns>
		/// An instance of the element object.
		/// </returns>
		internal an__14 NewFMTVersion()
		{
			return new an__14();
		}

		/// <summary>
		/// This function is the accessor to return the value of the element at the index location for this element.
		/// </summary>
		/// <returns>
		/// The value of the element.
		/// </returns>
		internal an__14 GetFMTVersionAt(int index)
		{
			// Reads the index-th FMTVersion value and wraps it in a new an__14.
			return new an__14(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FMTVersion", index)));
		}


		/// <summary>
		/// This function is used to get a node cursor to iterate the elements in this node.
		/// </summary>
		/// <returns>
		/// A node cursor to the first element in the node.
		/// </returns>
		internal XmlNode GetStartingFMTVersionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FMTVersion");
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
		internal XmlNode GetAdvancedFMTVersionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FMTVersion", curNode);
		}

		/// <summary>
		/// This function is used to get the data at the node cursor specified.
		/// </summary>
		/// <returns>
		/// The element node data value
		/// </returns>
		internal an__14 GetFMTVersionValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk is past the last FMTVersion. It throws rather than
			// returning a value.
			if (curNode == null) throw new XmlException("Out of range");
			// Uses InnerText directly.
			return new an__14(curNode.InnerText);
		}


		/// <summary>
		/// This function is used to get the value of the element assuming that is has just one occurrence
		/// in the document.
		/// </summary>
		/// <returns>
		/// The value of the element.
		/// </returns>
		internal an__14 GetFMTVersion() 
		{
		// Index 0, because MaxCount is 1. Callers should check HasFMTVersion first, since the
		// element is optional.
		return GetFMTVersionAt(0);
		}

		/// <summary>
		/// This function is used to remove an occurrence of the element from the document.
		/// </summary>
		/// <param name="index">
		/// The ordinal position of the element to remove, zero based.
		/// </param>
		internal void RemoveFMTVersionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FMTVersion", index);
		}

		/// <summary>
		/// This function is used to remove the first and possibly the only occurrence of the element from the document.
		/// </summary>
		internal void RemoveFMTVersion() 
		{
		// Removes only the first occurrence.
		RemoveFMTVersionAt(0);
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
		internal XmlNode AddFMTVersion(an__14 newValue) 
		{
			// A null value writes nothing and returns null.
			if (!newValue.IsNull())
			{
				// Appended after any existing children, so the relative order of FMTVersion and
				// SNOMEDVersion depends on the order of the calls.
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FMTVersion", newValue.ToString());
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
		internal void InsertFMTVersionAt(an__14 newValue, int index)
		{
			// A null value is skipped without any signal.
			if(!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FMTVersion", index, newValue.ToString());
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
		internal void ReplaceFMTVersionAt(an__14 newValue, int index)
		{
			// No IsNull check here. The value's ToString output is written as given.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FMTVersion", index, newValue.ToString());
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="doc">
		/// The Document that will own this node.  Document is a <see cref="Node"/> derived type that wraps the <see cref="XmlDocument"/>.
		/// </param>
		internal CodeSystemType(XmlDocument doc) : base(doc) {
		  // Must run in every constructor so the My* collections have a parent.
		  SetCollectionParents();
		}
		

		/// <summary>
		/// This constructor is used to wrap existing DOM XmlNode.  
		/// </summary>
		/// <param name="node">
		/// The DOM XmlNode that is to be wrapped.
		/// </param>
		internal CodeSystemType(XmlNode node) : base(node) {
		  // Links the collections to this wrapper of an existing node.
		  SetCollectionParents();
		}
		

		/// <summary>
		/// This constructor is used to create this node based on an existing instance of <see cref="Node"/>.  
		/// </summary>
		/// <param name="node">
		/// The instance of <see cref="Node"/> is to be wrapped and converted to an instance of this node type.
		/// </param>
		internal CodeSystemType(Node node) : base(node) {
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
		internal CodeSystemType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
		  // Links the collections to this newly created node.
		  SetCollectionParents();
		}
		

		/// <summary>
		/// Walks SNOMEDVersion children and then FMTVersion children, in schema order, passing each
		/// to InternalAdjustPrefix with true.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// The cursor loop asks the DOM for the next match each time, starting from the current
			// node.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SNOMEDVersion");
			  curNode != null;
			  curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SNOMEDVersion",curNode)) {

				InternalAdjustPrefix(curNode, true);
			}
			// Second pass, run after every SNOMEDVersion is handled.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FMTVersion");
			  curNode != null;
			  curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FMTVersion",curNode)) {

				InternalAdjustPrefix(curNode, true);
			}
		}
		

		/// <summary>
		/// Writes xsi:type on the wrapped element. The value is the schema type name
		/// CodeSystemType. The cast throws InvalidCastException if the node is not an XmlElement.
		/// </summary>
		internal void SetXsiType() {
		  XmlElement domElement = (XmlElement) domNode;
		  // The attribute goes in the XML Schema instance namespace.
		  domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "CodeSystemType");
		}
		
		/// <summary>
		/// Gives both collections a back-reference to this wrapper. Field initializers cannot pass
		/// this, so every constructor calls it.
		/// </summary>
		private void SetCollectionParents()
		{
			// Without this, enumerating MySNOMEDVersions would use a null parent.
			MySNOMEDVersions.Parent = this;
			MyFMTVersions.Parent = this;
		}
		
	}
	
} // end namespace

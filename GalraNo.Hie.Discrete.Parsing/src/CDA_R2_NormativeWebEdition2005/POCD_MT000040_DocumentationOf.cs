using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Represents POCD_MT000040.DocumentationOf.
	/// </summary>
	internal class POCD_MT000040_DocumentationOf : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Constructs a new POCD_MT000040_DocumentationOf for a new XML document.
		/// </summary>
		/// <param name="doc">The XmlDocument in which to create this node.</param>
		/// <returns>None.</returns>
		internal POCD_MT000040_DocumentationOf(XmlDocument doc) : base(doc)
		{
			// Must run in every constructor, because the collection fields are created with no
			// parent and their enumerators read counts and items through it.
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new POCD_MT000040_DocumentationOf from an existing XmlNode.
		/// </summary>
		/// <param name="node">The existing XmlNode.</param>
		/// <returns>None.</returns>
		internal POCD_MT000040_DocumentationOf(XmlNode node) : base(node)
		{
			// Same wiring as the other constructors; without it enumerating MynullFlavors or the
			// other collections fails on a null parent.
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new POCD_MT000040_DocumentationOf from an existing Node.
		/// </summary>
		/// <param name="node">The existing XmlNode.</param>
		/// <returns>None.</returns>
		internal POCD_MT000040_DocumentationOf(Node node) : base(node)
		{
			// Same wiring as the other constructors; the collection fields need this instance as
			// parent before they can be enumerated.
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new POCD_MT000040_DocumentationOf.
		/// </summary>
		/// <param name="doc">The Document in which to create the object.</param>
		/// <param name="namespaceURI">Namespace of the object to be created.</param>
		/// <param name="prefix">Prefix of the object to be created.</param>
		/// <param name="name">Name of the object to be created.</param>
		/// <returns>None.</returns>
		internal POCD_MT000040_DocumentationOf(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			// Same wiring as the other constructors; it must follow base construction so that this
			// refers to a fully built node.
			SetCollectionParents();
		}
		/// <summary>
		/// Fix the prefix in the entire DOM sub-tree using the current prefix mapping.
		/// </summary>
		/// <returns>None.</returns>
		internal override void AdjustPrefix()
		{
			// Attributes are adjusted with false and elements with true; the attribute loops come
			// first and only touch the node itself, since attributes have no children to walk.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "typeCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}
			// For each element child the prefix is fixed on the node first, then a typed wrapper
			// is built over the same node so its own AdjustPrefix can recurse into the child's
			// subtree.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				// The true flag marks this as an element, unlike the attribute calls above.
				InternalAdjustPrefix(curNode, true);
				// The wrapper is temporary and is used only to reach CS2's own AdjustPrefix for
				// this node's descendants.
				CS2 tmpnode = new CS2(curNode);
				tmpnode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// The typeId subtree is walked through its own type, so any nested elements get
				// their prefixes fixed as well.
				POCD_MT000040_InfrastructureRoot_typeId tmpnode = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
				tmpnode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// templateId children are wrapped as II; there may be any number of them, and the
				// loop visits every one.
				II tmpnode = new II(curNode);
				tmpnode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "serviceEvent"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "serviceEvent", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// serviceEvent is the only child whose minimum count is 1, but this loop still
				// handles zero occurrences without error.
				POCD_MT000040_ServiceEvent tmpnode = new POCD_MT000040_ServiceEvent(curNode);
				tmpnode.AdjustPrefix();
			}
		}
		/// <summary>
		/// Obtains the minimum number of nullFlavor that must be present.
		/// </summary>
		/// <returns>The minimum number of nullFlavor that must be present.</returns>
		internal static int GetnullFlavorMinCount() { return 0; }
		/// <summary>
		/// Obtains the minimum number of nullFlavor that must be present.
		/// </summary>
		/// <value>Property retrieving the minimum number of nullFlavor that must be present.</value>
		internal static int nullFlavorMinCount { get { return 0; } }
		/// <summary>
		/// Obtains the maximum number of nullFlavor that is allowed to be present.
		/// </summary>
		/// <returns>The maximum number of nullFlavor that is allowed to be present.</returns>
		internal static int GetnullFlavorMaxCount() { return 1; }
		/// <summary>
		/// Obtains the maximum number of nullFlavor that is allowed to be present.
		/// </summary>
		/// <value>Property retrieving the maximum number of nullFlavor that is allowed to be present.</value>
		internal static int nullFlavorMaxCount { get { return 1; } }
		/// <summary>
		/// Obtains the current number of nullFlavor.
		/// </summary>
		/// <returns>The current number of nullFlavor.</returns>
		internal int GetnullFlavorCount() { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); }
		/// <summary>
		/// Obtains the current number of nullFlavor.
		/// </summary>
		/// <value>Property retrieving the current number of nullFlavor.</value>
		internal int nullFlavorCount { get { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); } }
		/// <summary>
		/// Determines whether nullFlavor exists.
		/// </summary>
		/// <returns>True if nullFlavor exists; otherwise, false.</returns>
		internal bool HasnullFlavor() { return HasDomChild(NodeType.Attribute, "", "nullFlavor"); }
		/// <summary>
		/// Constructs a new NullFlavor that obtains its value from
		/// an associated XmlAttribute.
		/// </summary>
		/// <returns>NullFlavor with obtains its value from an XmlAttribute.</returns>
		internal NullFlavor NewnullFlavor() { return new NullFlavor();}
		/// <summary>
		/// Retrieves an object that wraps the XmlAttribute and returns the
		/// value as enumeration.
		/// </summary>
		/// <param name="index">The ordinal position of the XmlAttribute.</param>
		/// <returns>NullFlavor returned as enumeration.</returns>
		internal NullFlavor GetnullFlavorAt(int index) { return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index))); }
		/// <summary>
		/// Returns the first occurence of the XmlAttribute as an XmlNode.
		/// </summary>
		/// <returns>Returns the first occurance of the XmlAttribute as an XmlNode</returns>
		internal XmlNode GetStartingnullFlavorCursor() { return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); }
		/// <summary>
		/// Returns the next occurence of a sibling XmlAttribute.
		/// </summary>
		/// <param name="curNode">The XmlAttribute that is the current sibling.</param>
		/// <returns>Returns the next occurance of a sibling XmlAttribute</returns>
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode); }
		/// <summary>
		/// Returns the NullFlavor that wraps an XmlAttribute.
		/// </summary>
		/// <param name="curNode">The XmlAttribute that is being wrapped.</param>
		/// <returns>The current NullFlavor.</returns>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode) {
			// A null cursor means the iteration has gone past the last nullFlavor attribute; the
			// check raises an XmlException here before curNode.Value is read.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
 // The raw attribute text is wrapped as given; the NullFlavor constructor decides how it is
 // interpreted.
 return new NullFlavor(curNode.Value); }
		/// <summary>
		/// Obtains nullFlavor in an enumerable type.
		/// </summary>
		/// <returns>NullFlavor in an enumerable type.</returns>
		internal NullFlavor GetnullFlavor() { return GetnullFlavorAt(0); }
		/// <summary>
		/// Obtains nullFlavor in an enumerable type.
		/// </summary>
		/// <value>Property retrieving NullFlavor in an enumerable type.</value>
		internal NullFlavor nullFlavor { get { return GetnullFlavorAt(0); } }
		/// <summary>
		/// Deletes a specific NullFlavor.
		/// </summary>
		/// <param name="index">The index position of the NullFlavor.</param>
		/// <returns>None.</returns>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}
		/// <summary>
		/// Deletes nullFlavor.
		/// </summary>
		/// <returns>None.</returns>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}
		/// <summary>
		/// Adds an NullFlavor as an XmlAttribute.
		/// </summary>
		/// <param name="newValue">NullFlavor containing the value to add.</param>
		/// <returns>None.</returns>
		internal void AddnullFlavor(NullFlavor newValue)
		{
		    // A NullFlavor that reports IsNull is silently ignored, so calling this with an empty
		    // value leaves the node unchanged and raises no error.
		    if (!newValue.IsNull()) 
                {
                // The maximum of 1 is not enforced here; a second call goes straight to
                // AppendDomChild with a second nullFlavor value.
                AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
                }

		}
		/// <summary>
		/// Inserts an NullFlavor as an XmlAttribute.
		/// </summary>
		/// <param name="newValue">NullFlavor containing the value to insert.</param>
		/// <param name="index">The ordinal position where the new NullFlavor is to be inserted.</param>
		/// <returns>None.</returns>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
		    // As with AddnullFlavor, a null value makes this call a no-op, even when the index
		    // would be out of range.
		    if (!newValue.IsNull()) 
                {
                InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
                }

		}
		/// <summary>
		/// Replaces an NullFlavor as an XmlAttribute.
		/// </summary>
		/// <param name="newValue">NullFlavor containing the value to replace.</param>
		/// <param name="index">The ordinal position where the new NullFlavor is to be replaced.</param>
		/// <returns>None.</returns>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			// Unlike add and insert, there is no IsNull check here, so a null value is passed on
			// as whatever its ToString returns.
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// Obtains the minimum number of typeCode that must be present.
		/// </summary>
		/// <returns>The minimum number of typeCode that must be present.</returns>
		internal static int GettypeCodeMinCount() { return 0; }
		/// <summary>
		/// Obtains the minimum number of typeCode that must be present.
		/// </summary>
		/// <value>Property retrieving the minimum number of typeCode that must be present.</value>
		internal static int typeCodeMinCount { get { return 0; } }
		/// <summary>
		/// Obtains the maximum number of typeCode that is allowed to be present.
		/// </summary>
		/// <returns>The maximum number of typeCode that is allowed to be present.</returns>
		internal static int GettypeCodeMaxCount() { return 1; }
		/// <summary>
		/// Obtains the maximum number of typeCode that is allowed to be present.
		/// </summary>
		/// <value>Property retrieving the maximum number of typeCode that is allowed to be present.</value>
		internal static int typeCodeMaxCount { get { return 1; } }
		/// <summary>
		/// Obtains the current number of typeCode.
		/// </summary>
		/// <returns>The current number of typeCode.</returns>
		internal int GettypeCodeCount() { return DomChildCount(NodeType.Attribute, "", "typeCode"); }
		/// <summary>
		/// Obtains the current number of typeCode.
		/// </summary>
		/// <value>Property retrieving the current number of typeCode.</value>
		internal int typeCodeCount { get { return DomChildCount(NodeType.Attribute, "", "typeCode"); } }
		/// <summary>
		/// Determines whether typeCode exists.
		/// </summary>
		/// <returns>True if typeCode exists; otherwise, false.</returns>
		internal bool HastypeCode() { return HasDomChild(NodeType.Attribute, "", "typeCode"); }
		/// <summary>
		/// Constructs a new SchemaString that obtains its value from
		/// an associated XmlAttribute.
		/// </summary>
		/// <returns>SchemaString with obtains its value from an XmlAttribute.</returns>
		internal SchemaString NewtypeCode() { return new SchemaString();}
		/// <summary>
		/// Retrieves an object that wraps the XmlAttribute and returns the
		/// value as enumeration.
		/// </summary>
		/// <param name="index">The ordinal position of the XmlAttribute.</param>
		/// <returns>SchemaString returned as enumeration.</returns>
		internal SchemaString GettypeCodeAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "typeCode", index))); }
		/// <summary>
		/// Returns the first occurence of the XmlAttribute as an XmlNode.
		/// </summary>
		/// <returns>Returns the first occurance of the XmlAttribute as an XmlNode</returns>
		internal XmlNode GetStartingtypeCodeCursor() { return GetDomFirstChild(NodeType.Attribute, "", "typeCode"); }
		/// <summary>
		/// Returns the next occurence of a sibling XmlAttribute.
		/// </summary>
		/// <param name="curNode">The XmlAttribute that is the current sibling.</param>
		/// <returns>Returns the next occurance of a sibling XmlAttribute</returns>
		internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode); }
		/// <summary>
		/// Returns the SchemaString that wraps an XmlAttribute.
		/// </summary>
		/// <param name="curNode">The XmlAttribute that is being wrapped.</param>
		/// <returns>The current SchemaString.</returns>
		internal SchemaString GettypeCodeValueAtCursor(XmlNode curNode) {
			// A null cursor signals the end of the typeCode attributes; it is rejected here with
			// an XmlException.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
 // The attribute's raw text is wrapped in a SchemaString with no validation against allowed codes.
 return new SchemaString(curNode.Value); }
		/// <summary>
		/// Obtains typeCode in an enumerable type.
		/// </summary>
		/// <returns>SchemaString in an enumerable type.</returns>
		internal SchemaString GettypeCode() { return GettypeCodeAt(0); }
		/// <summary>
		/// Obtains typeCode in an enumerable type.
		/// </summary>
		/// <value>Property retrieving SchemaString in an enumerable type.</value>
		internal SchemaString typeCode { get { return GettypeCodeAt(0); } }
		/// <summary>
		/// Deletes a specific SchemaString.
		/// </summary>
		/// <param name="index">The index position of the SchemaString.</param>
		/// <returns>None.</returns>
		internal void RemovetypeCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);
		}
		/// <summary>
		/// Deletes typeCode.
		/// </summary>
		/// <returns>None.</returns>
		internal void RemovetypeCode()
		{
			RemovetypeCodeAt(0);
		}
		/// <summary>
		/// Adds an SchemaString as an XmlAttribute.
		/// </summary>
		/// <param name="newValue">SchemaString containing the value to add.</param>
		/// <returns>None.</returns>
		internal void AddtypeCode(SchemaString newValue)
		{
		    // A null SchemaString is dropped without writing an attribute, so no empty typeCode
		    // gets created.
		    if (!newValue.IsNull())
		    {
		        AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());
		    }
		}
		/// <summary>
		/// Inserts an SchemaString as an XmlAttribute.
		/// </summary>
		/// <param name="newValue">SchemaString containing the value to insert.</param>
		/// <param name="index">The ordinal position where the new SchemaString is to be inserted.</param>
		/// <returns>None.</returns>
		internal void InserttypeCodeAt(SchemaString newValue, int index)
		{
		    // A null value makes the insert a no-op regardless of the index passed.
		    if (!newValue.IsNull())
		    {
		        InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		    }
		}
		/// <summary>
		/// Replaces an SchemaString as an XmlAttribute.
		/// </summary>
		/// <param name="newValue">SchemaString containing the value to replace.</param>
		/// <param name="index">The ordinal position where the new SchemaString is to be replaced.</param>
		/// <returns>None.</returns>
		internal void ReplacetypeCodeAt(SchemaString newValue, int index)
		{
			// There is no null check here, unlike the add and insert methods; the value's ToString
			// result is written as it is.
			ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}
		/// <summary>
		/// Obtains the minimum number of realmCode that must be present.
		/// </summary>
		/// <returns>The minimum number of realmCode that must be present.</returns>
		internal static int GetrealmCodeMinCount() { return 0; }
		/// <summary>
		/// Obtains the minimum number of realmCode that must be present.
		/// </summary>
		/// <value>Property retrieving the minimum number of realmCode that must be present.</value>
		internal static int realmCodeMinCount { get { return 0; } }
		/// <summary>
		/// Obtains the maximum number of realmCode that is allowed to be present.
		/// </summary>
		/// <returns>The maximum number of realmCode that is allowed to be present.</returns>
		internal static int GetrealmCodeMaxCount() { return Int32.MaxValue; }
		/// <summary>
		/// Obtains the maximum number of realmCode that is allowed to be present.
		/// </summary>
		/// <value>Property retrieving the maximum number of realmCode that is allowed to be present.</value>
		internal static int realmCodeMaxCount { get { return Int32.MaxValue; } }
		/// <summary>
		/// Obtains the current number of realmCode.
		/// </summary>
		/// <returns>The current number of realmCode.</returns>
		internal int GetrealmCodeCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }
		/// <summary>
		/// Obtains the current number of realmCode.
		/// </summary>
		/// <value>Property retrieving the current number of realmCode.</value>
		internal int realmCodeCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"); } }
		/// <summary>
		/// Determines whether realmCode exists.
		/// </summary>
		/// <returns>True if realmCode exists; otherwise, false.</returns>
		internal bool HasrealmCode() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }
		/// <summary>
		/// Creates a new realmCode.
		/// </summary>
		/// <returns>The new realmCode.</returns>
		internal CS2 NewrealmCode() { return new CS2((XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3")); }
		/// <summary>
		/// Retrieves the realmCode at the specified index.
		/// </summary>
		/// <param name="index">The index position of the realmCode.</param>
		/// <returns>The realmCode at position index.</returns>
		internal CS2 GetrealmCodeAt(int index) { return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}
		/// <summary>
		/// Returns the first occurence of the realmCode as an XmlNode.
		/// </summary>
		/// <returns>Returns the first occurance of the realmCode as an XmlNode</returns>
		internal XmlNode GetStartingrealmCodeCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }
		/// <summary>
		/// Returns the next occurence of a sibling realmCode.
		/// </summary>
		/// <param name="curNode">The realmCode that is the current sibling.</param>
		/// <returns>Returns the next occurance of a sibling realmCode</returns>
		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode); }
		/// <summary>
		/// Returns the realmCode associated with the current XmlNode.
		/// </summary>
		/// <param name="curNode">The current XmlNode.</param>
		/// <returns>The current realmCode.</returns>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode) 
		{
			// A null cursor means the realmCode iteration has been exhausted, and is rejected
			// here.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}

			// The returned CS2 wraps the live node, so changes made through it change this
			// document.
			return new CS2(curNode);
		}
		/// <summary>
		/// Returns the first realmCode.
		/// </summary>
		/// <returns>The first realmCode.</returns>
		internal CS2 GetrealmCode() { return GetrealmCodeAt(0);
		}
		/// <summary>
		/// Returns the first realmCode.
		/// </summary>
		/// <value>Property retrieving realmCode.</value>
		internal CS2 realmCode { get { return GetrealmCodeAt(0);
		} }
		/// <summary>
		/// Removes the realmCode located at the index position.
		/// </summary>
		/// <param name="index">The index position of the realmCode.</param>
		/// <returns>None.</returns>
		internal void RemoverealmCodeAt(int index)
		{
			// Indexes count only realmCode elements in the HL7 v3 namespace, not all child
			// elements.
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}
		/// <summary>
		/// Removes all realmCode.
		/// </summary>
		/// <returns>None.</returns>
		internal void RemoverealmCode()
		{
			// This removes every realmCode, unlike RemovetypeId and RemoveserviceEvent, which
			// remove only the first. It always removes index 0 because the remaining items shift
			// down after each removal, and an empty list ends the loop at once.
			while (HasrealmCode())
			RemoverealmCodeAt(0);
		}
		/// <summary>
		/// Adds a realmCode to the collection.
		/// </summary>
		/// <param name="newValue">The realmCode to add.</param>
		/// <returns>None.</returns>
		internal void AddrealmCode(CS2 newValue)
		{
		
			// There is no maximum to check, since realmCode allows up to Int32.MaxValue
			// occurrences.
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}
		/// <summary>
		/// Inserts a realmCode to the collection at a specified position.
		/// </summary>
		/// <param name="newValue">The realmCode to insert.</param>
		/// <param name="index">The ordinal position where the new realmCode is to be inserted.</param>
		/// <returns>None.</returns>
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
		
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		/// <summary>
		/// Replaces a realmCode to the collection at a specified position.
		/// </summary>
		/// <param name="newValue">The realmCode to replace.</param>
		/// <param name="index">The ordinal position where the new realmCode is to be replaced.</param>
		/// <returns>None.</returns>
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
		
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		/// <summary>
		/// These collections exist so callers can foreach over the children; they hold no items
		/// themselves and read everything live from parent.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable 
		{
			private POCD_MT000040_DocumentationOf parent;
			internal POCD_MT000040_DocumentationOf Parent { set { parent = value; } }

			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// This enumerator reads by index on each step, so removals made during iteration shift the
		/// items it returns.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_DocumentationOf parent;
			internal nullFlavorEnumerator(POCD_MT000040_DocumentationOf par)
			{
				parent = par;
				// It starts at -1 because MoveNext increments before comparing, which puts the
				// first call at index 0.
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// The count is re-read on every step, so it reflects the current DOM rather than a
				// snapshot. With 0 items, the first call returns false.
				return(nIndex < parent.nullFlavorCount);
			}
			/// <summary>
			/// Reading Current before MoveNext or after it returns false uses an index outside the
			/// valid range.
			/// </summary>
			internal NullFlavor Current { get { return(parent.GetnullFlavorAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }

			}
		internal class typeCodeCollection : System.Collections.IEnumerable 
		{
			private POCD_MT000040_DocumentationOf parent;
			internal POCD_MT000040_DocumentationOf Parent { set { parent = value; } }

			internal typeCodeEnumerator GetEnumerator()
			{
				return new typeCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}

		internal class typeCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_DocumentationOf parent;
			internal typeCodeEnumerator(POCD_MT000040_DocumentationOf par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// With typeCode limited to a maximum of 1, this normally yields at most one item,
				// but it iterates over whatever count the DOM actually has.
				return(nIndex < parent.typeCodeCount);
			}
			internal SchemaString Current { get { return(parent.GettypeCodeAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }

			}
		internal class realmCodeCollection : System.Collections.IEnumerable 
		{
			private POCD_MT000040_DocumentationOf parent;
			internal POCD_MT000040_DocumentationOf Parent { set { parent = value; } }

			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}

		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_DocumentationOf parent;
			internal realmCodeEnumerator(POCD_MT000040_DocumentationOf par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// The count is taken from the DOM each time, so realmCodes appended during a
				// foreach are also visited.
				return(nIndex < parent.realmCodeCount);
			}
			internal CS2 Current { get { return(parent.GetrealmCodeAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }

		}
		/// <summary>
		/// These fields are created without a parent; SetCollectionParents must run before they can
		/// be enumerated.
		/// </summary>
		internal POCD_MT000040_DocumentationOf.nullFlavorCollection MynullFlavors = new POCD_MT000040_DocumentationOf.nullFlavorCollection();
		internal POCD_MT000040_DocumentationOf.typeCodeCollection MytypeCodes = new POCD_MT000040_DocumentationOf.typeCodeCollection();
		internal POCD_MT000040_DocumentationOf.realmCodeCollection MyrealmCodes = new POCD_MT000040_DocumentationOf.realmCodeCollection();
		/// <summary>
		/// Obtains the minimum number of typeId that must be present.
		/// </summary>
		/// <returns>The minimum number of typeId that must be present.</returns>
		internal static int GettypeIdMinCount() { return 0; }
		/// <summary>
		/// Obtains the minimum number of typeId that must be present.
		/// </summary>
		/// <value>Property retrieving the minimum number of typeId that must be present.</value>
		internal static int typeIdMinCount { get { return 0; } }
		/// <summary>
		/// Obtains the maximum number of typeId that is allowed to be present.
		/// </summary>
		/// <returns>The maximum number of typeId that is allowed to be present.</returns>
		internal static int GettypeIdMaxCount() { return 1; }
		/// <summary>
		/// Obtains the maximum number of typeId that is allowed to be present.
		/// </summary>
		/// <value>Property retrieving the maximum number of typeId that is allowed to be present.</value>
		internal static int typeIdMaxCount { get { return 1; } }
		/// <summary>
		/// Obtains the current number of typeId.
		/// </summary>
		/// <returns>The current number of typeId.</returns>
		internal int GettypeIdCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"); }
		/// <summary>
		/// Obtains the current number of typeId.
		/// </summary>
		/// <value>Property retrieving the current number of typeId.</value>
		internal int typeIdCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"); } }
		/// <summary>
		/// Determines whether typeId exists.
		/// </summary>
		/// <returns>True if typeId exists; otherwise, false.</returns>
		internal bool HastypeId() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); }
		/// <summary>
		/// Creates a new typeId.
		/// </summary>
		/// <returns>The new typeId.</returns>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() { return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3")); }
		/// <summary>
		/// Retrieves the typeId at the specified index.
		/// </summary>
		/// <param name="index">The index position of the typeId.</param>
		/// <returns>The typeId at position index.</returns>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) { return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}
		/// <summary>
		/// Returns the first occurence of the typeId as an XmlNode.
		/// </summary>
		/// <returns>Returns the first occurance of the typeId as an XmlNode</returns>
		internal XmlNode GetStartingtypeIdCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); }
		/// <summary>
		/// Returns the next occurence of a sibling typeId.
		/// </summary>
		/// <param name="curNode">The typeId that is the current sibling.</param>
		/// <returns>Returns the next occurance of a sibling typeId</returns>
		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode); }
		/// <summary>
		/// Returns the typeId associated with the current XmlNode.
		/// </summary>
		/// <param name="curNode">The current XmlNode.</param>
		/// <returns>The current typeId.</returns>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode) 
		{
			// A null cursor ends the typeId iteration and is rejected with an XmlException.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}

			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}
		/// <summary>
		/// Returns the first typeId.
		/// </summary>
		/// <returns>The first typeId.</returns>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() { return GettypeIdAt(0);
		}
		/// <summary>
		/// Returns the first typeId.
		/// </summary>
		/// <value>Property retrieving typeId.</value>
		internal POCD_MT000040_InfrastructureRoot_typeId typeId { get { return GettypeIdAt(0);
		} }
		/// <summary>
		/// Removes the typeId located at the index position.
		/// </summary>
		/// <param name="index">The index position of the typeId.</param>
		/// <returns>None.</returns>
		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}
		/// <summary>
		/// Removes the first typeId.
		/// </summary>
		/// <returns>None.</returns>
		internal void RemovetypeId()
		{
			// This removes only the first typeId, which matches its maximum of 1. If more than one
			// is present, the others stay.
			RemovetypeIdAt(0);
		}
		/// <summary>
		/// Adds an typeId to the collection.
		/// </summary>
		/// <param name="newValue">The typeId to add.</param>
		/// <returns>None.</returns>
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
		
			// The maximum of 1 is not checked; appending while one typeId already exists produces
			// two.
			AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}
		/// <summary>
		/// Inserts a typeId to the collection at a specified position.
		/// </summary>
		/// <param name="newValue">The typeId to insert.</param>
		/// <param name="index">The ordinal position where the new typeId is to be inserted.</param>
		/// <returns>None.</returns>
		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
		
			InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		/// <summary>
		/// Replaces a typeId to the collection at a specified position.
		/// </summary>
		/// <param name="newValue">The typeId to replace.</param>
		/// <param name="index">The ordinal position where the new typeId is to be replaced.</param>
		/// <returns>None.</returns>
		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
		
			ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		internal class typeIdCollection : System.Collections.IEnumerable 
		{
			private POCD_MT000040_DocumentationOf parent;
			internal POCD_MT000040_DocumentationOf Parent { set { parent = value; } }

			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}

		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_DocumentationOf parent;
			internal typeIdEnumerator(POCD_MT000040_DocumentationOf par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// The count is read live from the DOM on each step, as in the other enumerators.
				return(nIndex < parent.typeIdCount);
			}
			internal POCD_MT000040_InfrastructureRoot_typeId Current { get { return(parent.GettypeIdAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }

		}
		internal POCD_MT000040_DocumentationOf.typeIdCollection MytypeIds = new POCD_MT000040_DocumentationOf.typeIdCollection();
		/// <summary>
		/// Obtains the minimum number of templateId that must be present.
		/// </summary>
		/// <returns>The minimum number of templateId that must be present.</returns>
		internal static int GettemplateIdMinCount() { return 0; }
		/// <summary>
		/// Obtains the minimum number of templateId that must be present.
		/// </summary>
		/// <value>Property retrieving the minimum number of templateId that must be present.</value>
		internal static int templateIdMinCount { get { return 0; } }
		/// <summary>
		/// Obtains the maximum number of templateId that is allowed to be present.
		/// </summary>
		/// <returns>The maximum number of templateId that is allowed to be present.</returns>
		internal static int GettemplateIdMaxCount() { return Int32.MaxValue; }
		/// <summary>
		/// Obtains the maximum number of templateId that is allowed to be present.
		/// </summary>
		/// <value>Property retrieving the maximum number of templateId that is allowed to be present.</value>
		internal static int templateIdMaxCount { get { return Int32.MaxValue; } }
		/// <summary>
		/// Obtains the current number of templateId.
		/// </summary>
		/// <returns>The current number of templateId.</returns>
		internal int GettemplateIdCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"); }
		/// <summary>
		/// Obtains the current number of templateId.
		/// </summary>
		/// <value>Property retrieving the current number of templateId.</value>
		internal int templateIdCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"); } }
		/// <summary>
		/// Determines whether templateId exists.
		/// </summary>
		/// <returns>True if templateId exists; otherwise, false.</returns>
		internal bool HastemplateId() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); }
		/// <summary>
		/// Creates a new templateId.
		/// </summary>
		/// <returns>The new templateId.</returns>
		internal II NewtemplateId() { return new II((XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3")); }
		/// <summary>
		/// Retrieves the templateId at the specified index.
		/// </summary>
		/// <param name="index">The index position of the templateId.</param>
		/// <returns>The templateId at position index.</returns>
		internal II GettemplateIdAt(int index) { return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}
		/// <summary>
		/// Returns the first occurence of the templateId as an XmlNode.
		/// </summary>
		/// <returns>Returns the first occurance of the templateId as an XmlNode</returns>
		internal XmlNode GetStartingtemplateIdCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); }
		/// <summary>
		/// Returns the next occurence of a sibling templateId.
		/// </summary>
		/// <param name="curNode">The templateId that is the current sibling.</param>
		/// <returns>Returns the next occurance of a sibling templateId</returns>
		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode); }
		/// <summary>
		/// Returns the templateId associated with the current XmlNode.
		/// </summary>
		/// <param name="curNode">The current XmlNode.</param>
		/// <returns>The current templateId.</returns>
		internal II GettemplateIdValueAtCursor(XmlNode curNode) 
		{
			// A null cursor ends the templateId iteration and is rejected here.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}

			return new II(curNode);
		}
		/// <summary>
		/// Returns the first templateId.
		/// </summary>
		/// <returns>The first templateId.</returns>
		internal II GettemplateId() { return GettemplateIdAt(0);
		}
		/// <summary>
		/// Returns the first templateId.
		/// </summary>
		/// <value>Property retrieving templateId.</value>
		internal II templateId { get { return GettemplateIdAt(0);
		} }
		/// <summary>
		/// Removes the templateId located at the index position.
		/// </summary>
		/// <param name="index">The index position of the templateId.</param>
		/// <returns>None.</returns>
		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}
		/// <summary>
		/// Removes all templateId.
		/// </summary>
		/// <returns>None.</returns>
		internal void RemovetemplateId()
		{
			// This removes all templateIds, always taking index 0 because the remaining items
			// shift down after each removal.
			while (HastemplateId())
			RemovetemplateIdAt(0);
		}
		/// <summary>
		/// Adds a templateId to the collection.
		/// </summary>
		/// <param name="newValue">The templateId to add.</param>
		/// <returns>None.</returns>
		internal void AddtemplateId(II newValue)
		{
		
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}
		/// <summary>
		/// Inserts a templateId to the collection at a specified position.
		/// </summary>
		/// <param name="newValue">The templateId to insert.</param>
		/// <param name="index">The ordinal position where the new templateId is to be inserted.</param>
		/// <returns>None.</returns>
		internal void InserttemplateIdAt(II newValue, int index)
		{
		
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		/// <summary>
		/// Replaces a templateId to the collection at a specified position.
		/// </summary>
		/// <param name="newValue">The templateId to replace.</param>
		/// <param name="index">The ordinal position where the new templateId is to be replaced.</param>
		/// <returns>None.</returns>
		internal void ReplacetemplateIdAt(II newValue, int index)
		{
		
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		internal class templateIdCollection : System.Collections.IEnumerable 
		{
			private POCD_MT000040_DocumentationOf parent;
			internal POCD_MT000040_DocumentationOf Parent { set { parent = value; } }

			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}

		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_DocumentationOf parent;
			internal templateIdEnumerator(POCD_MT000040_DocumentationOf par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// Any number of templateIds is allowed, and each one is visited by index.
				return(nIndex < parent.templateIdCount);
			}
			internal II Current { get { return(parent.GettemplateIdAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }

		}
		internal POCD_MT000040_DocumentationOf.templateIdCollection MytemplateIds = new POCD_MT000040_DocumentationOf.templateIdCollection();
		/// <summary>
		/// Obtains the minimum number of serviceEvent that must be present.
		/// </summary>
		/// <returns>The minimum number of serviceEvent that must be present.</returns>
		internal static int GetserviceEventMinCount() { return 1; }
		/// <summary>
		/// Obtains the minimum number of serviceEvent that must be present.
		/// </summary>
		/// <value>Property retrieving the minimum number of serviceEvent that must be present.</value>
		internal static int serviceEventMinCount { get { return 1; } }
		/// <summary>
		/// Obtains the maximum number of serviceEvent that is allowed to be present.
		/// </summary>
		/// <returns>The maximum number of serviceEvent that is allowed to be present.</returns>
		internal static int GetserviceEventMaxCount() { return 1; }
		/// <summary>
		/// Obtains the maximum number of serviceEvent that is allowed to be present.
		/// </summary>
		/// <value>Property retrieving the maximum number of serviceEvent that is allowed to be present.</value>
		internal static int serviceEventMaxCount { get { return 1; } }
		/// <summary>
		/// Obtains the current number of serviceEvent.
		/// </summary>
		/// <returns>The current number of serviceEvent.</returns>
		internal int GetserviceEventCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "serviceEvent"); }
		/// <summary>
		/// Obtains the current number of serviceEvent.
		/// </summary>
		/// <value>Property retrieving the current number of serviceEvent.</value>
		internal int serviceEventCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "serviceEvent"); } }
		/// <summary>
		/// Determines whether serviceEvent exists.
		/// </summary>
		/// <returns>True if serviceEvent exists; otherwise, false.</returns>
		internal bool HasserviceEvent() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "serviceEvent"); }
		/// <summary>
		/// Creates a new serviceEvent.
		/// </summary>
		/// <returns>The new serviceEvent.</returns>
		internal POCD_MT000040_ServiceEvent NewserviceEvent() { return new POCD_MT000040_ServiceEvent((XmlNode)domNode.OwnerDocument.CreateElement("serviceEvent", "urn:hl7-org:v3")); }
		/// <summary>
		/// Retrieves the serviceEvent at the specified index.
		/// </summary>
		/// <param name="index">The index position of the serviceEvent.</param>
		/// <returns>The serviceEvent at position index.</returns>
		internal POCD_MT000040_ServiceEvent GetserviceEventAt(int index) { return new POCD_MT000040_ServiceEvent(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "serviceEvent", index));
		}
		/// <summary>
		/// Returns the first occurence of the serviceEvent as an XmlNode.
		/// </summary>
		/// <returns>Returns the first occurance of the serviceEvent as an XmlNode</returns>
		internal XmlNode GetStartingserviceEventCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "serviceEvent"); }
		/// <summary>
		/// Returns the next occurence of a sibling serviceEvent.
		/// </summary>
		/// <param name="curNode">The serviceEvent that is the current sibling.</param>
		/// <returns>Returns the next occurance of a sibling serviceEvent</returns>
		internal XmlNode GetAdvancedserviceEventCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "serviceEvent", curNode); }
		/// <summary>
		/// Returns the serviceEvent associated with the current XmlNode.
		/// </summary>
		/// <param name="curNode">The current XmlNode.</param>
		/// <returns>The current serviceEvent.</returns>
		internal POCD_MT000040_ServiceEvent GetserviceEventValueAtCursor(XmlNode curNode) 
		{
			// A null cursor ends the serviceEvent iteration and is rejected here.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}

			return new POCD_MT000040_ServiceEvent(curNode);
		}
		/// <summary>
		/// Returns the first serviceEvent.
		/// </summary>
		/// <returns>The first serviceEvent.</returns>
		internal POCD_MT000040_ServiceEvent GetserviceEvent() { return GetserviceEventAt(0);
		}
		/// <summary>
		/// Returns the first serviceEvent.
		/// </summary>
		/// <value>Property retrieving serviceEvent.</value>
		internal POCD_MT000040_ServiceEvent serviceEvent { get { return GetserviceEventAt(0);
		} }
		/// <summary>
		/// Removes the serviceEvent located at the index position.
		/// </summary>
		/// <param name="index">The index position of the serviceEvent.</param>
		/// <returns>None.</returns>
		internal void RemoveserviceEventAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "serviceEvent", index);
		}
		/// <summary>
		/// Removes the first serviceEvent.
		/// </summary>
		/// <returns>None.</returns>
		internal void RemoveserviceEvent()
		{
			// Removing the only serviceEvent leaves the count below its minimum of 1; nothing here
			// prevents or reports that.
			RemoveserviceEventAt(0);
		}
		/// <summary>
		/// Adds an serviceEvent to the collection.
		/// </summary>
		/// <param name="newValue">The serviceEvent to add.</param>
		/// <returns>None.</returns>
		internal void AddserviceEvent(POCD_MT000040_ServiceEvent newValue)
		{
		
			// The minimum and maximum counts of 1 are not enforced on add; a second call appends a
			// second serviceEvent.
			AppendDomElement("urn:hl7-org:v3", "serviceEvent", newValue);
		}
		/// <summary>
		/// Inserts a serviceEvent to the collection at a specified position.
		/// </summary>
		/// <param name="newValue">The serviceEvent to insert.</param>
		/// <param name="index">The ordinal position where the new serviceEvent is to be inserted.</param>
		/// <returns>None.</returns>
		internal void InsertserviceEventAt(POCD_MT000040_ServiceEvent newValue, int index)
		{
		
			InsertDomElementAt("urn:hl7-org:v3", "serviceEvent", index, newValue);
		}
		/// <summary>
		/// Replaces a serviceEvent to the collection at a specified position.
		/// </summary>
		/// <param name="newValue">The serviceEvent to replace.</param>
		/// <param name="index">The ordinal position where the new serviceEvent is to be replaced.</param>
		/// <returns>None.</returns>
		internal void ReplaceserviceEventAt(POCD_MT000040_ServiceEvent newValue, int index)
		{
		
			ReplaceDomElementAt("urn:hl7-org:v3", "serviceEvent", index, newValue);
		}
		internal class serviceEventCollection : System.Collections.IEnumerable 
		{
			private POCD_MT000040_DocumentationOf parent;
			internal POCD_MT000040_DocumentationOf Parent { set { parent = value; } }

			internal serviceEventEnumerator GetEnumerator()
			{
				return new serviceEventEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}

		internal class serviceEventEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_DocumentationOf parent;
			internal serviceEventEnumerator(POCD_MT000040_DocumentationOf par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// The required single serviceEvent normally makes this yield one item, but it
				// yields zero when none is present.
				return(nIndex < parent.serviceEventCount);
			}
			internal POCD_MT000040_ServiceEvent Current { get { return(parent.GetserviceEventAt(nIndex)); } }
			object System.Collections.IEnumerator.Current { get { return(Current); } }

			}
		internal POCD_MT000040_DocumentationOf.serviceEventCollection MyserviceEvents = new POCD_MT000040_DocumentationOf.serviceEventCollection();
		/// <summary>
		/// Points every enumerable collection field at this instance; each constructor calls it, so
		/// iterating a collection before it has run would dereference a null parent.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			MyserviceEvents.Parent = this;
		}

	}
}

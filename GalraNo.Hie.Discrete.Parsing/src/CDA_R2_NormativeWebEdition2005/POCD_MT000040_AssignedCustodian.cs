/*
 * Wraps one XML element of the assigned-custodian shape and gives typed access to its content: two
 * unprefixed attributes, nullFlavor and classCode, and four child elements in the urn:hl7-org:v3
 * namespace, realmCode, typeId, templateId and representedCustodianOrganization. Every read, count
 * and edit goes straight to the underlying DOM through the inherited Node helpers, and this class
 * keeps no value fields of its own. Each item has the same set of members: static bounds, count
 * and presence tests, an indexed get, cursor walking, and add, insert, replace and remove calls.
 * Each of the six collection fields hands out an enumerator that reads back through its parent.
 * For that reason all four constructors wire the parents before anything can enumerate.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Every lookup here passes a namespace along with the local name: an empty one for the two
	/// attributes and urn:hl7-org:v3 for the four elements. Changing either for an item means
	/// changing it in all of that item's methods and in AdjustPrefix together.
	/// </summary>
	internal class POCD_MT000040_AssignedCustodian: 
		GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		#region Data

		/// <summary>
		/// Each My...s field is an enumerable view, not a store: it holds only a back-reference to
		/// this object, set by SetCollectionParents, and every step of its enumerator asks the
		/// parent for the live count and item.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = 
			new nullFlavorCollection();

		internal classCodeCollection MyclassCodes = 
			new classCodeCollection();

		internal realmCodeCollection MyrealmCodes = 
			new realmCodeCollection();

		internal typeIdCollection MytypeIds = 
			new typeIdCollection();

		internal templateIdCollection MytemplateIds = 
			new templateIdCollection();

		/// <summary>
		/// Collection view of the one child element that the static bounds below mark as required.
		/// </summary>
		internal representedCustodianOrganizationCollection 
		MyrepresentedCustodianOrganizations = 
			new representedCustodianOrganizationCollection();
		#endregion Data

		#region Construction
		//************* Construction - Standard Parse *********************


		internal POCD_MT000040_AssignedCustodian(System.Xml.XmlDocument doc):
			base(doc)
		{
			// Each constructor ends by wiring the collections; without it their Parent stays null
			// and the first MoveNext on any of them throws a NullReferenceException.
			this.SetCollectionParents();
		}
		internal POCD_MT000040_AssignedCustodian(System.Xml.XmlNode node):
			base(node)
		{
			this.SetCollectionParents();
		}
		internal POCD_MT000040_AssignedCustodian(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):
			base(node)
		{
			this.SetCollectionParents();
		}

		/// <summary>
		/// Takes the namespace, prefix and local name for the base along with the owning Document;
		/// like the other three constructors it finishes by wiring the collections.
		/// </summary>
		internal POCD_MT000040_AssignedCustodian(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) :
			base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}	

		/// <summary>
		/// Walks each item this class knows, in declaration order, and hands every matched node to
		/// InternalAdjustPrefix: attributes with false and elements with true. Element children are
		/// then wrapped in their own type and have AdjustPrefix called on them, so the adjustment
		/// recurses down the subtree. A new child element added to this class needs its own loop
		/// here, or its subtree is skipped.
		/// </summary>
		internal override void AdjustPrefix()
		{
			System.Xml.XmlNode curNode = null;
			// The loops use the same pattern as the Get...Cursor methods: start at the first
			// match, advance from the current node, and stop on null. With zero matches the body
			// never runs.
			for (curNode = this.GetDomFirstChild(NodeType.Attribute, 
				"", "nullFlavor");
				curNode != null;
				curNode = this.GetDomNextChild(NodeType.Attribute, 
				"", "nullFlavor", curNode))
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);

			for (curNode = this.GetDomFirstChild(NodeType.Attribute, 
				"", "classCode");
				curNode != null;
				curNode = this.GetDomNextChild(NodeType.Attribute, 
				"", "classCode", curNode))
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);

			// Element loops match the namespace as well as the name, then adjust the element node
			// itself before recursing into it.
			for (curNode = this.GetDomFirstChild(NodeType.Element, 
				"urn:hl7-org:v3", "realmCode");
				curNode != null;
				curNode = this.GetDomNextChild(NodeType.Element, 
				"urn:hl7-org:v3", "realmCode", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// The wrapper exists only to reach the child type's own AdjustPrefix; it is a
				// local and is not kept.
				Node testVal = new CS2(curNode);
				testVal.AdjustPrefix();
			}	

			for (curNode = this.GetDomFirstChild(NodeType.Element, 
				"urn:hl7-org:v3", "typeId");
				curNode != null;
				curNode = this.GetDomNextChild(NodeType.Element, 
				"urn:hl7-org:v3", "typeId", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				Node testVal = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
				testVal.AdjustPrefix();
			}	

			for (curNode = this.GetDomFirstChild(NodeType.Element, 
				"urn:hl7-org:v3", "templateId");
				curNode != null;
				curNode = this.GetDomNextChild(NodeType.Element, 
				"urn:hl7-org:v3", "templateId", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				Node testVal = new II(curNode);
				testVal.AdjustPrefix();
			}	

			for (curNode = this.GetDomFirstChild(NodeType.Element, 
				"urn:hl7-org:v3", "representedCustodianOrganization");
				curNode != null;
				curNode = this.GetDomNextChild(NodeType.Element, 
				"urn:hl7-org:v3", "representedCustodianOrganization", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// representedCustodianOrganization children recurse through
				// POCD_MT000040_CustodianOrganization, whose AdjustPrefix handles that element's
				// own content.
				Node testVal = new POCD_MT000040_CustodianOrganization(curNode);
				testVal.AdjustPrefix();
			}	
		}
		#endregion Construction

		#region nullFlavor Functions
		/// <summary>
		/// The static bounds restate the cardinality of the attribute, here zero or one occurrence;
		/// the method and the property return the same constant.
		/// </summary>
		internal static int GetnullFlavorMinCount()	
		{
			return 0;
		}
		internal static int nullFlavorMinCount	
		{
			get
			{
				return POCD_MT000040_AssignedCustodian.GetnullFlavorMinCount();
			}
		}

		internal static int GetnullFlavorMaxCount()	
		{
			return 1;
		}
		internal static int nullFlavorMaxCount	
		{
			get
			{
				return POCD_MT000040_AssignedCustodian.GetnullFlavorMaxCount();
			}
		}

		/// <summary>
		/// Counts attribute nodes named nullFlavor with no namespace on this element. Since XML
		/// allows an attribute name only once per element, the result can only be 0 or 1.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}
		internal int nullFlavorCount	
		{
			get
			{
				return GetnullFlavorCount();
			}
		}

		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
		//Note:  The NewnullFlavor should not take any parameters.  It should only
		//make an empty node with the name "nullFlavor".
		//Otherwise, we wouldn't be able to use the 
		//generic ReplaceDomElementAt call to replace the nodes.  We would have to 
		//write a replacement node of the nodes. I don't want to have to do that.
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}


		/// <summary>
		/// Looks up the index-th nullFlavor attribute, reads its text and builds a NullFlavor from
		/// that string. Changing the returned value does not touch the document, so write it back
		/// with ReplacenullFlavorAt. Only index 0 can match, as the count above shows.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, 
				"", "nullFlavor", index)));
		}

		//Cusros operations
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return this.GetDomFirstChild(NodeType.Attribute, 
				"", "nullFlavor");
		}

		/// <summary>
		/// Pass the node returned by the previous call. The next match after it comes back, or null
		/// once the matches run out, which ends a cursor loop.
		/// </summary>
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Attribute, 
				"", "nullFlavor", curNode);
		}


		/// <summary>
		/// A null cursor means the walk has ended, so it is rejected with an XmlException "Out of
		/// range" instead of being read. Otherwise the attribute's Value text becomes the
		/// NullFlavor.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
	
			return new NullFlavor(curNode.Value);
		}


		internal NullFlavor GetnullFlavor()
		{
			return this.GetnullFlavorAt(0);
		}

		internal NullFlavor nullFlavor	
		{
			get
			{
				return this.GetnullFlavorAt(0);
		
			}
		}
		/// <summary>
		/// The index counts only nullFlavor attributes, not all attributes of the element.
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Attribute, 
				"", "nullFlavor", 
				 index);		
		}

		internal void RemovenullFlavor()
		{
			this.RemovenullFlavorAt(0);
		}


		/// <summary>
		/// Values whose IsNull is true are dropped silently, and the count stays the same after
		/// such a call. Otherwise the ToString text is stored as the attribute value.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
				this.AppendDomChild(NodeType.Attribute, "", "nullFlavor", 
					newValue.ToString());
		}
			
		internal void InsertnullFlavorAt(NullFlavor newValue, 
			 int index)
		{
			
			if (!newValue.IsNull())
				this.InsertDomChildAt(NodeType.Attribute, 
					"", "nullFlavor", 
					index, newValue.ToString());
		}

		
		/// <summary>
		/// Unlike add and insert, this has no IsNull check, so whatever newValue.ToString returns
		/// is written as the new text.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, 
			int index)
		{
			this.ReplaceDomChildAt(NodeType.Attribute, 
				"", "nullFlavor", 
				index, newValue.ToString());
		}
		#endregion nullFlavor Functions


		#region nullFlavorCollectionClass
		/// <summary>
		/// Enumerable view over the nullFlavor attribute. GetEnumerator returns the typed
		/// enumerator, and the explicit IEnumerable form forwards to it, so foreach works through
		/// either.
		/// </summary>
		internal class nullFlavorCollection: 
			System.Collections.IEnumerable
		{
			private POCD_MT000040_AssignedCustodian parent;
			internal POCD_MT000040_AssignedCustodian Parent
				{
					set{parent = value;}
				}

			internal nullFlavorEnumerator 
				GetEnumerator()
			{
					return new 
						nullFlavorEnumerator(parent);
			}

			System.Collections.IEnumerator
				System.Collections.IEnumerable.GetEnumerator()
			{
					return GetEnumerator();
			}
		}

		/// <summary>
		/// The enumerator tracks positions, not nodes. nIndex starts at -1, so the first MoveNext
		/// lands on 0.
		/// </summary>
		internal class nullFlavorEnumerator: 
			System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_AssignedCustodian parent;
			internal nullFlavorEnumerator(POCD_MT000040_AssignedCustodian par) 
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
				// The count is read again on every step, so the bound follows the document as it
				// is now. Removing items while enumerating shifts later ones down one index, and
				// the next step then passes over one.
				return (nIndex < parent.nullFlavorCount);
			}
	
			internal NullFlavor Current
			{
					
				get
				{
						
					// Each read of Current does a new lookup by index and builds a new NullFlavor.
					return (parent.GetnullFlavorAt(nIndex));
				}
			}

			Object System.Collections.IEnumerator.Current
			{
					
				get
				{
						
					return Current;
				}
			}
		}
		//*******  End Enumeration of Collection Class Code *******
		#endregion nullFlavorCollectionClass

		#region classCode Functions
		internal static int GetclassCodeMinCount()	
		{
			return 0;
		}
		internal static int classCodeMinCount	
		{
			get
			{
				return POCD_MT000040_AssignedCustodian.GetclassCodeMinCount();
			}
		}

		internal static int GetclassCodeMaxCount()	
		{
			return 1;
		}
		internal static int classCodeMaxCount	
		{
			get
			{
				return POCD_MT000040_AssignedCustodian.GetclassCodeMaxCount();
			}
		}

		internal int GetclassCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "classCode");
		}
		internal int classCodeCount	
		{
			get
			{
				return GetclassCodeCount();
			}
		}

		internal bool HasclassCode()
		{
			return HasDomChild(NodeType.Attribute, "", "classCode");
		}
		//Note:  The NewclassCode should not take any parameters.  It should only
		//make an empty node with the name "classCode".
		//Otherwise, we wouldn't be able to use the 
		//generic ReplaceDomElementAt call to replace the nodes.  We would have to 
		//write a replacement node of the nodes. I don't want to have to do that.
		internal SchemaString NewclassCode()
		{
			return new SchemaString();
		}


		/// <summary>
		/// classCode follows the nullFlavor pattern but yields SchemaString values. The attribute
		/// text is carried as a plain string, and this class checks it against no set of allowed
		/// codes.
		/// </summary>
		internal SchemaString GetclassCodeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, 
				"", "classCode", index)));
		}

		//Cusros operations
		internal XmlNode GetStartingclassCodeCursor()
		{
			return this.GetDomFirstChild(NodeType.Attribute, 
				"", "classCode");
		}

		internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Attribute, 
				"", "classCode", curNode);
		}


		internal SchemaString GetclassCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
	
			return new SchemaString(curNode.Value);
		}


		internal SchemaString GetclassCode()
		{
			return this.GetclassCodeAt(0);
		}

		internal SchemaString classCode	
		{
			get
			{
				return this.GetclassCodeAt(0);
		
			}
		}
		internal void RemoveclassCodeAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Attribute, 
				"", "classCode", 
				 index);		
		}

		internal void RemoveclassCode()
		{
			this.RemoveclassCodeAt(0);
		}


		/// <summary>
		/// As with nullFlavor, an IsNull SchemaString adds nothing. For example, on an element
		/// without classCode, adding a non-null value raises classCodeCount from 0 to 1.
		/// </summary>
		internal void AddclassCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
				this.AppendDomChild(NodeType.Attribute, "", "classCode", 
					newValue.ToString());
		}
			
		internal void InsertclassCodeAt(SchemaString newValue, 
			 int index)
		{
			
			if (!newValue.IsNull())
				this.InsertDomChildAt(NodeType.Attribute, 
					"", "classCode", 
					index, newValue.ToString());
		}

		
		internal void ReplaceclassCodeAt(SchemaString newValue, 
			int index)
		{
			this.ReplaceDomChildAt(NodeType.Attribute, 
				"", "classCode", 
				index, newValue.ToString());
		}
		#endregion classCode Functions


		#region classCodeCollectionClass
		internal class classCodeCollection: 
			System.Collections.IEnumerable
		{
			private POCD_MT000040_AssignedCustodian parent;
			internal POCD_MT000040_AssignedCustodian Parent
				{
					set{parent = value;}
				}

			internal classCodeEnumerator 
				GetEnumerator()
			{
					return new 
						classCodeEnumerator(parent);
			}

			System.Collections.IEnumerator
				System.Collections.IEnumerable.GetEnumerator()
			{
					return GetEnumerator();
			}
		}

		internal class classCodeEnumerator: 
			System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_AssignedCustodian parent;
			internal classCodeEnumerator(POCD_MT000040_AssignedCustodian par) 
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
				return (nIndex < parent.classCodeCount);
			}
	
			internal SchemaString Current
			{
					
				get
				{
						
					return (parent.GetclassCodeAt(nIndex));
				}
			}

			Object System.Collections.IEnumerator.Current
			{
					
				get
				{
						
					return Current;
				}
			}
		}
		//*******  End Enumeration of Collection Class Code *******
		#endregion classCodeCollectionClass

		#region realmCode Functions
		internal static int GetrealmCodeMinCount()	
		{
			return 0;
		}
		internal static int realmCodeMinCount	
		{
			get
			{
				return POCD_MT000040_AssignedCustodian.GetrealmCodeMinCount();
			}
		}

		/// <summary>
		/// int.MaxValue stands for no upper limit: realmCode may repeat any number of times, unlike
		/// nullFlavor, classCode and typeId, which are capped at 1.
		/// </summary>
		internal static int GetrealmCodeMaxCount()	
		{
			return int.MaxValue;
		}
		internal static int realmCodeMaxCount	
		{
			get
			{
				return POCD_MT000040_AssignedCustodian.GetrealmCodeMaxCount();
			}
		}

		internal int GetrealmCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		internal int realmCodeCount	
		{
			get
			{
				return GetrealmCodeCount();
			}
		}

		internal bool HasrealmCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		/// <summary>
		/// Creates a realmCode element in the urn:hl7-org:v3 namespace, owned by this node's
		/// document but not attached to the tree. It only enters the tree through AddrealmCode,
		/// InsertrealmCodeAt or ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2(((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("realmCode",
			                                                                         "urn:hl7-org:v3")));
		}


		internal CS2 GetrealmCodeAt(int index)
		{
			// Element getters wrap the matched XmlNode in CS2 instead of reading its text, unlike
			// the attribute getters.
			return new CS2((GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index)));
		}

		//Cusros operations
		internal XmlNode GetStartingrealmCodeCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, 
				"urn:hl7-org:v3", "realmCode");
		}

		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, 
				"urn:hl7-org:v3", "realmCode", curNode);
		}


		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
	
			// The cursor node is wrapped as given, with no check that it is a realmCode element.
			return new CS2(curNode);
		}


		internal CS2 GetrealmCode()
		{
			return this.GetrealmCodeAt(0);
		}

		internal CS2 realmCode	
		{
			get
			{
				return this.GetrealmCodeAt(0);
		
			}
		}
		internal void RemoverealmCodeAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Element, 
				"urn:hl7-org:v3", "realmCode", 
				 index);		
		}

		/// <summary>
		/// This loops until none is left because realmCode is unbounded. With three present, index
		/// 0 is removed three times and then HasrealmCode turns false. RemovenullFlavor and the
		/// other single-occurrence items remove only index 0.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
				this.RemoverealmCodeAt(0);
		}


		/// <summary>
		/// Hands newValue to AppendDomElement under the realmCode name in urn:hl7-org:v3. Element
		/// items have no IsNull filter like the attribute items, and no check against
		/// realmCodeMaxCount.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			this.AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}
			
		internal void InsertrealmCodeAt(CS2 newValue, 
			 int index)
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		
		/// <summary>
		/// The index counts realmCode children only, so index 1 means the second realmCode,
		/// whatever other children sit between.
		/// </summary>
		internal void ReplacerealmCodeAt(CS2 newValue, 
			int index)
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		#endregion realmCode Functions


		#region realmCodeCollectionClass
		internal class realmCodeCollection: 
			System.Collections.IEnumerable
		{
			private POCD_MT000040_AssignedCustodian parent;
			internal POCD_MT000040_AssignedCustodian Parent
				{
					set{parent = value;}
				}

			internal realmCodeEnumerator 
				GetEnumerator()
			{
					return new 
						realmCodeEnumerator(parent);
			}

			System.Collections.IEnumerator
				System.Collections.IEnumerable.GetEnumerator()
			{
					return GetEnumerator();
			}
		}

		internal class realmCodeEnumerator: 
			System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_AssignedCustodian parent;
			internal realmCodeEnumerator(POCD_MT000040_AssignedCustodian par) 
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
				return (nIndex < parent.realmCodeCount);
			}
	
			internal CS2 Current
			{
					
				get
				{
						
					return (parent.GetrealmCodeAt(nIndex));
				}
			}

			Object System.Collections.IEnumerator.Current
			{
					
				get
				{
						
					return Current;
				}
			}
		}
		//*******  End Enumeration of Collection Class Code *******
		#endregion realmCodeCollectionClass

		#region typeId Functions
		internal static int GettypeIdMinCount()	
		{
			return 0;
		}
		internal static int typeIdMinCount	
		{
			get
			{
				return POCD_MT000040_AssignedCustodian.GettypeIdMinCount();
			}
		}

		internal static int GettypeIdMaxCount()	
		{
			// typeId is capped at one, so RemovetypeId below clears it with a single removal at
			// index 0.
			return 1;
		}
		internal static int typeIdMaxCount	
		{
			get
			{
				return POCD_MT000040_AssignedCustodian.GettypeIdMaxCount();
			}
		}

		internal int GettypeIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal int typeIdCount	
		{
			get
			{
				return GettypeIdCount();
			}
		}

		internal bool HastypeId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		/// <summary>
		/// Same unattached-element creation as NewrealmCode, but wrapped as
		/// POCD_MT000040_InfrastructureRoot_typeId.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("typeId",
			                                                                                                              "urn:hl7-org:v3")));
		}


		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new POCD_MT000040_InfrastructureRoot_typeId((GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index)));
		}

		//Cusros operations
		internal XmlNode GetStartingtypeIdCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, 
				"urn:hl7-org:v3", "typeId");
		}

		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, 
				"urn:hl7-org:v3", "typeId", curNode);
		}


		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
	
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}


		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return this.GettypeIdAt(0);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId typeId	
		{
			get
			{
				return this.GettypeIdAt(0);
		
			}
		}
		internal void RemovetypeIdAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Element, 
				"urn:hl7-org:v3", "typeId", 
				 index);		
		}

		internal void RemovetypeId()
		{
			this.RemovetypeIdAt(0);
		}


		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			this.AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}
			
		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, 
			 int index)
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}

		
		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, 
			int index)
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		#endregion typeId Functions


		#region typeIdCollectionClass
		internal class typeIdCollection: 
			System.Collections.IEnumerable
		{
			private POCD_MT000040_AssignedCustodian parent;
			internal POCD_MT000040_AssignedCustodian Parent
				{
					set{parent = value;}
				}

			internal typeIdEnumerator 
				GetEnumerator()
			{
					return new 
						typeIdEnumerator(parent);
			}

			System.Collections.IEnumerator
				System.Collections.IEnumerable.GetEnumerator()
			{
					return GetEnumerator();
			}
		}

		internal class typeIdEnumerator: 
			System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_AssignedCustodian parent;
			internal typeIdEnumerator(POCD_MT000040_AssignedCustodian par) 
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
				return (nIndex < parent.typeIdCount);
			}
	
			internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
					
				get
				{
						
					return (parent.GettypeIdAt(nIndex));
				}
			}

			Object System.Collections.IEnumerator.Current
			{
					
				get
				{
						
					return Current;
				}
			}
		}
		//*******  End Enumeration of Collection Class Code *******
		#endregion typeIdCollectionClass

		#region templateId Functions
		internal static int GettemplateIdMinCount()	
		{
			return 0;
		}
		internal static int templateIdMinCount	
		{
			get
			{
				return POCD_MT000040_AssignedCustodian.GettemplateIdMinCount();
			}
		}

		/// <summary>
		/// Like realmCode, templateId has no upper bound, and RemovetemplateId empties it with a
		/// loop instead of one removal.
		/// </summary>
		internal static int GettemplateIdMaxCount()	
		{
			return int.MaxValue;
		}
		internal static int templateIdMaxCount	
		{
			get
			{
				return POCD_MT000040_AssignedCustodian.GettemplateIdMaxCount();
			}
		}

		internal int GettemplateIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal int templateIdCount	
		{
			get
			{
				return GettemplateIdCount();
			}
		}

		internal bool HastemplateId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal II NewtemplateId()
		{
			return new II(((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("templateId",
			                                                                        "urn:hl7-org:v3")));
		}


		/// <summary>
		/// The returned II wraps the matched templateId element. Valid indexes run from 0 to
		/// templateIdCount - 1; with two templateId children, index 1 is the second of them.
		/// </summary>
		internal II GettemplateIdAt(int index)
		{
			return new II((GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index)));
		}

		//Cusros operations
		internal XmlNode GetStartingtemplateIdCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, 
				"urn:hl7-org:v3", "templateId");
		}

		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, 
				"urn:hl7-org:v3", "templateId", curNode);
		}


		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
	
			return new II(curNode);
		}


		internal II GettemplateId()
		{
			return this.GettemplateIdAt(0);
		}

		internal II templateId	
		{
			get
			{
				return this.GettemplateIdAt(0);
		
			}
		}
		internal void RemovetemplateIdAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Element, 
				"urn:hl7-org:v3", "templateId", 
				 index);		
		}

		internal void RemovetemplateId()
		{
			// With two templateId children the loop runs twice, each time removing whichever is
			// now at index 0. On none it does nothing.
			while (HastemplateId())
				this.RemovetemplateIdAt(0);
		}


		internal void AddtemplateId(II newValue)
		{
			this.AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}
			
		internal void InserttemplateIdAt(II newValue, 
			 int index)
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		
		internal void ReplacetemplateIdAt(II newValue, 
			int index)
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		#endregion templateId Functions


		#region templateIdCollectionClass
		internal class templateIdCollection: 
			System.Collections.IEnumerable
		{
			private POCD_MT000040_AssignedCustodian parent;
			internal POCD_MT000040_AssignedCustodian Parent
				{
					set{parent = value;}
				}

			internal templateIdEnumerator 
				GetEnumerator()
			{
					return new 
						templateIdEnumerator(parent);
			}

			System.Collections.IEnumerator
				System.Collections.IEnumerable.GetEnumerator()
			{
					return GetEnumerator();
			}
		}

		internal class templateIdEnumerator: 
			System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_AssignedCustodian parent;
			internal templateIdEnumerator(POCD_MT000040_AssignedCustodian par) 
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
				return (nIndex < parent.templateIdCount);
			}
	
			internal II Current
			{
					
				get
				{
						
					return (parent.GettemplateIdAt(nIndex));
				}
			}

			Object System.Collections.IEnumerator.Current
			{
					
				get
				{
						
					return Current;
				}
			}
		}
		//*******  End Enumeration of Collection Class Code *******
		#endregion templateIdCollectionClass

		#region representedCustodianOrganization Functions
		internal static int GetrepresentedCustodianOrganizationMinCount()	
		{
			// This is the only minimum of 1 in this class, so by these bounds an element holds
			// exactly one representedCustodianOrganization. The bounds are only reported; add,
			// insert and remove do not consult them.
			return 1;
		}
		internal static int representedCustodianOrganizationMinCount	
		{
			get
			{
				return POCD_MT000040_AssignedCustodian.GetrepresentedCustodianOrganizationMinCount();
			}
		}

		internal static int GetrepresentedCustodianOrganizationMaxCount()	
		{
			return 1;
		}
		internal static int representedCustodianOrganizationMaxCount	
		{
			get
			{
				return POCD_MT000040_AssignedCustodian.GetrepresentedCustodianOrganizationMaxCount();
			}
		}

		internal int GetrepresentedCustodianOrganizationCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "representedCustodianOrganization");
		}
		internal int representedCustodianOrganizationCount	
		{
			get
			{
				return GetrepresentedCustodianOrganizationCount();
			}
		}

		internal bool HasrepresentedCustodianOrganization()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "representedCustodianOrganization");
		}

		internal POCD_MT000040_CustodianOrganization NewrepresentedCustodianOrganization()
		{
			// Creates an unattached representedCustodianOrganization element for the caller to
			// fill and then attach with AddrepresentedCustodianOrganization.
			return new POCD_MT000040_CustodianOrganization(((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("representedCustodianOrganization",
			                                                                                                         "urn:hl7-org:v3")));
		}


		internal POCD_MT000040_CustodianOrganization GetrepresentedCustodianOrganizationAt(int index)
		{
			return new POCD_MT000040_CustodianOrganization((GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "representedCustodianOrganization", index)));
		}

		//Cusros operations
		internal XmlNode GetStartingrepresentedCustodianOrganizationCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, 
				"urn:hl7-org:v3", "representedCustodianOrganization");
		}

		internal XmlNode GetAdvancedrepresentedCustodianOrganizationCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, 
				"urn:hl7-org:v3", "representedCustodianOrganization", curNode);
		}


		internal POCD_MT000040_CustodianOrganization GetrepresentedCustodianOrganizationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
	
			return new POCD_MT000040_CustodianOrganization(curNode);
		}


		internal POCD_MT000040_CustodianOrganization GetrepresentedCustodianOrganization()
		{
			return this.GetrepresentedCustodianOrganizationAt(0);
		}

		internal POCD_MT000040_CustodianOrganization representedCustodianOrganization	
		{
			get
			{
				return this.GetrepresentedCustodianOrganizationAt(0);
		
			}
		}
		internal void RemoverepresentedCustodianOrganizationAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Element, 
				"urn:hl7-org:v3", "representedCustodianOrganization", 
				 index);		
		}

		/// <summary>
		/// Removes index 0 only, matching the bound of one. Afterwards
		/// representedCustodianOrganizationCount falls from 1 to 0, below the reported minimum.
		/// </summary>
		internal void RemoverepresentedCustodianOrganization()
		{
			this.RemoverepresentedCustodianOrganizationAt(0);
		}


		/// <summary>
		/// To exchange an existing organization while keeping the count at 1, use
		/// ReplacerepresentedCustodianOrganizationAt(newValue, 0). Adding a second one would exceed
		/// the reported maximum.
		/// </summary>
		internal void AddrepresentedCustodianOrganization(POCD_MT000040_CustodianOrganization newValue)
		{
			this.AppendDomElement("urn:hl7-org:v3", "representedCustodianOrganization", newValue);
		}
			
		internal void InsertrepresentedCustodianOrganizationAt(POCD_MT000040_CustodianOrganization newValue, 
			 int index)
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "representedCustodianOrganization", index, newValue);
		}

		
		internal void ReplacerepresentedCustodianOrganizationAt(POCD_MT000040_CustodianOrganization newValue, 
			int index)
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "representedCustodianOrganization", index, newValue);
		}
		#endregion representedCustodianOrganization Functions


		#region representedCustodianOrganizationCollectionClass
		internal class representedCustodianOrganizationCollection: 
			System.Collections.IEnumerable
		{
			private POCD_MT000040_AssignedCustodian parent;
			internal POCD_MT000040_AssignedCustodian Parent
				{
					set{parent = value;}
				}

			internal representedCustodianOrganizationEnumerator 
				GetEnumerator()
			{
					return new 
						representedCustodianOrganizationEnumerator(parent);
			}

			System.Collections.IEnumerator
				System.Collections.IEnumerable.GetEnumerator()
			{
					return GetEnumerator();
			}
		}

		internal class representedCustodianOrganizationEnumerator: 
			System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_AssignedCustodian parent;
			internal representedCustodianOrganizationEnumerator(POCD_MT000040_AssignedCustodian par) 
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
				// With the single organization present, MoveNext returns true once, at index 0,
				// and false on the next call, at index 1.
				return (nIndex < parent.representedCustodianOrganizationCount);
			}
	
			internal POCD_MT000040_CustodianOrganization Current
			{
					
				get
				{
						
					return (parent.GetrepresentedCustodianOrganizationAt(nIndex));
				}
			}

			Object System.Collections.IEnumerator.Current
			{
					
				get
				{
						
					return Current;
				}
			}
		}
		//*******  End Enumeration of Collection Class Code *******
		#endregion representedCustodianOrganizationCollectionClass


		private void SetCollectionParents()
		{
			// Points each collection view at this instance. Order does not matter, since each
			// assignment only sets a field, but all six are needed for every enumerator to work.
			this.MynullFlavors.Parent = this; 
			this.MyclassCodes.Parent = this; 
			this.MyrealmCodes.Parent = this; 
			this.MytypeIds.Parent = this; 
			this.MytemplateIds.Parent = this; 
			this.MyrepresentedCustodianOrganizations.Parent = this; 
		}
	}
}

#pragma warning disable 108, 114, 219, 462

using System.Collections.Generic;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	using Utils = GalraNo.Hie.Discrete.Parsing.Utils;

	/// <summary>
	/// An instance is a thin view over domNode, and constructing one reads nothing up front.
	/// Because all state lives in the DOM, two wrappers over the same node see each other's edits
	/// at once.
	/// </summary>
	internal class POCD_MT000040_RelatedEntity : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// These ten collections are built by field initializers, which C# runs before the base
		/// constructor. Their Parent stays null until SetCollectionParents runs in the constructor
		/// body. The fields are neither readonly nor private, so assigning a new collection to one
		/// would leave it unlinked.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal classCodeCollection MyclassCodes = new classCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal codeCollection Mycodes = new codeCollection();
		internal addrCollection Myaddrs = new addrCollection();
		internal telecomCollection Mytelecoms = new telecomCollection();
		internal effectiveTimeCollection MyeffectiveTimes = new effectiveTimeCollection();
		internal relatedPersonCollection MyrelatedPersons = new relatedPersonCollection();

		// Constructors
		internal POCD_MT000040_RelatedEntity(XmlDocument doc)
			: base(doc)
		{
			// Every constructor ends with this call. A constructor that skipped it would leave all
			// ten collections with a null parent, and the first MoveNext on any of their
			// enumerators would then throw NullReferenceException.
			SetCollectionParents();
		}

        /// <summary>
        /// Wraps an existing System.Xml node, so the accessors below read and edit that node's
        /// attributes and children in place.
        /// </summary>
        internal POCD_MT000040_RelatedEntity(System.Xml.XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Builds a second view from another Node wrapper. The ten collections here are new objects
		/// tied to this instance, not shared with the source wrapper.
		/// </summary>
		internal POCD_MT000040_RelatedEntity(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
			: base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Hands the document, namespace, prefix and name to the base constructor, which decides
		/// what element results. The collections are wired afterwards, as in the other
		/// constructors.
		/// </summary>
		internal POCD_MT000040_RelatedEntity(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI,prefix,name)
		{
			SetCollectionParents();
		}

		// Collections
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Set only through the write-only Parent property below, which has no getter. The
			/// reference is used solely to seed each new enumerator.
			/// </summary>
			private POCD_MT000040_RelatedEntity parent;
			internal POCD_MT000040_RelatedEntity Parent
			{
				set { parent = value; }
			}

			/// <summary>
			/// This explicit non-generic entry point lets foreach work on an IEnumerable reference,
			/// while typed callers get nullFlavorEnumerator from the internal overload.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{ 
				return GetEnumerator();
			}

			/// <summary>
			/// Each call returns a fresh enumerator positioned before the first item, so nested or
			/// repeated loops over the same collection do not share a position.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator() 
			{ 
				return new nullFlavorEnumerator(parent); 
			}
		}

		/// <summary>
		/// Positions are plain indexes into the parent's matching attributes, not node references.
		/// Adding or removing a nullFlavor attribute during a loop therefore changes which item the
		/// next index reaches.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			private readonly POCD_MT000040_RelatedEntity parent;
			/// <summary>
			/// Starts at -1, meaning before the first item, so MoveNext has to be called before
			/// Current is read.
			/// </summary>
			private int nIndex;

			internal nullFlavorEnumerator(POCD_MT000040_RelatedEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			internal NullFlavor Current
			{
				get
				{
					// Builds a new NullFlavor from the attribute text at the current index on
					// every read, through GetnullFlavorAt.
					return (parent.GetnullFlavorAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			/// <summary>
			/// Only rewinds the index. The parent reference is kept, and the next MoveNext starts
			/// again from index 0.
			/// </summary>
			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				// The count is re-read on every step. Example: with one nullFlavor attribute, the
				// first call moves to 0 and returns true (0 < 1), and the second moves to 1 and
				// returns false. Removing the attribute between the two calls ends the loop at the
				// first call instead.
				nIndex ++;
				return(nIndex < parent.nullFlavorCount); 
			}
		}
 
 
 		/// <summary>
 		/// Same pattern as nullFlavorCollection, applied to the classCode attribute; its enumerator
 		/// yields RoleClassMutualRelationship values.
 		/// </summary>
 		internal class classCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_RelatedEntity parent;
			internal POCD_MT000040_RelatedEntity Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{ 
				return GetEnumerator();
			}

			/// <summary>
			/// Each call creates an enumerator at index -1 that shares this collection's parent.
			/// </summary>
			internal classCodeEnumerator GetEnumerator() 
			{ 
				return new classCodeEnumerator(parent); 
			}
		}

		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			private readonly POCD_MT000040_RelatedEntity parent;
			private int nIndex;

			internal classCodeEnumerator(POCD_MT000040_RelatedEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Parses the classCode attribute text at nIndex into a new RoleClassMutualRelationship
			/// on each read.
			/// </summary>
			internal RoleClassMutualRelationship Current
			{
				get
				{
					return (parent.GetclassCodeAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++;
				// Stops once the index reaches the live classCode count. An element has at most
				// one classCode attribute, so a complete loop yields zero or one item.
				return(nIndex < parent.classCodeCount); 
			}
		}
 
 
 		/// <summary>
 		/// Enumerates realmCode child elements. Unlike the attribute collections, it can yield any
 		/// number of items, because the schema bound below is the largest int.
 		/// </summary>
 		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_RelatedEntity parent;
			internal POCD_MT000040_RelatedEntity Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{ 
				return GetEnumerator();
			}

			internal realmCodeEnumerator GetEnumerator() 
			{ 
				// The fresh enumerator reads the parent's children lazily, so creating it costs
				// nothing until MoveNext is called.
				return new realmCodeEnumerator(parent); 
			}
		}

		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			private readonly POCD_MT000040_RelatedEntity parent;
			private int nIndex;

			internal realmCodeEnumerator(POCD_MT000040_RelatedEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Each read wraps the current realmCode element in a new CS2 object over the same DOM
			/// node.
			/// </summary>
			internal CS2 Current
			{
				get
				{
					return (parent.GetrealmCodeAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++;
				// Example: with three realmCode children, the calls return true at indexes 0, 1
				// and 2 and false at 3. Removing index 0 partway through shifts the remaining
				// items down, so one of them is skipped.
				return(nIndex < parent.realmCodeCount); 
			}
		}
 
 
 		/// <summary>
 		/// Enumerates typeId child elements, whose schema bound is 0 to 1, so a loop normally sees
 		/// at most one item.
 		/// </summary>
 		internal class typeIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_RelatedEntity parent;
			internal POCD_MT000040_RelatedEntity Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{ 
				return GetEnumerator();
			}

			internal typeIdEnumerator GetEnumerator() 
			{ 
				return new typeIdEnumerator(parent); 
			}
		}

		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			private readonly POCD_MT000040_RelatedEntity parent;
			private int nIndex;

			internal typeIdEnumerator(POCD_MT000040_RelatedEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get
				{
					// Wraps the typeId element at nIndex in a new
					// POCD_MT000040_InfrastructureRoot_typeId object on each read.
					return (parent.GettypeIdAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.typeIdCount); 
			}
		}
 
 
 		/// <summary>
 		/// Enumerates templateId child elements, wrapping each in II. The number of templateId
 		/// children is not bounded.
 		/// </summary>
 		internal class templateIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_RelatedEntity parent;
			internal POCD_MT000040_RelatedEntity Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{ 
				return GetEnumerator();
			}

			internal templateIdEnumerator GetEnumerator() 
			{ 
				return new templateIdEnumerator(parent); 
			}
		}

		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			private readonly POCD_MT000040_RelatedEntity parent;
			private int nIndex;

			internal templateIdEnumerator(POCD_MT000040_RelatedEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			internal II Current
			{
				get
				{
					return (parent.GettemplateIdAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++;
				// The live templateIdCount is compared on every step, so children appended during
				// the loop are visited as well.
				return(nIndex < parent.templateIdCount); 
			}
		}
 
 
 		/// <summary>
 		/// Enumerates code child elements (bound 0 to 1), yielding CE wrappers.
 		/// </summary>
 		internal class codeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_RelatedEntity parent;
			internal POCD_MT000040_RelatedEntity Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{ 
				return GetEnumerator();
			}

			internal codeEnumerator GetEnumerator() 
			{ 
				return new codeEnumerator(parent); 
			}
		}

		internal class codeEnumerator : System.Collections.IEnumerator
		{
			private readonly POCD_MT000040_RelatedEntity parent;
			private int nIndex;

			internal codeEnumerator(POCD_MT000040_RelatedEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			internal CE Current
			{
				get
				{
					// Creates a new CE over the code element at nIndex; changes made through it
					// land directly in the DOM.
					return (parent.GetcodeAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.codeCount); 
			}
		}
 
 
 		/// <summary>
 		/// Enumerates addr child elements, which are unbounded, as AD wrappers.
 		/// </summary>
 		internal class addrCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_RelatedEntity parent;
			internal POCD_MT000040_RelatedEntity Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{ 
				return GetEnumerator();
			}

			internal addrEnumerator GetEnumerator() 
			{ 
				return new addrEnumerator(parent); 
			}
		}

		internal class addrEnumerator : System.Collections.IEnumerator
		{
			private readonly POCD_MT000040_RelatedEntity parent;
			private int nIndex;

			internal addrEnumerator(POCD_MT000040_RelatedEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			internal AD Current
			{
				get
				{
					return (parent.GetaddrAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read each step, following the same index rule as the other
				// enumerators.
				return(nIndex < parent.addrCount); 
			}
		}
 
 
 		/// <summary>
 		/// Enumerates telecom child elements, which are unbounded, as TEL wrappers.
 		/// </summary>
 		internal class telecomCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_RelatedEntity parent;
			internal POCD_MT000040_RelatedEntity Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{ 
				return GetEnumerator();
			}

			internal telecomEnumerator GetEnumerator() 
			{ 
				return new telecomEnumerator(parent); 
			}
		}

		internal class telecomEnumerator : System.Collections.IEnumerator
		{
			private readonly POCD_MT000040_RelatedEntity parent;
			private int nIndex;

			internal telecomEnumerator(POCD_MT000040_RelatedEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			internal TEL Current
			{
				get
				{
					// Wraps the telecom element at nIndex in a new TEL object on each read.
					return (parent.GettelecomAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.telecomCount); 
			}
		}
 
 
 		/// <summary>
 		/// Enumerates effectiveTime child elements (bound 0 to 1) as IVL_TS wrappers.
 		/// </summary>
 		internal class effectiveTimeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_RelatedEntity parent;
			internal POCD_MT000040_RelatedEntity Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{ 
				return GetEnumerator();
			}

			internal effectiveTimeEnumerator GetEnumerator() 
			{ 
				return new effectiveTimeEnumerator(parent); 
			}
		}

		internal class effectiveTimeEnumerator : System.Collections.IEnumerator
		{
			private readonly POCD_MT000040_RelatedEntity parent;
			private int nIndex;

			internal effectiveTimeEnumerator(POCD_MT000040_RelatedEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			internal IVL_TS Current
			{
				get
				{
					return (parent.GeteffectiveTimeAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.effectiveTimeCount); 
			}
		}
 
 
 		/// <summary>
 		/// Enumerates relatedPerson child elements (bound 0 to 1) as POCD_MT000040_Person wrappers.
 		/// </summary>
 		internal class relatedPersonCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_RelatedEntity parent;
			internal POCD_MT000040_RelatedEntity Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{ 
				return GetEnumerator();
			}

			internal relatedPersonEnumerator GetEnumerator() 
			{ 
				return new relatedPersonEnumerator(parent); 
			}
		}

		internal class relatedPersonEnumerator : System.Collections.IEnumerator
		{
			private readonly POCD_MT000040_RelatedEntity parent;
			private int nIndex;

			internal relatedPersonEnumerator(POCD_MT000040_RelatedEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			internal POCD_MT000040_Person Current
			{
				get
				{
					// Each read creates a new POCD_MT000040_Person over the same node, so reading
					// twice gives two wrapper objects for one element.
					return (parent.GetrelatedPersonAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++;
				// The last of the ten enumerators. Every one follows this rule of starting at -1,
				// incrementing, and then comparing with the parent's live count.
				return(nIndex < parent.relatedPersonCount); 
			}
		}
 
		
        /// <summary>
        /// Links all ten collections back to this instance. A new member kind needs its collection
        /// field added both above and to this list, or its enumerator will receive a null parent.
        /// </summary>
        private void SetCollectionParents()
			{
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Mycodes.Parent = this;
			Myaddrs.Parent = this;
			Mytelecoms.Parent = this;
			MyeffectiveTimes.Parent = this;
			MyrelatedPersons.Parent = this;
		}

		// Attribute Adjust Prefix
		internal override void AdjustPrefix()
		{
			// Attributes are matched with an empty namespace and a local name. The false flag
			// separates them from the element passes below, which pass true.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
				InternalAdjustPrefix(curNode, false);
			// classCode is handled the same way as nullFlavor. Neither attribute has a wrapper
			// type with its own AdjustPrefix, so there is nothing to recurse into.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "classCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "classCode", curNode))
				InternalAdjustPrefix(curNode, false);

			// For each child element kind, the element's own prefix is adjusted first, then a
			// typed wrapper is built over the same node so that its AdjustPrefix can process the
			// subtree beneath it.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// The CS2 wrapper is created only to reach its AdjustPrefix and is then discarded.
				// The changes it makes stay in the DOM.
				new CS2(curNode).AdjustPrefix();
			}
			// The passes run in a fixed order by element name. Each loop moves to the next match
			// from the current node, so the loop finds the next match only while the current node
			// is still part of the tree.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_InfrastructureRoot_typeId(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new II(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new CE(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "addr"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "addr", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new AD(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "telecom"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "telecom", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new TEL(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new IVL_TS(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "relatedPerson"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "relatedPerson", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// The relatedPerson pass recurses into POCD_MT000040_Person, so prefix adjustment
				// reaches as deep as the nested wrappers go.
				new POCD_MT000040_Person(curNode).AdjustPrefix();
			}
		}

		/// <summary>
		/// Marks the element with an xsi:type attribute naming this type, for output where the
		/// element's declared type has to be stated explicitly.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast throws InvalidCastException if this wrapper sits on a node that is not an
			// element, for example an attribute.
			System.Xml.XmlElement el = (System.Xml.XmlElement)domNode;
			// XmlElement.SetAttribute(localName, namespaceURI, value) puts the type attribute in
			// the XML Schema instance namespace. If such an attribute already exists, its value is
			// overwritten rather than a second one added.
			el.SetAttribute("type","http://www.w3.org/2001/XMLSchema-instance","POCD_MT000040.RelatedEntity");
		}
		// ATTRIBUTE(POCD_MT000040.RelatedEntity@nullFlavor, nullFlavor) - default.NAMESPACE - System.Xml.XmlNode NullFlavor
		internal static int nullFlavorMinCount
		{
			// The schema bounds for nullFlavor are 0 to 1. They are only reported; nothing in this
			// class compares a count against them before adding.
			get { return 0; }
		}

		internal static int nullFlavorMaxCount
		{
			get { return 1; }
		}

		internal int nullFlavorCount
		{
			get
			{
				// Counts attributes with an empty namespace and the local name nullFlavor. XML
				// allows an element at most one attribute of a given name, so in a well-formed
				// tree this is 0 or 1.
				return DomChildCount(NodeType.Attribute, "", "nullFlavor");
			}
		}

		internal NullFlavor nullFlavor
		{
			get
			{
				// Shortcut for index 0. When the attribute is absent, the result depends on what
				// GetDomChildAt returns for a missing index, so call HasnullFlavor first.
				return GetnullFlavorAt(0);
			}
		}

		/// <summary>
		/// Method form of the same fixed bound given by the static property; change both together
		/// to keep them in agreement.
		/// </summary>
		internal static int GetnullFlavorMinCount()
		{
			return 0;
		}

		internal static int GetnullFlavorMaxCount()
		{
			return 1;
		}

		internal int GetnullFlavorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}

		internal bool HasnullFlavor()
		{
			// Tests for existence without counting, and is the usual guard before calling
			// GetnullFlavor.
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}

		internal NullFlavor NewnullFlavor()
		{
			// Returns a default NullFlavor tied to no node. It only enters the document through
			// AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
			return new NullFlavor();
		}

		internal NullFlavor GetnullFlavorAt(int index)
		{
			// GetDomNodeValue reads the attribute text, which is then parsed into a NullFlavor.
			// Use ReplacenullFlavorAt to change what is stored.
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		internal XmlNode GetStartingnullFlavorCursor()
		{
			// Starting point for cursor-style loops: begin here and call
			// GetAdvancednullFlavorCursor until it returns null, as AdjustPrefix does.
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}

		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			// Returns the next matching attribute after curNode, or null once none remain, which
			// ends the loop.
			return GetDomNextChild(NodeType.Attribute, "" , "nullFlavor", curNode);
		}

		/// <exception cref="XmlException">Thrown when the curNode is null.</exception>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			// A null cursor is what the advance call returns after the last match, so this guard
			// catches reads past the end of a cursor loop.
			if (curNode == null) throw new XmlException("Out of range");

			// Reads curNode.Value directly instead of going through GetDomNodeValue as
			// GetnullFlavorAt does.
			return new NullFlavor(curNode.Value);
		}

		internal NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0);
		}

		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}


		internal void RemovenullFlavor()
		{
			// Removes index 0 only. Because at most one nullFlavor attribute can exist, that
			// clears it.
			RemovenullFlavorAt(0);
		}

		internal XmlNode AddnullFlavor(NullFlavor newValue)
		{
			// A value whose IsNull is true is not written; the method returns null and the tree is
			// left as it was. Otherwise the value's ToString text becomes the attribute value, and
			// the node that AppendDomChild gives back is returned.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
			else
				return null;
		}

		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			// Applies the same IsNull check as AddnullFlavor, but because this method returns
			// void, a skipped insert gives the caller no signal.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}


		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			// Unlike Add and Insert, this writes newValue.ToString() without checking IsNull
			// first.
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		// ATTRIBUTE(POCD_MT000040.RelatedEntity@classCode, classCode) - default.NAMESPACE - System.Xml.XmlNode RoleClassMutualRelationship
		internal static int classCodeMinCount
		{
			// classCode has bounds of 1 to 1, but no constructor adds it, so a newly built element
			// has none until AddclassCode is called.
			get { return 1; }
		}

		internal static int classCodeMaxCount
		{
			get { return 1; }
		}

		internal int classCodeCount
		{
			get
			{
				// Counts the classCode attribute in the empty namespace; the result is 0 or 1.
				return DomChildCount(NodeType.Attribute, "", "classCode");
			}
		}

		internal RoleClassMutualRelationship classCode
		{
			get
			{
				// Index-0 shortcut. Guard it with HasclassCode, because the attribute may be
				// missing in input documents even though the schema requires it.
				return GetclassCodeAt(0);
			}
		}

		internal static int GetclassCodeMinCount()
		{
			return 1;
		}

		internal static int GetclassCodeMaxCount()
		{
			return 1;
		}

		internal int GetclassCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "classCode");
		}

		internal bool HasclassCode()
		{
			return HasDomChild(NodeType.Attribute, "", "classCode");
		}

		internal RoleClassMutualRelationship NewclassCode()
		{
			return new RoleClassMutualRelationship();
		}

		internal RoleClassMutualRelationship GetclassCodeAt(int index)
		{
			// Parses the attribute text into a new RoleClassMutualRelationship on each call.
			return new RoleClassMutualRelationship(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
		}

		internal XmlNode GetStartingclassCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute,"", "classCode" );
		}

		internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute,"", "classCode" , curNode);
		}

		/// <exception cref="XmlException">Thrown when the curNode is null.</exception>
		internal RoleClassMutualRelationship GetclassCodeValueAtCursor(XmlNode curNode)
		{
			// Guards reads past the end of a cursor loop, as in the nullFlavor case.
			if (curNode == null) throw new XmlException("Out of range");

			return new RoleClassMutualRelationship(curNode.Value);
		}

		internal RoleClassMutualRelationship GetclassCode()
		{
			return GetclassCodeAt(0);
		}

		internal void RemoveclassCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute,"", "classCode", index);
		}


		internal void RemoveclassCode()
		{
			// Removing index 0 clears the only classCode and leaves the element below its minimum
			// of 1.
			RemoveclassCodeAt(0);
		}

		internal XmlNode AddclassCode(RoleClassMutualRelationship newValue)
		{
			// A value whose IsNull is true is skipped and null is returned, so callers that need
			// the required attribute should check the return value.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute,"", "classCode" , newValue.ToString());
			else
				return null;
		}

		internal void InsertclassCodeAt(RoleClassMutualRelationship newValue, int index)
		{
			if(!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute,"", "classCode" , index, newValue.ToString());
		}

		internal void ReplaceclassCodeAt(RoleClassMutualRelationship newValue, int index)
		{
			// Writes the value's ToString text with no IsNull check, unlike AddclassCode and
			// InsertclassCodeAt.
			ReplaceDomChildAt(NodeType.Attribute,"" ,"classCode" , index, newValue.ToString());
		}

		// ELEMENT(POCD_MT000040.RelatedEntity.realmCode, realmCode) - "urn:hl7-org:v3" - System.Xml.XmlNode CS
		internal static int realmCodeMinCount
		{
			// realmCode has a lower bound of 0.
			get { return 0; }
		}

		internal static int realmCodeMaxCount
		{
			// 2147483647 is int.MaxValue, so any count a caller can hold falls within this
			// maximum.
			get { return 2147483647; }
		}

		internal int realmCodeCount
		{
			get
			{
				// Counts only realmCode elements in urn:hl7-org:v3; an element with the same local
				// name in another namespace is not counted.
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}
		}

		internal CS2 realmCode
		{
			get
			{
				// Returns a CS2 over the first realmCode element. The wrapper is a view, so edits
				// through it change the document.
				return GetrealmCodeAt(0);
			}
		}

		internal static int GetrealmCodeMinCount()
		{
			return 0;
		}

		internal static int GetrealmCodeMaxCount()
		{
			return 2147483647;
		}

		internal int GetrealmCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal bool HasrealmCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal CS2 NewrealmCode()
		{
			// Creates a realmCode element with no prefix in the same owner document, so it can be
			// placed under this node. It is not in the tree until it is added, inserted or used as
			// a replacement.
			return new CS2(domNode.OwnerDocument.CreateElement("realmCode" , "urn:hl7-org:v3"));
		}

		internal CS2 GetrealmCodeAt(int index)
		{
			// The index counts realmCode children only. Example: with children code, realmCode,
			// realmCode, index 1 selects the second realmCode element.
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}

		internal XmlNode GetStartingrealmCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3" , "realmCode", curNode);
		}

		/// <exception cref="XmlException">Thrown when the curNode is null.</exception>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			// Guards reads past the end of a cursor loop.
			if (curNode == null) throw new XmlException("Out of range");

			// Wraps the cursor node itself, so no search is repeated, unlike GetrealmCodeAt.
			return new CS2(curNode);
		}

		internal CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0);
		}

		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}


		/// <summary>
		/// Keeps removing index 0 while any realmCode remains, so every realmCode child is removed,
		/// not just the first. Example: with three realmCode children, the loop runs three times.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode()) RemoverealmCodeAt(0);
		}

		internal XmlNode AddrealmCode(CS2 newValue)
		{
			// Returns the XmlNode that AppendDomElement reports. How the wrapper's node is
			// attached is decided in the base class.
			return AppendDomElement("urn:hl7-org:v3" , "realmCode", newValue);
		}

		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			// Takes the same namespace, name and index arguments as GetrealmCodeAt, so the same
			// realmCode-only numbering applies.
			InsertDomElementAt( "urn:hl7-org:v3", "realmCode", index, newValue);
		}


		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		// ELEMENT(POCD_MT000040.RelatedEntity.typeId, typeId) - "urn:hl7-org:v3" - System.Xml.XmlNode POCD_MT000040_InfrastructureRoot_typeId
		internal static int typeIdMinCount
		{
			// typeId has bounds of 0 to 1.
			get { return 0; }
		}

		internal static int typeIdMaxCount
		{
			get { return 1; }
		}

		internal int typeIdCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
			}
		}

		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return GettypeIdAt(0);
			}
		}

		internal static int GettypeIdMinCount()
		{
			return 0;
		}

		internal static int GettypeIdMaxCount()
		{
			return 1;
		}

		internal int GettypeIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal bool HastypeId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			// Creates a detached typeId element in the owner document. Fill it through the wrapper
			// before or after adding it.
			return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId" , "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			// Wraps the index-th typeId element in urn:hl7-org:v3.
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}

		internal XmlNode GetStartingtypeIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3" , "typeId", curNode);
		}

		/// <exception cref="XmlException">Thrown when the curNode is null.</exception>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");

			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0);
		}

		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}


		internal void RemovetypeId()
		{
			// Removes only the first typeId. If the document holds more than one, the others stay,
			// unlike the loop in RemoverealmCode.
			RemovetypeIdAt(0);
		}

		internal XmlNode AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			// Attaches the wrapper's element as a typeId child through AppendDomElement.
			return AppendDomElement("urn:hl7-org:v3" , "typeId", newValue);
		}

		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			InsertDomElementAt( "urn:hl7-org:v3", "typeId", index, newValue);
		}


		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			// Uses the same typeId-only index numbering as GettypeIdAt.
			ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}

		// ELEMENT(POCD_MT000040.RelatedEntity.templateId, templateId) - "urn:hl7-org:v3" - System.Xml.XmlNode II
		internal static int templateIdMinCount
		{
			get { return 0; }
		}

		internal static int templateIdMaxCount
		{
			// templateId is unbounded: the maximum is int.MaxValue, as for realmCode.
			get { return 2147483647; }
		}

		internal int templateIdCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
			}
		}

		internal II templateId
		{
			get
			{
				return GettemplateIdAt(0);
			}
		}

		internal static int GettemplateIdMinCount()
		{
			return 0;
		}

		internal static int GettemplateIdMaxCount()
		{
			return 2147483647;
		}

		internal int GettemplateIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal bool HastemplateId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal II NewtemplateId()
		{
			// Creates a detached templateId element wrapped in II, ready for AddtemplateId or
			// InserttemplateIdAt.
			return new II(domNode.OwnerDocument.CreateElement("templateId" , "urn:hl7-org:v3"));
		}

		internal II GettemplateIdAt(int index)
		{
			// The index counts templateId elements in urn:hl7-org:v3 only.
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}

		internal XmlNode GetStartingtemplateIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3" , "templateId", curNode);
		}

		/// <exception cref="XmlException">Thrown when the curNode is null.</exception>
		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");

			// Wraps the cursor node directly, without searching by index.
			return new II(curNode);
		}

		internal II GettemplateId()
		{
			return GettemplateIdAt(0);
		}

		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}


		/// <summary>
		/// Loops until no templateId is left, because any number of them may be present.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId()) RemovetemplateIdAt(0);
		}

		internal XmlNode AddtemplateId(II newValue)
		{
			// Returns the node reported by AppendDomElement for the new templateId child.
			return AppendDomElement("urn:hl7-org:v3" , "templateId", newValue);
		}

		internal void InserttemplateIdAt(II newValue, int index)
		{
			InsertDomElementAt( "urn:hl7-org:v3", "templateId", index, newValue);
		}


		/// <summary>
		/// Replaces by templateId-only index, as GettemplateIdAt counts.
		/// </summary>
		internal void ReplacetemplateIdAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		// ELEMENT(POCD_MT000040.RelatedEntity.code, code) - "urn:hl7-org:v3" - System.Xml.XmlNode CE
		internal static int codeMinCount
		{
			// code has bounds of 0 to 1.
			get { return 0; }
		}

		internal static int codeMaxCount
		{
			get { return 1; }
		}

		internal int codeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
			}
		}

		internal CE code
		{
			get
			{
				return GetcodeAt(0);
			}
		}

		internal static int GetcodeMinCount()
		{
			return 0;
		}

		internal static int GetcodeMaxCount()
		{
			return 1;
		}

		internal int GetcodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal bool Hascode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal CE Newcode()
		{
			// Creates a detached code element with no prefix, wrapped in CE.
			return new CE(domNode.OwnerDocument.CreateElement("code" , "urn:hl7-org:v3"));
		}

		internal CE GetcodeAt(int index)
		{
			// Returns a CE view of the index-th code element in urn:hl7-org:v3.
			return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index));
		}

		internal XmlNode GetStartingcodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal XmlNode GetAdvancedcodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3" , "code", curNode);
		}

		/// <exception cref="XmlException">Thrown when the curNode is null.</exception>
		internal CE GetcodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");

			return new CE(curNode);
		}

		internal CE Getcode()
		{
			return GetcodeAt(0);
		}

		internal void RemovecodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index);
		}


		internal void Removecode()
		{
			// Removes index 0 only, which clears the single code element allowed by the bounds.
			RemovecodeAt(0);
		}

		internal XmlNode Addcode(CE newValue)
		{
			// Adds a code child through AppendDomElement and returns the node it reports.
			return AppendDomElement("urn:hl7-org:v3" , "code", newValue);
		}

		internal void InsertcodeAt(CE newValue, int index)
		{
			InsertDomElementAt( "urn:hl7-org:v3", "code", index, newValue);
		}


		/// <summary>
		/// Uses the same code-only numbering as GetcodeAt.
		/// </summary>
		internal void ReplacecodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}

		// ELEMENT(POCD_MT000040.RelatedEntity.addr, addr) - "urn:hl7-org:v3" - System.Xml.XmlNode AD
		internal static int addrMinCount
		{
			get { return 0; }
		}

		internal static int addrMaxCount
		{
			// addr is unbounded, since the maximum equals int.MaxValue.
			get { return 2147483647; }
		}

		internal int addrCount
		{
			get
			{
				// Counts addr elements in urn:hl7-org:v3, re-counting the DOM on every call.
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "addr");
			}
		}

		internal AD addr
		{
			get
			{
				return GetaddrAt(0);
			}
		}

		internal static int GetaddrMinCount()
		{
			return 0;
		}

		internal static int GetaddrMaxCount()
		{
			return 2147483647;
		}

		internal int GetaddrCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "addr");
		}

		internal bool Hasaddr()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "addr");
		}

		internal AD Newaddr()
		{
			// Creates a detached addr element wrapped in AD. Fill it in, then attach it with
			// Addaddr or InsertaddrAt.
			return new AD(domNode.OwnerDocument.CreateElement("addr" , "urn:hl7-org:v3"));
		}

		internal AD GetaddrAt(int index)
		{
			// The index counts addr children only; other element kinds in between are ignored.
			return new AD(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "addr", index));
		}

		internal XmlNode GetStartingaddrCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "addr");
		}

		internal XmlNode GetAdvancedaddrCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3" , "addr", curNode);
		}

		/// <exception cref="XmlException">Thrown when the curNode is null.</exception>
		internal AD GetaddrValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");

			return new AD(curNode);
		}

		internal AD Getaddr()
		{
			return GetaddrAt(0);
		}

		internal void RemoveaddrAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "addr", index);
		}


		/// <summary>
		/// Clears every addr child by removing index 0 until Hasaddr is false.
		/// </summary>
		internal void Removeaddr()
		{
			while (Hasaddr()) RemoveaddrAt(0);
		}

		/// <summary>
		/// Appends an addr child through the base helper and returns the node it reports.
		/// </summary>
		internal XmlNode Addaddr(AD newValue)
		{
			return AppendDomElement("urn:hl7-org:v3" , "addr", newValue);
		}

		internal void InsertaddrAt(AD newValue, int index)
		{
			InsertDomElementAt( "urn:hl7-org:v3", "addr", index, newValue);
		}


		/// <summary>
		/// Uses the same addr-only index numbering as GetaddrAt.
		/// </summary>
		internal void ReplaceaddrAt(AD newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "addr", index, newValue);
		}

		// ELEMENT(POCD_MT000040.RelatedEntity.telecom, telecom) - "urn:hl7-org:v3" - System.Xml.XmlNode TEL
		internal static int telecomMinCount
		{
			get { return 0; }
		}

		internal static int telecomMaxCount
		{
			// telecom is unbounded, since the maximum equals int.MaxValue.
			get { return 2147483647; }
		}

		internal int telecomCount
		{
			get
			{
				// Counts telecom elements in urn:hl7-org:v3 live, with nothing cached between
				// calls.
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "telecom");
			}
		}

		internal TEL telecom
		{
			get
			{
				return GettelecomAt(0);
			}
		}

		internal static int GettelecomMinCount()
		{
			return 0;
		}

		internal static int GettelecomMaxCount()
		{
			return 2147483647;
		}

		internal int GettelecomCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "telecom");
		}

		internal bool Hastelecom()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "telecom");
		}

		internal TEL Newtelecom()
		{
			// Creates a detached telecom element wrapped in TEL.
			return new TEL(domNode.OwnerDocument.CreateElement("telecom" , "urn:hl7-org:v3"));
		}

		internal TEL GettelecomAt(int index)
		{
			// Returns a TEL view of the index-th telecom element.
			return new TEL(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "telecom", index));
		}

		internal XmlNode GetStartingtelecomCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "telecom");
		}

		internal XmlNode GetAdvancedtelecomCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3" , "telecom", curNode);
		}

		/// <exception cref="XmlException">Thrown when the curNode is null.</exception>
		internal TEL GettelecomValueAtCursor(XmlNode curNode)
		{
			// Guards reads past the end of a cursor loop.
			if (curNode == null) throw new XmlException("Out of range");

			return new TEL(curNode);
		}

		internal TEL Gettelecom()
		{
			return GettelecomAt(0);
		}

		internal void RemovetelecomAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "telecom", index);
		}


		/// <summary>
		/// Removes every telecom child, one pass per element, always taking index 0.
		/// </summary>
		internal void Removetelecom()
		{
			while (Hastelecom()) RemovetelecomAt(0);
		}

		/// <summary>
		/// Appends a telecom child and returns the node that AppendDomElement reports.
		/// </summary>
		internal XmlNode Addtelecom(TEL newValue)
		{
			return AppendDomElement("urn:hl7-org:v3" , "telecom", newValue);
		}

		internal void InserttelecomAt(TEL newValue, int index)
		{
			InsertDomElementAt( "urn:hl7-org:v3", "telecom", index, newValue);
		}


		internal void ReplacetelecomAt(TEL newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "telecom", index, newValue);
		}

		// ELEMENT(POCD_MT000040.RelatedEntity.effectiveTime, effectiveTime) - "urn:hl7-org:v3" - System.Xml.XmlNode IVL_TS
		internal static int effectiveTimeMinCount
		{
			get { return 0; }
		}

		internal static int effectiveTimeMaxCount
		{
			// effectiveTime has bounds of 0 to 1.
			get { return 1; }
		}

		internal int effectiveTimeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
			}
		}

		internal IVL_TS effectiveTime
		{
			get
			{
				// Index-0 shortcut; check HaseffectiveTime first, because the element is optional.
				return GeteffectiveTimeAt(0);
			}
		}

		internal static int GeteffectiveTimeMinCount()
		{
			return 0;
		}

		internal static int GeteffectiveTimeMaxCount()
		{
			return 1;
		}

		internal int GeteffectiveTimeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}

		internal bool HaseffectiveTime()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}

		internal IVL_TS NeweffectiveTime()
		{
			// Creates a detached effectiveTime element wrapped in IVL_TS.
			return new IVL_TS(domNode.OwnerDocument.CreateElement("effectiveTime" , "urn:hl7-org:v3"));
		}

		internal IVL_TS GeteffectiveTimeAt(int index)
		{
			// The index counts effectiveTime elements in urn:hl7-org:v3 only.
			return new IVL_TS(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index));
		}

		internal XmlNode GetStartingeffectiveTimeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}

		internal XmlNode GetAdvancedeffectiveTimeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3" , "effectiveTime", curNode);
		}

		/// <exception cref="XmlException">Thrown when the curNode is null.</exception>
		internal IVL_TS GeteffectiveTimeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");

			return new IVL_TS(curNode);
		}

		internal IVL_TS GeteffectiveTime()
		{
			return GeteffectiveTimeAt(0);
		}

		internal void RemoveeffectiveTimeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index);
		}


		internal void RemoveeffectiveTime()
		{
			// Removes only the first effectiveTime, which matches the maximum of one.
			RemoveeffectiveTimeAt(0);
		}

		internal XmlNode AddeffectiveTime(IVL_TS newValue)
		{
			// Appends an effectiveTime child through the base helper.
			return AppendDomElement("urn:hl7-org:v3" , "effectiveTime", newValue);
		}

		internal void InserteffectiveTimeAt(IVL_TS newValue, int index)
		{
			// Inserts at the effectiveTime-only position given by index.
			InsertDomElementAt( "urn:hl7-org:v3", "effectiveTime", index, newValue);
		}


		internal void ReplaceeffectiveTimeAt(IVL_TS newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
		}

		// ELEMENT(POCD_MT000040.RelatedEntity.relatedPerson, relatedPerson) - "urn:hl7-org:v3" - System.Xml.XmlNode POCD_MT000040_Person
		internal static int relatedPersonMinCount
		{
			get { return 0; }
		}

		internal static int relatedPersonMaxCount
		{
			// relatedPerson has bounds of 0 to 1.
			get { return 1; }
		}

		internal int relatedPersonCount
		{
			get
			{
				// Counts relatedPerson elements in urn:hl7-org:v3, reading the DOM on each call.
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "relatedPerson");
			}
		}

		internal POCD_MT000040_Person relatedPerson
		{
			get
			{
				// Returns a POCD_MT000040_Person over the first relatedPerson element. Guard it
				// with HasrelatedPerson, because the element is optional.
				return GetrelatedPersonAt(0);
			}
		}

		internal static int GetrelatedPersonMinCount()
		{
			return 0;
		}

		internal static int GetrelatedPersonMaxCount()
		{
			return 1;
		}

		internal int GetrelatedPersonCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "relatedPerson");
		}

		internal bool HasrelatedPerson()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "relatedPerson");
		}

		internal POCD_MT000040_Person NewrelatedPerson()
		{
			// Creates a detached relatedPerson element wrapped in POCD_MT000040_Person, ready to
			// be filled and then added.
			return new POCD_MT000040_Person(domNode.OwnerDocument.CreateElement("relatedPerson" , "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_Person GetrelatedPersonAt(int index)
		{
			// The index counts relatedPerson children only.
			return new POCD_MT000040_Person(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "relatedPerson", index));
		}

		internal XmlNode GetStartingrelatedPersonCursor()
		{
			// Starting node for a cursor loop over relatedPerson children, or null if there are
			// none.
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "relatedPerson");
		}

		internal XmlNode GetAdvancedrelatedPersonCursor(XmlNode curNode)
		{
			// Returns the next relatedPerson after curNode, or null at the end.
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3" , "relatedPerson", curNode);
		}

		/// <exception cref="XmlException">Thrown when the curNode is null.</exception>
		internal POCD_MT000040_Person GetrelatedPersonValueAtCursor(XmlNode curNode)
		{
			// Guards reads past the end of a cursor loop.
			if (curNode == null) throw new XmlException("Out of range");

			return new POCD_MT000040_Person(curNode);
		}

		internal POCD_MT000040_Person GetrelatedPerson()
		{
			return GetrelatedPersonAt(0);
		}

		internal void RemoverelatedPersonAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "relatedPerson", index);
		}


		internal void RemoverelatedPerson()
		{
			// Removes index 0 only; any further relatedPerson elements beyond the bound stay in
			// place.
			RemoverelatedPersonAt(0);
		}

		internal XmlNode AddrelatedPerson(POCD_MT000040_Person newValue)
		{
			// Appends a relatedPerson child and returns the node that AppendDomElement reports.
			return AppendDomElement("urn:hl7-org:v3" , "relatedPerson", newValue);
		}

		internal void InsertrelatedPersonAt(POCD_MT000040_Person newValue, int index)
		{
			// Inserts at the relatedPerson-only position given by index.
			InsertDomElementAt( "urn:hl7-org:v3", "relatedPerson", index, newValue);
		}


		internal void ReplacerelatedPersonAt(POCD_MT000040_Person newValue, int index)
		{
			// Replaces the index-th relatedPerson, using the same numbering as GetrelatedPersonAt.
			ReplaceDomElementAt("urn:hl7-org:v3", "relatedPerson", index, newValue);
		}
	}
}

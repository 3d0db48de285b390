#pragma warning disable 108,162,618

using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Derives from Node, whose domNode field holds the element that all the members here read and
	/// change.
	/// </summary>
	internal class OptionalPrescriberType : Node
	{
		/// <summary>
		/// Each of the seven collection fields is created empty along with the instance. It holds
		/// only a back-reference to this object, which SetCollectionParents sets, and it lets
		/// foreach walk the matching child elements, as in foreach (var id in MyIdentifications).
		/// </summary>
		internal IdentificationCollection MyIdentifications = new IdentificationCollection();
		internal SpecialtyCollection MySpecialtys = new SpecialtyCollection();
		internal ClinicNameCollection MyClinicNames = new ClinicNameCollection();
		internal NameCollection MyNames = new NameCollection();
		internal AddressCollection MyAddresss = new AddressCollection();
		internal PrescriberAgentCollection MyPrescriberAgents = new PrescriberAgentCollection();
		internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();

		/// <summary>
		/// All four constructors pass their argument to the matching Node base constructor and then
		/// wire up the collections. A new constructor must also call SetCollectionParents, or
		/// enumerating any collection would find a null parent and throw NullReferenceException.
		/// </summary>
		internal OptionalPrescriberType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		internal OptionalPrescriberType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal OptionalPrescriberType(Node node) : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Passes the namespace URI, prefix and local name straight to the Node base, then wires up
		/// the collections like the other constructors.
		/// </summary>
		internal OptionalPrescriberType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits every child of each group from first to last using the first/next helpers and
		/// applies InternalAdjustPrefix to each one. For groups of a complex type it then builds a
		/// wrapper whose own AdjustPrefix handles that child's descendants. The group order matches
		/// the order of the member sections below.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode0 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode0 != null; curNode0 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode0))
			{
				InternalAdjustPrefix(curNode0, true);
				// The wrapper is built only to reach the child's own AdjustPrefix and is dropped
				// afterwards.
				new MandatoryProviderIDType(curNode0).AdjustPrefix();
			}
			for (XmlNode curNode1 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode1 != null; curNode1 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode1))
			{
				// Specialty and ClinicName are read as plain text values, so there is no nested
				// wrapper to recurse into here or in the ClinicName loop.
				InternalAdjustPrefix(curNode1, true);
			}
			for (XmlNode curNode2 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); curNode2 != null; curNode2 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode2))
			{
				InternalAdjustPrefix(curNode2, true);
			}
			for (XmlNode curNode3 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); curNode3 != null; curNode3 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode3))
			{
				InternalAdjustPrefix(curNode3, true);
				new MandatoryNameType(curNode3).AdjustPrefix();
			}
			for (XmlNode curNode4 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode4 != null; curNode4 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode4))
			{
				InternalAdjustPrefix(curNode4, true);
				new AddressType(curNode4).AdjustPrefix();
			}
			for (XmlNode curNode5 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); curNode5 != null; curNode5 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", curNode5))
			{
				InternalAdjustPrefix(curNode5, true);
				// PrescriberAgent uses OptionalNameType, the same wrapper type that
				// GetPrescriberAgentAt returns.
				new OptionalNameType(curNode5).AdjustPrefix();
			}
			for (XmlNode curNode6 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode6 != null; curNode6 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode6))
			{
				InternalAdjustPrefix(curNode6, true);
				new CommunicationNumbersType(curNode6).AdjustPrefix();
			}
		}

		/// <summary>
		/// Sets an xsi:type attribute in the XMLSchema-instance namespace with the value
		/// OptionalPrescriberType; any prefix for that namespace comes from the DOM, not from this
		/// method. The cast throws InvalidCastException if domNode is not an element.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement el = (XmlElement)domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "OptionalPrescriberType");
		}

		/// <summary>
		/// Gives each collection the back-reference that its enumerators use to read counts and
		/// items. Calling it again only stores the same reference again.
		/// </summary>
		private void SetCollectionParents()
		{
			MyIdentifications.Parent = this;
			MySpecialtys.Parent = this;
			MyClinicNames.Parent = this;
			MyNames.Parent = this;
			MyAddresss.Parent = this;
			MyPrescriberAgents.Parent = this;
			MyCommunicationNumberss.Parent = this;
		}

		/// <summary>
		/// Identification is required exactly once, with bounds of 1 and 1. These bounds are only
		/// reported: AddIdentification appends without reading them, so callers must keep the count
		/// in range themselves.
		/// </summary>
		internal static int IdentificationMinCount { get { return 1; } }

		internal static int IdentificationMaxCount { get { return 1; } }

		/// <summary>
		/// Counted from the DOM on every access, so the value changes as soon as an element is
		/// added or removed; the enumerator relies on this.
		/// </summary>
		internal int IdentificationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
			}
		}

		/// <summary>
		/// Reads the first Identification through GetIdentificationAt(0). Each access returns a new
		/// wrapper object.
		/// </summary>
		internal MandatoryProviderIDType Identification
		{
			get
			{
				return GetIdentificationAt(0);
			}
		}

		/// <summary>
		/// Method forms of the bound properties above; they return the same constants.
		/// </summary>
		internal static int GetIdentificationMinCount()
		{
			return 1;
		}


		internal static int GetIdentificationMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Same count as IdentificationCount, from the same DOM query.
		/// </summary>
		internal int GetIdentificationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}

		/// <summary>
		/// Answers through HasDomChild rather than by comparing the count with zero.
		/// </summary>
		internal bool HasIdentification()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}

		/// <summary>
		/// Creates a namespaced Identification element in this node's owner document but leaves it
		/// detached. It is not a child of this element until it is passed to AddIdentification,
		/// InsertIdentificationAt or ReplaceIdentificationAt.
		/// </summary>
		internal MandatoryProviderIDType NewIdentification()
		{
			return new MandatoryProviderIDType(domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Valid indexes run from 0 to IdentificationCount minus one, the range the enumerator
		/// walks.
		/// </summary>
		internal MandatoryProviderIDType GetIdentificationAt(int index)
		{
			return new MandatoryProviderIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
		}

		/// <summary>
		/// Cursor protocol: take the first node from this method, pass each node to
		/// GetAdvancedIdentificationCursor to get the next one, and stop at null, as the loops in
		/// AdjustPrefix do.
		/// </summary>
		internal XmlNode GetStartingIdentificationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); 
		}

		internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);
		}

		/// <summary>
		/// A null cursor means the walk has passed the last Identification. Reading it throws
		/// XmlException with "Out of range" instead of wrapping null.
		/// </summary>
		internal MandatoryProviderIDType GetIdentificationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new MandatoryProviderIDType(curNode);
		}

		/// <summary>
		/// Same result as the Identification property.
		/// </summary>
		internal MandatoryProviderIDType GetIdentification()
		{
			return GetIdentificationAt(0);
		}

        /// <summary>
        /// Because the minimum is 1, removing the only Identification leaves the element below its
        /// bound until a new one is added.
        /// </summary>
        internal void RemoveIdentificationAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
        }

		internal void RemoveIdentification()
		{
			RemoveIdentificationAt(0);
		}

		/// <summary>
		/// Returns the XmlNode that AppendDomElement gives back, so the caller can reach the placed
		/// node. newValue is a wrapper, such as one from NewIdentification.
		/// </summary>
		internal XmlNode AddIdentification(MandatoryProviderIDType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
		}

		/// <summary>
		/// The index counts only Identification siblings, as it does in GetIdentificationAt.
		/// </summary>
		internal void InsertIdentificationAt(MandatoryProviderIDType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}

		internal void ReplaceIdentificationAt(MandatoryProviderIDType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}

		/// <summary>
		/// Holds no items itself. Each GetEnumerator call starts a new IdentificationEnumerator
		/// over the parent, so separate foreach loops never share a position.
		/// </summary>
		internal class IdentificationCollection : IEnumerable
		{
			private OptionalPrescriberType parent;

			internal OptionalPrescriberType Parent
			{
				set { parent = value; }
			}

			/// <summary>
			/// The interface method forwards to the typed GetEnumerator, so foreach and plain
			/// IEnumerable callers get the same kind of enumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal IdentificationEnumerator GetEnumerator()
			{
				return new IdentificationEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks by index rather than by node: nIndex starts at -1, MoveNext moves it forward and
		/// compares it with the live count, and Current fetches the item at that index again on
		/// each read.
		/// </summary>
		internal class IdentificationEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly OptionalPrescriberType parent;
			internal IdentificationEnumerator(OptionalPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Read this only after MoveNext has returned true. Before the first MoveNext, or after
			/// Reset, nIndex is -1 and that value goes straight to GetIdentificationAt.
			/// </summary>
			internal MandatoryProviderIDType Current
			{
				get { return (parent.GetIdentificationAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Example: with one Identification child, the first call makes nIndex 0 and returns
			/// true because 0 &lt; 1; the second call makes it 1 and returns false. Because the
			/// count is read again each time, removing children during the loop shortens it.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.IdentificationCount);
			}

			object IEnumerator.Current { get { return (Current); } }
		}

		/// <summary>
		/// Specialty may be absent or appear once, with bounds of 0 and 1.
		/// </summary>
		internal static int SpecialtyMinCount { get { return 0; } }

		internal static int SpecialtyMaxCount { get { return 1; } }

		internal int SpecialtyCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
			}
		}

		/// <summary>
		/// Returns an an__10 value built from the text of the first Specialty element, not a
		/// wrapper over the node. To write a value back, use ReplaceSpecialtyAt.
		/// </summary>
		internal an__10 Specialty
		{
			get
			{
				return GetSpecialtyAt(0);
			}
		}

		internal static int GetSpecialtyMinCount()
		{
			return 0;
		}


		internal static int GetSpecialtyMaxCount()
		{
			return 1;
		}

		internal int GetSpecialtyCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}

		internal bool HasSpecialty()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}

		/// <summary>
		/// Returns a default an__10 with no DOM element behind it. No element exists until the
		/// value is passed to AddSpecialty or InsertSpecialtyAt.
		/// </summary>
		internal an__10 NewSpecialty()
		{
			return new an__10();
		}

		/// <summary>
		/// Reads the element's value through GetDomNodeValue and builds an an__10 from that result.
		/// </summary>
		internal an__10 GetSpecialtyAt(int index)
		{
			return new an__10(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index)));
		}

		internal XmlNode GetStartingSpecialtyCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); 
		}

		internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode);
		}

		/// <summary>
		/// Reads InnerText directly, which joins the text of all descendant nodes, whereas
		/// GetSpecialtyAt goes through GetDomNodeValue.
		/// </summary>
		internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return (new an__10(curNode.InnerText));
		}

		internal an__10 GetSpecialty()
		{
			return GetSpecialtyAt(0);
		}

        internal void RemoveSpecialtyAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index);
        }

		internal void RemoveSpecialty()
		{
			RemoveSpecialtyAt(0);
		}

		/// <summary>
		/// When newValue.IsNull() is true, nothing is appended and the method returns null, so a
		/// null return means no element was created. Otherwise the element's text is
		/// newValue.ToString().
		/// </summary>
		internal XmlNode AddSpecialty(an__10 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString());
            return null;
		}

		/// <summary>
		/// Uses the same IsNull rule as AddSpecialty, but since there is no return value, a skipped
		/// insert gives no sign.
		/// </summary>
		internal void InsertSpecialtyAt(an__10 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
		}

		/// <summary>
		/// Writes newValue.ToString() without the IsNull check that the add and insert methods
		/// make.
		/// </summary>
		internal void ReplaceSpecialtyAt(an__10 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
		}

		/// <summary>
		/// Same shape as IdentificationCollection, but it yields an__10 values.
		/// </summary>
		internal class SpecialtyCollection : IEnumerable
		{
			private OptionalPrescriberType parent;

			internal OptionalPrescriberType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal SpecialtyEnumerator GetEnumerator()
			{
				return new SpecialtyEnumerator(parent);
			}
		}

		internal class SpecialtyEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly OptionalPrescriberType parent;
			internal SpecialtyEnumerator(OptionalPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Each read of Current reads the text again through GetSpecialtyAt.
			/// </summary>
			internal an__10 Current
			{
				get { return (parent.GetSpecialtyAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.SpecialtyCount);
			}

			object IEnumerator.Current { get { return (Current); } }
		}

		/// <summary>
		/// ClinicName is optional and appears at most once, with bounds of 0 and 1. Its text is
		/// read into an__35.
		/// </summary>
		internal static int ClinicNameMinCount { get { return 0; } }

		internal static int ClinicNameMaxCount { get { return 1; } }

		internal int ClinicNameCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
			}
		}

		/// <summary>
		/// This property still calls GetClinicNameAt(0) when no ClinicName exists, so check
		/// HasClinicName first if the element may be missing.
		/// </summary>
		internal an__35 ClinicName
		{
			get
			{
				return GetClinicNameAt(0);
			}
		}

		internal static int GetClinicNameMinCount()
		{
			return 0;
		}


		internal static int GetClinicNameMaxCount()
		{
			return 1;
		}

		internal int GetClinicNameCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}

		internal bool HasClinicName()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}

		/// <summary>
		/// Default an__35 that is not tied to any element until AddClinicName or InsertClinicNameAt
		/// places it.
		/// </summary>
		internal an__35 NewClinicName()
		{
			return new an__35();
		}

		internal an__35 GetClinicNameAt(int index)
		{
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index)));
		}

		internal XmlNode GetStartingClinicNameCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); 
		}

		internal XmlNode GetAdvancedClinicNameCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode);
		}

		/// <summary>
		/// Throws for a null cursor, which is what GetAdvancedClinicNameCursor returns after the
		/// last ClinicName.
		/// </summary>
		internal an__35 GetClinicNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return (new an__35(curNode.InnerText));
		}

		internal an__35 GetClinicName()
		{
			return GetClinicNameAt(0);
		}

        internal void RemoveClinicNameAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index);
        }

		internal void RemoveClinicName()
		{
			RemoveClinicNameAt(0);
		}

		/// <summary>
		/// Skips values whose IsNull() is true, returning null, the same way AddSpecialty does.
		/// </summary>
		internal XmlNode AddClinicName(an__35 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", newValue.ToString());
            return null;
		}

		internal void InsertClinicNameAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
		}

		/// <summary>
		/// As with Specialty, the replacement text is newValue.ToString(), with no IsNull check.
		/// </summary>
		internal void ReplaceClinicNameAt(an__35 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
		}

		internal class ClinicNameCollection : IEnumerable
		{
			private OptionalPrescriberType parent;

			internal OptionalPrescriberType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ClinicNameEnumerator GetEnumerator()
			{
				return new ClinicNameEnumerator(parent);
			}
		}

		/// <summary>
		/// Same index walk as IdentificationEnumerator, but it yields an__35 values built from each
		/// ClinicName's text.
		/// </summary>
		internal class ClinicNameEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly OptionalPrescriberType parent;
			internal ClinicNameEnumerator(OptionalPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35 Current
			{
				get { return (parent.GetClinicNameAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ClinicNameCount);
			}

			object IEnumerator.Current { get { return (Current); } }
		}

		/// <summary>
		/// Name is required exactly once, like Identification, and each Name element is wrapped in
		/// MandatoryNameType.
		/// </summary>
		internal static int NameMinCount { get { return 1; } }

		internal static int NameMaxCount { get { return 1; } }

		internal int NameCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Name");
			}
		}

		internal MandatoryNameType Name
		{
			get
			{
				return GetNameAt(0);
			}
		}

		internal static int GetNameMinCount()
		{
			return 1;
		}


		internal static int GetNameMaxCount()
		{
			return 1;
		}

		internal int GetNameCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}

		internal bool HasName()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}

		/// <summary>
		/// Creates a detached Name element in this document and namespace; attach it with AddName,
		/// InsertNameAt or ReplaceNameAt.
		/// </summary>
		internal MandatoryNameType NewName()
		{
			return new MandatoryNameType(domNode.OwnerDocument.CreateElement("Name", "http://www.surescripts.com/messaging"));
		}

		internal MandatoryNameType GetNameAt(int index)
		{
			return new MandatoryNameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Name", index));
		}

		internal XmlNode GetStartingNameCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); 
		}

		internal XmlNode GetAdvancedNameCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode);
		}

		/// <summary>
		/// A null cursor throws XmlException; any other node is wrapped without checking its name,
		/// so pass only nodes from the Name cursor methods.
		/// </summary>
		internal MandatoryNameType GetNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new MandatoryNameType(curNode);
		}

		internal MandatoryNameType GetName()
		{
			return GetNameAt(0);
		}

        internal void RemoveNameAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Name", index);
        }

		/// <summary>
		/// Removes the first Name. Because the minimum is 1, the element then lacks a required
		/// child until another Name is added.
		/// </summary>
		internal void RemoveName()
		{
			RemoveNameAt(0);
		}

		/// <summary>
		/// Appends without checking NameMaxCount, so calling this when HasName() is already true
		/// leaves two Name children; ReplaceNameAt(newValue, 0) swaps the existing one instead.
		/// </summary>
		internal XmlNode AddName(MandatoryNameType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Name", newValue);
		}

		internal void InsertNameAt(MandatoryNameType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
		}

		internal void ReplaceNameAt(MandatoryNameType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
		}

		internal class NameCollection : IEnumerable
		{
			private OptionalPrescriberType parent;

			internal OptionalPrescriberType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal NameEnumerator GetEnumerator()
			{
				return new NameEnumerator(parent);
			}
		}

		/// <summary>
		/// Its MoveNext reads NameCount again on each step, so the loop reflects adds and removals
		/// made while iterating.
		/// </summary>
		internal class NameEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly OptionalPrescriberType parent;
			internal NameEnumerator(OptionalPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal MandatoryNameType Current
			{
				get { return (parent.GetNameAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.NameCount);
			}

			object IEnumerator.Current { get { return (Current); } }
		}

		/// <summary>
		/// Address is optional and appears at most once, with bounds of 0 and 1.
		/// </summary>
		internal static int AddressMinCount { get { return 0; } }

		internal static int AddressMaxCount { get { return 1; } }

		internal int AddressCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
			}
		}

		/// <summary>
		/// Wraps the first Address; check HasAddress first when the element may be absent.
		/// </summary>
		internal AddressType Address
		{
			get
			{
				return GetAddressAt(0);
			}
		}

		internal static int GetAddressMinCount()
		{
			return 0;
		}


		internal static int GetAddressMaxCount()
		{
			return 1;
		}

		internal int GetAddressCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}

		internal bool HasAddress()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}

		/// <summary>
		/// Creates a detached Address element owned by the same document as domNode, ready to pass
		/// to AddAddress or InsertAddressAt.
		/// </summary>
		internal AddressType NewAddress()
		{
			return new AddressType(domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));
		}

		internal AddressType GetAddressAt(int index)
		{
			return new AddressType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));
		}

		internal XmlNode GetStartingAddressCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); 
		}

		internal XmlNode GetAdvancedAddressCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);
		}

		internal AddressType GetAddressValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new AddressType(curNode);
		}

		internal AddressType GetAddress()
		{
			return GetAddressAt(0);
		}

        internal void RemoveAddressAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);
        }

		internal void RemoveAddress()
		{
			RemoveAddressAt(0);
		}

		/// <summary>
		/// Appends without reading AddressMaxCount; with an Address already present, the count
		/// becomes 2.
		/// </summary>
		internal XmlNode AddAddress(AddressType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue);
		}

		internal void InsertAddressAt(AddressType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
		}

		internal void ReplaceAddressAt(AddressType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
		}

		internal class AddressCollection : IEnumerable
		{
			private OptionalPrescriberType parent;

			internal OptionalPrescriberType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal AddressEnumerator GetEnumerator()
			{
				return new AddressEnumerator(parent);
			}
		}

		/// <summary>
		/// With no Address children, the first MoveNext makes nIndex 0 and returns false because 0
		/// &lt; 0 fails, so foreach over MyAddresss runs zero times.
		/// </summary>
		internal class AddressEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly OptionalPrescriberType parent;
			internal AddressEnumerator(OptionalPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal AddressType Current
			{
				get { return (parent.GetAddressAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.AddressCount);
			}

			object IEnumerator.Current { get { return (Current); } }
		}

		/// <summary>
		/// PrescriberAgent is optional and appears at most once. It uses the OptionalNameType
		/// wrapper, not the MandatoryNameType that Name uses.
		/// </summary>
		internal static int PrescriberAgentMinCount { get { return 0; } }

		internal static int PrescriberAgentMaxCount { get { return 1; } }

		internal int PrescriberAgentCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent");
			}
		}

		internal OptionalNameType PrescriberAgent
		{
			get
			{
				return GetPrescriberAgentAt(0);
			}
		}

		internal static int GetPrescriberAgentMinCount()
		{
			return 0;
		}


		internal static int GetPrescriberAgentMaxCount()
		{
			return 1;
		}

		internal int GetPrescriberAgentCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent");
		}

		internal bool HasPrescriberAgent()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent");
		}

		/// <summary>
		/// Creates a detached PrescriberAgent element already wrapped as OptionalNameType; it
		/// becomes a child only once it is passed to an add, insert or replace method.
		/// </summary>
		internal OptionalNameType NewPrescriberAgent()
		{
			return new OptionalNameType(domNode.OwnerDocument.CreateElement("PrescriberAgent", "http://www.surescripts.com/messaging"));
		}

		internal OptionalNameType GetPrescriberAgentAt(int index)
		{
			return new OptionalNameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", index));
		}

		internal XmlNode GetStartingPrescriberAgentCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); 
		}

		internal XmlNode GetAdvancedPrescriberAgentCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", curNode);
		}

		/// <summary>
		/// Wraps whatever non-null node it receives, so the cursor should come from
		/// GetStartingPrescriberAgentCursor or GetAdvancedPrescriberAgentCursor.
		/// </summary>
		internal OptionalNameType GetPrescriberAgentValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new OptionalNameType(curNode);
		}

		internal OptionalNameType GetPrescriberAgent()
		{
			return GetPrescriberAgentAt(0);
		}

        internal void RemovePrescriberAgentAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", index);
        }

		internal void RemovePrescriberAgent()
		{
			RemovePrescriberAgentAt(0);
		}

		/// <summary>
		/// Returns the node placed by AppendDomElement, in the same way as AddIdentification.
		/// </summary>
		internal XmlNode AddPrescriberAgent(OptionalNameType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "PrescriberAgent", newValue);
		}

		internal void InsertPrescriberAgentAt(OptionalNameType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "PrescriberAgent", index, newValue);
		}

		internal void ReplacePrescriberAgentAt(OptionalNameType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PrescriberAgent", index, newValue);
		}

		internal class PrescriberAgentCollection : IEnumerable
		{
			private OptionalPrescriberType parent;

			internal OptionalPrescriberType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal PrescriberAgentEnumerator GetEnumerator()
			{
				return new PrescriberAgentEnumerator(parent);
			}
		}

		/// <summary>
		/// Fetches each PrescriberAgent through GetPrescriberAgentAt on every read of Current, so
		/// it always sees the current DOM state.
		/// </summary>
		internal class PrescriberAgentEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly OptionalPrescriberType parent;
			internal PrescriberAgentEnumerator(OptionalPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal OptionalNameType Current
			{
				get { return (parent.GetPrescriberAgentAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PrescriberAgentCount);
			}

			object IEnumerator.Current { get { return (Current); } }
		}

		/// <summary>
		/// CommunicationNumbers is optional and appears at most once, with bounds of 0 and 1.
		/// </summary>
		internal static int CommunicationNumbersMinCount { get { return 0; } }

		internal static int CommunicationNumbersMaxCount { get { return 1; } }

		internal int CommunicationNumbersCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
			}
		}

		/// <summary>
		/// Wraps the first CommunicationNumbers element in a new CommunicationNumbersType on each
		/// access.
		/// </summary>
		internal CommunicationNumbersType CommunicationNumbers
		{
			get
			{
				return GetCommunicationNumbersAt(0);
			}
		}

		internal static int GetCommunicationNumbersMinCount()
		{
			return 0;
		}


		internal static int GetCommunicationNumbersMaxCount()
		{
			return 1;
		}

		internal int GetCommunicationNumbersCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}

		internal bool HasCommunicationNumbers()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}

		/// <summary>
		/// Creates a detached CommunicationNumbers element in this node's owner document. It does
		/// not count toward CommunicationNumbersCount until it is attached.
		/// </summary>
		internal CommunicationNumbersType NewCommunicationNumbers()
		{
			return new CommunicationNumbersType(domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"));
		}

		internal CommunicationNumbersType GetCommunicationNumbersAt(int index)
		{
			return new CommunicationNumbersType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index));
		}

		internal XmlNode GetStartingCommunicationNumbersCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); 
		}

		internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode);
		}

		/// <summary>
		/// A null cursor, meaning the walk has passed the last CommunicationNumbers element, throws
		/// XmlException with "Out of range".
		/// </summary>
		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CommunicationNumbersType(curNode);
		}

		internal CommunicationNumbersType GetCommunicationNumbers()
		{
			return GetCommunicationNumbersAt(0);
		}

        internal void RemoveCommunicationNumbersAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);
        }

		internal void RemoveCommunicationNumbers()
		{
			RemoveCommunicationNumbersAt(0);
		}

		/// <summary>
		/// Appends without reading CommunicationNumbersMaxCount; check HasCommunicationNumbers or
		/// use ReplaceCommunicationNumbersAt to keep at most one.
		/// </summary>
		internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
		}

		internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}

		/// <summary>
		/// Replaces the element at index among CommunicationNumbers siblings with the one wrapped
		/// by newValue.
		/// </summary>
		internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}

		internal class CommunicationNumbersCollection : IEnumerable
		{
			private OptionalPrescriberType parent;

			internal OptionalPrescriberType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal CommunicationNumbersEnumerator GetEnumerator()
			{
				return new CommunicationNumbersEnumerator(parent);
			}
		}

		/// <summary>
		/// Same index-based walk as the other enumerators, but it yields CommunicationNumbersType
		/// wrappers.
		/// </summary>
		internal class CommunicationNumbersEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly OptionalPrescriberType parent;
			internal CommunicationNumbersEnumerator(OptionalPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal CommunicationNumbersType Current
			{
				get { return (parent.GetCommunicationNumbersAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Example: with no CommunicationNumbers children, nIndex goes from -1 to 0 and 0 &lt;
			/// 0 is false, so no item is read.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.CommunicationNumbersCount);
			}

			object IEnumerator.Current { get { return (Current); } }
		}
	}
}

using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Element wrapper for one prescriber entry; every child lookup filters on element type, the
	/// messaging namespace and a local name, so children with another name or namespace are never
	/// counted or returned.
	/// </summary>
	internal class HistoryPrescriberType : Node
	{
		
		/// <summary>
		/// Foreach views over the children. Each holds only a back-reference to this object, set by
		/// SetCollectionParents, and reads the DOM again on every enumeration step.
		/// </summary>
		internal IdentificationCollection MyIdentifications = new IdentificationCollection();
		
		/// <summary>
		/// Enumerates Specialty children as an__10 values built from each element's text.
		/// </summary>
		internal SpecialtyCollection MySpecialtys = new SpecialtyCollection();
		
		/// <summary>
		/// Enumerates ClinicName children as an__35 values built from each element's text.
		/// </summary>
		internal ClinicNameCollection MyClinicNames = new ClinicNameCollection();
		
		internal NameCollection MyNames = new NameCollection();
		
		internal AddressCollection MyAddresss = new AddressCollection();
		
		/// <summary>
		/// Enumerates PrescriberAgent children with the same OptionalNameType wrapper that Name
		/// uses.
		/// </summary>
		internal PrescriberAgentCollection MyPrescriberAgents = new PrescriberAgentCollection();
		
		internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
		
		/// <summary>
		/// All four constructors pass their argument to the matching Node constructor and then wire
		/// the collections; without SetCollectionParents each collection's parent stays null and
		/// the first MoveNext of its enumerator throws NullReferenceException.
		/// </summary>
		internal HistoryPrescriberType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		
		internal HistoryPrescriberType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		
		internal HistoryPrescriberType(Node node) : base(node)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Builds a new element from a Document, namespace URI, prefix and local name through the
		/// base constructor.
		/// </summary>
		internal HistoryPrescriberType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Goes through the children group by group in a fixed order: Identification, Specialty,
		/// ClinicName, Name, Address, PrescriberAgent, CommunicationNumbers. Each matching element
		/// gets InternalAdjustPrefix with true, and element-typed children are then wrapped and
		/// asked to run their own AdjustPrefix over their content.
		/// </summary>
		internal override void AdjustPrefix()
		{
			XmlNode curNode;
			// Cursor loop: start at the first Identification child and step to the next one with
			// that name until GetDomNextChild returns null; with no such child the body never
			// runs.
			for (curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// The wrapper exists only to run the child type's own AdjustPrefix over the
				// Identification element's content; it is dropped after the call.
				OptionalProviderIDType tmpNode = new OptionalProviderIDType(curNode);
				tmpNode.AdjustPrefix();
			}
			// Specialty and ClinicName are text-only children, so their loops adjust the element
			// itself and do not recurse.
			for (curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				OptionalNameType tmpNode = new OptionalNameType(curNode);
				tmpNode.AdjustPrefix();
			}
			for (curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				AddressType tmpNode = new AddressType(curNode);
				tmpNode.AdjustPrefix();
			}
			for (curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// PrescriberAgent content is adjusted through OptionalNameType, the same routine
				// as Name.
				OptionalNameType tmpNode = new OptionalNameType(curNode);
				tmpNode.AdjustPrefix();
			}
			for (curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				CommunicationNumbersType tmpNode = new CommunicationNumbersType(curNode);
				tmpNode.AdjustPrefix();
			}
		}
		
		/// <summary>
		/// Writes an attribute with local name type in the XML Schema instance namespace, with the
		/// value HistoryPrescriberType, the usual xsi:type marker for this element.
		/// </summary>
		internal void SetXsiType()
		{
			// The explicit cast throws InvalidCastException if domNode is not an XmlElement.
			XmlElement el = (XmlElement) domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "HistoryPrescriberType");
		}
		
		/// <summary>
		/// Gives each of the seven collections a reference back to this instance; it runs last in
		/// every constructor, after the base constructor has finished.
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
		/// Static limits for Identification: at least 0 and at most 1 child. They are constants
		/// returned as-is; nothing in this class compares them with IdentificationCount.
		/// </summary>
		internal static int IdentificationMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int IdentificationMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Counts matching child elements each time it is read, so the value reflects any add or
		/// remove made since the last read.
		/// </summary>
		internal int IdentificationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
			}
		}
		
		/// <summary>
		/// Shorthand for GetIdentificationAt(0); check HasIdentification first, since with no child
		/// the index-0 lookup has no element to wrap.
		/// </summary>
		internal OptionalProviderIDType Identification
		{
			get
			{
				return GetIdentificationAt(0);
			}
		}
		
		/// <summary>
		/// Method forms of the two static limits, returning the same 0 and 1 as the properties.
		/// </summary>
		internal static int GetIdentificationMinCount()
		{
			return 0;
		}
		
		internal static int GetIdentificationMaxCount()
		{
			return 1;
		}
		
		internal int GetIdentificationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		
		/// <summary>
		/// Answers whether any Identification child exists without building a wrapper object.
		/// </summary>
		internal bool HasIdentification()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		
		/// <summary>
		/// Creates an Identification element in this node's owner document and wraps it; the
		/// element stays outside the tree until a caller attaches it, for example through
		/// AddIdentification or InsertIdentificationAt.
		/// </summary>
		internal OptionalProviderIDType NewIdentification()
		{
			return new OptionalProviderIDType(domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// The index is passed together with element type, namespace and local name, so it counts
		/// only Identification children rather than all children; index 0 is the first of them.
		/// </summary>
		internal OptionalProviderIDType GetIdentificationAt(int index)
		{
			return new OptionalProviderIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
		}
		
		/// <summary>
		/// Cursor pair for walking children without indices: take the starting cursor, read it with
		/// GetIdentificationValueAtCursor, then advance until the cursor is null.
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
		/// A null cursor marks the end of a walk; reading it raises XmlException with the message
		/// Out of range instead of wrapping null.
		/// </summary>
		internal OptionalProviderIDType GetIdentificationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new OptionalProviderIDType(curNode);
		}
		
		internal OptionalProviderIDType GetIdentification()
		{
			return GetIdentificationAt(0);
		}
		
		/// <summary>
		/// Removes by position among Identification children; RemoveIdentification is the index-0
		/// case.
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
		/// Appends newValue's element as an Identification child and returns the XmlNode that
		/// AppendDomElement gives back.
		/// </summary>
		internal XmlNode AddIdentification(OptionalProviderIDType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
		}
		
		/// <summary>
		/// The index is positional among Identification children, as in GetIdentificationAt.
		/// </summary>
		internal void InsertIdentificationAt(OptionalProviderIDType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}
		
		internal void ReplaceIdentificationAt(OptionalProviderIDType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}
		
		internal static int SpecialtyMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int SpecialtyMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		internal int SpecialtyCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
			}
		}
		
		/// <summary>
		/// Unlike Identification, Specialty is a text child: the getter returns an an__10 built
		/// from the text of the first Specialty element.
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
		/// Returns an an__10 from its parameterless constructor; unlike NewIdentification it
		/// creates no XML element, so the document is untouched.
		/// </summary>
		internal an__10 NewSpecialty()
		{
			return new an__10();
		}
		
		/// <summary>
		/// Reads the index-th Specialty element's value through GetDomNodeValue and passes that
		/// string to an__10.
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
		/// Reads curNode.InnerText directly, whereas GetSpecialtyAt goes through GetDomNodeValue; a
		/// null cursor throws XmlException.
		/// </summary>
		internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new an__10(curNode.InnerText);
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
		/// Writes newValue.ToString() as the text of a new Specialty element. When
		/// newValue.IsNull() is true nothing is appended and null is returned, so callers must
		/// handle a null XmlNode.
		/// </summary>
		internal XmlNode AddSpecialty(an__10 newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString());
			}
			return null;
		}
		
		/// <summary>
		/// Same IsNull test as AddSpecialty, but here a null value is skipped without any signal
		/// since the method returns nothing.
		/// </summary>
		internal void InsertSpecialtyAt(an__10 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
			}
		}
		
		/// <summary>
		/// Replaces the index-th Specialty child with one whose text is newValue.ToString().
		/// </summary>
		internal void ReplaceSpecialtyAt(an__10 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
		}
		
		internal static int ClinicNameMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int ClinicNameMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		internal int ClinicNameCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
			}
		}
		
		/// <summary>
		/// ClinicName follows the Specialty pattern with an__35 in place of an__10: values travel
		/// as element text, not as wrapped nodes.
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
		/// Creates only an an__35 value, not an element; the value reaches the document when passed
		/// to AddClinicName or InsertClinicNameAt.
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
		/// Builds the value from curNode.InnerText; a null cursor, reached after the last
		/// ClinicName, throws XmlException.
		/// </summary>
		internal an__35 GetClinicNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new an__35(curNode.InnerText);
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
		/// Returns null and adds nothing when newValue.IsNull() is true. Example: with no
		/// ClinicName child, adding a non-null value moves ClinicNameCount from 0 to 1 and makes
		/// HasClinicName true.
		/// </summary>
		internal XmlNode AddClinicName(an__35 newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", newValue.ToString());
			}
			return null;
		}
		
		/// <summary>
		/// A null value is skipped without notice, as in InsertSpecialtyAt.
		/// </summary>
		internal void InsertClinicNameAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
			}
		}
		
		internal void ReplaceClinicNameAt(an__35 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
		}
		
		internal static int NameMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int NameMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		internal int NameCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Name");
			}
		}
		
		/// <summary>
		/// Name, Address, PrescriberAgent and CommunicationNumbers repeat the Identification
		/// pattern: wrappers around child elements, created detached by their New method and
		/// attached by Add, Insert or Replace.
		/// </summary>
		internal OptionalNameType Name
		{
			get
			{
				return GetNameAt(0);
			}
		}
		
		internal static int GetNameMinCount()
		{
			return 0;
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
		/// The new element is named Name in the messaging namespace and is not yet a child of this
		/// node.
		/// </summary>
		internal OptionalNameType NewName()
		{
			return new OptionalNameType(domNode.OwnerDocument.CreateElement("Name", "http://www.surescripts.com/messaging"));
		}
		
		internal OptionalNameType GetNameAt(int index)
		{
			return new OptionalNameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Name", index));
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
		/// Example: with one Name child, GetStartingNameCursor returns it, this method wraps it,
		/// GetAdvancedNameCursor then returns null, and calling this method with that null throws.
		/// </summary>
		internal OptionalNameType GetNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new OptionalNameType(curNode);
		}
		
		internal OptionalNameType GetName()
		{
			return GetNameAt(0);
		}
		
		internal void RemoveNameAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Name", index);
		}
		
		internal void RemoveName()
		{
			RemoveNameAt(0);
		}
		
		/// <summary>
		/// Appends after any existing Name child; NameMaxCount is not consulted here.
		/// </summary>
		internal XmlNode AddName(OptionalNameType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Name", newValue);
		}
		
		internal void InsertNameAt(OptionalNameType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
		}
		
		internal void ReplaceNameAt(OptionalNameType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
		}
		
		internal static int AddressMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int AddressMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		internal int AddressCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
			}
		}
		
		/// <summary>
		/// Each read builds a new AddressType, so two reads give two distinct wrapper objects.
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
		/// The element is created by domNode.OwnerDocument, so it belongs to the same document as
		/// this node and can be attached here without importing.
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
		/// Appends after any existing Address child and returns the XmlNode that AppendDomElement
		/// gives back.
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
		
		internal static int PrescriberAgentMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int PrescriberAgentMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		internal int PrescriberAgentCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent");
			}
		}
		
		/// <summary>
		/// PrescriberAgent children use OptionalNameType, the same wrapper as Name, but are counted
		/// and looked up under the local name PrescriberAgent, so the two groups never mix.
		/// </summary>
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
		/// Creates a detached PrescriberAgent element; wrapping it in OptionalNameType does not
		/// change its element name.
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
		/// The element name PrescriberAgent passed here decides the group the child is counted in
		/// by PrescriberAgentCount.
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
		
		internal static int CommunicationNumbersMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int CommunicationNumbersMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		internal int CommunicationNumbersCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
			}
		}
		
		/// <summary>
		/// Returns a CommunicationNumbersType over the first CommunicationNumbers child; check
		/// HasCommunicationNumbers first when the child may be absent.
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
		/// Creates a detached CommunicationNumbers element in the owner document for a caller to
		/// fill and then attach.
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
		/// Appends after any existing CommunicationNumbers child; CommunicationNumbersMaxCount is
		/// not consulted.
		/// </summary>
		internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
		}
		
		internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}
		
		internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}
		
		/// <summary>
		/// Foreach source for Identification children. It stores no items: each GetEnumerator call
		/// creates a fresh IdentificationEnumerator over the parent, so separate loops keep
		/// separate positions.
		/// </summary>
		internal class IdentificationCollection : IEnumerable
		{
			private HistoryPrescriberType parent;
			/// <summary>
			/// Write-only; set by SetCollectionParents, and null until that call runs.
			/// </summary>
			internal HistoryPrescriberType Parent
			{
				set
				{
					parent = value;
				}
			}
			/// <summary>
			/// The interface method forwards to the typed GetEnumerator, so both routes produce the
			/// same kind of enumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal IdentificationEnumerator GetEnumerator()
			{
				return new IdentificationEnumerator(parent);
			}
		}
		
		/// <summary>
		/// Positional enumerator: nIndex starts at -1 before the first child, MoveNext advances it
		/// and compares it with the live IdentificationCount, and Current fetches by index on every
		/// read.
		/// </summary>
		internal class IdentificationEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly HistoryPrescriberType parent;
			internal IdentificationEnumerator(HistoryPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Each read calls GetIdentificationAt, so reading Current twice builds two wrappers;
			/// reading it before the first MoveNext passes index -1.
			/// </summary>
			internal OptionalProviderIDType Current
			{
				get
				{
					return (parent.GetIdentificationAt(nIndex));
				}
			}
			/// <summary>
			/// Returns to the start state, so the next MoveNext moves to index 0.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				// Increments before testing. Example: with one Identification child, the first
				// MoveNext makes nIndex 0 and returns true since 0 < 1; the second makes it 1 and
				// returns false. The count is re-read on each call, so removing a child mid-loop
				// shifts later children down by one and the next one is skipped.
				nIndex++;
				return (nIndex < parent.IdentificationCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		
		/// <summary>
		/// Same scheme as IdentificationCollection, handing out SpecialtyEnumerator instances over
		/// the parent.
		/// </summary>
		internal class SpecialtyCollection : IEnumerable
		{
			private HistoryPrescriberType parent;
			internal HistoryPrescriberType Parent
			{
				set
				{
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SpecialtyEnumerator GetEnumerator()
			{
				return new SpecialtyEnumerator(parent);
			}
		}
		
		/// <summary>
		/// Same scheme as IdentificationEnumerator, stepping against the live SpecialtyCount.
		/// </summary>
		internal class SpecialtyEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly HistoryPrescriberType parent;
			internal SpecialtyEnumerator(HistoryPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Yields an an__10 built from the text of the Specialty child at nIndex, read again on
			/// each access.
			/// </summary>
			internal an__10 Current
			{
				get
				{
					return (parent.GetSpecialtyAt(nIndex));
				}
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
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		
		/// <summary>
		/// Same scheme as the other collections, handing out ClinicNameEnumerator instances.
		/// </summary>
		internal class ClinicNameCollection : IEnumerable
		{
			private HistoryPrescriberType parent;
			internal HistoryPrescriberType Parent
			{
				set
				{
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal ClinicNameEnumerator GetEnumerator()
			{
				return new ClinicNameEnumerator(parent);
			}
		}
		
		/// <summary>
		/// Same positional scheme, stepping against the live ClinicNameCount and yielding an__35
		/// values.
		/// </summary>
		internal class ClinicNameEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly HistoryPrescriberType parent;
			internal ClinicNameEnumerator(HistoryPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal an__35 Current
			{
				get
				{
					return (parent.GetClinicNameAt(nIndex));
				}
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
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		
		/// <summary>
		/// Same scheme, handing out NameEnumerator instances over the parent.
		/// </summary>
		internal class NameCollection : IEnumerable
		{
			private HistoryPrescriberType parent;
			internal HistoryPrescriberType Parent
			{
				set
				{
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal NameEnumerator GetEnumerator()
			{
				return new NameEnumerator(parent);
			}
		}
		
		/// <summary>
		/// Same positional scheme, stepping against the live NameCount and yielding
		/// OptionalNameType wrappers.
		/// </summary>
		internal class NameEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly HistoryPrescriberType parent;
			internal NameEnumerator(HistoryPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal OptionalNameType Current
			{
				get
				{
					return (parent.GetNameAt(nIndex));
				}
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
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		
		/// <summary>
		/// Same scheme, handing out AddressEnumerator instances over the parent.
		/// </summary>
		internal class AddressCollection : IEnumerable
		{
			private HistoryPrescriberType parent;
			internal HistoryPrescriberType Parent
			{
				set
				{
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal AddressEnumerator GetEnumerator()
			{
				return new AddressEnumerator(parent);
			}
		}
		
		/// <summary>
		/// Same positional scheme, stepping against the live AddressCount and yielding AddressType
		/// wrappers.
		/// </summary>
		internal class AddressEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly HistoryPrescriberType parent;
			internal AddressEnumerator(HistoryPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal AddressType Current
			{
				get
				{
					return (parent.GetAddressAt(nIndex));
				}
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
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		
		/// <summary>
		/// Same scheme, handing out PrescriberAgentEnumerator instances over the parent.
		/// </summary>
		internal class PrescriberAgentCollection : IEnumerable
		{
			private HistoryPrescriberType parent;
			internal HistoryPrescriberType Parent
			{
				set
				{
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal PrescriberAgentEnumerator GetEnumerator()
			{
				return new PrescriberAgentEnumerator(parent);
			}
		}
		
		/// <summary>
		/// Same positional scheme over PrescriberAgent children; it yields OptionalNameType like
		/// NameEnumerator but counts only elements named PrescriberAgent.
		/// </summary>
		internal class PrescriberAgentEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly HistoryPrescriberType parent;
			internal PrescriberAgentEnumerator(HistoryPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal OptionalNameType Current
			{
				get
				{
					return (parent.GetPrescriberAgentAt(nIndex));
				}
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
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		
		/// <summary>
		/// Same scheme, handing out CommunicationNumbersEnumerator instances over the parent.
		/// </summary>
		internal class CommunicationNumbersCollection : IEnumerable
		{
			private HistoryPrescriberType parent;
			internal HistoryPrescriberType Parent
			{
				set
				{
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal CommunicationNumbersEnumerator GetEnumerator()
			{
				return new CommunicationNumbersEnumerator(parent);
			}
		}
		
		/// <summary>
		/// Same positional scheme, stepping against the live CommunicationNumbersCount and yielding
		/// CommunicationNumbersType wrappers.
		/// </summary>
		internal class CommunicationNumbersEnumerator : IEnumerator
		{
			private int nIndex;
			private readonly HistoryPrescriberType parent;
			internal CommunicationNumbersEnumerator(HistoryPrescriberType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal CommunicationNumbersType Current
			{
				get
				{
					return (parent.GetCommunicationNumbersAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// Stops once nIndex reaches the live count; with no CommunicationNumbers child the
				// first call already returns false, since 0 < 0 fails.
				return (nIndex < parent.CommunicationNumbersCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
	}
}

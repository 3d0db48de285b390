/*
 * Wraps one pharmacy element of a parsed XML message and gives typed access to its six child
 * element kinds: Identification, Specialty, Pharmacist, StoreName, Address and
 * CommunicationNumbers, all in one messaging namespace. Every accessor reads or edits the
 * underlying DOM directly through the inherited Node helpers, so no child values are cached, and
 * each getter builds a fresh wrapper or value around the current DOM child. Four kinds are wrapped
 * as nested complex types, while Specialty and StoreName are text elements read and written as
 * an__10 and an__35M values. Nested collection classes expose each kind to foreach, and the
 * constructors must link them to this instance before they can enumerate.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using System.Collections;
	using System.Collections.Generic;
	using System.Xml;
	using System.Xml.Schema;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


	//
	//Complex type
	//
	internal class MandatoryPharmacyType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Six enumerable views, one per child kind. The field initializers create them before any
		/// constructor body runs, and SetCollectionParents then points each one at this instance so
		/// that enumeration reads this node's DOM.
		/// </summary>
		internal MandatoryPharmacyType.IdentificationCollection MyIdentifications = new IdentificationCollection();
		internal MandatoryPharmacyType.SpecialtyCollection MySpecialtys = new SpecialtyCollection();
		internal MandatoryPharmacyType.PharmacistCollection MyPharmacists = new PharmacistCollection();
		internal MandatoryPharmacyType.StoreNameCollection MyStoreNames = new StoreNameCollection();
		internal MandatoryPharmacyType.AddressCollection MyAddresss = new AddressCollection();
		internal MandatoryPharmacyType.CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
		//
		//Constructors
		//
		internal MandatoryPharmacyType(XmlDocument doc):base(doc)
		{
			SetCollectionParents();
		}
		internal MandatoryPharmacyType(XmlNode node):base(node)
		{
			SetCollectionParents();
		}
		internal MandatoryPharmacyType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
		{
			SetCollectionParents();
		}
		internal MandatoryPharmacyType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Walks every child of each kind in a fixed order: Identification, Specialty, Pharmacist,
		/// StoreName, Address, CommunicationNumbers. Each child is passed to InternalAdjustPrefix,
		/// and children of the four complex kinds are also wrapped and recursed into, so their own
		/// descendants are handled. Each loop ends when the cursor helper returns null, so a kind
		/// with no children costs one lookup.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode !=  null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode))
			{
					// The child is adjusted before it is wrapped and recursed into, so the nested
					// AdjustPrefix call sees the child after its own adjustment.
					InternalAdjustPrefix(curNode, true);
				MandatoryProviderIDType tmpNode72 = new MandatoryProviderIDType(curNode);
				tmpNode72.AdjustPrefix();
			}
			// Specialty holds only text, so it gets no wrapper and no recursive call; StoreName
			// below is treated the same way.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode !=  null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode))
			{
					InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist"); curNode !=  null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", curNode))
			{
					InternalAdjustPrefix(curNode, true);
				NameType tmpNode73 = new NameType(curNode);
				tmpNode73.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName"); curNode !=  null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", curNode))
			{
					InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode !=  null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode))
			{
					InternalAdjustPrefix(curNode, true);
				AddressType tmpNode74 = new AddressType(curNode);
				tmpNode74.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode !=  null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode))
			{
					InternalAdjustPrefix(curNode, true);
				CommunicationNumbersType tmpNode75 = new CommunicationNumbersType(curNode);
				tmpNode75.AdjustPrefix();
			}
		}
		/// <summary>
		/// Marks the element with an xsi:type attribute naming this complex type, in the XML Schema
		/// instance namespace.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast requires the wrapped DOM node to be an XmlElement; any other node type
			// throws InvalidCastException here.
			XmlElement domElemNode = (XmlElement)domNode;
			domElemNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "MandatoryPharmacyType");
		}
		/// <summary>
		/// Runs from every constructor. The collection objects already exist from their
		/// initializers, so this only assigns the back reference each one needs.
		/// </summary>
		private void SetCollectionParents()
		{
			MyIdentifications.Parent = this;
			MySpecialtys.Parent = this;
			MyPharmacists.Parent = this;
			MyStoreNames.Parent = this;
			MyAddresss.Parent = this;
			MyCommunicationNumberss.Parent = this;
		}
		//Element Identification
		internal static int IdentificationMinCount
		{
			get
			{
				return  1;
			}
		}
		internal static int IdentificationMaxCount
		{
			get
			{
				return  1;
			}
		}
		/// <summary>
		/// Counted from the DOM on each access, so the result reflects edits made through this
		/// wrapper or directly on the XmlNode. The enumerator's MoveNext relies on this live count.
		/// </summary>
		internal int IdentificationCount
		{
			get
			{
				return  DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
			}
		}
		/// <summary>
		/// Shorthand for GetIdentificationAt(0). A new wrapper is built on every access, so two
		/// reads give distinct objects over the same DOM child.
		/// </summary>
		internal MandatoryProviderIDType Identification
		{
			get
			{
				return GetIdentificationAt(0);
			}
		}
		internal static int GetIdentificationMinCount()
		{
			return 1;
		}
		internal static int GetIdentificationMaxCount()
		{
			return 1;
		}
		internal int GetIdentificationCount()
		{
			return  DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		internal bool HasIdentification()
		{
			return  HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		/// <summary>
		/// Creates an Identification element in the owner document, in the messaging namespace with
		/// no prefix. It is not attached to the tree and must be passed to AddIdentification,
		/// InsertIdentificationAt or ReplaceIdentificationAt.
		/// </summary>
		internal MandatoryProviderIDType NewIdentification()
		{
			return  new MandatoryProviderIDType((XmlNode)domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Uses the same element filter as IdentificationCount, so the enumerator's indices 0 to
		/// count minus one line up with it.
		/// </summary>
		internal MandatoryProviderIDType GetIdentificationAt(int index)
		{
			return  new MandatoryProviderIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
		}
		/// <summary>
		/// Cursor pair for walking children without indices. Start with this call, advance with
		/// GetAdvancedIdentificationCursor, and stop on null, as AdjustPrefix does.
		/// </summary>
		internal XmlNode GetStartingIdentificationCursor()
		{
			return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode)
		{
			return  GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);
		}
		/// <summary>
		/// A null cursor means the walk has ended or found no child, so this throws XmlException
		/// instead of wrapping nothing.
		/// </summary>
		internal MandatoryProviderIDType GetIdentificationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return  new MandatoryProviderIDType(curNode);
		}
		internal MandatoryProviderIDType GetIdentification()
		{
			return  GetIdentificationAt(0);
		}
		/// <summary>
		/// Removes by position among the Identification children. RemoveIdentification is the index
		/// 0 case.
		/// </summary>
		internal void RemoveIdentificationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
			return ;
		}
		internal void RemoveIdentification()
		{
			RemoveIdentificationAt(0);
			return ;
		}
		/// <summary>
		/// Appends without consulting IdentificationMaxCount, so a second call adds a second
		/// Identification element.
		/// </summary>
		internal XmlNode AddIdentification(MandatoryProviderIDType newValue)
		{
			return  AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
		}
		internal void InsertIdentificationAt(MandatoryProviderIDType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
			return ;
		}
		internal void ReplaceIdentificationAt(MandatoryProviderIDType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
			return ;
		}


		//Element Specialty
		internal static int SpecialtyMinCount
		{
			get
			{
				return  0;
			}
		}
		internal static int SpecialtyMaxCount
		{
			get
			{
				return  1;
			}
		}
		internal int SpecialtyCount
		{
			get
			{
				return  DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
			}
		}
		/// <summary>
		/// Specialty is a text element, so the getter returns an an__10 built from the child's text
		/// alone. The value holds no link to the node, and changes reach the document only when
		/// written back with ReplaceSpecialtyAt.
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
			return  DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		internal bool HasSpecialty()
		{
			return  HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		/// <summary>
		/// Returns an empty an__10 and creates no DOM element. Unlike the complex kinds, nothing
		/// exists in the document until AddSpecialty or InsertSpecialtyAt writes its string form.
		/// </summary>
		internal an__10 NewSpecialty()
		{
			return  new an__10();
		}
		/// <summary>
		/// The indexed read goes through GetDomNodeValue, while GetSpecialtyValueAtCursor takes
		/// InnerText directly, so the two read paths share no text-handling code.
		/// </summary>
		internal an__10 GetSpecialtyAt(int index)
		{
			return  new an__10(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index)));
		}
		internal XmlNode GetStartingSpecialtyCursor()
		{
			return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode)
		{
			return  GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode);
		}
		internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return  new an__10(curNode.InnerText);
		}
		internal an__10 GetSpecialty()
		{
			return  GetSpecialtyAt(0);
		}
		internal void RemoveSpecialtyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index);
			return ;
		}
		internal void RemoveSpecialty()
		{
			RemoveSpecialtyAt(0);
			return ;
		}
		/// <summary>
		/// A value whose IsNull is true is skipped: nothing is appended and null is returned, so
		/// callers must allow a null result. Otherwise the value's ToString text becomes the new
		/// element's content.
		/// </summary>
		internal XmlNode AddSpecialty(an__10 newValue)
		{
			if (!(newValue.IsNull()))
			{
				return  AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString());
			}
			return  null;
		}
		/// <summary>
		/// Uses the same IsNull guard as AddSpecialty, but the skip is silent because the method
		/// returns nothing.
		/// </summary>
		internal void InsertSpecialtyAt(an__10 newValue, int index)
		{
			if (!(newValue.IsNull()))
			{
				    InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
			}
			return ;
		}
		/// <summary>
		/// Unlike the add and insert paths, there is no IsNull check; the value's ToString result
		/// is always written at the index.
		/// </summary>
		internal void ReplaceSpecialtyAt(an__10 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
			return ;
		}


		//Element Pharmacist
		internal static int PharmacistMinCount
		{
			get
			{
				return  0;
			}
		}
		internal static int PharmacistMaxCount
		{
			get
			{
				return  1;
			}
		}
		internal int PharmacistCount
		{
			get
			{
				return  DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist");
			}
		}
		/// <summary>
		/// Pharmacist children are wrapped as NameType, in the same way Identification uses
		/// MandatoryProviderIDType. The accessors below repeat that pattern with only the element
		/// name and the wrapper type changed.
		/// </summary>
		internal NameType Pharmacist
		{
			get
			{
				return GetPharmacistAt(0);
			}
		}
		internal static int GetPharmacistMinCount()
		{
			return 0;
		}
		internal static int GetPharmacistMaxCount()
		{
			return 1;
		}
		internal int GetPharmacistCount()
		{
			return  DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist");
		}
		internal bool HasPharmacist()
		{
			return  HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist");
		}
		/// <summary>
		/// The element is created in the same owner document as this node so that it can later be
		/// appended here.
		/// </summary>
		internal NameType NewPharmacist()
		{
			return  new NameType((XmlNode)domNode.OwnerDocument.CreateElement("Pharmacist", "http://www.surescripts.com/messaging"));
		}
		internal NameType GetPharmacistAt(int index)
		{
			return  new NameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", index));
		}
		internal XmlNode GetStartingPharmacistCursor()
		{
			return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist");
		}
		internal XmlNode GetAdvancedPharmacistCursor(XmlNode curNode)
		{
			return  GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException, as in the other cursor readers.
		/// </summary>
		internal NameType GetPharmacistValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return  new NameType(curNode);
		}
		internal NameType GetPharmacist()
		{
			return  GetPharmacistAt(0);
		}
		internal void RemovePharmacistAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", index);
			return ;
		}
		internal void RemovePharmacist()
		{
			RemovePharmacistAt(0);
			return ;
		}
		internal XmlNode AddPharmacist(NameType newValue)
		{
			return  AppendDomElement("http://www.surescripts.com/messaging", "Pharmacist", newValue);
		}
		internal void InsertPharmacistAt(NameType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacist", index, newValue);
			return ;
		}
		internal void ReplacePharmacistAt(NameType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacist", index, newValue);
			return ;
		}


		//Element StoreName
		internal static int StoreNameMinCount
		{
			get
			{
				return  1;
			}
		}
		internal static int StoreNameMaxCount
		{
			get
			{
				return  1;
			}
		}
		internal int StoreNameCount
		{
			get
			{
				return  DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName");
			}
		}
		/// <summary>
		/// StoreName is a text element like Specialty but carried as an__35M. Reads and writes
		/// follow the Specialty pattern, including the IsNull guard on add and insert and the lack
		/// of one on replace.
		/// </summary>
		internal an__35M StoreName
		{
			get
			{
				return GetStoreNameAt(0);
			}
		}
		internal static int GetStoreNameMinCount()
		{
			return 1;
		}
		internal static int GetStoreNameMaxCount()
		{
			return 1;
		}
		internal int GetStoreNameCount()
		{
			return  DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName");
		}
		internal bool HasStoreName()
		{
			return  HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName");
		}
		internal an__35M NewStoreName()
		{
			return  new an__35M();
		}
		internal an__35M GetStoreNameAt(int index)
		{
			return  new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index)));
		}
		internal XmlNode GetStartingStoreNameCursor()
		{
			return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName");
		}
		internal XmlNode GetAdvancedStoreNameCursor(XmlNode curNode)
		{
			return  GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", curNode);
		}
		internal an__35M GetStoreNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Reads the node's InnerText directly, while GetStoreNameAt goes through
			// GetDomNodeValue.
			return  new an__35M(curNode.InnerText);
		}
		internal an__35M GetStoreName()
		{
			return  GetStoreNameAt(0);
		}
		internal void RemoveStoreNameAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index);
			return ;
		}
		internal void RemoveStoreName()
		{
			RemoveStoreNameAt(0);
			return ;
		}
		/// <summary>
		/// Example: a value whose IsNull is false appends one StoreName element holding its
		/// ToString text, returns that node, and raises StoreNameCount by one. An IsNull value
		/// returns null and leaves the children and the count unchanged.
		/// </summary>
		internal XmlNode AddStoreName(an__35M newValue)
		{
			if (!(newValue.IsNull()))
			{
				return  AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", newValue.ToString());
			}
			return  null;
		}
		internal void InsertStoreNameAt(an__35M newValue, int index)
		{
			if (!(newValue.IsNull()))
			{
				    InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index, newValue.ToString());
			}
			return ;
		}
		/// <summary>
		/// Writes the ToString text at the index with no IsNull check.
		/// </summary>
		internal void ReplaceStoreNameAt(an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index, newValue.ToString());
			return ;
		}


		//Element Address
		internal static int AddressMinCount
		{
			get
			{
				return  0;
			}
		}
		internal static int AddressMaxCount
		{
			get
			{
				return  1;
			}
		}
		internal int AddressCount
		{
			get
			{
				return  DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
			}
		}
		/// <summary>
		/// Returns a fresh AddressType over the first Address child on each access. Edits through
		/// that wrapper act on the shared DOM node.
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
			return  DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}
		internal bool HasAddress()
		{
			return  HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}
		/// <summary>
		/// Creates an Address element that is not yet in the tree; pass it to AddAddress,
		/// InsertAddressAt or ReplaceAddressAt to place it.
		/// </summary>
		internal AddressType NewAddress()
		{
			return  new AddressType((XmlNode)domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));
		}
		internal AddressType GetAddressAt(int index)
		{
			return  new AddressType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));
		}
		internal XmlNode GetStartingAddressCursor()
		{
			return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}
		internal XmlNode GetAdvancedAddressCursor(XmlNode curNode)
		{
			return  GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);
		}
		internal AddressType GetAddressValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return  new AddressType(curNode);
		}
		internal AddressType GetAddress()
		{
			return  GetAddressAt(0);
		}
		internal void RemoveAddressAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);
			return ;
		}
		internal void RemoveAddress()
		{
			RemoveAddressAt(0);
			return ;
		}
		/// <summary>
		/// Appends without checking AddressMaxCount, so a second call adds a second Address
		/// element.
		/// </summary>
		internal XmlNode AddAddress(AddressType newValue)
		{
			return  AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue);
		}
		internal void InsertAddressAt(AddressType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
			return ;
		}
		internal void ReplaceAddressAt(AddressType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
			return ;
		}


		//Element CommunicationNumbers
		internal static int CommunicationNumbersMinCount
		{
			get
			{
				return  0;
			}
		}
		internal static int CommunicationNumbersMaxCount
		{
			get
			{
				return  1;
			}
		}
		internal int CommunicationNumbersCount
		{
			get
			{
				return  DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
			}
		}
		/// <summary>
		/// Returns a fresh CommunicationNumbersType over the first matching child on each access,
		/// following the same pattern as Address.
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
			return  DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}
		internal bool HasCommunicationNumbers()
		{
			return  HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}
		/// <summary>
		/// The created element belongs to this node's owner document but is not attached until it
		/// is added, inserted or used in a replace.
		/// </summary>
		internal CommunicationNumbersType NewCommunicationNumbers()
		{
			return  new CommunicationNumbersType((XmlNode)domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"));
		}
		internal CommunicationNumbersType GetCommunicationNumbersAt(int index)
		{
			return  new CommunicationNumbersType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index));
		}
		internal XmlNode GetStartingCommunicationNumbersCursor()
		{
			return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}
		internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode)
		{
			return  GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode);
		}
		/// <summary>
		/// Throws XmlException on a null cursor, so callers should stop their walk when the advance
		/// call returns null.
		/// </summary>
		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return  new CommunicationNumbersType(curNode);
		}
		internal CommunicationNumbersType GetCommunicationNumbers()
		{
			return  GetCommunicationNumbersAt(0);
		}
		internal void RemoveCommunicationNumbersAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);
			return ;
		}
		internal void RemoveCommunicationNumbers()
		{
			RemoveCommunicationNumbersAt(0);
			return ;
		}
		/// <summary>
		/// Appends without checking the maximum count of one.
		/// </summary>
		internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue)
		{
			return  AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
		}
		internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
			return ;
		}
		internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
			return ;
		}
		/// <summary>
		/// Makes the Identification children usable in foreach. GetEnumerator returns a fresh
		/// enumerator on each call, so separate loops keep separate positions, and it needs the
		/// parent set by SetCollectionParents.
		/// </summary>
		internal class IdentificationCollection : IEnumerable
		{
			private MandatoryPharmacyType parent;
			/// <summary>
			/// Write-only back reference, assigned by SetCollectionParents during construction of
			/// the owning node.
			/// </summary>
			internal MandatoryPharmacyType Parent
			{
				set
				{
					parent = value;
				}
			}
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}
			internal IdentificationEnumerator GetEnumerator()
			{
				return new IdentificationEnumerator(parent);
			}
		}
		/// <summary>
		/// Index-based enumerator over the parent's live DOM. nIndex starts at -1 so that the first
		/// MoveNext moves it to 0.
		/// </summary>
		internal class IdentificationEnumerator : System.Collections.IEnumerator
		{
			private readonly MandatoryPharmacyType parent;
			private int nIndex;
			internal IdentificationEnumerator(MandatoryPharmacyType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Builds a new wrapper at nIndex on each read. Reading before the first MoveNext
			/// passes -1 to GetIdentificationAt.
			/// </summary>
			internal MandatoryProviderIDType Current
			{
				get
				{
					return parent.GetIdentificationAt(nIndex);
				}
			}
			/// <summary>
			/// Returns to the state before the first element, so the next MoveNext starts again at
			/// index 0.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Example: with one Identification child, the first call makes nIndex 0 and returns 0
			/// &lt; 1, which is true; the second makes it 1 and returns false. The count is re-read
			/// on every call, so adding or removing children during a loop changes where it stops.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.IdentificationCount;
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (object)Current;
				}
			}
		}
		/// <summary>
		/// Enumerable view over Specialty children; each step yields an an__10 read from the
		/// child's text rather than a DOM wrapper.
		/// </summary>
		internal class SpecialtyCollection : IEnumerable
		{
			private MandatoryPharmacyType parent;
			internal MandatoryPharmacyType Parent
			{
				set
				{
					parent = value;
				}
			}
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}
			internal SpecialtyEnumerator GetEnumerator()
			{
				return new SpecialtyEnumerator(parent);
			}
		}
		internal class SpecialtyEnumerator : System.Collections.IEnumerator
		{
			private readonly MandatoryPharmacyType parent;
			private int nIndex;
			internal SpecialtyEnumerator(MandatoryPharmacyType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Returns a value rather than a node wrapper, so assigning through it does not edit
			/// the document.
			/// </summary>
			internal an__10 Current
			{
				get
				{
					return parent.GetSpecialtyAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Re-reads SpecialtyCount on each step, so with no Specialty child the first call
			/// gives 0 &lt; 0 and ends at once.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.SpecialtyCount;
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (object)Current;
				}
			}
		}
		/// <summary>
		/// Enumerable view over Pharmacist children, yielding a NameType wrapper for each.
		/// </summary>
		internal class PharmacistCollection : IEnumerable
		{
			private MandatoryPharmacyType parent;
			internal MandatoryPharmacyType Parent
			{
				set
				{
					parent = value;
				}
			}
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}
			internal PharmacistEnumerator GetEnumerator()
			{
				return new PharmacistEnumerator(parent);
			}
		}
		internal class PharmacistEnumerator : System.Collections.IEnumerator
		{
			private readonly MandatoryPharmacyType parent;
			private int nIndex;
			internal PharmacistEnumerator(MandatoryPharmacyType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal NameType Current
			{
				get
				{
					return parent.GetPharmacistAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Same live-count rule as the other enumerators: nIndex is raised first and then
			/// compared with PharmacistCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.PharmacistCount;
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (object)Current;
				}
			}
		}
		/// <summary>
		/// Enumerable view over StoreName children, yielding an__35M values read from their text.
		/// </summary>
		internal class StoreNameCollection : IEnumerable
		{
			private MandatoryPharmacyType parent;
			internal MandatoryPharmacyType Parent
			{
				set
				{
					parent = value;
				}
			}
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}
			internal StoreNameEnumerator GetEnumerator()
			{
				return new StoreNameEnumerator(parent);
			}
		}
		internal class StoreNameEnumerator : System.Collections.IEnumerator
		{
			private readonly MandatoryPharmacyType parent;
			private int nIndex;
			internal StoreNameEnumerator(MandatoryPharmacyType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal an__35M Current
			{
				get
				{
					return parent.GetStoreNameAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Example: with one StoreName child, MoveNext returns true once with nIndex 0 and then
			/// false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.StoreNameCount;
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (object)Current;
				}
			}
		}
		/// <summary>
		/// Enumerable view over Address children, yielding an AddressType wrapper for each.
		/// </summary>
		internal class AddressCollection : IEnumerable
		{
			private MandatoryPharmacyType parent;
			internal MandatoryPharmacyType Parent
			{
				set
				{
					parent = value;
				}
			}
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}
			internal AddressEnumerator GetEnumerator()
			{
				return new AddressEnumerator(parent);
			}
		}
		internal class AddressEnumerator : System.Collections.IEnumerator
		{
			private readonly MandatoryPharmacyType parent;
			private int nIndex;
			internal AddressEnumerator(MandatoryPharmacyType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal AddressType Current
			{
				get
				{
					return parent.GetAddressAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Compares against the live AddressCount, so an Address appended during a loop is
			/// reached by that loop.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.AddressCount;
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (object)Current;
				}
			}
		}
		/// <summary>
		/// Enumerable view over CommunicationNumbers children, yielding a CommunicationNumbersType
		/// wrapper for each.
		/// </summary>
		internal class CommunicationNumbersCollection : IEnumerable
		{
			private MandatoryPharmacyType parent;
			internal MandatoryPharmacyType Parent
			{
				set
				{
					parent = value;
				}
			}
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}
			internal CommunicationNumbersEnumerator GetEnumerator()
			{
				return new CommunicationNumbersEnumerator(parent);
			}
		}
		/// <summary>
		/// Holds its parent in a readonly field, so one enumerator always walks the node it was
		/// created for; Reset only rewinds the index.
		/// </summary>
		internal class CommunicationNumbersEnumerator : System.Collections.IEnumerator
		{
			private readonly MandatoryPharmacyType parent;
			private int nIndex;
			internal CommunicationNumbersEnumerator(MandatoryPharmacyType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal CommunicationNumbersType Current
			{
				get
				{
					return parent.GetCommunicationNumbersAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Raises nIndex and then checks it against CommunicationNumbersCount, which is read
			/// from the DOM on each call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.CommunicationNumbersCount;
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (object)Current;
				}
			}
		}
	}
}

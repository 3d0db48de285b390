/*
 * Wraps one XML element in the messaging namespace and gives typed access to its six kinds of
 * child elements: Identification, Specialty, Name, ClinicName, Address and CommunicationNumbers.
 * Each child kind gets the same set of members: static count limits, a count read from the DOM,
 * index access, a cursor walk, and add, insert, replace and remove, all done through helpers
 * inherited from Node. Identification, Name, Address and CommunicationNumbers are returned as
 * wrappers around the child element, while Specialty and ClinicName are read and written as text
 * values. Each constructor links the six nested collections back to this instance so foreach over
 * them walks the current children. AdjustPrefix visits every child kind and recurses into the
 * node-wrapped ones.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using Collections = System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Holds no child state of its own apart from the six collection views; every accessor below
	/// reads or edits the wrapped node's children on each call.
	/// </summary>
	internal class CancelSupervisorType : Node
	{
	
		/// <summary>
		/// One collection view per child kind. Each is created by its field initializer but can
		/// only be enumerated after SetCollectionParents has given it this instance as parent,
		/// which each constructor does.
		/// </summary>
		internal IdentificationCollection MyIdentifications = new IdentificationCollection();
		internal SpecialtyCollection MySpecialtys = new SpecialtyCollection();
		internal NameCollection MyNames = new NameCollection();
		internal ClinicNameCollection MyClinicNames = new ClinicNameCollection();
		internal AddressCollection MyAddresss = new AddressCollection();
		internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
		/// <summary>
		/// The four constructors differ only in how the base wraps or creates the element. Each
		/// must end with SetCollectionParents, or enumerating any collection would start with a
		/// null parent and throw on the first MoveNext.
		/// </summary>
		internal CancelSupervisorType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		internal CancelSupervisorType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal CancelSupervisorType(Node node) : base(node)
		{
			SetCollectionParents();
		}
		internal CancelSupervisorType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Visits the child kinds in a fixed order, each with a first/next cursor loop that ends
		/// when the next-child helper returns null. For the node-wrapped kinds a fresh wrapper is
		/// built around each child and its own AdjustPrefix is called, so their subtrees are
		/// handled too. Specialty and ClinicName hold text, so only the element itself goes through
		/// InternalAdjustPrefix.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// A new wrapper is built per child because this class keeps no wrapper objects
				// between calls.
				new MandatoryProviderIDType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new MandatoryNameType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new AddressType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new CommunicationNumbersType(curNode).AdjustPrefix();
			}
		}
		internal void SetXsiType()
		{
			// The cast assumes the wrapped node is an element; a wrapper built around another node
			// kind would throw InvalidCastException here.
			XmlElement el = (XmlElement)domNode;
			// Writes the literal type name as the attribute value in the XML Schema instance
			// namespace, with no namespace prefix added to the value.
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "CancelSupervisorType");
		}
		/// <summary>
		/// The collections expose only a setter for their parent, so this is the one place where
		/// they are linked back to this instance.
		/// </summary>
		void SetCollectionParents()
		{
			MyIdentifications.Parent = this;
			MySpecialtys.Parent = this;
			MyNames.Parent = this;
			MyClinicNames.Parent = this;
			MyAddresss.Parent = this;
			MyCommunicationNumberss.Parent = this;
		}
		/// <summary>
		/// Identification may be absent or appear once. These limits are static values for callers
		/// to check; the add and insert methods below do not read them, so a caller keeping the
		/// limit must test HasIdentification or IdentificationCount before adding.
		/// </summary>
		static internal int IdentificationMinCount
		{
			get
			{
				return 0;
			}
		}
		static internal int IdentificationMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counted from the DOM on every read, so it reflects additions and removals made through
		/// any wrapper of the same element.
		/// </summary>
		internal int IdentificationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
			}
		}
		/// <summary>
		/// Shortcut for the first Identification, the same call as GetIdentification and
		/// GetIdentificationAt(0); check HasIdentification first when the child may be absent.
		/// </summary>
		internal MandatoryProviderIDType Identification
		{
			get
			{
				return GetIdentificationAt(0);
			}
		}
		static internal int GetIdentificationMinCount()
		{
			return 0;
		}
		static internal int GetIdentificationMaxCount()
		{
			return 1;
		}
		internal int GetIdentificationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		internal Boolean HasIdentification()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		/// <summary>
		/// Creates an Identification element in this node's owner document and namespace but does
		/// not attach it; it only joins the tree once passed to AddIdentification,
		/// InsertIdentificationAt or ReplaceIdentificationAt.
		/// </summary>
		internal MandatoryProviderIDType NewIdentification()
		{
			return new MandatoryProviderIDType((XmlNode)(((XmlDocument)domNode.OwnerDocument).CreateElement("Identification", "http://www.surescripts.com/messaging")));
		}
		/// <summary>
		/// The index counts only Identification elements, with 0 as the first, as the single-item
		/// shortcuts rely on.
		/// </summary>
		internal MandatoryProviderIDType GetIdentificationAt(int index)
		{
			return new MandatoryProviderIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
		}
		/// <summary>
		/// Cursor walk: start here, pass each node to GetAdvancedIdentificationCursor to get the
		/// next one, and stop when null comes back, the same loop AdjustPrefix uses.
		/// </summary>
		internal XmlNode GetStartingIdentificationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode );
		}
		internal MandatoryProviderIDType GetIdentificationValueAtCursor(XmlNode curNode)
		{
			// A null cursor, which is what the walk returns after the last child, is rejected with
			// an XmlException rather than being wrapped.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new MandatoryProviderIDType(curNode);
		}
		internal MandatoryProviderIDType GetIdentification()
		{
			return GetIdentificationAt(0);
		}
		internal void RemoveIdentificationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
		}
		internal void RemoveIdentification()
		{
			RemoveIdentificationAt(0);
		}
		internal XmlNode AddIdentification(MandatoryProviderIDType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
		}
		internal void InsertIdentificationAt(MandatoryProviderIDType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}
		internal void ReplaceIdentificationAt(MandatoryProviderIDType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}
		static internal int SpecialtyMinCount
		{
			get
			{
				return 0;
			}
		}
		static internal int SpecialtyMaxCount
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
		/// Specialty is handled as a value of type an__10: read from the element's text and written
		/// back through ToString, unlike the node-wrapped kinds.
		/// </summary>
		internal an__10 Specialty
		{
			get
			{
				return GetSpecialtyAt(0);
			}
		}
		static internal int GetSpecialtyMinCount()
		{
			return 0;
		}
		static internal int GetSpecialtyMaxCount()
		{
			return 1;
		}
		internal int GetSpecialtyCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		internal Boolean HasSpecialty()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		/// <summary>
		/// Returns an an__10 made with no argument; no element is created, unlike
		/// NewIdentification.
		/// </summary>
		internal an__10 NewSpecialty()
		{
			return new an__10();
		}
		internal an__10 GetSpecialtyAt(int index)
		{
			// The value is built from a string taken from the index-th Specialty child, so it
			// holds no link to the element; a changed value reaches the document only when written
			// back, for example with ReplaceSpecialtyAt.
			return new an__10(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index)));
		}
		internal XmlNode GetStartingSpecialtyCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode );
		}
		internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Reads the cursor node's InnerText directly, while GetSpecialtyAt reads through
			// GetDomNodeValue; a change to one path does not carry over to the other.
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
		/// A value whose IsNull is true is not written: nothing is appended and null is returned,
		/// so a caller can tell the skip from a real append by testing the result for null.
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
		/// Same IsNull rule as AddSpecialty, but here the skip is silent because there is no return
		/// value.
		/// </summary>
		internal void InsertSpecialtyAt(an__10 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
			}
		}
		/// <summary>
		/// No IsNull check here: the value's ToString result is written into the index-th Specialty
		/// element whatever it is.
		/// </summary>
		internal void ReplaceSpecialtyAt(an__10 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
		}
		/// <summary>
		/// Name is the only child kind in this class with a minimum of one; the other five may be
		/// absent. All six allow at most one.
		/// </summary>
		static internal int NameMinCount
		{
			get
			{
				return 1;
			}
		}
		static internal int NameMaxCount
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
		/// Returns the first Name wrapped as MandatoryNameType; by NameMinCount a conforming
		/// element always has one, but nothing here checks that before the lookup.
		/// </summary>
		internal MandatoryNameType Name
		{
			get
			{
				return GetNameAt(0);
			}
		}
		static internal int GetNameMinCount()
		{
			return 1;
		}
		static internal int GetNameMaxCount()
		{
			return 1;
		}
		internal int GetNameCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}
		internal Boolean HasName()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}
		/// <summary>
		/// Creates a Name element in the owner document without attaching it; pass it to AddName,
		/// InsertNameAt or ReplaceNameAt to place it.
		/// </summary>
		internal MandatoryNameType NewName()
		{
			return new MandatoryNameType((XmlNode)(((XmlDocument)domNode.OwnerDocument).CreateElement("Name", "http://www.surescripts.com/messaging")));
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
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode );
		}
		internal MandatoryNameType GetNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Wraps the cursor node itself, so no index lookup is repeated while walking.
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
		internal void RemoveName()
		{
			// Removes the first Name; since NameMinCount is 1, doing this without adding another
			// leaves the element below its minimum.
			RemoveNameAt(0);
		}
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
		static internal int ClinicNameMinCount
		{
			get
			{
				return 0;
			}
		}
		static internal int ClinicNameMaxCount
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
		/// ClinicName follows the same text-value pattern as Specialty, with an__35 as its value
		/// type.
		/// </summary>
		internal an__35 ClinicName
		{
			get
			{
				return GetClinicNameAt(0);
			}
		}
		static internal int GetClinicNameMinCount()
		{
			return 0;
		}
		static internal int GetClinicNameMaxCount()
		{
			return 1;
		}
		internal int GetClinicNameCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}
		internal Boolean HasClinicName()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}
		internal an__35 NewClinicName()
		{
			return new an__35();
		}
		internal an__35 GetClinicNameAt(int index)
		{
			// Like GetSpecialtyAt, the result is built from the child's text and holds no link to
			// the element.
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index)));
		}
		internal XmlNode GetStartingClinicNameCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}
		internal XmlNode GetAdvancedClinicNameCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode );
		}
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
		internal XmlNode AddClinicName(an__35 newValue)
		{
			// Example: an an__35 whose IsNull is true leaves the document untouched and returns
			// null; any other value has its ToString text passed to AppendDomChild as a new
			// ClinicName child.
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", newValue.ToString());
			}
			return null;
		}
		internal void InsertClinicNameAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
			}
		}
		internal void ReplaceClinicNameAt(an__35 newValue, int index)
		{
			// Writes without the IsNull check that AddClinicName and InsertClinicNameAt apply.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
		}
		static internal int AddressMinCount
		{
			get
			{
				return 0;
			}
		}
		static internal int AddressMaxCount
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
		/// Address follows the node-wrapped pattern of Identification and Name: results wrap the
		/// child element, and AdjustPrefix recurses into it.
		/// </summary>
		internal AddressType Address
		{
			get
			{
				return GetAddressAt(0);
			}
		}
		static internal int GetAddressMinCount()
		{
			return 0;
		}
		static internal int GetAddressMaxCount()
		{
			return 1;
		}
		internal int GetAddressCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}
		internal Boolean HasAddress()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}
		internal AddressType NewAddress()
		{
			// Creates an Address element in the owner document; nothing is added to this node
			// until the wrapper is passed to AddAddress or an insert or replace call.
			return new AddressType((XmlNode)(((XmlDocument)domNode.OwnerDocument).CreateElement("Address", "http://www.surescripts.com/messaging")));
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
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode );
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
			// Removes the first Address; the result stays within the limits, since AddressMinCount
			// is 0.
			RemoveAddressAt(0);
		}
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
		static internal int CommunicationNumbersMinCount
		{
			get
			{
				return 0;
			}
		}
		static internal int CommunicationNumbersMaxCount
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
		/// CommunicationNumbers is also node-wrapped, and AdjustPrefix recurses into it.
		/// </summary>
		internal CommunicationNumbersType CommunicationNumbers
		{
			get
			{
				return GetCommunicationNumbersAt(0);
			}
		}
		static internal int GetCommunicationNumbersMinCount()
		{
			return 0;
		}
		static internal int GetCommunicationNumbersMaxCount()
		{
			return 1;
		}
		internal int GetCommunicationNumbersCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}
		internal Boolean HasCommunicationNumbers()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}
		internal CommunicationNumbersType NewCommunicationNumbers()
		{
			// Creates a CommunicationNumbers element in the owner document without attaching it.
			return new CommunicationNumbersType((XmlNode)(((XmlDocument)domNode.OwnerDocument).CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging")));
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
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode );
		}
		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				// Reached when a cursor walk has passed its last CommunicationNumbers child and
				// the null result is used anyway.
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
		/// Enumerable view over the Identification children. It stores only the parent, so each
		/// GetEnumerator call starts a new walk over the document as it is at that time.
		/// </summary>
		internal class IdentificationCollection : IEnumerable
		{
			CancelSupervisorType parent;
			internal CancelSupervisorType Parent
			{
			    set {parent = value;}
			}
			/// <summary>
			/// Explicit interface form for non-generic callers. The internal GetEnumerator below
			/// returns the typed enumerator, which foreach inside the assembly picks up first, so
			/// items come back as MandatoryProviderIDType without a cast.
			/// </summary>
			Collections.IEnumerator Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal IdentificationEnumerator GetEnumerator()
			{
				return new IdentificationEnumerator(parent);
			}
		}
		/// <summary>
		/// Index-based enumerator: nIndex starts at -1, and MoveNext increments it before comparing
		/// against the current count. With one Identification child the first MoveNext gives 0 &lt;
		/// 1, true, and the second gives 1 &lt; 1, false.
		/// </summary>
		internal class IdentificationEnumerator : Collections.IEnumerator
		{
			readonly CancelSupervisorType parent;
			int nIndex;
			internal IdentificationEnumerator(CancelSupervisorType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Looks the item up by nIndex on every read, so reading Current twice builds two
			/// wrappers; reading it before the first MoveNext passes -1.
			/// </summary>
			internal MandatoryProviderIDType Current
			{
				get
				{
					return(parent.GetIdentificationAt (nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// The count is read again on each step, so edits during a walk change it. Example:
			/// with two children, removing the first at nIndex 0 makes the next MoveNext compare 1
			/// &lt; 1, ending the walk and skipping the child that moved into position 0.
			/// </summary>
			public Boolean MoveNext()
			{
				nIndex++;
				return(nIndex < parent.IdentificationCount);
			}
			Object Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Same design as the Identification collection, yielding an__10 values built from each
		/// Specialty element's text.
		/// </summary>
		internal class SpecialtyCollection : IEnumerable
		{
			CancelSupervisorType parent;
			internal CancelSupervisorType Parent
			{
			    set {parent = value;}
			}
			Collections.IEnumerator Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal SpecialtyEnumerator GetEnumerator()
			{
				return new SpecialtyEnumerator(parent);
			}
		}
		internal class SpecialtyEnumerator : Collections.IEnumerator
		{
			readonly CancelSupervisorType parent;
			int nIndex;
			internal SpecialtyEnumerator(CancelSupervisorType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal an__10 Current
			{
				get
				{
					return(parent.GetSpecialtyAt (nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public Boolean MoveNext()
			{
				nIndex++;
				return(nIndex < parent.SpecialtyCount);
			}
			Object Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Same design for Name children; on an element within both Name limits the walk yields
		/// exactly one MandatoryNameType.
		/// </summary>
		internal class NameCollection : IEnumerable
		{
			CancelSupervisorType parent;
			internal CancelSupervisorType Parent
			{
			    set {parent = value;}
			}
			Collections.IEnumerator Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal NameEnumerator GetEnumerator()
			{
				return new NameEnumerator(parent);
			}
		}
		internal class NameEnumerator : Collections.IEnumerator
		{
			readonly CancelSupervisorType parent;
			int nIndex;
			internal NameEnumerator(CancelSupervisorType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal MandatoryNameType Current
			{
				get
				{
					return(parent.GetNameAt (nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public Boolean MoveNext()
			{
				nIndex++;
				return(nIndex < parent.NameCount);
			}
			Object Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Same design for ClinicName children, yielding an__35 values.
		/// </summary>
		internal class ClinicNameCollection : IEnumerable
		{
			CancelSupervisorType parent;
			internal CancelSupervisorType Parent
			{
			    set {parent = value;}
			}
			Collections.IEnumerator Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal ClinicNameEnumerator GetEnumerator()
			{
				return new ClinicNameEnumerator(parent);
			}
		}
		internal class ClinicNameEnumerator : Collections.IEnumerator
		{
			readonly CancelSupervisorType parent;
			int nIndex;
			internal ClinicNameEnumerator(CancelSupervisorType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal an__35 Current
			{
				get
				{
					return(parent.GetClinicNameAt (nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public Boolean MoveNext()
			{
				nIndex++;
				return(nIndex < parent.ClinicNameCount);
			}
			Object Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Same design for Address children, yielding wrappers around each element.
		/// </summary>
		internal class AddressCollection : IEnumerable
		{
			CancelSupervisorType parent;
			internal CancelSupervisorType Parent
			{
			    set {parent = value;}
			}
			Collections.IEnumerator Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal AddressEnumerator GetEnumerator()
			{
				return new AddressEnumerator(parent);
			}
		}
		internal class AddressEnumerator : Collections.IEnumerator
		{
			readonly CancelSupervisorType parent;
			int nIndex;
			internal AddressEnumerator(CancelSupervisorType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal AddressType Current
			{
				get
				{
					return(parent.GetAddressAt (nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public Boolean MoveNext()
			{
				nIndex++;
				return(nIndex < parent.AddressCount);
			}
			Object Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Same design for CommunicationNumbers children.
		/// </summary>
		internal class CommunicationNumbersCollection : IEnumerable
		{
			CancelSupervisorType parent;
			internal CancelSupervisorType Parent
			{
			    set {parent = value;}
			}
			Collections.IEnumerator Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal CommunicationNumbersEnumerator GetEnumerator()
			{
				return new CommunicationNumbersEnumerator(parent);
			}
		}
		internal class CommunicationNumbersEnumerator : Collections.IEnumerator
		{
			readonly CancelSupervisorType parent;
			int nIndex;
			internal CommunicationNumbersEnumerator(CancelSupervisorType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal CommunicationNumbersType Current
			{
				get
				{
					return(parent.GetCommunicationNumbersAt (nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// As in every enumerator in this class, the comparison uses the count at the moment of
			/// the call, not a count taken when the walk began.
			/// </summary>
			public Boolean MoveNext()
			{
				nIndex++;
				return(nIndex < parent.CommunicationNumbersCount);
			}
			Object Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
	}
}

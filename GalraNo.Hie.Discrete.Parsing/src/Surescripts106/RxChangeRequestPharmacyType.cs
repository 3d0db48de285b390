using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Wraps one pharmacy element of the change request. Every accessor reads or edits the live XML
	/// tree under domNode in the messaging namespace, so results always reflect the current
	/// document rather than a cached copy. The declared bounds are Identification 1..1, Specialty
	/// 0..1, Pharmacist 0..1, StoreName 1..1, Address 0..1 and CommunicationNumbers 1..1.
	/// </summary>
	internal class RxChangeRequestPharmacyType: Node
	{

		///Children Identification
		internal IdentificationCollection MyIdentifications = new IdentificationCollection();

		///Children Specialty
		internal SpecialtyCollection MySpecialtys = new SpecialtyCollection();

		///Children Pharmacist
		internal PharmacistCollection MyPharmacists = new PharmacistCollection();

		///Children StoreName
		internal StoreNameCollection MyStoreNames = new StoreNameCollection();

		///Children Address
		internal AddressCollection MyAddresss = new AddressCollection();

		///Children CommunicationNumbers
		internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();


		///Constructor
		internal RxChangeRequestPharmacyType(System.Xml.XmlDocument doc)
			:base(doc)
		{
			
			// The collection fields are built by their initializers before this body runs, but
			// their parent is still null. Every constructor must link them here, or the first
			// MoveNext on any enumerator would throw a NullReferenceException.
			SetCollectionParents();
		}

		///Constructor
		internal RxChangeRequestPharmacyType(System.Xml.XmlNode node)
			:base(node)
		{
			
			// Same linking as the other constructors. Any new constructor must also call this, or
			// enumeration over that instance fails.
			SetCollectionParents();
		}

		///Constructor
		internal RxChangeRequestPharmacyType(Node node)
			:base(node)
		{
			
			// Same linking as the other constructors. The collections point back to this wrapper,
			// not to the node passed in.
			SetCollectionParents();
		}

		///Constructor
		internal RxChangeRequestPharmacyType(Document doc, string namespaceURI, string prefix, string name)
			:base(doc, namespaceURI, prefix, name)
		{
			
			// Same linking as the other constructors, after the base has created the named
			// element.
			SetCollectionParents();
		}
		///Adjust prefixes of all child nodes
		internal override void AdjustPrefix()
		{
			// Walks every Identification child rather than only the first, so a document holding
			// more than the declared maximum of one still gets all of its prefixes fixed.
			for(var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode))
			{
				// The child element's own prefix is fixed before its contents. The loop relies on
				// GetDomNextChild still finding the next sibling from curNode after this call.
				InternalAdjustPrefix(curNode, true);
				// Identification has structured content, so its wrapper recurses to fix the
				// prefixes of its own descendants. A throwaway wrapper around the same node is
				// enough, because all state lives in the DOM.
				new MandatoryProviderIDType(curNode).AdjustPrefix();
			}
			for(var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode))
			{
				// Specialty holds only text, so fixing the element's own prefix is all that is
				// needed and there is no recursion.
				InternalAdjustPrefix(curNode, true);
			}
			for(var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", curNode))
			{
				// Pharmacist is structured, so its prefix is fixed first and then NameType handles
				// its descendants.
				InternalAdjustPrefix(curNode, true);
				// A fresh wrapper is built around the existing node. Nothing is copied, and the
				// changes land in this document.
				new NameType(curNode).AdjustPrefix();
			}
			for(var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", curNode))
			{
				// StoreName is text-only, like Specialty, so there is no recursion.
				InternalAdjustPrefix(curNode, true);
			}
			for(var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// AddressType recurses into the address parts after this element's own prefix is
				// set.
				new AddressType(curNode).AdjustPrefix();
			}
			for(var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// CommunicationNumbersType recurses into the individual numbers after this
				// element's own prefix is set.
				new CommunicationNumbersType(curNode).AdjustPrefix();
			}
		}

		///Sets 'type' attribute
		internal void SetXsiType()
		{
			// This cast throws InvalidCastException if the wrapper was built over a node that is
			// not an element, such as a whole XmlDocument.
			var elem = (System.Xml.XmlElement)domNode;
			// Sets the xsi:type attribute in the XML Schema instance namespace to this type's
			// name. A consumer can then read the element as this type even where the schema
			// declares a base type. Calling it again overwrites the value instead of adding a
			// duplicate.
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RxChangeRequestPharmacyType");
		}

		///Set collection parent 
		void SetCollectionParents()
		{
			// Each collection only stores the back-reference. The enumerators it creates query
			// this wrapper on every step.
			MyIdentifications.Parent = this;
			MySpecialtys.Parent = this;
			MyPharmacists.Parent = this;
			MyStoreNames.Parent = this;
			MyAddresss.Parent = this;
			MyCommunicationNumberss.Parent = this;
		}



		///Get minimum occurrence for Identification
		///<returns>minimum occurrence</returns>
		internal static int IdentificationMinCount { get { return 1; } }
		
		///Get maximum occurrence for Identification
		///<returns>maximum occurrence</returns>
		internal static int IdentificationMaxCount { get { return 1; } }
		
		///Get count of Identification
		///<returns>Identification count</returns>
		internal int IdentificationCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); }}
		
		///Get Identification
		///<returns>Identification</returns>
		internal MandatoryProviderIDType Identification { get { return GetIdentificationAt(0); }}
		
		///Get minimum occurrence for Identification
		///<returns>minimum occurrence</returns>
		internal static int GetIdentificationMinCount() {return 1;}
		
		///Get maximum occurrence for Identification
		///<returns>maximum occurrence</returns>
		internal static int GetIdentificationMaxCount() {return 1;}
		
		///Get count of Identification
		///<returns>Identification count</returns>
		internal int GetIdentificationCount() {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");}
		
		///Identification existence checker
		///<returns>true if Identification exists, false if doesn't</returns>
		internal bool HasIdentification() {return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");}
		
		///Create a new MandatoryProviderIDType
		///<returns>new MandatoryProviderIDType</returns>
		internal MandatoryProviderIDType NewIdentification() {return new MandatoryProviderIDType(domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));}
		
		///Get Identification at specified index
		///<param name="index">index of MandatoryProviderIDType</param>
		///<returns>MandatoryProviderIDType at index</returns>
		internal MandatoryProviderIDType GetIdentificationAt(int index) {return new MandatoryProviderIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));}
		
		///Gets starting Identification cursor
		///<returns>starting Identification cursor if exists, NULL otherwise.</returns>
		internal XmlNode GetStartingIdentificationCursor() {return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");}
		
		///Gets advanced Identification cursor
		///<param name="curNode">current Identification cursor </param>
		///<returns>advanced Identification cursor if exists, NULL otherwise.</returns>
		internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode) {return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);}
		
		///Gets Identification value at cursor
		///<param name="curNode">current Identification cursor </param>
		///<returns>Identification value</returns>
		internal MandatoryProviderIDType GetIdentificationValueAtCursor(XmlNode curNode)
		{
			// A null cursor is what the advance methods return after the last Identification.
			// Reading it is turned into an XmlException instead of a wrapper around null.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// The wrapper shares the cursor node, so edits made through it change the document
			// directly.
			return new MandatoryProviderIDType(curNode);
		}
		
		///Gets Identification
		///<returns>Identification</returns>
		internal MandatoryProviderIDType GetIdentification() {return GetIdentificationAt(0);}
		
		///Removes MandatoryProviderIDType at index
		///<param name="index">index of the item to remove</param>
		internal void RemoveIdentificationAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);}
		
		///Removes Identification
		internal void RemoveIdentification() {RemoveIdentificationAt(0);}
		
		///Add a MandatoryProviderIDType
		///<param name="newValue">MandatoryProviderIDType to add</param>
		internal System.Xml.XmlNode AddIdentification(MandatoryProviderIDType newValue) {return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);}
		
		///Insert a MandatoryProviderIDType at index
		///<param name="newValue">MandatoryProviderIDType to Insert</param>
		///<param name="index">index of the new item </param>
		internal void InsertIdentificationAt(MandatoryProviderIDType newValue, int index)		{InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);}
		
		///Replace Identification at index
		///<param name="newValue">new value of Identification</param>
		///<param name="index">index of MandatoryProviderIDType</param>
		internal void ReplaceIdentificationAt(MandatoryProviderIDType newValue, int index) {ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);}
		
		///Get minimum occurrence for Specialty
		///<returns>minimum occurrence</returns>
		internal static int SpecialtyMinCount { get { return 0; } }
		
		///Get maximum occurrence for Specialty
		///<returns>maximum occurrence</returns>
		internal static int SpecialtyMaxCount { get { return 1; } }
		
		///Get count of Specialty
		///<returns>Specialty count</returns>
		internal int SpecialtyCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); }}
		
		///Get Specialty
		///<returns>Specialty</returns>
		internal an__10 Specialty { get { return GetSpecialtyAt(0); }}
		
		///Get minimum occurrence for Specialty
		///<returns>minimum occurrence</returns>
		internal static int GetSpecialtyMinCount() {return 0;}
		
		///Get maximum occurrence for Specialty
		///<returns>maximum occurrence</returns>
		internal static int GetSpecialtyMaxCount() {return 1;}
		
		///Get count of Specialty
		///<returns>Specialty count</returns>
		internal int GetSpecialtyCount() {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");}
		
		///Specialty existence checker
		///<returns>true if Specialty exists, false if doesn't</returns>
		internal bool HasSpecialty() {return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");}
		
		///Create a new an__10
		///<returns>new an__10</returns>
		internal an__10 NewSpecialty() {return new an__10();}
		
		///Get Specialty at specified index
		///<param name="index">index of an__10</param>
		///<returns>an__10 at index</returns>
		internal an__10 GetSpecialtyAt(int index) {return new an__10(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index)));}
		
		///Gets starting Specialty cursor
		///<returns>starting Specialty cursor if exists, NULL otherwise.</returns>
		internal XmlNode GetStartingSpecialtyCursor() {return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");}
		
		///Gets advanced Specialty cursor
		///<param name="curNode">current Specialty cursor </param>
		///<returns>advanced Specialty cursor if exists, NULL otherwise.</returns>
		internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode) {return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode);}
		
		///Gets Specialty value at cursor
		///<param name="curNode">current Specialty cursor </param>
		///<returns>Specialty value</returns>
		internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has passed the last Specialty, and this throws instead
			// of returning an empty value.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// InnerText joins all descendant text. For a plain text element this is just its
			// value, but any markup nested inside would be flattened into the result.
			return new an__10(curNode.InnerText);
		}
		
		///Gets Specialty
		///<returns>Specialty</returns>
		internal an__10 GetSpecialty() {return GetSpecialtyAt(0);}
		
		///Removes an__10 at index
		///<param name="index">index of the item to remove</param>
		internal void RemoveSpecialtyAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index);}
		
		///Removes Specialty
		internal void RemoveSpecialty() {RemoveSpecialtyAt(0);}
		
		///Add a an__10
		///<param name="newValue">an__10 to add</param>
		internal System.Xml.XmlNode AddSpecialty(an__10 newValue) {return newValue.IsNull() ? null : AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString());}
		
		///Insert a an__10 at index
		///<param name="newValue">an__10 to Insert</param>
		///<param name="index">index of the new item </param>
		internal void InsertSpecialtyAt(an__10 newValue, int index)		{if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());}
		
		///Replace Specialty at index
		///<param name="newValue">new value of Specialty</param>
		///<param name="index">index of an__10</param>
		internal void ReplaceSpecialtyAt(an__10 newValue, int index) {ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());}
		
		///Get minimum occurrence for Pharmacist
		///<returns>minimum occurrence</returns>
		internal static int PharmacistMinCount { get { return 0; } }
		
		///Get maximum occurrence for Pharmacist
		///<returns>maximum occurrence</returns>
		internal static int PharmacistMaxCount { get { return 1; } }
		
		///Get count of Pharmacist
		///<returns>Pharmacist count</returns>
		internal int PharmacistCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist"); }}
		
		///Get Pharmacist
		///<returns>Pharmacist</returns>
		internal NameType Pharmacist { get { return GetPharmacistAt(0); }}
		
		///Get minimum occurrence for Pharmacist
		///<returns>minimum occurrence</returns>
		internal static int GetPharmacistMinCount() {return 0;}
		
		///Get maximum occurrence for Pharmacist
		///<returns>maximum occurrence</returns>
		internal static int GetPharmacistMaxCount() {return 1;}
		
		///Get count of Pharmacist
		///<returns>Pharmacist count</returns>
		internal int GetPharmacistCount() {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist");}
		
		///Pharmacist existence checker
		///<returns>true if Pharmacist exists, false if doesn't</returns>
		internal bool HasPharmacist() {return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist");}
		
		///Create a new NameType
		///<returns>new NameType</returns>
		internal NameType NewPharmacist() {return new NameType(domNode.OwnerDocument.CreateElement("Pharmacist", "http://www.surescripts.com/messaging"));}
		
		///Get Pharmacist at specified index
		///<param name="index">index of NameType</param>
		///<returns>NameType at index</returns>
		internal NameType GetPharmacistAt(int index) {return new NameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", index));}
		
		///Gets starting Pharmacist cursor
		///<returns>starting Pharmacist cursor if exists, NULL otherwise.</returns>
		internal XmlNode GetStartingPharmacistCursor() {return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist");}
		
		///Gets advanced Pharmacist cursor
		///<param name="curNode">current Pharmacist cursor </param>
		///<returns>advanced Pharmacist cursor if exists, NULL otherwise.</returns>
		internal XmlNode GetAdvancedPharmacistCursor(XmlNode curNode) {return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", curNode);}
		
		///Gets Pharmacist value at cursor
		///<param name="curNode">current Pharmacist cursor </param>
		///<returns>Pharmacist value</returns>
		internal NameType GetPharmacistValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has passed the last Pharmacist, and this throws an
			// XmlException.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Wraps the live node, so changes through the result edit this document.
			return new NameType(curNode);
		}
		
		///Gets Pharmacist
		///<returns>Pharmacist</returns>
		internal NameType GetPharmacist() {return GetPharmacistAt(0);}
		
		///Removes NameType at index
		///<param name="index">index of the item to remove</param>
		internal void RemovePharmacistAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", index);}
		
		///Removes Pharmacist
		internal void RemovePharmacist() {RemovePharmacistAt(0);}
		
		///Add a NameType
		///<param name="newValue">NameType to add</param>
		internal System.Xml.XmlNode AddPharmacist(NameType newValue) {return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacist", newValue);}
		
		///Insert a NameType at index
		///<param name="newValue">NameType to Insert</param>
		///<param name="index">index of the new item </param>
		internal void InsertPharmacistAt(NameType newValue, int index)		{InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacist", index, newValue);}
		
		///Replace Pharmacist at index
		///<param name="newValue">new value of Pharmacist</param>
		///<param name="index">index of NameType</param>
		internal void ReplacePharmacistAt(NameType newValue, int index) {ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacist", index, newValue);}
		
		///Get minimum occurrence for StoreName
		///<returns>minimum occurrence</returns>
		internal static int StoreNameMinCount { get { return 1; } }
		
		///Get maximum occurrence for StoreName
		///<returns>maximum occurrence</returns>
		internal static int StoreNameMaxCount { get { return 1; } }
		
		///Get count of StoreName
		///<returns>StoreName count</returns>
		internal int StoreNameCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName"); }}
		
		///Get StoreName
		///<returns>StoreName</returns>
		internal an__35M StoreName { get { return GetStoreNameAt(0); }}
		
		///Get minimum occurrence for StoreName
		///<returns>minimum occurrence</returns>
		internal static int GetStoreNameMinCount() {return 1;}
		
		///Get maximum occurrence for StoreName
		///<returns>maximum occurrence</returns>
		internal static int GetStoreNameMaxCount() {return 1;}
		
		///Get count of StoreName
		///<returns>StoreName count</returns>
		internal int GetStoreNameCount() {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName");}
		
		///StoreName existence checker
		///<returns>true if StoreName exists, false if doesn't</returns>
		internal bool HasStoreName() {return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName");}
		
		///Create a new an__35M
		///<returns>new an__35M</returns>
		internal an__35M NewStoreName() {return new an__35M();}
		
		///Get StoreName at specified index
		///<param name="index">index of an__35M</param>
		///<returns>an__35M at index</returns>
		internal an__35M GetStoreNameAt(int index) {return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index)));}
		
		///Gets starting StoreName cursor
		///<returns>starting StoreName cursor if exists, NULL otherwise.</returns>
		internal XmlNode GetStartingStoreNameCursor() {return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName");}
		
		///Gets advanced StoreName cursor
		///<param name="curNode">current StoreName cursor </param>
		///<returns>advanced StoreName cursor if exists, NULL otherwise.</returns>
		internal XmlNode GetAdvancedStoreNameCursor(XmlNode curNode) {return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", curNode);}
		
		///Gets StoreName value at cursor
		///<param name="curNode">current StoreName cursor </param>
		///<returns>StoreName value</returns>
		internal an__35M GetStoreNameValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has passed the last StoreName, and this throws an
			// XmlException.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Reads the text through InnerText. GetStoreNameAt instead goes through
			// GetDomNodeValue, so the cursor path and the index path read the text in different
			// ways.
			return new an__35M(curNode.InnerText);
		}
		
		///Gets StoreName
		///<returns>StoreName</returns>
		internal an__35M GetStoreName() {return GetStoreNameAt(0);}
		
		///Removes an__35M at index
		///<param name="index">index of the item to remove</param>
		internal void RemoveStoreNameAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index);}
		
		///Removes StoreName
		internal void RemoveStoreName() {RemoveStoreNameAt(0);}
		
		///Add a an__35M
		///<param name="newValue">an__35M to add</param>
		internal System.Xml.XmlNode AddStoreName(an__35M newValue) {return newValue.IsNull() ? null : AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", newValue.ToString());}
		
		///Insert a an__35M at index
		///<param name="newValue">an__35M to Insert</param>
		///<param name="index">index of the new item </param>
		internal void InsertStoreNameAt(an__35M newValue, int index)		{if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index, newValue.ToString());}
		
		///Replace StoreName at index
		///<param name="newValue">new value of StoreName</param>
		///<param name="index">index of an__35M</param>
		internal void ReplaceStoreNameAt(an__35M newValue, int index) {ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", index, newValue.ToString());}
		
		///Get minimum occurrence for Address
		///<returns>minimum occurrence</returns>
		internal static int AddressMinCount { get { return 0; } }
		
		///Get maximum occurrence for Address
		///<returns>maximum occurrence</returns>
		internal static int AddressMaxCount { get { return 1; } }
		
		///Get count of Address
		///<returns>Address count</returns>
		internal int AddressCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); }}
		
		///Get Address
		///<returns>Address</returns>
		internal AddressType Address { get { return GetAddressAt(0); }}
		
		///Get minimum occurrence for Address
		///<returns>minimum occurrence</returns>
		internal static int GetAddressMinCount() {return 0;}
		
		///Get maximum occurrence for Address
		///<returns>maximum occurrence</returns>
		internal static int GetAddressMaxCount() {return 1;}
		
		///Get count of Address
		///<returns>Address count</returns>
		internal int GetAddressCount() {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address");}
		
		///Address existence checker
		///<returns>true if Address exists, false if doesn't</returns>
		internal bool HasAddress() {return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address");}
		
		///Create a new AddressType
		///<returns>new AddressType</returns>
		internal AddressType NewAddress() {return new AddressType(domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));}
		
		///Get Address at specified index
		///<param name="index">index of AddressType</param>
		///<returns>AddressType at index</returns>
		internal AddressType GetAddressAt(int index) {return new AddressType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));}
		
		///Gets starting Address cursor
		///<returns>starting Address cursor if exists, NULL otherwise.</returns>
		internal XmlNode GetStartingAddressCursor() {return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address");}
		
		///Gets advanced Address cursor
		///<param name="curNode">current Address cursor </param>
		///<returns>advanced Address cursor if exists, NULL otherwise.</returns>
		internal XmlNode GetAdvancedAddressCursor(XmlNode curNode) {return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);}
		
		///Gets Address value at cursor
		///<param name="curNode">current Address cursor </param>
		///<returns>Address value</returns>
		internal AddressType GetAddressValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has passed the last Address, and this throws an
			// XmlException.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Wraps the live node rather than a copy.
			return new AddressType(curNode);
		}
		
		///Gets Address
		///<returns>Address</returns>
		internal AddressType GetAddress() {return GetAddressAt(0);}
		
		///Removes AddressType at index
		///<param name="index">index of the item to remove</param>
		internal void RemoveAddressAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);}
		
		///Removes Address
		internal void RemoveAddress() {RemoveAddressAt(0);}
		
		///Add a AddressType
		///<param name="newValue">AddressType to add</param>
		internal System.Xml.XmlNode AddAddress(AddressType newValue) {return AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue);}
		
		///Insert a AddressType at index
		///<param name="newValue">AddressType to Insert</param>
		///<param name="index">index of the new item </param>
		internal void InsertAddressAt(AddressType newValue, int index)		{InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);}
		
		///Replace Address at index
		///<param name="newValue">new value of Address</param>
		///<param name="index">index of AddressType</param>
		internal void ReplaceAddressAt(AddressType newValue, int index) {ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);}
		
		///Get minimum occurrence for CommunicationNumbers
		///<returns>minimum occurrence</returns>
		internal static int CommunicationNumbersMinCount { get { return 1; } }
		
		///Get maximum occurrence for CommunicationNumbers
		///<returns>maximum occurrence</returns>
		internal static int CommunicationNumbersMaxCount { get { return 1; } }
		
		///Get count of CommunicationNumbers
		///<returns>CommunicationNumbers count</returns>
		internal int CommunicationNumbersCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); }}
		
		///Get CommunicationNumbers
		///<returns>CommunicationNumbers</returns>
		internal CommunicationNumbersType CommunicationNumbers { get { return GetCommunicationNumbersAt(0); }}
		
		///Get minimum occurrence for CommunicationNumbers
		///<returns>minimum occurrence</returns>
		internal static int GetCommunicationNumbersMinCount() {return 1;}
		
		///Get maximum occurrence for CommunicationNumbers
		///<returns>maximum occurrence</returns>
		internal static int GetCommunicationNumbersMaxCount() {return 1;}
		
		///Get count of CommunicationNumbers
		///<returns>CommunicationNumbers count</returns>
		internal int GetCommunicationNumbersCount() {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");}
		
		///CommunicationNumbers existence checker
		///<returns>true if CommunicationNumbers exists, false if doesn't</returns>
		internal bool HasCommunicationNumbers() {return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");}
		
		///Create a new CommunicationNumbersType
		///<returns>new CommunicationNumbersType</returns>
		internal CommunicationNumbersType NewCommunicationNumbers() {return new CommunicationNumbersType(domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"));}
		
		///Get CommunicationNumbers at specified index
		///<param name="index">index of CommunicationNumbersType</param>
		///<returns>CommunicationNumbersType at index</returns>
		internal CommunicationNumbersType GetCommunicationNumbersAt(int index) {return new CommunicationNumbersType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index));}
		
		///Gets starting CommunicationNumbers cursor
		///<returns>starting CommunicationNumbers cursor if exists, NULL otherwise.</returns>
		internal XmlNode GetStartingCommunicationNumbersCursor() {return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");}
		
		///Gets advanced CommunicationNumbers cursor
		///<param name="curNode">current CommunicationNumbers cursor </param>
		///<returns>advanced CommunicationNumbers cursor if exists, NULL otherwise.</returns>
		internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode) {return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode);}
		
		///Gets CommunicationNumbers value at cursor
		///<param name="curNode">current CommunicationNumbers cursor </param>
		///<returns>CommunicationNumbers value</returns>
		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has passed the last CommunicationNumbers element, and
			// this throws an XmlException.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Wraps the live node rather than a copy.
			return new CommunicationNumbersType(curNode);
		}
		
		///Gets CommunicationNumbers
		///<returns>CommunicationNumbers</returns>
		internal CommunicationNumbersType GetCommunicationNumbers() {return GetCommunicationNumbersAt(0);}
		
		///Removes CommunicationNumbersType at index
		///<param name="index">index of the item to remove</param>
		internal void RemoveCommunicationNumbersAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);}
		
		///Removes CommunicationNumbers
		internal void RemoveCommunicationNumbers() {RemoveCommunicationNumbersAt(0);}
		
		///Add a CommunicationNumbersType
		///<param name="newValue">CommunicationNumbersType to add</param>
		internal System.Xml.XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue) {return AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);}
		
		///Insert a CommunicationNumbersType at index
		///<param name="newValue">CommunicationNumbersType to Insert</param>
		///<param name="index">index of the new item </param>
		internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index)		{InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);}
		
		///Replace CommunicationNumbers at index
		///<param name="newValue">new value of CommunicationNumbers</param>
		///<param name="index">index of CommunicationNumbersType</param>
		internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index) {ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);}
		///Enumerator for MandatoryProviderIDType type
		internal class IdentificationCollection : IEnumerable
		{
			///Parent Node object
			RxChangeRequestPharmacyType parent;
			
			///Parent setter
			internal RxChangeRequestPharmacyType Parent { set { parent = value;}}
			

			///Explicit GetEnumerator implementation
			///<returns>interface for iterating</returns>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				// The untyped foreach path hands back the same typed enumerator, so both paths
				// iterate identically.
				return GetEnumerator();
			}
			
			///Get strongly typed enumerator
			///<returns>MandatoryProviderIDType enumerator </returns>
			internal IdentificationEnumerator GetEnumerator()
			{
				// A new enumerator is made on each call, so nested or repeated foreach loops each
				// keep their own position.
				return new IdentificationEnumerator(parent);
			}
		}
		///Enumerator for MandatoryProviderIDType type
		internal class IdentificationEnumerator : IEnumerator
		{
			/// <summary>
			/// Holds the owning wrapper, not a snapshot of its children. Items are fetched by index
			/// on demand.
			/// </summary>
			private readonly RxChangeRequestPharmacyType parent;
			

			/// <summary>
			/// This is the position among Identification children only, counted the same way
			/// GetIdentificationAt counts them.
			/// </summary>
			private int nIndex;

			internal IdentificationEnumerator(RxChangeRequestPharmacyType par)
			{
				parent = par;
				// Starts before the first item, as IEnumerator requires. Reading Current before
				// MoveNext would ask for index -1.
				nIndex = -1;
			}

			///Current item
			internal MandatoryProviderIDType Current { get { return parent.GetIdentificationAt(nIndex); } }

			/// <summary>
			/// Reset
			/// </summary>
			public void Reset()
			{
				// Returns to the start position, so the next MoveNext yields item 0 again.
				nIndex = -1;
			}
			
			/// <summary>
			/// Move next
			/// </summary>
			/// <returns>true is MoveNext succeeded, false is goes out of range</returns>
			public bool MoveNext()
			{
				// The index advances before the bound check, so the first call moves from -1 to 0.
				++nIndex;
				// The count is read from the DOM on every step. Removing children during a loop
				// shifts the later items down: deleting item 0 while at index 0 makes the old item
				// 1 get skipped. With no children, the first call returns false.
				return (nIndex < parent.IdentificationCount);
			}

			/// <summary>
			/// Explicit current implementation
			/// </summary>
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		///Enumerator for an__10 type
		internal class SpecialtyCollection : IEnumerable
		{
			///Parent Node object
			RxChangeRequestPharmacyType parent;
			
			///Parent setter
			internal RxChangeRequestPharmacyType Parent { set { parent = value;}}
			

			///Explicit GetEnumerator implementation
			///<returns>interface for iterating</returns>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				// Routes the untyped path to the typed enumerator.
				return GetEnumerator();
			}
			
			///Get strongly typed enumerator
			///<returns>an__10 enumerator </returns>
			internal SpecialtyEnumerator GetEnumerator()
			{
				// Each call starts an independent pass over the Specialty children.
				return new SpecialtyEnumerator(parent);
			}
		}
		///Enumerator for an__10 type
		internal class SpecialtyEnumerator : IEnumerator
		{
			/// <summary>
			/// Keeps the wrapper so values are read live through GetSpecialtyAt.
			/// </summary>
			private readonly RxChangeRequestPharmacyType parent;
			

			/// <summary>
			/// This is the position among Specialty children only.
			/// </summary>
			private int nIndex;

			internal SpecialtyEnumerator(RxChangeRequestPharmacyType par)
			{
				parent = par;
				// Starts before the first item. Current is valid only after MoveNext has returned
				// true.
				nIndex = -1;
			}

			///Current item
			internal an__10 Current { get { return parent.GetSpecialtyAt(nIndex); } }

			/// <summary>
			/// Reset
			/// </summary>
			public void Reset()
			{
				// Rewinds to before the first item.
				nIndex = -1;
			}
			
			/// <summary>
			/// Move next
			/// </summary>
			/// <returns>true is MoveNext succeeded, false is goes out of range</returns>
			public bool MoveNext()
			{
				// The index advances first, so the first call checks index 0.
				++nIndex;
				// The count is re-read on each call, so the loop follows edits made mid-iteration.
				// An element with no Specialty yields nothing.
				return (nIndex < parent.SpecialtyCount);
			}

			/// <summary>
			/// Explicit current implementation
			/// </summary>
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		///Enumerator for NameType type
		internal class PharmacistCollection : IEnumerable
		{
			///Parent Node object
			RxChangeRequestPharmacyType parent;
			
			///Parent setter
			internal RxChangeRequestPharmacyType Parent { set { parent = value;}}
			

			///Explicit GetEnumerator implementation
			///<returns>interface for iterating</returns>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				// Routes the untyped path to the typed enumerator.
				return GetEnumerator();
			}
			
			///Get strongly typed enumerator
			///<returns>NameType enumerator </returns>
			internal PharmacistEnumerator GetEnumerator()
			{
				// Each call gives a separate cursor over the Pharmacist children.
				return new PharmacistEnumerator(parent);
			}
		}
		///Enumerator for NameType type
		internal class PharmacistEnumerator : IEnumerator
		{
			/// <summary>
			/// Items are produced by index from the live wrapper.
			/// </summary>
			private readonly RxChangeRequestPharmacyType parent;
			

			/// <summary>
			/// This is the position among Pharmacist children only.
			/// </summary>
			private int nIndex;

			internal PharmacistEnumerator(RxChangeRequestPharmacyType par)
			{
				parent = par;
				// Starts before the first item, as IEnumerator requires.
				nIndex = -1;
			}

			///Current item
			internal NameType Current { get { return parent.GetPharmacistAt(nIndex); } }

			/// <summary>
			/// Reset
			/// </summary>
			public void Reset()
			{
				// Rewinds to before the first item.
				nIndex = -1;
			}
			
			/// <summary>
			/// Move next
			/// </summary>
			/// <returns>true is MoveNext succeeded, false is goes out of range</returns>
			public bool MoveNext()
			{
				// The index advances before the check, so the first call moves from -1 to 0.
				++nIndex;
				// The live count bounds the loop. Removing a Pharmacist mid-loop shifts the later
				// indexes down.
				return (nIndex < parent.PharmacistCount);
			}

			/// <summary>
			/// Explicit current implementation
			/// </summary>
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		///Enumerator for an__35M type
		internal class StoreNameCollection : IEnumerable
		{
			///Parent Node object
			RxChangeRequestPharmacyType parent;
			
			///Parent setter
			internal RxChangeRequestPharmacyType Parent { set { parent = value;}}
			

			///Explicit GetEnumerator implementation
			///<returns>interface for iterating</returns>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				// Routes the untyped path to the typed enumerator.
				return GetEnumerator();
			}
			
			///Get strongly typed enumerator
			///<returns>an__35M enumerator </returns>
			internal StoreNameEnumerator GetEnumerator()
			{
				// Each call gives an independent pass over the StoreName children.
				return new StoreNameEnumerator(parent);
			}
		}
		///Enumerator for an__35M type
		internal class StoreNameEnumerator : IEnumerator
		{
			/// <summary>
			/// Values are read on demand through GetStoreNameAt.
			/// </summary>
			private readonly RxChangeRequestPharmacyType parent;
			

			/// <summary>
			/// This is the position among StoreName children only.
			/// </summary>
			private int nIndex;

			internal StoreNameEnumerator(RxChangeRequestPharmacyType par)
			{
				parent = par;
				// Starts before the first item.
				nIndex = -1;
			}

			///Current item
			internal an__35M Current { get { return parent.GetStoreNameAt(nIndex); } }

			/// <summary>
			/// Reset
			/// </summary>
			public void Reset()
			{
				// Rewinds to before the first item.
				nIndex = -1;
			}
			
			/// <summary>
			/// Move next
			/// </summary>
			/// <returns>true is MoveNext succeeded, false is goes out of range</returns>
			public bool MoveNext()
			{
				// The index advances before the bound check.
				++nIndex;
				// Compares against the live StoreName count, so a missing StoreName makes the
				// first call return false.
				return (nIndex < parent.StoreNameCount);
			}

			/// <summary>
			/// Explicit current implementation
			/// </summary>
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		///Enumerator for AddressType type
		internal class AddressCollection : IEnumerable
		{
			///Parent Node object
			RxChangeRequestPharmacyType parent;
			
			///Parent setter
			internal RxChangeRequestPharmacyType Parent { set { parent = value;}}
			

			///Explicit GetEnumerator implementation
			///<returns>interface for iterating</returns>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				// Routes the untyped path to the typed enumerator.
				return GetEnumerator();
			}
			
			///Get strongly typed enumerator
			///<returns>AddressType enumerator </returns>
			internal AddressEnumerator GetEnumerator()
			{
				// Each call gives a separate pass over the Address children.
				return new AddressEnumerator(parent);
			}
		}
		///Enumerator for AddressType type
		internal class AddressEnumerator : IEnumerator
		{
			/// <summary>
			/// Holds the wrapper, and each Current builds a fresh AddressType over the live node.
			/// </summary>
			private readonly RxChangeRequestPharmacyType parent;
			

			/// <summary>
			/// This is the position among Address children only.
			/// </summary>
			private int nIndex;

			internal AddressEnumerator(RxChangeRequestPharmacyType par)
			{
				parent = par;
				// Starts before the first item.
				nIndex = -1;
			}

			///Current item
			internal AddressType Current { get { return parent.GetAddressAt(nIndex); } }

			/// <summary>
			/// Reset
			/// </summary>
			public void Reset()
			{
				// Rewinds to before the first item.
				nIndex = -1;
			}
			
			/// <summary>
			/// Move next
			/// </summary>
			/// <returns>true is MoveNext succeeded, false is goes out of range</returns>
			public bool MoveNext()
			{
				// The index advances before the bound check.
				++nIndex;
				// The count is re-read each step, so the loop follows inserts and removals made
				// during iteration.
				return (nIndex < parent.AddressCount);
			}

			/// <summary>
			/// Explicit current implementation
			/// </summary>
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		///Enumerator for CommunicationNumbersType type
		internal class CommunicationNumbersCollection : IEnumerable
		{
			///Parent Node object
			RxChangeRequestPharmacyType parent;
			
			///Parent setter
			internal RxChangeRequestPharmacyType Parent { set { parent = value;}}
			

			///Explicit GetEnumerator implementation
			///<returns>interface for iterating</returns>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				// Routes the untyped path to the typed enumerator.
				return GetEnumerator();
			}
			
			///Get strongly typed enumerator
			///<returns>CommunicationNumbersType enumerator </returns>
			internal CommunicationNumbersEnumerator GetEnumerator()
			{
				// Each call gives an independent pass over the CommunicationNumbers children.
				return new CommunicationNumbersEnumerator(parent);
			}
		}
		///Enumerator for CommunicationNumbersType type
		internal class CommunicationNumbersEnumerator : IEnumerator
		{
			/// <summary>
			/// Items are fetched by index from the live wrapper.
			/// </summary>
			private readonly RxChangeRequestPharmacyType parent;
			

			/// <summary>
			/// This is the position among CommunicationNumbers children only.
			/// </summary>
			private int nIndex;

			internal CommunicationNumbersEnumerator(RxChangeRequestPharmacyType par)
			{
				parent = par;
				// Starts before the first item.
				nIndex = -1;
			}

			///Current item
			internal CommunicationNumbersType Current { get { return parent.GetCommunicationNumbersAt(nIndex); } }

			/// <summary>
			/// Reset
			/// </summary>
			public void Reset()
			{
				// Rewinds to before the first item.
				nIndex = -1;
			}
			
			/// <summary>
			/// Move next
			/// </summary>
			/// <returns>true is MoveNext succeeded, false is goes out of range</returns>
			public bool MoveNext()
			{
				// The index advances before the bound check.
				++nIndex;
				// The live count bounds the loop. A missing CommunicationNumbers element yields no
				// items even though the minimum is one.
				return (nIndex < parent.CommunicationNumbersCount);
			}

			/// <summary>
			/// Explicit current implementation
			/// </summary>
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
	}
}

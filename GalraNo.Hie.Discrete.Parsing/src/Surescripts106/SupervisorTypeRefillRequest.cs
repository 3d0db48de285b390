/*
 * Gives typed access to an XML node whose children are Identification, Specialty, Name,
 * ClinicName, Address and CommunicationNumbers elements, all in one messaging namespace. Each
 * child kind has the same family of members: fixed occurrence bounds, a count read live from the
 * DOM, index and cursor readers, and remove, add, insert and replace writers that hand the work to
 * the Node base. Complex children come back wrapped in their own node types, while Specialty and
 * ClinicName are read as element text and written from the value's ToString. Nested collection and
 * enumerator classes let foreach walk each child kind through the index readers. For that, every
 * constructor must first link the collections back to this instance.
 */
#region

using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Collections;

#endregion

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class SupervisorTypeRefillRequest : Node
	{
		/*Identification: MandatoryProviderIDType <MandatoryProviderIDType*/
		internal IdentificationCollection MyIdentifications = new IdentificationCollection ();
		/*Specialty: an__10 <string*/
		internal SpecialtyCollection MySpecialtys = new SpecialtyCollection ();
		/*Name: NameType <NameType*/
		internal NameCollection MyNames = new NameCollection ();
		/*ClinicName: an__35 <string*/
		internal ClinicNameCollection MyClinicNames = new ClinicNameCollection ();
		/*Address: AddressType <AddressType*/
		internal AddressCollection MyAddresss = new AddressCollection ();
		/*CommunicationNumbers: CommunicationNumbersType <CommunicationNumbersType*/
		internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection ();

		internal SupervisorTypeRefillRequest (XmlDocument doc) : base (doc)
		{
			// Field initializers run before the base constructor, so the six collections already
			// exist here but have no parent yet. Each constructor ends with this call for that
			// reason.
			SetCollectionParents ();
		}

		internal SupervisorTypeRefillRequest (XmlNode node) : base (node)
		{
			SetCollectionParents ();
		}

		internal SupervisorTypeRefillRequest (Node node) : base (node)
		{
			SetCollectionParents ();
		}

		/// <summary>
		/// Builds a new element from a namespace, prefix and local name through the base. It then
		/// links the collections like the other constructors.
		/// </summary>
		internal SupervisorTypeRefillRequest (Document doc, string namespaceURI, string prefix, string name) :
			base (doc, namespaceURI, prefix, name)
		{
			SetCollectionParents ();
		}

		/// <summary>
		/// Visits the child kinds in declaration order and calls InternalAdjustPrefix with true on
		/// every matching child. Complex children are then wrapped and recurse into their own
		/// AdjustPrefix, so nested elements below Identification, Name, Address and
		/// CommunicationNumbers are reached as well.
		/// </summary>
		internal override void AdjustPrefix ()
		{
			XmlNode curNode;

			// The loop stops when GetDomNextChild returns null. An absent optional child therefore
			// just skips its loop body.
			for (
				curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
				curNode != null;
				curNode = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				// The wrapper is built only to reach the nested type's AdjustPrefix and is dropped
				// right after.
				new MandatoryProviderIDType (curNode).AdjustPrefix ();
			}
			for (
				curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
				curNode != null;
				curNode = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode))
			{
				// Specialty holds text only, so there is no nested type to recurse into.
				// ClinicName below is handled the same way.
				InternalAdjustPrefix (curNode, true);
			}
			for (
				curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Name");
				curNode != null;
				curNode = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				new NameType (curNode).AdjustPrefix ();
			}
			for (
				curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
				curNode != null;
				curNode = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode))
			{
				InternalAdjustPrefix (curNode, true);
			}
			for (
				curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Address");
				curNode != null;
				curNode = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				new AddressType (curNode).AdjustPrefix ();
			}
			for (
				curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
				curNode != null;
				curNode = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				// This is the last child kind visited. A new child kind added to the class needs
				// its own loop here or its prefix is left unadjusted.
				new CommunicationNumbersType (curNode).AdjustPrefix ();
			}
		}

		internal void SetXsiType ()
		{
			// The cast needs domNode to be an XmlElement. Any other node kind makes it throw
			// InvalidCastException.
			var elem = (XmlElement) (domNode);

			// The namespace-aware SetAttribute addresses the local name type in the XML Schema
			// instance namespace. It overwrites an existing value, so repeated calls leave a
			// single attribute holding the class name.
			elem.SetAttribute ("type", "http://www.w3.org/2001/XMLSchema-instance", "SupervisorTypeRefillRequest");
		}

		/// <summary>
		/// Without these assignments each collection's parent stays null. The first MoveNext in a
		/// foreach would then throw NullReferenceException when it reads the count.
		/// </summary>
		private void SetCollectionParents ()
		{
			MyIdentifications.Parent = this;
			MySpecialtys.Parent = this;
			MyNames.Parent = this;
			MyClinicNames.Parent = this;
			MyAddresss.Parent = this;
			MyCommunicationNumberss.Parent = this;
		}

		/*Identification: MandatoryProviderIDType <MandatoryProviderIDType*/
		internal static int IdentificationMinCount
		{
			get
			{
				// These bounds are constants. AddIdentification and InsertIdentificationAt in this
				// class never read them, so a caller keeping to at most one Identification must
				// check IdentificationCount first.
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

		internal int IdentificationCount
		{
			get
			{
				// Counted from the DOM on every read, so it reflects changes made through any
				// path, not only through this class.
				return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
			}
		}

		internal MandatoryProviderIDType Identification
		{
			get
			{
				// Same result as GetIdentification(): always the first match at index 0, wrapped
				// anew on each read.
				return GetIdentificationAt (0);
			}
		}

		/// <summary>
		/// The Get...MinCount and Get...MaxCount methods mirror the static properties and return
		/// the same constants.
		/// </summary>
		internal static int GetIdentificationMinCount ()
		{
			return 0;
		}

		internal static int GetIdentificationMaxCount ()
		{
			return 1;
		}

		internal int GetIdentificationCount ()
		{
			return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}

		internal bool HasIdentification ()
		{
			// Answers presence without building a wrapper, which makes it the cheap check before
			// the index-0 readers.
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}

		internal MandatoryProviderIDType NewIdentification ()
		{
			// CreateElement gives an element with no parent and no prefix. It becomes a child of
			// this node only when handed to AddIdentification, InsertIdentificationAt or
			// ReplaceIdentificationAt.
			return new MandatoryProviderIDType (domNode.OwnerDocument.CreateElement ("Identification", "http://www.surescripts.com/messaging"));
		}

		internal MandatoryProviderIDType GetIdentificationAt (int index)
		{
			// Makes a new wrapper around the index-th Identification child on each call. Behavior
			// for an index at or past the count is left to GetDomChildAt.
			return new MandatoryProviderIDType (GetDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
		}

		internal XmlNode GetStartingIdentificationCursor ()
		{
			// Start of the cursor walk. Keep calling GetAdvancedIdentificationCursor with the last
			// node until it returns null. This avoids re-counting from index 0 on each step, as
			// the enumerator does.
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}

		internal XmlNode GetAdvancedIdentificationCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);
		}

		internal MandatoryProviderIDType GetIdentificationValueAtCursor (XmlNode curNode)
		{
			// A null cursor means the walk has ended. Reading a value from it is reported as an
			// XmlException instead of wrapping null.
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}
			return new MandatoryProviderIDType (curNode);
		}

		internal MandatoryProviderIDType GetIdentification ()
		{
			return GetIdentificationAt (0);
		}

		internal void RemoveIdentificationAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
		}

		internal void RemoveIdentification ()
		{
			// Removes only the first Identification. Further matches, if any exist, stay in place.
			RemoveIdentificationAt (0);
		}

		internal XmlNode AddIdentification (MandatoryProviderIDType newValue)
		{
			// The returned node is whatever AppendDomElement gives back for the added element.
			return AppendDomElement ("http://www.surescripts.com/messaging", "Identification", newValue);
		}

		internal void InsertIdentificationAt (MandatoryProviderIDType newValue, int index)
		{
			// The index counts Identification children only, not all children of this node.
			InsertDomElementAt ("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}

		internal void ReplaceIdentificationAt (MandatoryProviderIDType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}

		/*Specialty: an__10 <string*/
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
				// Specialty follows the same live-count rule as Identification, with the same 0 to
				// 1 bounds.
				return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
			}
		}

		internal an__10 Specialty
		{
			get
			{
				return GetSpecialtyAt (0);
			}
		}

		internal static int GetSpecialtyMinCount ()
		{
			return 0;
		}

		internal static int GetSpecialtyMaxCount ()
		{
			return 1;
		}

		internal int GetSpecialtyCount ()
		{
			return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}

		internal bool HasSpecialty ()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}

		internal an__10 NewSpecialty ()
		{
			// Returns an an__10 from its parameterless constructor. Unlike NewIdentification, no
			// DOM node is made, because Specialty is stored as element text.
			return new an__10 ();
		}

		internal an__10 GetSpecialtyAt (int index)
		{
			// Reads the text through GetDomNodeValue. The cursor form below instead reads
			// InnerText directly from the node.
			return new an__10 (GetDomNodeValue (GetDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index)));
		}

		internal XmlNode GetStartingSpecialtyCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}

		internal XmlNode GetAdvancedSpecialtyCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode);
		}

		internal an__10 GetSpecialtyValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}
			// InnerText joins all descendant text of the cursor node into the value passed to
			// an__10.
			return new an__10 (curNode.InnerText);
		}

		internal an__10 GetSpecialty ()
		{
			return GetSpecialtyAt (0);
		}

		internal void RemoveSpecialtyAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index);
		}

		internal void RemoveSpecialty ()
		{
			RemoveSpecialtyAt (0);
		}

		internal XmlNode AddSpecialty (an__10 newValue)
		{
			if (!newValue.IsNull ())
			{
				// Only a value whose IsNull is false is written, as its ToString text. A null
				// value adds nothing and the method returns null instead of a node.
				return AppendDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString ());
			}
			return null;
		}

		internal void InsertSpecialtyAt (an__10 newValue, int index)
		{
			if (!newValue.IsNull ())
			{
				// A null value is skipped without any signal, so the count stays unchanged.
				InsertDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString ());
			}
		}

		internal void ReplaceSpecialtyAt (an__10 newValue, int index)
		{
			// Unlike Add and Insert there is no IsNull check here. The value's ToString is written
			// whatever its state.
			ReplaceDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString ());
		}

		/*Name: NameType <NameType*/
		internal static int NameMinCount
		{
			get
			{
				// Name is the only child kind here whose minimum is 1. The others are optional.
				return 1;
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
				return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Name");
			}
		}

		internal NameType Name
		{
			get
			{
				return GetNameAt (0);
			}
		}

		internal static int GetNameMinCount ()
		{
			return 1;
		}

		internal static int GetNameMaxCount ()
		{
			return 1;
		}

		internal int GetNameCount ()
		{
			return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}

		internal bool HasName ()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}

		internal NameType NewName ()
		{
			// Same detached-element rule as NewIdentification. The NameType must still be passed
			// to AddName, InsertNameAt or ReplaceNameAt.
			return new NameType (domNode.OwnerDocument.CreateElement ("Name", "http://www.surescripts.com/messaging"));
		}

		internal NameType GetNameAt (int index)
		{
			// Each call returns a fresh NameType around the index-th Name child.
			return new NameType (GetDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "Name", index));
		}

		internal XmlNode GetStartingNameCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}

		internal XmlNode GetAdvancedNameCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode);
		}

		internal NameType GetNameValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}
			// Wraps the cursor node itself, so this works only with nodes from the Name cursor
			// methods.
			return new NameType (curNode);
		}

		internal NameType GetName ()
		{
			return GetNameAt (0);
		}

		internal void RemoveNameAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "Name", index);
		}

		internal void RemoveName ()
		{
			// With the minimum of 1 above, removing the only Name leaves the element below that
			// bound. Nothing here prevents it.
			RemoveNameAt (0);
		}

		internal XmlNode AddName (NameType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "Name", newValue);
		}

		internal void InsertNameAt (NameType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "Name", index, newValue);
		}

		internal void ReplaceNameAt (NameType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "Name", index, newValue);
		}

		/*ClinicName: an__35 <string*/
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
				return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
			}
		}

		internal an__35 ClinicName
		{
			get
			{
				return GetClinicNameAt (0);
			}
		}

		internal static int GetClinicNameMinCount ()
		{
			return 0;
		}

		internal static int GetClinicNameMaxCount ()
		{
			return 1;
		}

		internal int GetClinicNameCount ()
		{
			return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}

		internal bool HasClinicName ()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}

		internal an__35 NewClinicName ()
		{
			// Like NewSpecialty, this gives a value object and creates no element.
			return new an__35 ();
		}

		internal an__35 GetClinicNameAt (int index)
		{
			// Reads the text through GetDomNodeValue, matching GetSpecialtyAt.
			return new an__35 (GetDomNodeValue (GetDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index)));
		}

		internal XmlNode GetStartingClinicNameCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}

		internal XmlNode GetAdvancedClinicNameCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode);
		}

		internal an__35 GetClinicNameValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}
			return new an__35 (curNode.InnerText);
		}

		internal an__35 GetClinicName ()
		{
			return GetClinicNameAt (0);
		}

		internal void RemoveClinicNameAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index);
		}

		internal void RemoveClinicName ()
		{
			RemoveClinicNameAt (0);
		}

		internal XmlNode AddClinicName (an__35 newValue)
		{
			if (!newValue.IsNull ())
			{
				// A null value adds nothing and returns null, as in AddSpecialty.
				return AppendDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", newValue.ToString ());
			}
			return null;
		}

		internal void InsertClinicNameAt (an__35 newValue, int index)
		{
			if (!newValue.IsNull ())
			{
				InsertDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString ());
			}
		}

		internal void ReplaceClinicNameAt (an__35 newValue, int index)
		{
			// No IsNull check, as in ReplaceSpecialtyAt.
			ReplaceDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString ());
		}

		/*Address: AddressType <AddressType*/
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
				return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Address");
			}
		}

		internal AddressType Address
		{
			get
			{
				return GetAddressAt (0);
			}
		}

		internal static int GetAddressMinCount ()
		{
			return 0;
		}

		internal static int GetAddressMaxCount ()
		{
			return 1;
		}

		internal int GetAddressCount ()
		{
			return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}

		internal bool HasAddress ()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}

		internal AddressType NewAddress ()
		{
			// The detached Address element must be passed to AddAddress, InsertAddressAt or
			// ReplaceAddressAt to become a child.
			return new AddressType (domNode.OwnerDocument.CreateElement ("Address", "http://www.surescripts.com/messaging"));
		}

		internal AddressType GetAddressAt (int index)
		{
			return new AddressType (GetDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));
		}

		internal XmlNode GetStartingAddressCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}

		internal XmlNode GetAdvancedAddressCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);
		}

		internal AddressType GetAddressValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}
			// Wraps the given node as AddressType without checking its name or namespace.
			return new AddressType (curNode);
		}

		internal AddressType GetAddress ()
		{
			return GetAddressAt (0);
		}

		internal void RemoveAddressAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);
		}

		internal void RemoveAddress ()
		{
			// Removes only the first Address, at index 0.
			RemoveAddressAt (0);
		}

		internal XmlNode AddAddress (AddressType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "Address", newValue);
		}

		internal void InsertAddressAt (AddressType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "Address", index, newValue);
		}

		internal void ReplaceAddressAt (AddressType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "Address", index, newValue);
		}

		/*CommunicationNumbers: CommunicationNumbersType <CommunicationNumbersType*/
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
				return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
			}
		}

		internal CommunicationNumbersType CommunicationNumbers
		{
			get
			{
				return GetCommunicationNumbersAt (0);
			}
		}

		internal static int GetCommunicationNumbersMinCount ()
		{
			return 0;
		}

		internal static int GetCommunicationNumbersMaxCount ()
		{
			return 1;
		}

		internal int GetCommunicationNumbersCount ()
		{
			return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}

		internal bool HasCommunicationNumbers ()
		{
			return HasDomChild (NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}

		internal CommunicationNumbersType NewCommunicationNumbers ()
		{
			// Same detached-element rule. The new node has no parent until added through this
			// class.
			return new CommunicationNumbersType (domNode.OwnerDocument.CreateElement ("CommunicationNumbers",
				"http://www.surescripts.com/messaging"));
		}

		internal CommunicationNumbersType GetCommunicationNumbersAt (int index)
		{
			return
				new CommunicationNumbersType (GetDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers",
					index));
		}

		internal XmlNode GetStartingCommunicationNumbersCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}

		internal XmlNode GetAdvancedCommunicationNumbersCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode);
		}

		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}
			// Wraps the cursor node without checking its name or namespace.
			return new CommunicationNumbersType (curNode);
		}

		internal CommunicationNumbersType GetCommunicationNumbers ()
		{
			return GetCommunicationNumbersAt (0);
		}

		internal void RemoveCommunicationNumbersAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);
		}

		internal void RemoveCommunicationNumbers ()
		{
			// Removes only the first CommunicationNumbers child.
			RemoveCommunicationNumbersAt (0);
		}

		internal XmlNode AddCommunicationNumbers (CommunicationNumbersType newValue)
		{
			return AppendDomElement ("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
		}

		internal void InsertCommunicationNumbersAt (CommunicationNumbersType newValue, int index)
		{
			InsertDomElementAt ("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}

		internal void ReplaceCommunicationNumbersAt (CommunicationNumbersType newValue, int index)
		{
			ReplaceDomElementAt ("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}

		/// <summary>
		/// Holds no items of its own. Enumeration reads straight from the parent's DOM children, so
		/// what it yields always matches the current XML.
		/// </summary>
		internal class IdentificationCollection : IEnumerable
		{
			private SupervisorTypeRefillRequest parent;

			internal SupervisorTypeRefillRequest Parent
			{
				set
				{
					parent = value;
				}
			}

			/// <summary>
			/// The non-generic interface form returns the same typed enumerator. A foreach over
			/// this collection inside the assembly binds to the typed GetEnumerator and gets
			/// MandatoryProviderIDType items.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator ()
			{
				return GetEnumerator ();
			}

			internal IdentificationEnumerator GetEnumerator ()
			{
				// A new enumerator is made per call, so nested or repeated foreach loops do not
				// share a position.
				return new IdentificationEnumerator (parent);
			}
		}

		internal class IdentificationEnumerator : IEnumerator
		{
			private readonly SupervisorTypeRefillRequest parent;
			private int nIndex;

			internal IdentificationEnumerator (SupervisorTypeRefillRequest par)
			{
				parent = par;
				// The index starts at -1 so the first MoveNext lands on 0. Reading Current before
				// that passes -1 to GetIdentificationAt.
				nIndex = -1;
			}

			internal MandatoryProviderIDType Current
			{
				get
				{
					// Each read builds a new wrapper for the current index instead of caching one.
					return (parent.GetIdentificationAt (nIndex));
				}
			}

			public void Reset ()
			{
				// Reset only rewinds the index. The count is read again on the next MoveNext.
				nIndex = -1;
			}

			public bool MoveNext ()
			{
				nIndex++;
				// The count is re-read on every step. For example, with two children the calls
				// give 0<2 true, 1<2 true, then 2<2 false. Removing a child mid-walk shifts later
				// items to lower indexes, so one can be skipped.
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

		internal class SpecialtyCollection : IEnumerable
		{
			/// <summary>
			/// Same pattern as IdentificationCollection. The parent is set once by
			/// SetCollectionParents.
			/// </summary>
			private SupervisorTypeRefillRequest parent;

			internal SupervisorTypeRefillRequest Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator ()
			{
				return GetEnumerator ();
			}

			internal SpecialtyEnumerator GetEnumerator ()
			{
				// Each foreach gets its own SpecialtyEnumerator starting before the first item.
				return new SpecialtyEnumerator (parent);
			}
		}

		internal class SpecialtyEnumerator : IEnumerator
		{
			private readonly SupervisorTypeRefillRequest parent;
			private int nIndex;

			internal SpecialtyEnumerator (SupervisorTypeRefillRequest par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__10 Current
			{
				get
				{
					// Yields Specialty text wrapped as an__10 through GetSpecialtyAt.
					return (parent.GetSpecialtyAt (nIndex));
				}
			}

			public void Reset ()
			{
				nIndex = -1;
			}

			public bool MoveNext ()
			{
				nIndex++;
				// Stops when the index reaches the live Specialty count. With none present, the
				// first call returns false.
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

		internal class NameCollection : IEnumerable
		{
			private SupervisorTypeRefillRequest parent;

			internal SupervisorTypeRefillRequest Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator ()
			{
				return GetEnumerator ();
			}

			internal NameEnumerator GetEnumerator ()
			{
				// Each foreach gets its own NameEnumerator.
				return new NameEnumerator (parent);
			}
		}

		internal class NameEnumerator : IEnumerator
		{
			private readonly SupervisorTypeRefillRequest parent;
			private int nIndex;

			internal NameEnumerator (SupervisorTypeRefillRequest par)
			{
				parent = par;
				nIndex = -1;
			}

			internal NameType Current
			{
				get
				{
					// Yields a new NameType for the current index on each read.
					return (parent.GetNameAt (nIndex));
				}
			}

			public void Reset ()
			{
				nIndex = -1;
			}

			public bool MoveNext ()
			{
				nIndex++;
				// The bound is re-read each step. Adding a Name during a walk extends it.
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

		internal class ClinicNameCollection : IEnumerable
		{
			private SupervisorTypeRefillRequest parent;

			internal SupervisorTypeRefillRequest Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator ()
			{
				return GetEnumerator ();
			}

			internal ClinicNameEnumerator GetEnumerator ()
			{
				// Each foreach gets its own ClinicNameEnumerator.
				return new ClinicNameEnumerator (parent);
			}
		}

		internal class ClinicNameEnumerator : IEnumerator
		{
			private readonly SupervisorTypeRefillRequest parent;
			private int nIndex;

			internal ClinicNameEnumerator (SupervisorTypeRefillRequest par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35 Current
			{
				get
				{
					// Yields ClinicName text wrapped as an__35 through GetClinicNameAt.
					return (parent.GetClinicNameAt (nIndex));
				}
			}

			public void Reset ()
			{
				nIndex = -1;
			}

			public bool MoveNext ()
			{
				nIndex++;
				// Stops at the live ClinicName count. With none present, the first call returns
				// false.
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

		internal class AddressCollection : IEnumerable
		{
			private SupervisorTypeRefillRequest parent;

			internal SupervisorTypeRefillRequest Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator ()
			{
				return GetEnumerator ();
			}

			internal AddressEnumerator GetEnumerator ()
			{
				// Each foreach gets its own AddressEnumerator.
				return new AddressEnumerator (parent);
			}
		}

		internal class AddressEnumerator : IEnumerator
		{
			private readonly SupervisorTypeRefillRequest parent;
			private int nIndex;

			internal AddressEnumerator (SupervisorTypeRefillRequest par)
			{
				parent = par;
				nIndex = -1;
			}

			internal AddressType Current
			{
				get
				{
					// Yields a new AddressType for the current index on each read.
					return (parent.GetAddressAt (nIndex));
				}
			}

			public void Reset ()
			{
				nIndex = -1;
			}

			public bool MoveNext ()
			{
				nIndex++;
				// Stops at the live Address count, re-read each step.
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

		internal class CommunicationNumbersCollection : IEnumerable
		{
			private SupervisorTypeRefillRequest parent;

			internal SupervisorTypeRefillRequest Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator ()
			{
				return GetEnumerator ();
			}

			internal CommunicationNumbersEnumerator GetEnumerator ()
			{
				// Each foreach gets its own CommunicationNumbersEnumerator.
				return new CommunicationNumbersEnumerator (parent);
			}
		}

		internal class CommunicationNumbersEnumerator : IEnumerator
		{
			private readonly SupervisorTypeRefillRequest parent;
			private int nIndex;

			internal CommunicationNumbersEnumerator (SupervisorTypeRefillRequest par)
			{
				parent = par;
				nIndex = -1;
			}

			internal CommunicationNumbersType Current
			{
				get
				{
					// Yields a new CommunicationNumbersType for the current index on each read.
					return (parent.GetCommunicationNumbersAt (nIndex));
				}
			}

			public void Reset ()
			{
				nIndex = -1;
			}

			public bool MoveNext ()
			{
				nIndex++;
				// Stops at the live CommunicationNumbers count. With none present, the first call
				// returns false.
				return (nIndex < parent.CommunicationNumbersCount);
			}

			object IEnumerator.Current
			{
				get
				{
					// The non-generic Current returns the typed item boxed as object, so
					// non-generic callers see the same value.
					return (Current);
				}
			}
		}
	}
}

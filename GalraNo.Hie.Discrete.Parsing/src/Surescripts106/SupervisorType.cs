/*
 * Gives typed access to one supervisor element in an XML message and to its six child element
 * kinds: Identification, Specialty, Name, ClinicName, Address and CommunicationNumbers, all in one
 * fixed messaging namespace. Every accessor goes to the live DOM through helpers inherited from
 * Node, so counts, indexes and values reflect the tree as it is at the moment of the call. Complex
 * children come back as new wrapper objects over the child XmlNode, while Specialty and ClinicName
 * are read as text and turned into an__10 and an__35 values. Each constructor links the six nested
 * collection objects back to this instance, and their enumerators rely on that link. AdjustPrefix
 * walks the children kind by kind and passes the call down into the complex ones.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	using System;
	using System.Xml;

	// ======== SupervisorType ========
	internal class SupervisorType : Node 
	{
		// ======== SupervisorType::Constructors ========
		internal SupervisorType(XmlDocument doc) : base(doc)
		{
			// All four constructors end with this call. Without it the six collection fields keep
			// a null parent, and any enumeration through them fails as soon as MoveNext reads the
			// parent's count.
			SetCollectionParents();
		}
		internal SupervisorType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal SupervisorType(Node node) : base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Passes the document, namespace URI, prefix and name on to the base constructor, then
		/// links the collections the same way as the other constructors.
		/// </summary>
		internal SupervisorType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}


		// ======== SupervisorType::AdjustPrefix ========
		internal override void AdjustPrefix()
		{
			// Visits the child kinds one kind at a time, in the fixed order Identification,
			// Specialty, Name, ClinicName, Address, CommunicationNumbers, not in document order.
			// Each matching element is passed to InternalAdjustPrefix with true. Each loop steps
			// from the current node with GetDomNextChild and stops when that call returns null.
			for ( XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode) )
			{
				// The child element itself is handled first. Then a MandatoryProviderIDType
				// wrapper over the same node carries the call down into that child's own children.
				InternalAdjustPrefix(curNode, true);
				new MandatoryProviderIDType(curNode).AdjustPrefix();
			}
			for ( XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode) )
			{
				// Specialty holds text only, so there is no wrapper type to recurse into; only the
				// element itself is adjusted.
				InternalAdjustPrefix(curNode, true);
			}
			for ( XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode) )
			{
				InternalAdjustPrefix(curNode, true);
				// Name has its own structure, so the call continues into it through a
				// MandatoryNameType wrapper.
				new MandatoryNameType(curNode).AdjustPrefix();
			}
			for ( XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode) )
			{
				// ClinicName is text only, like Specialty, so there is no recursion.
				InternalAdjustPrefix(curNode, true);
			}
			for ( XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode) )
			{
				InternalAdjustPrefix(curNode, true);
				// Address children are adjusted through an AddressType wrapper.
				new AddressType(curNode).AdjustPrefix();
			}
			for ( XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode) )
			{
				InternalAdjustPrefix(curNode, true);
				// This is the last kind visited. A CommunicationNumbersType wrapper takes the call
				// into its children.
				new CommunicationNumbersType(curNode).AdjustPrefix();
			}
		}

		// ======== SupervisorType::SetXsiType ========
		internal void SetXsiType()
		{
			// The cast assumes the wrapped node is an element. A node of any other kind makes it
			// throw InvalidCastException.
			XmlElement el = (XmlElement)domNode;
			// Writes an attribute with local name type in the XML Schema instance namespace, with
			// the value SupervisorType. Calling it again replaces that attribute's value rather
			// than adding a second one.
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "SupervisorType");
		}


		// ======== SupervisorType::Identification ========
		internal IdentificationCollection MyIdentifications = new IdentificationCollection();
		// ======== SupervisorType::Specialty ========
		internal SpecialtyCollection MySpecialtys = new SpecialtyCollection();
		// ======== SupervisorType::Name ========
		internal NameCollection MyNames = new NameCollection();
		// ======== SupervisorType::ClinicName ========
		internal ClinicNameCollection MyClinicNames = new ClinicNameCollection();
		// ======== SupervisorType::Address ========
		internal AddressCollection MyAddresss = new AddressCollection();
		// ======== SupervisorType::CommunicationNumbers ========
		internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
		/// <summary>
		/// Gives each collection a back reference to this instance. C# field initializers run
		/// before any constructor body, so the six collection fields already hold objects when
		/// these assignments run.
		/// </summary>
		private void SetCollectionParents()
		{
			MyIdentifications.Parent = this;
			MySpecialtys.Parent = this;
			MyNames.Parent = this;
			MyClinicNames.Parent = this;
			MyAddresss.Parent = this;
			MyCommunicationNumberss.Parent = this;
		}



		// ======== SupervisorType::IdentificationMinCount ========
		internal static int IdentificationMinCount
		{
			// This is a fixed lower bound on Identification occurrences. The Add, Insert and
			// Remove methods in this class never consult it, so any caller that needs the limit
			// must check it itself.
			get
			{
				return 0;
			}
		}


		// ======== SupervisorType::IdentificationMaxCount ========
		internal static int IdentificationMaxCount
		{
			// Upper bound of one. Under it, index 0 is the only index a conforming element uses,
			// which is why the single-value accessors read index 0.
			get
			{
				return 1;
			}
		}


		// ======== SupervisorType::IdentificationCountProperty ========
		internal int IdentificationCount
		{
			// Counts matching child elements anew on each call. The enumerator compares against
			// this after every step, so a tree edited during a loop changes how far that loop
			// runs.
			get
			{
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
			}
		}


		// ======== SupervisorType::IdentificationProperty ========
		internal MandatoryProviderIDType Identification
		{
			get
			{
				// Gives the same result as GetIdentification: a new wrapper over the first
				// Identification child on each read. Two reads therefore give two distinct wrapper
				// objects.
				return GetIdentificationAt(0);
			}
		}


		// ======== SupervisorType::GetIdentificationMinCount ========
		internal static int GetIdentificationMinCount()
		{
			// Method form of IdentificationMinCount, with the same fixed result.
			return 0;
		}


		// ======== SupervisorType::GetIdentificationMaxCount ========
		internal static int GetIdentificationMaxCount()
		{
			// Method form of IdentificationMaxCount.
			return 1;
		}


		// ======== SupervisorType::GetIdentificationCount ========
		internal int GetIdentificationCount()
		{
			// Same DOM query as the IdentificationCount property.
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}


		// ======== SupervisorType::HasIdentification ========
		internal bool HasIdentification()
		{
			// True when at least one Identification child is present. This lets callers test
			// before reading index 0.
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}


		// ======== SupervisorType::NewIdentification ========
		internal MandatoryProviderIDType NewIdentification()
		{
			// The new element belongs to the owning document but is not yet part of the tree. The
			// tree changes only when its wrapper is passed to AddIdentification,
			// InsertIdentificationAt or ReplaceIdentificationAt.
			return new MandatoryProviderIDType(domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));
		}


		// ======== SupervisorType::GetIdentificationAt ========
		internal MandatoryProviderIDType GetIdentificationAt(int index)
		{
			// The index is zero based and counts only Identification children. With children Name,
			// Identification, Address, index 0 selects the Identification element.
			return new MandatoryProviderIDType(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
		}


		// ======== SupervisorType::GetStartingIdentificationCursor ========
		internal XmlNode GetStartingIdentificationCursor()
		{
			// Starts a cursor walk. Take this node, then call GetAdvancedIdentificationCursor with
			// it until the result is null, as AdjustPrefix does. A null start means there are no
			// Identification children.
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}


		// ======== SupervisorType::GetAdvancedIdentificationCursor ========
		internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode)
		{
			// Returns the next Identification sibling after curNode. It returns null past the last
			// one, which ends the walk.
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);
		}


		// ======== SupervisorType::GetIdentificationValueAtCursor ========
		internal MandatoryProviderIDType GetIdentificationValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has gone past its end, so reading it raises an
			// XmlException instead of wrapping null.
			if ( curNode == null )
			{
				throw new XmlException("Out of range");
			}
			return new MandatoryProviderIDType(curNode);
		}



		// ======== SupervisorType::GetIdentification ========
		internal MandatoryProviderIDType GetIdentification()
		{
			// Reads index 0, the only slot allowed by the maximum of one.
			return GetIdentificationAt(0);
		}


		// ======== SupervisorType::RemoveIdentificationAt ========
		internal void RemoveIdentificationAt(int index)
		{
			// Index uses the same Identification-only numbering as GetIdentificationAt. Because
			// counts are read live, any later Identification children are then one position lower.
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
		}

		// ======== SupervisorType::RemoveIdentification ========
		internal void RemoveIdentification()
		{
			// Always removes the first Identification child. Under the maximum of one, that is the
			// only one.
			RemoveIdentificationAt(0);
		}

		// ======== SupervisorType::AddIdentification ========
		internal XmlNode AddIdentification(MandatoryProviderIDType newValue)
		{
			// Returns the XmlNode that AppendDomElement reports for the added element.
			return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
		}

		// ======== SupervisorType::InsertIdentificationAt ========
		internal void InsertIdentificationAt(MandatoryProviderIDType newValue, int index)
		{
			// The helper takes the index before the value, the reverse of this method's own
			// parameter order.
			InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}

		// ======== SupervisorType::ReplaceIdentificationAt ========
		internal void ReplaceIdentificationAt(MandatoryProviderIDType newValue, int index)
		{
			// Replacement uses the same Identification-only index as the other At methods.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}

		// ======== SupervisorType::IdentificationCollection ========
		internal class IdentificationCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Set once by SetCollectionParents. The collection holds no items of its own and only
			/// hands this reference to each enumerator it creates.
			/// </summary>
			private SupervisorType parent;
			internal SupervisorType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			/// <summary>
			/// Explicit IEnumerable form for callers that hold the collection as a plain
			/// IEnumerable. It returns the same enumerator as the typed method below.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal IdentificationEnumerator GetEnumerator()
			{
				// Each call starts a fresh enumerator placed before the first element, so repeated
				// or nested loops never share a position.
				return new IdentificationEnumerator(parent);
			}
		}
		// ======== IdentificationEnumerator ========
		internal class IdentificationEnumerator : System.Collections.IEnumerator
		{
			private readonly SupervisorType parent;
			/// <summary>
			/// Zero-based position among the parent's Identification children. The value -1 means
			/// before the first.
			/// </summary>
			private int nIndex;
			internal IdentificationEnumerator(SupervisorType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			internal MandatoryProviderIDType Current
			{
				get
				{
					// Looks the child up again on every read, so each access yields a new wrapper
					// and follows edits made to the tree between steps.
					return parent.GetIdentificationAt(nIndex);
				}
			}
			public void Reset()
			{
				// Moves back to before the first element, so the next MoveNext lands on index 0.
				nIndex = -1;
			}
			public bool MoveNext()
			{
				// Increments first, then compares with the live count. With one Identification
				// child, the first call gives 0 < 1, true; the second gives 1 < 1, false, and the
				// loop ends.
				nIndex++;
				return (nIndex < parent.IdentificationCount);
			}
			Object System.Collections.IEnumerator.Current
			{
				get
				{
					// Object form used by non-generic enumeration. It returns the typed Current.
					return Current;
				}
			}
		}
		// ======== SupervisorType::SpecialtyMinCount ========
		internal static int SpecialtyMinCount
		{
			get
			{
				// Specialty is optional with at most one occurrence, the same bounds as
				// Identification. Nothing in this class enforces them.
				return 0;
			}
		}


		// ======== SupervisorType::SpecialtyMaxCount ========
		internal static int SpecialtyMaxCount
		{
			get
			{
				return 1;
			}
		}


		// ======== SupervisorType::SpecialtyCountProperty ========
		internal int SpecialtyCount
		{
			get
			{
				// Live count of Specialty elements, used as the enumerator's bound.
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
			}
		}


		// ======== SupervisorType::SpecialtyProperty ========
		internal an__10 Specialty
		{
			get
			{
				// Returns an an__10 built from the first Specialty's text, not a node wrapper. The
				// value is made from a string alone, so writing a change back takes
				// ReplaceSpecialtyAt.
				return GetSpecialtyAt(0);
			}
		}


		// ======== SupervisorType::GetSpecialtyMinCount ========
		internal static int GetSpecialtyMinCount()
		{
			return 0;
		}


		// ======== SupervisorType::GetSpecialtyMaxCount ========
		internal static int GetSpecialtyMaxCount()
		{
			return 1;
		}


		// ======== SupervisorType::GetSpecialtyCount ========
		internal int GetSpecialtyCount()
		{
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}


		// ======== SupervisorType::HasSpecialty ========
		internal bool HasSpecialty()
		{
			// True when at least one Specialty child exists.
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}


		// ======== SupervisorType::NewSpecialty ========
		internal an__10 NewSpecialty()
		{
			// Uses the parameterless an__10 constructor and touches no DOM. The value is stored
			// only once it is passed to AddSpecialty or InsertSpecialtyAt, and both skip it when
			// its IsNull() returns true.
			return new an__10();
		}


		// ======== SupervisorType::GetSpecialtyAt ========
		internal an__10 GetSpecialtyAt(int index)
		{
			// Finds the index-th Specialty child, reads its value through GetDomNodeValue, and
			// builds the an__10 from that string.
			return new an__10(GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index)));
		}


		// ======== SupervisorType::GetStartingSpecialtyCursor ========
		internal XmlNode GetStartingSpecialtyCursor()
		{
			// Starts a walk over Specialty elements. A null result means there are none.
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}


		// ======== SupervisorType::GetAdvancedSpecialtyCursor ========
		internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode);
		}


		// ======== SupervisorType::GetSpecialtyValueAtCursor ========
		internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode)
		{
			// Rejects a cursor that has run past the last Specialty, as the Identification form
			// does.
			if ( curNode == null )
			{
				throw new XmlException("Out of range");
			}
			// The cursor form reads InnerText directly, which joins the text of the element and
			// all of its descendants.
			return new an__10(curNode.InnerText);
		}



		// ======== SupervisorType::GetSpecialty ========
		internal an__10 GetSpecialty()
		{
			return GetSpecialtyAt(0);
		}


		// ======== SupervisorType::RemoveSpecialtyAt ========
		internal void RemoveSpecialtyAt(int index)
		{
			// Counts only Specialty elements when choosing which one to remove.
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index);
		}

		// ======== SupervisorType::RemoveSpecialty ========
		internal void RemoveSpecialty()
		{
			// Removes the first Specialty.
			RemoveSpecialtyAt(0);
		}

		// ======== SupervisorType::AddSpecialty ========
		internal XmlNode AddSpecialty(an__10 newValue)
		{
			// A value whose IsNull() returns true adds nothing, and the method returns null. A
			// null result therefore means no element was created.
			if ( ! newValue.IsNull() )
			{
				// The element's text is the value's ToString() result.
				return AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString());
			}
			return null;
		}

		// ======== SupervisorType::InsertSpecialtyAt ========
		internal void InsertSpecialtyAt(an__10 newValue, int index)
		{
			// Same IsNull guard as AddSpecialty, but with no return value a skipped insert is
			// silent. Compare SpecialtyCount before and after if that matters.
			if ( ! newValue.IsNull() )
			{
				InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
			}
		}

		// ======== SupervisorType::ReplaceSpecialtyAt ========
		internal void ReplaceSpecialtyAt(an__10 newValue, int index)
		{
			// Unlike Add and Insert, this method has no IsNull guard. The ToString() text is
			// written whatever state the value is in.
			ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
		}

		// ======== SupervisorType::SpecialtyCollection ========
		internal class SpecialtyCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Same back-reference pattern as IdentificationCollection. It is filled in by
			/// SetCollectionParents.
			/// </summary>
			private SupervisorType parent;
			internal SupervisorType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal SpecialtyEnumerator GetEnumerator()
			{
				// A fresh enumerator per call, starting before the first Specialty.
				return new SpecialtyEnumerator(parent);
			}
		}
		// ======== SpecialtyEnumerator ========
		internal class SpecialtyEnumerator : System.Collections.IEnumerator
		{
			private readonly SupervisorType parent;
			private int nIndex;
			internal SpecialtyEnumerator(SupervisorType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			internal an__10 Current
			{
				get
				{
					// Re-reads the text on every access and gives a new an__10 each time.
					return parent.GetSpecialtyAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// The bound is read live. With no Specialty child, the first call gives 0 < 0,
				// false, and the loop body never runs.
				return (nIndex < parent.SpecialtyCount);
			}
			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
		// ======== SupervisorType::NameMinCount ========
		internal static int NameMinCount
		{
			get
			{
				// Name is the only child kind here with a lower bound of one, so a supervisor is
				// expected to carry exactly one Name. Nothing in this class enforces that, and
				// RemoveName can leave the element below this minimum.
				return 1;
			}
		}


		// ======== SupervisorType::NameMaxCount ========
		internal static int NameMaxCount
		{
			get
			{
				return 1;
			}
		}


		// ======== SupervisorType::NameCountProperty ========
		internal int NameCount
		{
			get
			{
				// Live count of Name elements. A value other than one breaks the declared bounds.
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
			}
		}


		// ======== SupervisorType::NameProperty ========
		internal MandatoryNameType Name
		{
			get
			{
				// Returns a wrapper over the first Name child. Edits made through that wrapper act
				// on the same DOM node.
				return GetNameAt(0);
			}
		}


		// ======== SupervisorType::GetNameMinCount ========
		internal static int GetNameMinCount()
		{
			return 1;
		}


		// ======== SupervisorType::GetNameMaxCount ========
		internal static int GetNameMaxCount()
		{
			return 1;
		}


		// ======== SupervisorType::GetNameCount ========
		internal int GetNameCount()
		{
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}


		// ======== SupervisorType::HasName ========
		internal bool HasName()
		{
			// True when a Name child exists. Useful before reading, since the minimum is not
			// enforced.
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}


		// ======== SupervisorType::NewName ========
		internal MandatoryNameType NewName()
		{
			// Creates an unattached Name element in the owning document. It joins the tree only
			// through AddName, InsertNameAt or ReplaceNameAt.
			return new MandatoryNameType(domNode.OwnerDocument.CreateElement("Name", "http://www.surescripts.com/messaging"));
		}


		// ======== SupervisorType::GetNameAt ========
		internal MandatoryNameType GetNameAt(int index)
		{
			// The index counts Name elements only, ignoring siblings of other kinds.
			return new MandatoryNameType(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", index));
		}


		// ======== SupervisorType::GetStartingNameCursor ========
		internal XmlNode GetStartingNameCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}


		// ======== SupervisorType::GetAdvancedNameCursor ========
		internal XmlNode GetAdvancedNameCursor(XmlNode curNode)
		{
			// Returns null after the last Name, which ends a cursor walk.
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode);
		}


		// ======== SupervisorType::GetNameValueAtCursor ========
		internal MandatoryNameType GetNameValueAtCursor(XmlNode curNode)
		{
			// A null cursor raises an XmlException rather than producing a wrapper over nothing.
			if ( curNode == null )
			{
				throw new XmlException("Out of range");
			}
			return new MandatoryNameType(curNode);
		}



		// ======== SupervisorType::GetName ========
		internal MandatoryNameType GetName()
		{
			return GetNameAt(0);
		}


		// ======== SupervisorType::RemoveNameAt ========
		internal void RemoveNameAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", index);
		}

		// ======== SupervisorType::RemoveName ========
		internal void RemoveName()
		{
			// Removes index 0. With a minimum of one, the element no longer meets its bounds until
			// another Name is added.
			RemoveNameAt(0);
		}

		// ======== SupervisorType::AddName ========
		internal XmlNode AddName(MandatoryNameType newValue)
		{
			// Returns the XmlNode that AppendDomElement reports for the new Name.
			return AppendDomElement("http://www.surescripts.com/messaging", "Name", newValue);
		}

		// ======== SupervisorType::InsertNameAt ========
		internal void InsertNameAt(MandatoryNameType newValue, int index)
		{
			// Index comes first in the helper call, as in the Identification form.
			InsertDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
		}

		// ======== SupervisorType::ReplaceNameAt ========
		internal void ReplaceNameAt(MandatoryNameType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
		}

		// ======== SupervisorType::NameCollection ========
		internal class NameCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Back reference set by SetCollectionParents; each enumerator reads counts and items
			/// through it.
			/// </summary>
			private SupervisorType parent;
			internal SupervisorType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal NameEnumerator GetEnumerator()
			{
				// A new enumerator per call, so each loop starts before the first Name.
				return new NameEnumerator(parent);
			}
		}
		// ======== NameEnumerator ========
		internal class NameEnumerator : System.Collections.IEnumerator
		{
			private readonly SupervisorType parent;
			private int nIndex;
			internal NameEnumerator(SupervisorType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			internal MandatoryNameType Current
			{
				get
				{
					// Resolved on every read against the current tree.
					return parent.GetNameAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// Increment, then compare with the live Name count. One Name gives exactly one
				// pass.
				return (nIndex < parent.NameCount);
			}
			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
		// ======== SupervisorType::ClinicNameMinCount ========
		internal static int ClinicNameMinCount
		{
			get
			{
				// ClinicName is optional with at most one occurrence. Like Specialty, it is text
				// only and is carried as an an__35 value.
				return 0;
			}
		}


		// ======== SupervisorType::ClinicNameMaxCount ========
		internal static int ClinicNameMaxCount
		{
			get
			{
				return 1;
			}
		}


		// ======== SupervisorType::ClinicNameCountProperty ========
		internal int ClinicNameCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
			}
		}


		// ======== SupervisorType::ClinicNameProperty ========
		internal an__35 ClinicName
		{
			get
			{
				// Builds an an__35 from the first ClinicName's text. It is a separate value, not a
				// view onto the node.
				return GetClinicNameAt(0);
			}
		}


		// ======== SupervisorType::GetClinicNameMinCount ========
		internal static int GetClinicNameMinCount()
		{
			return 0;
		}


		// ======== SupervisorType::GetClinicNameMaxCount ========
		internal static int GetClinicNameMaxCount()
		{
			return 1;
		}


		// ======== SupervisorType::GetClinicNameCount ========
		internal int GetClinicNameCount()
		{
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}


		// ======== SupervisorType::HasClinicName ========
		internal bool HasClinicName()
		{
			// True when a ClinicName child exists.
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}


		// ======== SupervisorType::NewClinicName ========
		internal an__35 NewClinicName()
		{
			// Parameterless an__35 with no DOM effect. Add and Insert skip it when IsNull()
			// returns true.
			return new an__35();
		}


		// ======== SupervisorType::GetClinicNameAt ========
		internal an__35 GetClinicNameAt(int index)
		{
			// Reads the index-th ClinicName's value through GetDomNodeValue, then wraps the string
			// in an__35.
			return new an__35(GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index)));
		}


		// ======== SupervisorType::GetStartingClinicNameCursor ========
		internal XmlNode GetStartingClinicNameCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}


		// ======== SupervisorType::GetAdvancedClinicNameCursor ========
		internal XmlNode GetAdvancedClinicNameCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode);
		}


		// ======== SupervisorType::GetClinicNameValueAtCursor ========
		internal an__35 GetClinicNameValueAtCursor(XmlNode curNode)
		{
			// Rejects a cursor that has passed the last ClinicName.
			if ( curNode == null )
			{
				throw new XmlException("Out of range");
			}
			// Reads InnerText from the cursor node, which includes the text of any descendants.
			return new an__35(curNode.InnerText);
		}



		// ======== SupervisorType::GetClinicName ========
		internal an__35 GetClinicName()
		{
			return GetClinicNameAt(0);
		}


		// ======== SupervisorType::RemoveClinicNameAt ========
		internal void RemoveClinicNameAt(int index)
		{
			// Counts only ClinicName elements when choosing the one to remove.
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index);
		}

		// ======== SupervisorType::RemoveClinicName ========
		internal void RemoveClinicName()
		{
			RemoveClinicNameAt(0);
		}

		// ======== SupervisorType::AddClinicName ========
		internal XmlNode AddClinicName(an__35 newValue)
		{
			// A value whose IsNull() returns true creates no element, and the method returns null.
			if ( ! newValue.IsNull() )
			{
				return AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", newValue.ToString());
			}
			return null;
		}

		// ======== SupervisorType::InsertClinicNameAt ========
		internal void InsertClinicNameAt(an__35 newValue, int index)
		{
			// Silently does nothing for a value whose IsNull() returns true.
			if ( ! newValue.IsNull() )
			{
				InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
			}
		}

		// ======== SupervisorType::ReplaceClinicNameAt ========
		internal void ReplaceClinicNameAt(an__35 newValue, int index)
		{
			// There is no IsNull guard. The value's ToString() text replaces the existing text as
			// given.
			ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
		}

		// ======== SupervisorType::ClinicNameCollection ========
		internal class ClinicNameCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Filled in by SetCollectionParents and handed to each ClinicNameEnumerator.
			/// </summary>
			private SupervisorType parent;
			internal SupervisorType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal ClinicNameEnumerator GetEnumerator()
			{
				// New enumerator per call, starting before the first ClinicName.
				return new ClinicNameEnumerator(parent);
			}
		}
		// ======== ClinicNameEnumerator ========
		internal class ClinicNameEnumerator : System.Collections.IEnumerator
		{
			private readonly SupervisorType parent;
			private int nIndex;
			internal ClinicNameEnumerator(SupervisorType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			internal an__35 Current
			{
				get
				{
					// Builds a fresh an__35 from the current text on every read.
					return parent.GetClinicNameAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// Live bound. At most one pass when the element keeps to its maximum.
				return (nIndex < parent.ClinicNameCount);
			}
			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
		// ======== SupervisorType::AddressMinCount ========
		internal static int AddressMinCount
		{
			get
			{
				// Address is optional with at most one occurrence, and is a complex child read
				// through AddressType.
				return 0;
			}
		}


		// ======== SupervisorType::AddressMaxCount ========
		internal static int AddressMaxCount
		{
			get
			{
				return 1;
			}
		}


		// ======== SupervisorType::AddressCountProperty ========
		internal int AddressCount
		{
			get
			{
				// Live count of Address elements.
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
			}
		}


		// ======== SupervisorType::AddressProperty ========
		internal AddressType Address
		{
			get
			{
				// Wrapper over the first Address child. Edits through it change that node.
				return GetAddressAt(0);
			}
		}


		// ======== SupervisorType::GetAddressMinCount ========
		internal static int GetAddressMinCount()
		{
			return 0;
		}


		// ======== SupervisorType::GetAddressMaxCount ========
		internal static int GetAddressMaxCount()
		{
			return 1;
		}


		// ======== SupervisorType::GetAddressCount ========
		internal int GetAddressCount()
		{
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}


		// ======== SupervisorType::HasAddress ========
		internal bool HasAddress()
		{
			// True when an Address child exists.
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}


		// ======== SupervisorType::NewAddress ========
		internal AddressType NewAddress()
		{
			// Creates an unattached Address element. The tree changes only after AddAddress,
			// InsertAddressAt or ReplaceAddressAt.
			return new AddressType(domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));
		}


		// ======== SupervisorType::GetAddressAt ========
		internal AddressType GetAddressAt(int index)
		{
			// Zero-based index among Address elements only.
			return new AddressType(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));
		}


		// ======== SupervisorType::GetStartingAddressCursor ========
		internal XmlNode GetStartingAddressCursor()
		{
			// Starts a walk over Address children. Null means there are none.
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}


		// ======== SupervisorType::GetAdvancedAddressCursor ========
		internal XmlNode GetAdvancedAddressCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);
		}


		// ======== SupervisorType::GetAddressValueAtCursor ========
		internal AddressType GetAddressValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null )
			{
				// Null here means the walk has ended, so the read is refused with an XmlException.
				throw new XmlException("Out of range");
			}
			return new AddressType(curNode);
		}



		// ======== SupervisorType::GetAddress ========
		internal AddressType GetAddress()
		{
			return GetAddressAt(0);
		}


		// ======== SupervisorType::RemoveAddressAt ========
		internal void RemoveAddressAt(int index)
		{
			// Later Address children move down one index after removal, since counts are read
			// live.
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);
		}

		// ======== SupervisorType::RemoveAddress ========
		internal void RemoveAddress()
		{
			// Removes the first Address, the only one under the maximum.
			RemoveAddressAt(0);
		}

		// ======== SupervisorType::AddAddress ========
		internal XmlNode AddAddress(AddressType newValue)
		{
			// Returns the XmlNode reported by AppendDomElement for the new Address.
			return AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue);
		}

		// ======== SupervisorType::InsertAddressAt ========
		internal void InsertAddressAt(AddressType newValue, int index)
		{
			// The helper takes the index before the value.
			InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
		}

		// ======== SupervisorType::ReplaceAddressAt ========
		internal void ReplaceAddressAt(AddressType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
		}

		// ======== SupervisorType::AddressCollection ========
		internal class AddressCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Back reference filled in by SetCollectionParents.
			/// </summary>
			private SupervisorType parent;
			internal SupervisorType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal AddressEnumerator GetEnumerator()
			{
				// Fresh enumerator each time, so loops never share a position.
				return new AddressEnumerator(parent);
			}
		}
		// ======== AddressEnumerator ========
		internal class AddressEnumerator : System.Collections.IEnumerator
		{
			private readonly SupervisorType parent;
			private int nIndex;
			internal AddressEnumerator(SupervisorType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			internal AddressType Current
			{
				get
				{
					// Looks up the Address at nIndex on every read.
					return parent.GetAddressAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// One Address gives one pass: 0 < 1, then 1 < 1 stops.
				return (nIndex < parent.AddressCount);
			}
			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
		// ======== SupervisorType::CommunicationNumbersMinCount ========
		internal static int CommunicationNumbersMinCount
		{
			get
			{
				// CommunicationNumbers is optional with at most one occurrence, a complex child
				// read through CommunicationNumbersType.
				return 0;
			}
		}


		// ======== SupervisorType::CommunicationNumbersMaxCount ========
		internal static int CommunicationNumbersMaxCount
		{
			get
			{
				return 1;
			}
		}


		// ======== SupervisorType::CommunicationNumbersCountProperty ========
		internal int CommunicationNumbersCount
		{
			get
			{
				// Live count of CommunicationNumbers elements.
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
			}
		}


		// ======== SupervisorType::CommunicationNumbersProperty ========
		internal CommunicationNumbersType CommunicationNumbers
		{
			get
			{
				// Wrapper over the first CommunicationNumbers child.
				return GetCommunicationNumbersAt(0);
			}
		}


		// ======== SupervisorType::GetCommunicationNumbersMinCount ========
		internal static int GetCommunicationNumbersMinCount()
		{
			return 0;
		}


		// ======== SupervisorType::GetCommunicationNumbersMaxCount ========
		internal static int GetCommunicationNumbersMaxCount()
		{
			return 1;
		}


		// ======== SupervisorType::GetCommunicationNumbersCount ========
		internal int GetCommunicationNumbersCount()
		{
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}


		// ======== SupervisorType::HasCommunicationNumbers ========
		internal bool HasCommunicationNumbers()
		{
			// True when a CommunicationNumbers child exists.
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}


		// ======== SupervisorType::NewCommunicationNumbers ========
		internal CommunicationNumbersType NewCommunicationNumbers()
		{
			// Creates an unattached element in the owning document. It becomes part of the tree
			// only through Add, Insert or Replace.
			return new CommunicationNumbersType(domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"));
		}


		// ======== SupervisorType::GetCommunicationNumbersAt ========
		internal CommunicationNumbersType GetCommunicationNumbersAt(int index)
		{
			// Index counts only CommunicationNumbers elements.
			return new CommunicationNumbersType(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index));
		}


		// ======== SupervisorType::GetStartingCommunicationNumbersCursor ========
		internal XmlNode GetStartingCommunicationNumbersCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}


		// ======== SupervisorType::GetAdvancedCommunicationNumbersCursor ========
		internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode)
		{
			// Null past the last CommunicationNumbers element ends a cursor walk.
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode);
		}


		// ======== SupervisorType::GetCommunicationNumbersValueAtCursor ========
		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode)
		{
			// A null cursor raises an XmlException instead of wrapping null.
			if ( curNode == null )
			{
				throw new XmlException("Out of range");
			}
			return new CommunicationNumbersType(curNode);
		}



		// ======== SupervisorType::GetCommunicationNumbers ========
		internal CommunicationNumbersType GetCommunicationNumbers()
		{
			return GetCommunicationNumbersAt(0);
		}


		// ======== SupervisorType::RemoveCommunicationNumbersAt ========
		internal void RemoveCommunicationNumbersAt(int index)
		{
			// Removal uses the same kind-only numbering as GetCommunicationNumbersAt.
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);
		}

		// ======== SupervisorType::RemoveCommunicationNumbers ========
		internal void RemoveCommunicationNumbers()
		{
			// Removes index 0, the only slot under the maximum of one.
			RemoveCommunicationNumbersAt(0);
		}

		// ======== SupervisorType::AddCommunicationNumbers ========
		internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue)
		{
			// Returns whatever node AppendDomElement reports for the new element.
			return AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
		}

		// ======== SupervisorType::InsertCommunicationNumbersAt ========
		internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			// The helper takes the index before the value.
			InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}

		// ======== SupervisorType::ReplaceCommunicationNumbersAt ========
		internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			// Replaces the index-th CommunicationNumbers element with the given wrapper's content
			// through ReplaceDomElementAt.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}

		// ======== SupervisorType::CommunicationNumbersCollection ========
		internal class CommunicationNumbersCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Set by SetCollectionParents; a null parent here makes MoveNext fail.
			/// </summary>
			private SupervisorType parent;
			internal SupervisorType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal CommunicationNumbersEnumerator GetEnumerator()
			{
				// Each call starts a new enumerator before the first CommunicationNumbers element.
				return new CommunicationNumbersEnumerator(parent);
			}
		}
		// ======== CommunicationNumbersEnumerator ========
		internal class CommunicationNumbersEnumerator : System.Collections.IEnumerator
		{
			private readonly SupervisorType parent;
			private int nIndex;
			internal CommunicationNumbersEnumerator(SupervisorType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			internal CommunicationNumbersType Current
			{
				get
				{
					// Resolved against the tree on each read, so it reflects edits made between
					// steps.
					return parent.GetCommunicationNumbersAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// Increment first, then compare with the live count, so no CommunicationNumbers
				// child gives 0 < 0 and the loop never runs.
				return (nIndex < parent.CommunicationNumbersCount);
			}
			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	}


}

/*
 * Wraps one XML element in the messaging namespace and gives typed access to its nine optional
 * child elements, each reported with a minimum count of 0 and a maximum of 1. Every accessor reads
 * or edits the DOM directly through inherited Node helpers keyed by namespace URI and local name,
 * so counts and values reflect the document at the moment of the call. Four children
 * (PayerIdentification, ResponsibleParty, Address, CommunicationNumbers) come back as wrapper
 * objects built around their element, while the other five are read as text into value objects.
 * Nested collection and enumerator classes let callers foreach over each child kind;
 * SetCollectionParents, called by every constructor, binds them to their owner.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using System;
	using System.Collections;

	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

	/// <summary>
	/// Derives from Node, which supplies domNode and the Dom* helpers used throughout; the only
	/// state this type adds is the nine collection objects.
	/// </summary>
	class CensusBenefitsCoordinationType : Node
	{
		/// <summary>
		/// Enumerable view over the PayerIdentification children; it stores no items, only the
		/// owner, and each GetEnumerator call starts a fresh pass over the live DOM. The eight
		/// collection classes below follow the same pattern for their own child kind.
		/// </summary>
		internal class PayerIdentificationCollection : System.Collections.IEnumerable
		{
			private CensusBenefitsCoordinationType parent;
			/// <summary>
			/// Write-only and assigned by SetCollectionParents. Until it is set the field is null,
			/// and an enumerator created from this collection would dereference null on its first
			/// MoveNext.
			/// </summary>
			internal CensusBenefitsCoordinationType Parent
			{
				set
				{
					parent = value;
				}
			}

			/// <summary>
			/// Explicit non-generic implementation so the collection works wherever IEnumerable is
			/// expected; it forwards to the typed overload below.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			/// <summary>
			/// Returns the concrete enumerator type, so a foreach over this collection's static
			/// type binds here and yields PayerIDType items without a cast.
			/// </summary>
			internal PayerIdentificationEnumerator GetEnumerator()
			{
				return new PayerIdentificationEnumerator(parent);
			}			
		}

		/// <summary>
		/// Index-based cursor over the owner's PayerIdentification children; it keeps only a
		/// position and fetches the item from the owner on each Current read.
		/// </summary>
		internal class PayerIdentificationEnumerator : System.Collections.IEnumerator
		{
			private readonly CensusBenefitsCoordinationType parent;
			/// <summary>
			/// Starts at -1, meaning MoveNext has not yet been called; Reset returns it there.
			/// </summary>
			private int nIndex;

			internal PayerIdentificationEnumerator(CensusBenefitsCoordinationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new PayerIDType wrapper on every read, so two reads at the same position
			/// return distinct objects.
			/// </summary>
			internal PayerIDType Current
			{
				get
				{
					return( parent.GetPayerIdentificationAt(nIndex) );
				}
			}

			/// <summary>
			/// Rewinds so the next MoveNext lands on index 0 again.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Increments before comparing, so with one PayerIdentification child the first call
			/// moves to 0 and returns true (0 &lt; 1), and the second moves to 1 and returns false.
			/// The count is re-read from the DOM on each call, so adding or removing children
			/// during a pass changes where it stops.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return( nIndex < parent.PayerIdentificationCount );
			}

			/// <summary>
			/// Non-generic Current used when enumerated through IEnumerator; the same PayerIDType
			/// is returned typed as object.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return( Current );
				}
			}
		}


		/// <summary>
		/// Same pattern as PayerIdentificationCollection, yielding an__35 values built from each
		/// PayerName element.
		/// </summary>
		internal class PayerNameCollection : System.Collections.IEnumerable
		{
			private CensusBenefitsCoordinationType parent;
			internal CensusBenefitsCoordinationType Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal PayerNameEnumerator GetEnumerator()
			{
				return new PayerNameEnumerator(parent);
			}			
		}

		internal class PayerNameEnumerator : System.Collections.IEnumerator
		{
			private readonly CensusBenefitsCoordinationType parent;
			private int nIndex;

			internal PayerNameEnumerator(CensusBenefitsCoordinationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Each read goes through GetPayerNameAt, which builds an an__35 from the element's
			/// value rather than wrapping the element itself.
			/// </summary>
			internal an__35 Current
			{
				get
				{
					return( parent.GetPayerNameAt(nIndex) );
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Bound is PayerNameCount, re-evaluated on every step like the other enumerators.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return( nIndex < parent.PayerNameCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return( Current );
				}
			}
		}


		/// <summary>
		/// Same pattern again, over CardholderID children read as an__35 values.
		/// </summary>
		internal class CardholderIDCollection : System.Collections.IEnumerable
		{
			private CensusBenefitsCoordinationType parent;
			internal CensusBenefitsCoordinationType Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal CardholderIDEnumerator GetEnumerator()
			{
				return new CardholderIDEnumerator(parent);
			}			
		}

		internal class CardholderIDEnumerator : System.Collections.IEnumerator
		{
			private readonly CensusBenefitsCoordinationType parent;
			private int nIndex;

			internal CardholderIDEnumerator(CensusBenefitsCoordinationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Each read builds a new an__35 from the CardholderID element at the current index.
			/// </summary>
			internal an__35 Current
			{
				get
				{
					return( parent.GetCardholderIDAt(nIndex) );
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// With no CardholderID child the first call moves to 0 and returns false (0 &lt; 0
			/// fails), so a foreach body never runs.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return( nIndex < parent.CardholderIDCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return( Current );
				}
			}
		}


		/// <summary>
		/// Collection over ResponsibleParty children; unlike the text-valued kinds these come back
		/// as NameType wrappers around the element.
		/// </summary>
		internal class ResponsiblePartyCollection : System.Collections.IEnumerable
		{
			private CensusBenefitsCoordinationType parent;
			internal CensusBenefitsCoordinationType Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal ResponsiblePartyEnumerator GetEnumerator()
			{
				return new ResponsiblePartyEnumerator(parent);
			}			
		}

		internal class ResponsiblePartyEnumerator : System.Collections.IEnumerator
		{
			private readonly CensusBenefitsCoordinationType parent;
			private int nIndex;

			internal ResponsiblePartyEnumerator(CensusBenefitsCoordinationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Wraps the element at the current index in a fresh NameType on each read.
			/// </summary>
			internal NameType Current
			{
				get
				{
					return( parent.GetResponsiblePartyAt(nIndex) );
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return( nIndex < parent.ResponsiblePartyCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return( Current );
				}
			}
		}


		/// <summary>
		/// Collection over GroupID children, read as an__35 values.
		/// </summary>
		internal class GroupIDCollection : System.Collections.IEnumerable
		{
			private CensusBenefitsCoordinationType parent;
			internal CensusBenefitsCoordinationType Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal GroupIDEnumerator GetEnumerator()
			{
				return new GroupIDEnumerator(parent);
			}			
		}

		internal class GroupIDEnumerator : System.Collections.IEnumerator
		{
			private readonly CensusBenefitsCoordinationType parent;
			private int nIndex;

			internal GroupIDEnumerator(CensusBenefitsCoordinationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new an__35 from the GroupID element at the current index.
			/// </summary>
			internal an__35 Current
			{
				get
				{
					return( parent.GetGroupIDAt(nIndex) );
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return( nIndex < parent.GroupIDCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return( Current );
				}
			}
		}


		/// <summary>
		/// Collection over GroupName children, read as an__35 values.
		/// </summary>
		internal class GroupNameCollection : System.Collections.IEnumerable
		{
			private CensusBenefitsCoordinationType parent;
			internal CensusBenefitsCoordinationType Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal GroupNameEnumerator GetEnumerator()
			{
				return new GroupNameEnumerator(parent);
			}			
		}

		internal class GroupNameEnumerator : System.Collections.IEnumerator
		{
			private readonly CensusBenefitsCoordinationType parent;
			private int nIndex;

			internal GroupNameEnumerator(CensusBenefitsCoordinationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35 Current
			{
				get
				{
					// Builds a new an__35 from the GroupName element at the current index.
					return( parent.GetGroupNameAt(nIndex) );
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return( nIndex < parent.GroupNameCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return( Current );
				}
			}
		}


		/// <summary>
		/// Collection over Address children, returned as AddressType wrappers around each element.
		/// </summary>
		internal class AddressCollection : System.Collections.IEnumerable
		{
			private CensusBenefitsCoordinationType parent;
			internal CensusBenefitsCoordinationType Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal AddressEnumerator GetEnumerator()
			{
				return new AddressEnumerator(parent);
			}			
		}

		internal class AddressEnumerator : System.Collections.IEnumerator
		{
			private readonly CensusBenefitsCoordinationType parent;
			private int nIndex;

			internal AddressEnumerator(CensusBenefitsCoordinationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Wraps the element at the current index in a fresh AddressType on each read.
			/// </summary>
			internal AddressType Current
			{
				get
				{
					return( parent.GetAddressAt(nIndex) );
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return( nIndex < parent.AddressCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return( Current );
				}
			}
		}


		/// <summary>
		/// Collection over InsuranceTypeCode children; these are read as text into
		/// InsuranceTypeCodeType values rather than wrapped as elements.
		/// </summary>
		internal class InsuranceTypeCodeCollection : System.Collections.IEnumerable
		{
			private CensusBenefitsCoordinationType parent;
			internal CensusBenefitsCoordinationType Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal InsuranceTypeCodeEnumerator GetEnumerator()
			{
				return new InsuranceTypeCodeEnumerator(parent);
			}			
		}

		internal class InsuranceTypeCodeEnumerator : System.Collections.IEnumerator
		{
			private readonly CensusBenefitsCoordinationType parent;
			private int nIndex;

			internal InsuranceTypeCodeEnumerator(CensusBenefitsCoordinationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new InsuranceTypeCodeType from the element's value at the current index.
			/// </summary>
			internal InsuranceTypeCodeType Current
			{
				get
				{
					return( parent.GetInsuranceTypeCodeAt(nIndex) );
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return( nIndex < parent.InsuranceTypeCodeCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return( Current );
				}
			}
		}


		/// <summary>
		/// Collection over CommunicationNumbers children, returned as CommunicationNumbersType
		/// wrappers around each element.
		/// </summary>
		internal class CommunicationNumbersCollection : System.Collections.IEnumerable
		{
			private CensusBenefitsCoordinationType parent;
			internal CensusBenefitsCoordinationType Parent
			{
				set
				{
					parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal CommunicationNumbersEnumerator GetEnumerator()
			{
				return new CommunicationNumbersEnumerator(parent);
			}			
		}

		internal class CommunicationNumbersEnumerator : System.Collections.IEnumerator
		{
			private readonly CensusBenefitsCoordinationType parent;
			private int nIndex;

			internal CommunicationNumbersEnumerator(CensusBenefitsCoordinationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Wraps the element at the current index in a fresh CommunicationNumbersType on each
			/// read.
			/// </summary>
			internal CommunicationNumbersType Current
			{
				get
				{
					return( parent.GetCommunicationNumbersAt(nIndex) );
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Bound is CommunicationNumbersCount, re-evaluated on every step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return( nIndex < parent.CommunicationNumbersCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return( Current );
				}
			}
		}


		/// <summary>
		/// One collection object per child kind, created with the owner; their Parent links are
		/// filled in by SetCollectionParents during construction, so each is ready for foreach once
		/// the constructor returns.
		/// </summary>
		internal PayerIdentificationCollection MyPayerIdentifications = new PayerIdentificationCollection();
		internal PayerNameCollection MyPayerNames = new PayerNameCollection();
		internal CardholderIDCollection MyCardholderIDs = new CardholderIDCollection();
		internal ResponsiblePartyCollection MyResponsiblePartys = new ResponsiblePartyCollection();
		internal GroupIDCollection MyGroupIDs = new GroupIDCollection();
		internal GroupNameCollection MyGroupNames = new GroupNameCollection();
		internal AddressCollection MyAddresss = new AddressCollection();
		internal InsuranceTypeCodeCollection MyInsuranceTypeCodes = new InsuranceTypeCodeCollection();
		internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
	
		/// <summary>
		/// All four constructors hand their argument to the Node base and then bind the
		/// collections; any added constructor must also call SetCollectionParents or enumerating
		/// that instance would hit a null owner.
		/// </summary>
		internal CensusBenefitsCoordinationType(XmlDocument doc) : base (doc)
		{
			SetCollectionParents();
		}
		internal CensusBenefitsCoordinationType(XmlNode node): base(node)
		{
			SetCollectionParents();
		}

		internal CensusBenefitsCoordinationType(Node node): base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Forwards the element's namespace URI, prefix and local name to the base constructor,
		/// then binds the collections like the other constructors.
		/// </summary>
		internal CensusBenefitsCoordinationType(Document doc, String namespaceURI, String prefix, String name) : base (doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Walks each child kind in a fixed order and calls InternalAdjustPrefix on every matching
		/// element; for the four element-wrapped kinds it also builds a wrapper and recurses into
		/// that type's AdjustPrefix so their descendants are handled too. Each loop starts with
		/// GetDomFirstChild and ends when GetDomNextChild returns null.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// The wrapper is temporary and exists only to reach PayerIDType.AdjustPrefix for
				// this element's own descendants.
				PayerIDType tmpPayerIdentification = new PayerIDType(curNode);
				tmpPayerIdentification.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", curNode))
			{
				// PayerName is read as text elsewhere in this type, so only the element itself is
				// adjusted and there is no nested type to recurse into.
				InternalAdjustPrefix(curNode, true);
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Recurses through NameType so the ResponsibleParty element's descendants are
				// adjusted as well.
				NameType tmpResponsibleParty = new NameType(curNode);
				tmpResponsibleParty.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupName", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Recurses through AddressType for the Address element's descendants.
				AddressType tmpAddress = new AddressType(curNode);
				tmpAddress.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "InsuranceTypeCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "InsuranceTypeCode", curNode))
			{
				// InsuranceTypeCode is text-valued like PayerName, so only the element itself is
				// adjusted.
				InternalAdjustPrefix(curNode, true);
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Recurses through CommunicationNumbersType for that element's descendants.
				CommunicationNumbersType tmpCommunicationNumbers = new CommunicationNumbersType(curNode);
				tmpCommunicationNumbers.AdjustPrefix();
			}
		}

		/// <summary>
		/// Marks the element with an xsi:type attribute, local name type in the XML Schema instance
		/// namespace, whose value is CensusBenefitsCoordinationType. The cast assumes domNode is an
		/// element; any other node kind raises InvalidCastException. XmlElement.SetAttribute
		/// overwrites an existing attribute of that name, so calling it twice leaves one attribute.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement curNode;
			curNode = (XmlElement)domNode;
			curNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "CensusBenefitsCoordinationType");
		}

		/// <summary>
		/// Points every collection back at this instance; it must run before any collection is
		/// enumerated, which is why each constructor calls it after the base constructor has run.
		/// </summary>
		void SetCollectionParents()
		{
			MyPayerIdentifications.Parent = this;
			MyPayerNames.Parent = this;
			MyCardholderIDs.Parent = this;
			MyResponsiblePartys.Parent = this;
			MyGroupIDs.Parent = this;
			MyGroupNames.Parent = this;
			MyAddresss.Parent = this;
			MyInsuranceTypeCodes.Parent = this;
			MyCommunicationNumberss.Parent = this;
		}

		/// <summary>
		/// Limits are exposed both as static properties and as static Get methods returning the
		/// same constants; if a limit changes, both forms need to change together. None of the Add
		/// or Insert methods in this type consult these limits.
		/// </summary>
		internal static int PayerIdentificationMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int PayerIdentificationMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Counts matching element children on every access with no cached value, so the result
		/// follows DOM edits at once. GetPayerIdentificationCount returns the same value through
		/// the same call.
		/// </summary>
		internal int PayerIdentificationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
			}
		}

		/// <summary>
		/// Shortcut for index 0, the only slot a maximum of 1 allows; identical to
		/// GetPayerIdentification().
		/// </summary>
		internal PayerIDType PayerIdentification
		{
			get
			{
				return GetPayerIdentificationAt(0);
			}
		}

		internal static int GetPayerIdentificationMinCount()
		{
			return 0;
		}

		internal static int GetPayerIdentificationMaxCount()
		{
			return 1;
		}

		internal int GetPayerIdentificationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
		}

		/// <summary>
		/// Presence test against the same namespace URI and local name the count uses.
		/// </summary>
		internal bool HasPayerIdentification()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
		}

		/// <summary>
		/// Creates a PayerIdentification element through the owner document but leaves it
		/// unattached, since XmlDocument.CreateElement does not insert the node; the caller fills
		/// the wrapper and then passes it to AddPayerIdentification, InsertPayerIdentificationAt or
		/// ReplacePayerIdentificationAt. Using domNode.OwnerDocument keeps the new element in the
		/// same document as this one.
		/// </summary>
		internal PayerIDType NewPayerIdentification()
		{
			return new PayerIDType(domNode.OwnerDocument.CreateElement("PayerIdentification", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// The index counts only PayerIdentification elements in the messaging namespace, not other
		/// siblings; the returned wrapper holds whatever node GetDomChildAt returns for that index.
		/// </summary>
		internal PayerIDType GetPayerIdentificationAt(int index)
		{
			return new PayerIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", index));
		}

		/// <summary>
		/// Cursor traversal: start here, read with GetPayerIdentificationValueAtCursor, advance
		/// with GetAdvancedPayerIdentificationCursor, and stop on null, the same loop shape
		/// AdjustPrefix uses.
		/// </summary>
		internal XmlNode GetStartingPayerIdentificationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
		}

		internal XmlNode GetAdvancedPayerIdentificationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", curNode);
		}

		/// <summary>
		/// Null is the end-of-sequence value from the cursor methods, so reading at it is rejected
		/// with an XmlException instead of producing a wrapper around nothing.
		/// </summary>
		internal PayerIDType GetPayerIdentificationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new PayerIDType(curNode);
		}

		internal PayerIDType GetPayerIdentification()
		{
			return GetPayerIdentificationAt(0);
		}

		/// <summary>
		/// Removal index counts PayerIdentification elements only; RemovePayerIdentification
		/// removes index 0.
		/// </summary>
		internal void RemovePayerIdentificationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", index);
		}

		internal void RemovePayerIdentification()
		{
			RemovePayerIdentificationAt(0);
		}

		/// <summary>
		/// Element-wrapped values go to AppendDomElement as given and the resulting node is
		/// returned; the IsNull screen used by the text-valued Add methods is not applied here.
		/// </summary>
		internal XmlNode AddPayerIdentification(PayerIDType newValue)
		{
			
			return AppendDomElement("http://www.surescripts.com/messaging", "PayerIdentification", newValue);
		}

		/// <summary>
		/// The index is among PayerIdentification siblings, as in GetPayerIdentificationAt.
		/// </summary>
		internal void InsertPayerIdentificationAt(PayerIDType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "PayerIdentification", index, newValue);
		}

		internal void ReplacePayerIdentificationAt(PayerIDType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PayerIdentification", index, newValue);
		}

		internal static int PayerNameMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int PayerNameMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int PayerNameCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
			}
		}

		internal an__35 PayerName
		{
			get
			{
				return GetPayerNameAt(0);
			}
		}

		internal static int GetPayerNameMinCount()
		{
			return 0;
		}

		internal static int GetPayerNameMaxCount()
		{
			return 1;
		}

		internal int GetPayerNameCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
		}

		internal bool HasPayerName()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
		}

		/// <summary>
		/// Returns a standalone an__35 with no DOM node behind it; it reaches the document only
		/// when passed to AddPayerName, InsertPayerNameAt or ReplacePayerNameAt, which store its
		/// ToString() text.
		/// </summary>
		internal an__35 NewPayerName()
		{
			return new an__35();
		}

		/// <summary>
		/// Reads the indexed element through GetDomNodeValue and wraps the result;
		/// GetPayerNameValueAtCursor reads curNode.InnerText instead, so the indexed and cursor
		/// paths take different routes to the text.
		/// </summary>
		internal an__35 GetPayerNameAt(int index)
		{
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index)));
		}

		internal XmlNode GetStartingPayerNameCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
		}

		internal XmlNode GetAdvancedPayerNameCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", curNode);
		}

		/// <summary>
		/// Same null-cursor rule as the PayerIdentification cursor reader, followed by a text read
		/// rather than an element wrap.
		/// </summary>
		internal an__35 GetPayerNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35(curNode.InnerText);
		}

		internal an__35 GetPayerName()
		{
			return GetPayerNameAt(0);
		}

		internal void RemovePayerNameAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index);
		}

		internal void RemovePayerName()
		{
			RemovePayerNameAt(0);
		}

		/// <summary>
		/// A value whose IsNull() is true appends nothing and yields null, so a null return means
		/// no element was added; otherwise ToString() becomes the new element's text.
		/// </summary>
		internal XmlNode AddPayerName(an__35 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Applies the same IsNull screen as AddPayerName, but because it returns void a skipped
		/// insert gives the caller no signal.
		/// </summary>
		internal void InsertPayerNameAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, this calls ToString() with no IsNull check, so the stored text is
		/// whatever an__35 yields in its current state.
		/// </summary>
		internal void ReplacePayerNameAt(an__35 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index, newValue.ToString());
		}

		internal static int CardholderIDMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int CardholderIDMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int CardholderIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
			}
		}

		internal an__35 CardholderID
		{
			get
			{
				return GetCardholderIDAt(0);
			}
		}

		internal static int GetCardholderIDMinCount()
		{
			return 0;
		}

		internal static int GetCardholderIDMaxCount()
		{
			return 1;
		}

		internal int GetCardholderIDCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
		}

		internal bool HasCardholderID()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
		}

		/// <summary>
		/// Standalone value with no DOM node, as with NewPayerName.
		/// </summary>
		internal an__35 NewCardholderID()
		{
			return new an__35();
		}

		/// <summary>
		/// Reads the CardholderID element's value through GetDomNodeValue, while the cursor reader
		/// uses InnerText.
		/// </summary>
		internal an__35 GetCardholderIDAt(int index)
		{
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index)));
		}

		internal XmlNode GetStartingCardholderIDCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
		}

		internal XmlNode GetAdvancedCardholderIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", curNode);
		}

		internal an__35 GetCardholderIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35(curNode.InnerText);
		}

		internal an__35 GetCardholderID()
		{
			return GetCardholderIDAt(0);
		}

		internal void RemoveCardholderIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index);
		}

		internal void RemoveCardholderID()
		{
			RemoveCardholderIDAt(0);
		}

		/// <summary>
		/// An IsNull() value appends nothing and returns null; otherwise the ToString() text is
		/// appended as a new CardholderID element.
		/// </summary>
		internal XmlNode AddCardholderID(an__35 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", newValue.ToString());
			return null;
		}

		internal void InsertCardholderIDAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index, newValue.ToString());
		}

		/// <summary>
		/// Replaces without the IsNull screen that Add and Insert apply.
		/// </summary>
		internal void ReplaceCardholderIDAt(an__35 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index, newValue.ToString());
		}

		internal static int ResponsiblePartyMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int ResponsiblePartyMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int ResponsiblePartyCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty");
			}
		}

		internal NameType ResponsibleParty
		{
			get
			{
				return GetResponsiblePartyAt(0);
			}
		}

		internal static int GetResponsiblePartyMinCount()
		{
			return 0;
		}

		internal static int GetResponsiblePartyMaxCount()
		{
			return 1;
		}

		internal int GetResponsiblePartyCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty");
		}

		internal bool HasResponsibleParty()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty");
		}

		/// <summary>
		/// Creates an unattached ResponsibleParty element in the owner document and wraps it in
		/// NameType for the caller to fill before adding it.
		/// </summary>
		internal NameType NewResponsibleParty()
		{
			return new NameType(domNode.OwnerDocument.CreateElement("ResponsibleParty", "http://www.surescripts.com/messaging"));
		}

		internal NameType GetResponsiblePartyAt(int index)
		{
			return new NameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty", index));
		}

		internal XmlNode GetStartingResponsiblePartyCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty");
		}

		internal XmlNode GetAdvancedResponsiblePartyCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty", curNode);
		}

		/// <summary>
		/// Rejects a null cursor with XmlException, then wraps the node itself in NameType.
		/// </summary>
		internal NameType GetResponsiblePartyValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new NameType(curNode);
		}

		internal NameType GetResponsibleParty()
		{
			return GetResponsiblePartyAt(0);
		}

		internal void RemoveResponsiblePartyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty", index);
		}

		internal void RemoveResponsibleParty()
		{
			RemoveResponsiblePartyAt(0);
		}

		/// <summary>
		/// Passes the NameType straight to AppendDomElement and returns the resulting node.
		/// </summary>
		internal XmlNode AddResponsibleParty(NameType newValue)
		{
			
			return AppendDomElement("http://www.surescripts.com/messaging", "ResponsibleParty", newValue);
		}

		internal void InsertResponsiblePartyAt(NameType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "ResponsibleParty", index, newValue);
		}

		/// <summary>
		/// Replacement index counts ResponsibleParty elements only.
		/// </summary>
		internal void ReplaceResponsiblePartyAt(NameType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "ResponsibleParty", index, newValue);
		}

		internal static int GroupIDMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GroupIDMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GroupIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
			}
		}

		internal an__35 GroupID
		{
			get
			{
				return GetGroupIDAt(0);
			}
		}

		internal static int GetGroupIDMinCount()
		{
			return 0;
		}

		internal static int GetGroupIDMaxCount()
		{
			return 1;
		}

		internal int GetGroupIDCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
		}

		internal bool HasGroupID()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
		}

		internal an__35 NewGroupID()
		{
			return new an__35();
		}

		internal an__35 GetGroupIDAt(int index)
		{
			// Reads the GroupID element's value through GetDomNodeValue and wraps it in an__35.
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index)));
		}

		internal XmlNode GetStartingGroupIDCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
		}

		internal XmlNode GetAdvancedGroupIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", curNode);
		}

		internal an__35 GetGroupIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35(curNode.InnerText);
		}

		internal an__35 GetGroupID()
		{
			return GetGroupIDAt(0);
		}

		internal void RemoveGroupIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index);
		}

		internal void RemoveGroupID()
		{
			RemoveGroupIDAt(0);
		}

		/// <summary>
		/// An IsNull() value appends nothing and returns null; otherwise the ToString() text
		/// becomes a new GroupID element.
		/// </summary>
		internal XmlNode AddGroupID(an__35 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", newValue.ToString());
			return null;
		}

		internal void InsertGroupIDAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index, newValue.ToString());
		}

		/// <summary>
		/// Replaces without the IsNull screen that Add and Insert apply.
		/// </summary>
		internal void ReplaceGroupIDAt(an__35 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index, newValue.ToString());
		}

		internal static int GroupNameMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GroupNameMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GroupNameCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "GroupName");
			}
		}

		internal an__35 GroupName
		{
			get
			{
				return GetGroupNameAt(0);
			}
		}

		internal static int GetGroupNameMinCount()
		{
			return 0;
		}

		internal static int GetGroupNameMaxCount()
		{
			return 1;
		}

		internal int GetGroupNameCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "GroupName");
		}

		internal bool HasGroupName()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupName");
		}

		internal an__35 NewGroupName()
		{
			return new an__35();
		}

		/// <summary>
		/// Reads the GroupName element's value through GetDomNodeValue and wraps it in an__35.
		/// </summary>
		internal an__35 GetGroupNameAt(int index)
		{
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GroupName", index)));
		}

		internal XmlNode GetStartingGroupNameCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupName");
		}

		internal XmlNode GetAdvancedGroupNameCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupName", curNode);
		}

		internal an__35 GetGroupNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new an__35(curNode.InnerText);
		}

		internal an__35 GetGroupName()
		{
			return GetGroupNameAt(0);
		}

		internal void RemoveGroupNameAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GroupName", index);
		}

		internal void RemoveGroupName()
		{
			RemoveGroupNameAt(0);
		}

		/// <summary>
		/// A null return means the value reported IsNull() and nothing was appended.
		/// </summary>
		internal XmlNode AddGroupName(an__35 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupName", newValue.ToString());
			return null;
		}

		internal void InsertGroupNameAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GroupName", index, newValue.ToString());
		}

		/// <summary>
		/// Replaces without the IsNull screen that Add and Insert apply.
		/// </summary>
		internal void ReplaceGroupNameAt(an__35 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GroupName", index, newValue.ToString());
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
		/// Creates an unattached Address element in the owner document and wraps it in AddressType
		/// for the caller to fill before adding it.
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

		/// <summary>
		/// Rejects a null cursor with XmlException, then wraps the node itself in AddressType.
		/// </summary>
		internal AddressType GetAddressValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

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
		/// Passes the AddressType straight to AppendDomElement and returns the resulting node.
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

		internal static int InsuranceTypeCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int InsuranceTypeCodeMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int InsuranceTypeCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "InsuranceTypeCode");
			}
		}

		internal InsuranceTypeCodeType InsuranceTypeCode
		{
			get
			{
				return GetInsuranceTypeCodeAt(0);
			}
		}

		internal static int GetInsuranceTypeCodeMinCount()
		{
			return 0;
		}

		internal static int GetInsuranceTypeCodeMaxCount()
		{
			return 1;
		}

		internal int GetInsuranceTypeCodeCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "InsuranceTypeCode");
		}

		internal bool HasInsuranceTypeCode()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "InsuranceTypeCode");
		}

		/// <summary>
		/// Unlike the element-wrapped kinds, the new value has no DOM node; it is written as text
		/// when passed to AddInsuranceTypeCode or its insert and replace counterparts.
		/// </summary>
		internal InsuranceTypeCodeType NewInsuranceTypeCode()
		{
			return new InsuranceTypeCodeType();
		}

		internal InsuranceTypeCodeType GetInsuranceTypeCodeAt(int index)
		{
			// Reads the element's value through GetDomNodeValue and builds an
			// InsuranceTypeCodeType from it.
			return new InsuranceTypeCodeType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "InsuranceTypeCode", index)));
		}

		internal XmlNode GetStartingInsuranceTypeCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "InsuranceTypeCode");
		}

		internal XmlNode GetAdvancedInsuranceTypeCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "InsuranceTypeCode", curNode);
		}

		internal InsuranceTypeCodeType GetInsuranceTypeCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			// The cursor path builds the value from InnerText rather than GetDomNodeValue.
			return new InsuranceTypeCodeType(curNode.InnerText);
		}

		internal InsuranceTypeCodeType GetInsuranceTypeCode()
		{
			return GetInsuranceTypeCodeAt(0);
		}

		internal void RemoveInsuranceTypeCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "InsuranceTypeCode", index);
		}

		internal void RemoveInsuranceTypeCode()
		{
			RemoveInsuranceTypeCodeAt(0);
		}

		/// <summary>
		/// An IsNull() value appends nothing and returns null; otherwise ToString() is written as
		/// the element text.
		/// </summary>
		internal XmlNode AddInsuranceTypeCode(InsuranceTypeCodeType newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "InsuranceTypeCode", newValue.ToString());
			return null;
		}

		internal void InsertInsuranceTypeCodeAt(InsuranceTypeCodeType newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "InsuranceTypeCode", index, newValue.ToString());
		}

		internal void ReplaceInsuranceTypeCodeAt(InsuranceTypeCodeType newValue, int index)
		{
			// Replaces without the IsNull screen that Add and Insert apply.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "InsuranceTypeCode", index, newValue.ToString());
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

		/// <summary>
		/// Live count of CommunicationNumbers children, re-read on every access.
		/// </summary>
		internal int CommunicationNumbersCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
			}
		}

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

		internal CommunicationNumbersType NewCommunicationNumbers()
		{
			// Creates an unattached CommunicationNumbers element in the owner document and wraps
			// it for the caller to fill before adding it.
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
		/// Rejects a null cursor with XmlException, then wraps the node itself in
		/// CommunicationNumbersType.
		/// </summary>
		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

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
		/// Passes the wrapper straight to AppendDomElement and returns the resulting node.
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
		/// Replacement index counts CommunicationNumbers elements only, as in the other indexed
		/// methods.
		/// </summary>
		internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}
	}
}

/*
 * Gives typed access to one XML element of the request type and its ten kinds of child element in
 * the messaging namespace; the declared bounds allow at most one of each kind. Every accessor
 * works on the live DOM through the Node base helpers, so nothing is cached and counts are taken
 * again on each call. Four kinds with inner structure are handed out as wrappers built over their
 * XmlNode. The other six are rebuilt from the element text as plain values. Each constructor must
 * finish with SetCollectionParents before the nested collections can be enumerated, and
 * AdjustPrefix walks every kind in field order, descending into the structured ones.
 */
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	 /// <summary>
	 /// Node supplies domNode and the DomChild helpers used throughout; this class adds only the
	 /// element names, the namespace string, the declared bounds and which wrapper type each child
	 /// name maps to. Every member is internal, so it can be reached only from this assembly.
	 /// </summary>
	 class BenefitsCoordinationRequestType:
		Node
	{
		/// <summary>
		/// Each collection field is created by its initializer before any constructor body runs. It
		/// cannot enumerate until SetCollectionParents hands it this instance, because C# forbids
		/// referring to this inside a field initializer.
		/// </summary>
		internal BenefitsCoordinationRequestType.PayerIdentificationCollection MyPayerIdentifications = new BenefitsCoordinationRequestType.PayerIdentificationCollection();
		internal BenefitsCoordinationRequestType.PayerNameCollection MyPayerNames = new BenefitsCoordinationRequestType.PayerNameCollection();
		/// <summary>
		/// The ServiceTypeCoded collection yields ServiceTypeCodedType values rebuilt from element
		/// text. The PayerName, CardholderID and GroupID collections do the same with an__35.
		/// </summary>
		internal BenefitsCoordinationRequestType.ServiceTypeCodedCollection MyServiceTypeCodeds = new BenefitsCoordinationRequestType.ServiceTypeCodedCollection();
		internal BenefitsCoordinationRequestType.CardholderIDCollection MyCardholderIDs = new BenefitsCoordinationRequestType.CardholderIDCollection();
		/// <summary>
		/// ResponsibleParty is one of four kinds whose collections yield wrappers built over the
		/// found node; the others are PayerIdentification, EffectiveDate and ExpirationDate.
		/// </summary>
		internal BenefitsCoordinationRequestType.ResponsiblePartyCollection MyResponsiblePartys = new BenefitsCoordinationRequestType.ResponsiblePartyCollection();
		internal BenefitsCoordinationRequestType.GroupIDCollection MyGroupIDs = new BenefitsCoordinationRequestType.GroupIDCollection();
		internal BenefitsCoordinationRequestType.EffectiveDateCollection MyEffectiveDates = new BenefitsCoordinationRequestType.EffectiveDateCollection();
		internal BenefitsCoordinationRequestType.ExpirationDateCollection MyExpirationDates = new BenefitsCoordinationRequestType.ExpirationDateCollection();
		/// <summary>
		/// The Consent and PBMMemberID collections also yield text-built values, of ConsentType and
		/// an__80.
		/// </summary>
		internal BenefitsCoordinationRequestType.ConsentCollection MyConsents = new BenefitsCoordinationRequestType.ConsentCollection();
		internal BenefitsCoordinationRequestType.PBMMemberIDCollection MyPBMMemberIDs = new BenefitsCoordinationRequestType.PBMMemberIDCollection();
	
		/// <summary>
		/// Hands the document to the Node base constructor, then wires the collections. All four
		/// constructors end this way; a constructor that skipped SetCollectionParents would leave
		/// every collection's parent null, and the first foreach over one would throw
		/// NullReferenceException in MoveNext.
		/// </summary>
		internal BenefitsCoordinationRequestType(System.Xml.XmlDocument doc)
			: base(doc)
		{
			SetCollectionParents();
		}
			
		/// <summary>
		/// Wraps an existing XmlNode through the base constructor; the child getters below build
		/// their structured wrappers from found nodes in the same manner.
		/// </summary>
		internal BenefitsCoordinationRequestType(System.Xml.XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Accepts another Node wrapper instead of a raw XmlNode, so a generic Node can be viewed
		/// again as this type.
		/// </summary>
		internal BenefitsCoordinationRequestType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
			: base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Uses the base constructor that takes a document, namespace URI, prefix and local name,
		/// the route for making a new element of this type rather than wrapping one already found.
		/// </summary>
		internal BenefitsCoordinationRequestType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
	
	
		/// <summary>
		/// Walks the child kinds in field order, and within each kind visits matches in document
		/// order. Each match gets InternalAdjustPrefix with true. For the four structured kinds a
		/// throwaway wrapper is then made over the same node, and its own AdjustPrefix descends
		/// further, so one call on the root covers the whole subtree. Text-only kinds are not
		/// descended into.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// The loop asks for the first child matching node type, namespace and local name, then
			// advances from the current node with the same filter. A null cursor ends it, so an
			// absent optional element costs nothing and siblings with other names are skipped.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", curNode))
			{
				// The child's own prefix is adjusted before its wrapper visits the descendants;
				// the wrapper is dropped straight after.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				(new PayerIDType(curNode)).AdjustPrefix();
			}
			// PayerName is adjusted in place only, with no nested walk.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			// ServiceTypeCoded, like CardholderID, GroupID, Consent and PBMMemberID below, only
			// has its own prefix adjusted.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			// ResponsibleParty children are also walked through OptionalNameType, so prefixes
			// inside that structure are adjusted too.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				(new OptionalNameType(curNode)).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			// Both date kinds are descended into through DateType; EffectiveDate is handled before
			// ExpirationDate.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				(new DateType(curNode)).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				(new DateType(curNode)).AdjustPrefix();
			}
			// Consent is read elsewhere in this class as a ConsentType built from text, so the
			// walk creates no wrapper for it.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Consent"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Consent", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			// PBMMemberID is the last kind visited, matching the last declared field.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
		}

		/// <summary>
		/// Marks this element with an xsi:type attribute naming BenefitsCoordinationRequestType,
		/// the XML Schema instance mechanism for stating an element's type explicitly.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast throws InvalidCastException if domNode is not an element.
			System.Xml.XmlElement el = (System.Xml.XmlElement) this.domNode;
			// The three-argument SetAttribute takes local name, namespace URI and value, so the
			// attribute is placed in the XML Schema instance namespace and the DOM picks the
			// prefix. The value is a fixed literal and will not follow a rename of the class.
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "BenefitsCoordinationRequestType");
		}

		/// <summary>
		/// Points every collection field at this instance. A collection keeps only that reference
		/// and asks it for counts and items on each step, so it always reflects the current DOM
		/// rather than a snapshot.
		/// </summary>
		private void SetCollectionParents()
		{
			MyPayerIdentifications.Parent = this;
			MyPayerNames.Parent = this;
			MyServiceTypeCodeds.Parent = this;
			MyCardholderIDs.Parent = this;
			MyResponsiblePartys.Parent = this;
			MyGroupIDs.Parent = this;
			MyEffectiveDates.Parent = this;
			MyExpirationDates.Parent = this;
			MyConsents.Parent = this;
			// A new child kind needs its collection assigned here as well, or foreach over it will
			// fail.
			MyPBMMemberIDs.Parent = this;
		}

		/// <summary>
		/// A declared lower bound of zero means PayerIdentification may be absent. No getter or
		/// remover in this class consults the value.
		/// </summary>
		internal static int PayerIdentificationMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// A declared upper bound of one. Add and Insert do not read it, so holding the count to
		/// one is up to the caller, who can compare PayerIdentificationCount with this bound first.
		/// </summary>
		internal static int PayerIdentificationMaxCount
		{
			get
			{
				return 1;
			}
		}
	
		/// <summary>
		/// Counted from the DOM on every read by matching node type, namespace and name, so a count
		/// taken before an Add or Remove is stale afterwards.
		/// </summary>
		internal int PayerIdentificationCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
			}
		}
		/// <summary>
		/// Shorthand for index 0, the only position the upper bound allows. Because the element is
		/// optional, check HasPayerIdentification before reading it.
		/// </summary>
		internal PayerIDType PayerIdentification
		{
			get
			{
				return GetPayerIdentificationAt(0);
			}
		}
	
		/// <summary>
		/// The same constants as the bound properties above, in method form.
		/// </summary>
		internal static int GetPayerIdentificationMinCount()
		{
			return 0;
		}
		
		internal static int GetPayerIdentificationMaxCount()
		{
			return 1;
		}
	
		/// <summary>
		/// The same live count as PayerIdentificationCount.
		/// </summary>
		internal int GetPayerIdentificationCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
		}
		
		/// <summary>
		/// Tests for at least one matching child without building a wrapper.
		/// </summary>
		internal bool HasPayerIdentification()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
		}
	
		/// <summary>
		/// Creates an element with the right name and namespace in the owner document but does not
		/// attach it. It becomes a child only once AddPayerIdentification,
		/// InsertPayerIdentificationAt or ReplacePayerIdentificationAt receives the wrapper.
		/// </summary>
		internal PayerIDType NewPayerIdentification()
		{
			return new PayerIDType(((System.Xml.XmlDocument) domNode.OwnerDocument).CreateElement("PayerIdentification", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// The index counts only PayerIdentification children in the messaging namespace, not all
		/// children. Example: with children Consent then PayerIdentification, index 0 selects the
		/// PayerIdentification. The wrapper is built over the found node.
		/// </summary>
		internal PayerIDType GetPayerIdentificationAt(int index)
		{
			return new PayerIDType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", index));
		}
	
		/// <summary>
		/// For a cursor walk, start here, advance with GetAdvancedPayerIdentificationCursor and
		/// stop when the cursor is null. Every step uses the same name and namespace filter.
		/// </summary>
		internal System.Xml.XmlNode GetStartingPayerIdentificationCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
		}
	
		/// <summary>
		/// Returns the next matching sibling after curNode and skips children with other names.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedPayerIdentificationCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", curNode);
		}
	
		/// <summary>
		/// Turns a cursor into a wrapper over that same node. A null cursor, meaning the walk has
		/// run past the last match, raises XmlException with the message Out of range.
		/// </summary>
		internal PayerIDType GetPayerIdentificationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new PayerIDType(curNode);
		}
	
		/// <summary>
		/// Same as the property: always index 0.
		/// </summary>
		internal PayerIDType GetPayerIdentification()
		{
			return GetPayerIdentificationAt(0);
		}
		
		/// <summary>
		/// The index is counted among PayerIdentification children as in GetPayerIdentificationAt.
		/// After a removal, later matches move down one position.
		/// </summary>
		internal void RemovePayerIdentificationAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", index);
		}
		
		/// <summary>
		/// Removes the first match, which under the upper bound of one is the only match.
		/// </summary>
		internal void RemovePayerIdentification()
		{
			RemovePayerIdentificationAt(0);
		}
		
		/// <summary>
		/// Passes the wrapper, for example one from NewPayerIdentification, to AppendDomElement
		/// together with the child name and namespace, and returns the node that call gives back.
		/// </summary>
		internal System.Xml.XmlNode AddPayerIdentification(PayerIDType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "PayerIdentification", newValue);
		}
	
		/// <summary>
		/// Uses the same name and namespace as Add, but positions the element by an index among
		/// matching children.
		/// </summary>
		internal void InsertPayerIdentificationAt(PayerIDType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "PayerIdentification", index, newValue);
		}
	
		/// <summary>
		/// Puts the wrapper in the place of the PayerIdentification at that index.
		/// </summary>
		internal void ReplacePayerIdentificationAt(PayerIDType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PayerIdentification", index, newValue);
		}
		
		/// <summary>
		/// PayerName is optional, with a declared lower bound of zero.
		/// </summary>
		internal static int PayerNameMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// As with every kind here, the upper bound of one is reported, not applied by Add or
		/// Insert.
		/// </summary>
		internal static int PayerNameMaxCount
		{
			get
			{
				return 1;
			}
		}
	
		/// <summary>
		/// A live count of PayerName children, taken again on each read.
		/// </summary>
		internal int PayerNameCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
			}
		}
		/// <summary>
		/// Returns an an__35 built from the value of the first PayerName element. The constructor
		/// receives only that value, so the result has no link to the element; to change the stored
		/// text use ReplacePayerNameAt.
		/// </summary>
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
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
		}
		
		/// <summary>
		/// Tests presence without reading the text.
		/// </summary>
		internal bool HasPayerName()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
		}
	
		/// <summary>
		/// Returns a default-constructed an__35 with no element behind it; unlike
		/// NewPayerIdentification, nothing is created in the document.
		/// </summary>
		internal an__35 NewPayerName()
		{
			return new an__35();
		}
		
		/// <summary>
		/// Finds the index-th PayerName child and reads its value through Node.GetDomNodeValue
		/// before wrapping it.
		/// </summary>
		internal an__35 GetPayerNameAt(int index)
		{
			return new an__35(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue( GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index) ));
		}
	
		/// <summary>
		/// Starts a cursor walk over PayerName children; a null result means there are none.
		/// </summary>
		internal System.Xml.XmlNode GetStartingPayerNameCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
		}
	
		internal System.Xml.XmlNode GetAdvancedPayerNameCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", curNode);
		}
	
		/// <summary>
		/// Reads curNode.InnerText directly, where GetPayerNameAt reads through
		/// Node.GetDomNodeValue. A null cursor throws XmlException.
		/// </summary>
		internal an__35 GetPayerNameValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new an__35(curNode.InnerText);
		}
	
		internal an__35 GetPayerName()
		{
			return GetPayerNameAt(0);
		}
		
		/// <summary>
		/// The index counts PayerName children only.
		/// </summary>
		internal void RemovePayerNameAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index);
		}
		
		internal void RemovePayerName()
		{
			RemovePayerNameAt(0);
		}
		
		/// <summary>
		/// Writes the value's ToString() as the text of a new PayerName child. When IsNull() is
		/// true nothing is added and null is returned, so callers must handle a null node.
		/// </summary>
		internal System.Xml.XmlNode AddPayerName(an__35 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", newValue.ToString());
			return null;
		}
	
		/// <summary>
		/// Uses the same IsNull guard as AddPayerName; when the guard trips nothing is inserted and
		/// the caller gets no signal.
		/// </summary>
		internal void InsertPayerNameAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index, newValue.ToString());
		}
	
		/// <summary>
		/// Writes newValue.ToString() as the text of the PayerName at that position.
		/// </summary>
		internal void ReplacePayerNameAt(an__35 newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index, newValue.ToString());
		}
		
		/// <summary>
		/// ServiceTypeCoded is optional, with a declared lower bound of zero.
		/// </summary>
		internal static int ServiceTypeCodedMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int ServiceTypeCodedMaxCount
		{
			get
			{
				return 1;
			}
		}
	
		/// <summary>
		/// A live count of ServiceTypeCoded children.
		/// </summary>
		internal int ServiceTypeCodedCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded");
			}
		}
		/// <summary>
		/// Returns a ServiceTypeCodedType rebuilt from the first element's value; it holds no link
		/// back to the element.
		/// </summary>
		internal ServiceTypeCodedType ServiceTypeCoded
		{
			get
			{
				return GetServiceTypeCodedAt(0);
			}
		}
	
		internal static int GetServiceTypeCodedMinCount()
		{
			return 0;
		}
		
		internal static int GetServiceTypeCodedMaxCount()
		{
			return 1;
		}
	
		internal int GetServiceTypeCodedCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded");
		}
		
		internal bool HasServiceTypeCoded()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded");
		}
	
		/// <summary>
		/// Returns a default value object; no element is created.
		/// </summary>
		internal ServiceTypeCodedType NewServiceTypeCoded()
		{
			return new ServiceTypeCodedType();
		}
		
		/// <summary>
		/// Reads the index-th ServiceTypeCoded child's value through Node.GetDomNodeValue and
		/// builds the result from it.
		/// </summary>
		internal ServiceTypeCodedType GetServiceTypeCodedAt(int index)
		{
			return new ServiceTypeCodedType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue( GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", index) ));
		}
	
		internal System.Xml.XmlNode GetStartingServiceTypeCodedCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded");
		}
	
		internal System.Xml.XmlNode GetAdvancedServiceTypeCodedCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", curNode);
		}
	
		/// <summary>
		/// The cursor counterpart reads InnerText; a null cursor throws XmlException.
		/// </summary>
		internal ServiceTypeCodedType GetServiceTypeCodedValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new ServiceTypeCodedType(curNode.InnerText);
		}
	
		internal ServiceTypeCodedType GetServiceTypeCoded()
		{
			return GetServiceTypeCodedAt(0);
		}
		
		internal void RemoveServiceTypeCodedAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", index);
		}
		
		internal void RemoveServiceTypeCoded()
		{
			RemoveServiceTypeCodedAt(0);
		}
		
		/// <summary>
		/// Adds a child only when IsNull() is false and returns null otherwise; the element text
		/// comes from ToString().
		/// </summary>
		internal System.Xml.XmlNode AddServiceTypeCoded(ServiceTypeCodedType newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", newValue.ToString());
			return null;
		}
	
		/// <summary>
		/// Inserts nothing when IsNull() is true.
		/// </summary>
		internal void InsertServiceTypeCodedAt(ServiceTypeCodedType newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", index, newValue.ToString());
		}
	
		/// <summary>
		/// Replaces the text at the index with newValue.ToString().
		/// </summary>
		internal void ReplaceServiceTypeCodedAt(ServiceTypeCodedType newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", index, newValue.ToString());
		}
		
		/// <summary>
		/// CardholderID is optional, with a declared lower bound of zero.
		/// </summary>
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
	
		/// <summary>
		/// A live count of CardholderID children.
		/// </summary>
		internal int CardholderIDCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
			}
		}
		/// <summary>
		/// Returns an an__35 built from the first CardholderID's value; editing it does not change
		/// the document.
		/// </summary>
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
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
		}
		
		internal bool HasCardholderID()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
		}
	
		/// <summary>
		/// Returns a default an__35; nothing is added to the document until AddCardholderID or
		/// InsertCardholderIDAt receives it.
		/// </summary>
		internal an__35 NewCardholderID()
		{
			return new an__35();
		}
		
		/// <summary>
		/// Reads the index-th CardholderID's value through Node.GetDomNodeValue.
		/// </summary>
		internal an__35 GetCardholderIDAt(int index)
		{
			return new an__35(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue( GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index) ));
		}
	
		internal System.Xml.XmlNode GetStartingCardholderIDCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
		}
	
		internal System.Xml.XmlNode GetAdvancedCardholderIDCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", curNode);
		}
	
		/// <summary>
		/// Reads curNode.InnerText; a null cursor, the end of a walk, throws XmlException.
		/// </summary>
		internal an__35 GetCardholderIDValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new an__35(curNode.InnerText);
		}
	
		internal an__35 GetCardholderID()
		{
			return GetCardholderIDAt(0);
		}
		
		internal void RemoveCardholderIDAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index);
		}
		
		internal void RemoveCardholderID()
		{
			RemoveCardholderIDAt(0);
		}
		
		/// <summary>
		/// Adds nothing and returns null when IsNull() is true; otherwise the text is ToString().
		/// </summary>
		internal System.Xml.XmlNode AddCardholderID(an__35 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", newValue.ToString());
			return null;
		}
	
		/// <summary>
		/// Inserts nothing when IsNull() is true.
		/// </summary>
		internal void InsertCardholderIDAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index, newValue.ToString());
		}
	
		/// <summary>
		/// Writes newValue.ToString() as the text at that position.
		/// </summary>
		internal void ReplaceCardholderIDAt(an__35 newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index, newValue.ToString());
		}
		
		/// <summary>
		/// ResponsibleParty is optional and structured, so it is handled like PayerIdentification
		/// rather than as text.
		/// </summary>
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
	
		/// <summary>
		/// A live count of ResponsibleParty children.
		/// </summary>
		internal int ResponsiblePartyCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty");
			}
		}
		/// <summary>
		/// Always index 0; check HasResponsibleParty first because the element is optional.
		/// </summary>
		internal OptionalNameType ResponsibleParty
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
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty");
		}
		
		internal bool HasResponsibleParty()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty");
		}
	
		/// <summary>
		/// Creates a detached ResponsibleParty element in the owner document and wraps it; it is
		/// attached only by Add, Insert or Replace.
		/// </summary>
		internal OptionalNameType NewResponsibleParty()
		{
			return new OptionalNameType(((System.Xml.XmlDocument) domNode.OwnerDocument).CreateElement("ResponsibleParty", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Wraps the found node in OptionalNameType instead of reading its text.
		/// </summary>
		internal OptionalNameType GetResponsiblePartyAt(int index)
		{
			return new OptionalNameType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty", index));
		}
	
		internal System.Xml.XmlNode GetStartingResponsiblePartyCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty");
		}
	
		internal System.Xml.XmlNode GetAdvancedResponsiblePartyCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty", curNode);
		}
	
		/// <summary>
		/// Wraps the cursor node itself; a null cursor throws XmlException.
		/// </summary>
		internal OptionalNameType GetResponsiblePartyValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new OptionalNameType(curNode);
		}
	
		internal OptionalNameType GetResponsibleParty()
		{
			return GetResponsiblePartyAt(0);
		}
		
		/// <summary>
		/// After a removal, later ResponsibleParty matches move down one index.
		/// </summary>
		internal void RemoveResponsiblePartyAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty", index);
		}
		
		internal void RemoveResponsibleParty()
		{
			RemoveResponsiblePartyAt(0);
		}
		
		/// <summary>
		/// Hands the OptionalNameType wrapper to AppendDomElement with the child name and
		/// namespace; there is no IsNull guard, unlike the text kinds.
		/// </summary>
		internal System.Xml.XmlNode AddResponsibleParty(OptionalNameType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "ResponsibleParty", newValue);
		}
	
		/// <summary>
		/// The index is counted among ResponsibleParty children.
		/// </summary>
		internal void InsertResponsiblePartyAt(OptionalNameType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "ResponsibleParty", index, newValue);
		}
	
		/// <summary>
		/// Puts the wrapper in the place of the ResponsibleParty at that index.
		/// </summary>
		internal void ReplaceResponsiblePartyAt(OptionalNameType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "ResponsibleParty", index, newValue);
		}
		
		/// <summary>
		/// GroupID is optional, with a declared lower bound of zero.
		/// </summary>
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
	
		/// <summary>
		/// A live count of GroupID children.
		/// </summary>
		internal int GroupIDCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
			}
		}
		/// <summary>
		/// Returns an an__35 built from the first GroupID's value.
		/// </summary>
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
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
		}
		
		internal bool HasGroupID()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
		}
	
		/// <summary>
		/// Returns a default an__35; no element is created.
		/// </summary>
		internal an__35 NewGroupID()
		{
			return new an__35();
		}
		
		/// <summary>
		/// Reads the index-th GroupID's value through Node.GetDomNodeValue.
		/// </summary>
		internal an__35 GetGroupIDAt(int index)
		{
			return new an__35(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue( GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index) ));
		}
	
		internal System.Xml.XmlNode GetStartingGroupIDCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
		}
	
		internal System.Xml.XmlNode GetAdvancedGroupIDCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", curNode);
		}
	
		/// <summary>
		/// Reads curNode.InnerText; a null cursor throws XmlException.
		/// </summary>
		internal an__35 GetGroupIDValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new an__35(curNode.InnerText);
		}
	
		internal an__35 GetGroupID()
		{
			return GetGroupIDAt(0);
		}
		
		internal void RemoveGroupIDAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index);
		}
		
		internal void RemoveGroupID()
		{
			RemoveGroupIDAt(0);
		}
		
		/// <summary>
		/// Returns null and adds nothing when IsNull() is true.
		/// </summary>
		internal System.Xml.XmlNode AddGroupID(an__35 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", newValue.ToString());
			return null;
		}
	
		internal void InsertGroupIDAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index, newValue.ToString());
		}
	
		/// <summary>
		/// Writes newValue.ToString() in place of the GroupID text at that index.
		/// </summary>
		internal void ReplaceGroupIDAt(an__35 newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index, newValue.ToString());
		}
		
		/// <summary>
		/// A declared lower bound of one makes EffectiveDate required, unlike the optional kinds
		/// above; nothing in this class enforces it.
		/// </summary>
		internal static int EffectiveDateMinCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// The upper bound is also one, so exactly one EffectiveDate is expected.
		/// </summary>
		internal static int EffectiveDateMaxCount
		{
			get
			{
				return 1;
			}
		}
	
		/// <summary>
		/// A live count; a value other than one means the element does not meet its declared
		/// bounds.
		/// </summary>
		internal int EffectiveDateCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
			}
		}
		/// <summary>
		/// Index 0 is the required date. In a document that meets the bounds this lookup has a
		/// target.
		/// </summary>
		internal DateType EffectiveDate
		{
			get
			{
				return GetEffectiveDateAt(0);
			}
		}
	
		internal static int GetEffectiveDateMinCount()
		{
			return 1;
		}
		
		internal static int GetEffectiveDateMaxCount()
		{
			return 1;
		}
	
		internal int GetEffectiveDateCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}
		
		internal bool HasEffectiveDate()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}
	
		/// <summary>
		/// Creates a detached EffectiveDate element wrapped in DateType; attach it with Add, Insert
		/// or Replace.
		/// </summary>
		internal DateType NewEffectiveDate()
		{
			return new DateType(((System.Xml.XmlDocument) domNode.OwnerDocument).CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Wraps the found node in DateType instead of reading text.
		/// </summary>
		internal DateType GetEffectiveDateAt(int index)
		{
			return new DateType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
		}
	
		internal System.Xml.XmlNode GetStartingEffectiveDateCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}
	
		internal System.Xml.XmlNode GetAdvancedEffectiveDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
		}
	
		/// <summary>
		/// Wraps the cursor node; a null cursor throws XmlException.
		/// </summary>
		internal DateType GetEffectiveDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DateType(curNode);
		}
	
		internal DateType GetEffectiveDate()
		{
			return GetEffectiveDateAt(0);
		}
		
		/// <summary>
		/// Removing the only EffectiveDate leaves the element below its lower bound of one, and no
		/// method here puts one back.
		/// </summary>
		internal void RemoveEffectiveDateAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
		}
		
		internal void RemoveEffectiveDate()
		{
			RemoveEffectiveDateAt(0);
		}
		
		/// <summary>
		/// Appends the DateType wrapper under the EffectiveDate name and namespace with no IsNull
		/// guard.
		/// </summary>
		internal System.Xml.XmlNode AddEffectiveDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
		}
	
		internal void InsertEffectiveDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}
	
		/// <summary>
		/// Swapping in a new date through Replace keeps the count at one, where a Remove followed
		/// by an Add briefly drops to zero.
		/// </summary>
		internal void ReplaceEffectiveDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}
		
		/// <summary>
		/// ExpirationDate is required, with a lower bound of one.
		/// </summary>
		internal static int ExpirationDateMinCount
		{
			get
			{
				return 1;
			}
		}
		
		internal static int ExpirationDateMaxCount
		{
			get
			{
				return 1;
			}
		}
	
		/// <summary>
		/// A live count of ExpirationDate children.
		/// </summary>
		internal int ExpirationDateCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
			}
		}
		/// <summary>
		/// Index 0 is the required expiration date.
		/// </summary>
		internal DateType ExpirationDate
		{
			get
			{
				return GetExpirationDateAt(0);
			}
		}
	
		internal static int GetExpirationDateMinCount()
		{
			return 1;
		}
		
		internal static int GetExpirationDateMaxCount()
		{
			return 1;
		}
	
		internal int GetExpirationDateCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}
		
		internal bool HasExpirationDate()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}
	
		/// <summary>
		/// Creates a detached ExpirationDate element wrapped in DateType.
		/// </summary>
		internal DateType NewExpirationDate()
		{
			return new DateType(((System.Xml.XmlDocument) domNode.OwnerDocument).CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Wraps the found node in DateType, the same wrapper type used for EffectiveDate.
		/// </summary>
		internal DateType GetExpirationDateAt(int index)
		{
			return new DateType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
		}
	
		internal System.Xml.XmlNode GetStartingExpirationDateCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}
	
		internal System.Xml.XmlNode GetAdvancedExpirationDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
		}
	
		/// <summary>
		/// Wraps the cursor node; a null cursor throws XmlException.
		/// </summary>
		internal DateType GetExpirationDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DateType(curNode);
		}
	
		internal DateType GetExpirationDate()
		{
			return GetExpirationDateAt(0);
		}
		
		/// <summary>
		/// Removing it leaves the element below its lower bound of one.
		/// </summary>
		internal void RemoveExpirationDateAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
		}
		
		internal void RemoveExpirationDate()
		{
			RemoveExpirationDateAt(0);
		}
		
		/// <summary>
		/// Appends the DateType wrapper under the ExpirationDate name with no IsNull guard.
		/// </summary>
		internal System.Xml.XmlNode AddExpirationDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
		}
	
		internal void InsertExpirationDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}
	
		/// <summary>
		/// Replaces the ExpirationDate at that index with the given wrapper.
		/// </summary>
		internal void ReplaceExpirationDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}
		
		/// <summary>
		/// Consent is required, with a lower bound of one, and is handled as text.
		/// </summary>
		internal static int ConsentMinCount
		{
			get
			{
				return 1;
			}
		}
		
		internal static int ConsentMaxCount
		{
			get
			{
				return 1;
			}
		}
	
		/// <summary>
		/// A live count of Consent children.
		/// </summary>
		internal int ConsentCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Consent");
			}
		}
		/// <summary>
		/// Returns a ConsentType built from the first Consent's value; it has no link to the
		/// element.
		/// </summary>
		internal ConsentType Consent
		{
			get
			{
				return GetConsentAt(0);
			}
		}
	
		internal static int GetConsentMinCount()
		{
			return 1;
		}
		
		internal static int GetConsentMaxCount()
		{
			return 1;
		}
	
		internal int GetConsentCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Consent");
		}
		
		internal bool HasConsent()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Consent");
		}
	
		/// <summary>
		/// Returns a default ConsentType; no element is created.
		/// </summary>
		internal ConsentType NewConsent()
		{
			return new ConsentType();
		}
		
		/// <summary>
		/// Reads the index-th Consent's value through Node.GetDomNodeValue.
		/// </summary>
		internal ConsentType GetConsentAt(int index)
		{
			return new ConsentType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue( GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Consent", index) ));
		}
	
		internal System.Xml.XmlNode GetStartingConsentCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Consent");
		}
	
		internal System.Xml.XmlNode GetAdvancedConsentCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Consent", curNode);
		}
	
		/// <summary>
		/// Reads curNode.InnerText; a null cursor throws XmlException.
		/// </summary>
		internal ConsentType GetConsentValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new ConsentType(curNode.InnerText);
		}
	
		internal ConsentType GetConsent()
		{
			return GetConsentAt(0);
		}
		
		/// <summary>
		/// Removing the only Consent leaves the element below its lower bound of one.
		/// </summary>
		internal void RemoveConsentAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Consent", index);
		}
		
		internal void RemoveConsent()
		{
			RemoveConsentAt(0);
		}
		
		/// <summary>
		/// Adds nothing and returns null when IsNull() is true; otherwise the text is ToString().
		/// </summary>
		internal System.Xml.XmlNode AddConsent(ConsentType newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Consent", newValue.ToString());
			return null;
		}
	
		/// <summary>
		/// Inserts nothing when IsNull() is true.
		/// </summary>
		internal void InsertConsentAt(ConsentType newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Consent", index, newValue.ToString());
		}
	
		/// <summary>
		/// Writes newValue.ToString() as the Consent text at that index.
		/// </summary>
		internal void ReplaceConsentAt(ConsentType newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Consent", index, newValue.ToString());
		}
		
		/// <summary>
		/// PBMMemberID is optional, with a declared lower bound of zero.
		/// </summary>
		internal static int PBMMemberIDMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int PBMMemberIDMaxCount
		{
			get
			{
				return 1;
			}
		}
	
		/// <summary>
		/// A live count of PBMMemberID children.
		/// </summary>
		internal int PBMMemberIDCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID");
			}
		}
		/// <summary>
		/// Returns an an__80, the only kind in this class typed that way, built from the first
		/// element's value.
		/// </summary>
		internal an__80 PBMMemberID
		{
			get
			{
				return GetPBMMemberIDAt(0);
			}
		}
	
		internal static int GetPBMMemberIDMinCount()
		{
			return 0;
		}
		
		internal static int GetPBMMemberIDMaxCount()
		{
			return 1;
		}
	
		internal int GetPBMMemberIDCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID");
		}
		
		internal bool HasPBMMemberID()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID");
		}
	
		/// <summary>
		/// Returns a default an__80; no element is created.
		/// </summary>
		internal an__80 NewPBMMemberID()
		{
			return new an__80();
		}
		
		/// <summary>
		/// Reads the index-th PBMMemberID's value through Node.GetDomNodeValue.
		/// </summary>
		internal an__80 GetPBMMemberIDAt(int index)
		{
			return new an__80(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue( GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", index) ));
		}
	
		internal System.Xml.XmlNode GetStartingPBMMemberIDCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID");
		}
	
		internal System.Xml.XmlNode GetAdvancedPBMMemberIDCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", curNode);
		}
	
		/// <summary>
		/// Reads curNode.InnerText; a null cursor throws XmlException.
		/// </summary>
		internal an__80 GetPBMMemberIDValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new an__80(curNode.InnerText);
		}
	
		internal an__80 GetPBMMemberID()
		{
			return GetPBMMemberIDAt(0);
		}
		
		internal void RemovePBMMemberIDAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", index);
		}
		
		internal void RemovePBMMemberID()
		{
			RemovePBMMemberIDAt(0);
		}
		
		/// <summary>
		/// Returns null and adds nothing when IsNull() is true.
		/// </summary>
		internal System.Xml.XmlNode AddPBMMemberID(an__80 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", newValue.ToString());
			return null;
		}
	
		/// <summary>
		/// Inserts nothing when IsNull() is true.
		/// </summary>
		internal void InsertPBMMemberIDAt(an__80 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", index, newValue.ToString());
		}
	
		/// <summary>
		/// Writes newValue.ToString() as the PBMMemberID text at that index.
		/// </summary>
		internal void ReplacePBMMemberIDAt(an__80 newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", index, newValue.ToString());
		}
		
		/*
		*PayerIDType Collection class
		*/
		internal class PayerIdentificationCollection:
			System.Collections.IEnumerable
		{
			/// <summary>
			/// The parent stays null until SetCollectionParents assigns it; the collection holds no
			/// items of its own.
			/// </summary>
			BenefitsCoordinationRequestType parent;
			/// <summary>
			/// Set-only: the parent is fixed by the owning instance and cannot be read back through
			/// here.
			/// </summary>
			internal BenefitsCoordinationRequestType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			
			/// <summary>
			/// The non-generic interface route returns the same enumerator, so code that sees only
			/// IEnumerable walks the same elements.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			/*
			*Deep enumeration
			*Recommended usage: the foreach keyword (automatically uses GetEnumerator)
			*/
			internal BenefitsCoordinationRequestType.PayerIdentificationEnumerator GetEnumerator()
			{
				// Each call returns a new enumerator positioned before the first element, so
				// nested or repeated foreach loops do not share a position.
				return new BenefitsCoordinationRequestType.PayerIdentificationEnumerator(this.parent);
			}
		}
	
		/*
		*PayerIDType Enumerator class
		*/
		internal class PayerIdentificationEnumerator:
				System.Collections.IEnumerator
		{
			/// <summary>
			/// Starts at -1, before the first match; the first MoveNext moves it to 0.
			/// </summary>
			private int nIndex;
			/// <summary>
			/// Readonly: the enumerator stays bound to the instance it was created for.
			/// </summary>
			private readonly BenefitsCoordinationRequestType parent;
			internal PayerIdentificationEnumerator(BenefitsCoordinationRequestType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			
			/// <summary>
			/// Builds a new wrapper on every read by index; read it only after MoveNext has
			/// returned true.
			/// </summary>
			internal PayerIDType Current
			{
				get
				{
					return parent.GetPayerIdentificationAt(nIndex);
				}
			}
			   
			/// <summary>
			/// Resets to before the first element; the next MoveNext starts again at index 0.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Increments first, then compares with a count read afresh. Example: with one
			/// PayerIdentification, the first call gives 0 &lt; 1, true, and the second gives 1
			/// &lt; 1, false. Removing the current element during a loop shifts the next one down
			/// to the index just used, so the next MoveNext skips past it.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PayerIdentificationCount);
			}

			/// <summary>
			/// Returns the typed Current as object for non-generic consumers.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
		}

		/*
		*an__35 Collection class
		*/
		internal class PayerNameCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Yields an__35 values rebuilt from PayerName text; the parent is set by
			/// SetCollectionParents.
			/// </summary>
			BenefitsCoordinationRequestType parent;

			internal BenefitsCoordinationRequestType Parent
			{
				set
				{
					parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			/*
			*Deep enumeration
			*Recommended usage: the foreach keyword (automatically uses GetEnumerator)
			*/
			internal BenefitsCoordinationRequestType.PayerNameEnumerator GetEnumerator()
			{
				// Returns a fresh enumerator each time, starting before the first PayerName.
				return new BenefitsCoordinationRequestType.PayerNameEnumerator(parent);
			}
		}
	
		/*
		*an__35 Enumerator class
		*/
		internal class PayerNameEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private readonly BenefitsCoordinationRequestType parent;
			/// <summary>
			/// Binds to the parent and starts before the first element.
			/// </summary>
			internal PayerNameEnumerator(BenefitsCoordinationRequestType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal an__35 Current
			{
				get
				{
					// Re-reads the PayerName text at the current index each time it is read, so
					// the value reflects the DOM at that moment.
					return parent.GetPayerNameAt(nIndex);
				}
			}
			   
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops once the index reaches the live PayerName count.
				return (nIndex < parent.PayerNameCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
		}
	
		/*
		*ServiceTypeCodedType Collection class
		*/
		internal class ServiceTypeCodedCollection:
			System.Collections.IEnumerable
		{
			/// <summary>
			/// Yields ServiceTypeCodedType values through the parent's index lookup.
			/// </summary>
			BenefitsCoordinationRequestType parent;
			internal BenefitsCoordinationRequestType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			/*
			*Deep enumeration
			*Recommended usage: the foreach keyword (automatically uses GetEnumerator)
			*/
			internal BenefitsCoordinationRequestType.ServiceTypeCodedEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationRequestType.ServiceTypeCodedEnumerator(this.parent);
			}
		}
	
		/*
		*ServiceTypeCodedType Enumerator class
		*/
		internal class ServiceTypeCodedEnumerator:
				System.Collections.IEnumerator
		{
			private int nIndex;
			private readonly BenefitsCoordinationRequestType parent;
			internal ServiceTypeCodedEnumerator(BenefitsCoordinationRequestType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			
			internal ServiceTypeCodedType Current
			{
				get
				{
					// Builds a new value object from the text at the current index.
					return parent.GetServiceTypeCodedAt(nIndex);
				}
			}
			   
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The count is taken again on each step, so adding or removing during a loop
				// changes where it ends.
				return (nIndex < parent.ServiceTypeCodedCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
		}

		/*
		*an__35 Collection class
		*/
		internal class CardholderIDCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Yields an__35 values for CardholderID through the parent.
			/// </summary>
			BenefitsCoordinationRequestType parent;

			internal BenefitsCoordinationRequestType Parent
			{
				set
				{
					parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			/*
			*Deep enumeration
			*Recommended usage: the foreach keyword (automatically uses GetEnumerator)
			*/
			internal BenefitsCoordinationRequestType.CardholderIDEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationRequestType.CardholderIDEnumerator(parent);
			}
		}
	
		/*
		*an__35 Enumerator class
		*/
		internal class CardholderIDEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private readonly BenefitsCoordinationRequestType parent;
			internal CardholderIDEnumerator(BenefitsCoordinationRequestType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal an__35 Current
			{
				get
				{
					// Reads the CardholderID text at the current index through the parent.
					return parent.GetCardholderIDAt(nIndex);
				}
			}
			   
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// With no CardholderID present, the first call gives 0 < 0, false, and the loop
				// body never runs.
				return (nIndex < parent.CardholderIDCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
		}
	
		/*
		*OptionalNameType Collection class
		*/
		internal class ResponsiblePartyCollection:
			System.Collections.IEnumerable
		{
			/// <summary>
			/// Yields OptionalNameType wrappers over the ResponsibleParty nodes.
			/// </summary>
			BenefitsCoordinationRequestType parent;
			internal BenefitsCoordinationRequestType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			/*
			*Deep enumeration
			*Recommended usage: the foreach keyword (automatically uses GetEnumerator)
			*/
			internal BenefitsCoordinationRequestType.ResponsiblePartyEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationRequestType.ResponsiblePartyEnumerator(this.parent);
			}
		}
	
		/*
		*OptionalNameType Enumerator class
		*/
		internal class ResponsiblePartyEnumerator:
				System.Collections.IEnumerator
		{
			private int nIndex;
			private readonly BenefitsCoordinationRequestType parent;
			internal ResponsiblePartyEnumerator(BenefitsCoordinationRequestType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			
			internal OptionalNameType Current
			{
				get
				{
					// Wraps the node at the current index, not a copy of its text.
					return parent.GetResponsiblePartyAt(nIndex);
				}
			}
			   
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops at the live ResponsibleParty count.
				return (nIndex < parent.ResponsiblePartyCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
		}

		/*
		*an__35 Collection class
		*/
		internal class GroupIDCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Yields an__35 values for GroupID.
			/// </summary>
			BenefitsCoordinationRequestType parent;

			internal BenefitsCoordinationRequestType Parent
			{
				set
				{
					parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			/*
			*Deep enumeration
			*Recommended usage: the foreach keyword (automatically uses GetEnumerator)
			*/
			internal BenefitsCoordinationRequestType.GroupIDEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationRequestType.GroupIDEnumerator(parent);
			}
		}
	
		/*
		*an__35 Enumerator class
		*/
		internal class GroupIDEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private readonly BenefitsCoordinationRequestType parent;
			internal GroupIDEnumerator(BenefitsCoordinationRequestType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal an__35 Current
			{
				get
				{
					// Reads the GroupID text at the current index through the parent.
					return parent.GetGroupIDAt(nIndex);
				}
			}
			   
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops at the live GroupID count.
				return (nIndex < parent.GroupIDCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
		}
	
		/*
		*DateType Collection class
		*/
		internal class EffectiveDateCollection:
			System.Collections.IEnumerable
		{
			/// <summary>
			/// Yields DateType wrappers over EffectiveDate nodes.
			/// </summary>
			BenefitsCoordinationRequestType parent;
			internal BenefitsCoordinationRequestType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			/*
			*Deep enumeration
			*Recommended usage: the foreach keyword (automatically uses GetEnumerator)
			*/
			internal BenefitsCoordinationRequestType.EffectiveDateEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationRequestType.EffectiveDateEnumerator(this.parent);
			}
		}
	
		/*
		*DateType Enumerator class
		*/
		internal class EffectiveDateEnumerator:
				System.Collections.IEnumerator
		{
			private int nIndex;
			private readonly BenefitsCoordinationRequestType parent;
			internal EffectiveDateEnumerator(BenefitsCoordinationRequestType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			
			internal DateType Current
			{
				get
				{
					// Wraps the EffectiveDate node at the current index.
					return parent.GetEffectiveDateAt(nIndex);
				}
			}
			   
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// In a document that meets the bounds the count is one, so exactly one item is
				// yielded.
				return (nIndex < parent.EffectiveDateCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
		}
	
		/*
		*DateType Collection class
		*/
		internal class ExpirationDateCollection:
			System.Collections.IEnumerable
		{
			/// <summary>
			/// Yields DateType wrappers over ExpirationDate nodes.
			/// </summary>
			BenefitsCoordinationRequestType parent;
			internal BenefitsCoordinationRequestType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			/*
			*Deep enumeration
			*Recommended usage: the foreach keyword (automatically uses GetEnumerator)
			*/
			internal BenefitsCoordinationRequestType.ExpirationDateEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationRequestType.ExpirationDateEnumerator(this.parent);
			}
		}
	
		/*
		*DateType Enumerator class
		*/
		internal class ExpirationDateEnumerator:
				System.Collections.IEnumerator
		{
			private int nIndex;
			private readonly BenefitsCoordinationRequestType parent;
			internal ExpirationDateEnumerator(BenefitsCoordinationRequestType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			
			internal DateType Current
			{
				get
				{
					// Wraps the ExpirationDate node at the current index.
					return parent.GetExpirationDateAt(nIndex);
				}
			}
			   
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops at the live ExpirationDate count.
				return (nIndex < parent.ExpirationDateCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
		}
	
		/*
		*ConsentType Collection class
		*/
		internal class ConsentCollection:
			System.Collections.IEnumerable
		{
			/// <summary>
			/// Yields ConsentType values rebuilt from Consent text.
			/// </summary>
			BenefitsCoordinationRequestType parent;
			internal BenefitsCoordinationRequestType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			/*
			*Deep enumeration
			*Recommended usage: the foreach keyword (automatically uses GetEnumerator)
			*/
			internal BenefitsCoordinationRequestType.ConsentEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationRequestType.ConsentEnumerator(this.parent);
			}
		}
	
		/*
		*ConsentType Enumerator class
		*/
		internal class ConsentEnumerator:
				System.Collections.IEnumerator
		{
			private int nIndex;
			private readonly BenefitsCoordinationRequestType parent;
			internal ConsentEnumerator(BenefitsCoordinationRequestType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			
			internal ConsentType Current
			{
				get
				{
					// Reads the Consent text at the current index through the parent.
					return parent.GetConsentAt(nIndex);
				}
			}
			   
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops at the live Consent count.
				return (nIndex < parent.ConsentCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
		}

		/*
		*an__80 Collection class
		*/
		internal class PBMMemberIDCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Yields an__80 values for PBMMemberID.
			/// </summary>
			BenefitsCoordinationRequestType parent;

			internal BenefitsCoordinationRequestType Parent
			{
				set
				{
					parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			/*
			*Deep enumeration
			*Recommended usage: the foreach keyword (automatically uses GetEnumerator)
			*/
			internal BenefitsCoordinationRequestType.PBMMemberIDEnumerator GetEnumerator()
			{
				// Returns a fresh enumerator each time, starting before the first PBMMemberID.
				return new BenefitsCoordinationRequestType.PBMMemberIDEnumerator(parent);
			}
		}
	
		/*
		*an__80 Enumerator class
		*/
		internal class PBMMemberIDEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private readonly BenefitsCoordinationRequestType parent;
			internal PBMMemberIDEnumerator(BenefitsCoordinationRequestType par)
			{
				// Starts before the first element, as every enumerator in this class does.
				parent = par;
				nIndex = -1;
			}
			
			internal an__80 Current
			{
				get
				{
					// Reads the PBMMemberID text at the current index through the parent.
					return parent.GetPBMMemberIDAt(nIndex);
				}
			}
			   
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops at the live PBMMemberID count.
				return (nIndex < parent.PBMMemberIDCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (this.Current);
				}
			}
		}	}
}

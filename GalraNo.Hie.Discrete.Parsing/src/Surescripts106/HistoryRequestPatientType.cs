/*
 * Wraps one XML element and gives typed access to its eight kinds of child element in the
 * messaging namespace. Values are read from and written to the DOM through the Node base helpers,
 * so this object holds no copy of any child value. Each kind has the same set of members: schema
 * counts, a live count, indexed and cursor reads, and remove, add, insert and replace.
 * PatientRelationship and Gender are handled as text values; the other six are wrapped as element
 * nodes with their own children. The nested collection classes let callers foreach over each kind,
 * and they rely on every constructor calling SetCollectionParents first.
 */
using System.Xml;
using System.Collections;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
	using System;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


	/// <summary>
	/// Node subclass bound to one DOM element; each member below goes back to that element's
	/// children on every call, so edits made through other wrappers of the same node show up here
	/// at once.
	/// </summary>
	internal class HistoryRequestPatientType : Node {
		/// <summary>
		/// Each of these eight collection fields is only a foreach entry point for one child kind;
		/// it stores no items and needs its Parent set before GetEnumerator is useful.
		/// </summary>
		internal PatientRelationshipCollection MyPatientRelationships = new PatientRelationshipCollection();
		internal IdentificationCollection MyIdentifications = new IdentificationCollection();
		internal NameCollection MyNames = new NameCollection();
		internal GenderCollection MyGenders = new GenderCollection();
		internal DateOfBirthCollection MyDateOfBirths = new DateOfBirthCollection();
		internal AddressCollection MyAddresss = new AddressCollection();
		internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
		internal PatientLocationCollection MyPatientLocations = new PatientLocationCollection();

	/// <summary>
	/// All four constructors pass their argument to the matching Node base constructor and then
	/// link the collections, so an instance from any of them can be enumerated.
	/// </summary>
	internal HistoryRequestPatientType(XmlDocument doc) : base(doc) {
        SetCollectionParents();
    }

    internal HistoryRequestPatientType(XmlNode node) : base(node) {
        SetCollectionParents();
    }

    internal HistoryRequestPatientType(Node node) : base(node) {
        SetCollectionParents();
    }

    internal HistoryRequestPatientType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
        SetCollectionParents();
    }

	/// <summary>
	/// Walks the child kinds in a fixed order and fixes the namespace prefix of each matching
	/// element through InternalAdjustPrefix(node, true); element-typed children are then wrapped so
	/// their own AdjustPrefix fixes the descendants too.
	/// </summary>
	internal override void AdjustPrefix() {
		// Cursor loop: start at the first PatientRelationship child and step to the next sibling
		// of the same name until GetDomNextChild gives null; zero matches means the body never
		// runs.
		for (XmlNode node0 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship"); node0 != null; node0 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", node0))
		 {
			// PatientRelationship holds a text value, so only the element itself is adjusted and
			// there is no recursion.
			InternalAdjustPrefix(node0, true);
		}

		for (XmlNode node1 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); node1 != null; node1 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", node1))
		 {
			InternalAdjustPrefix(node1, true);
			// The temporary wrapper shares node1 rather than a copy, so prefix changes made by its
			// AdjustPrefix land in this document.
			PatientIDType tmpPatientIDType = new PatientIDType(node1);
			tmpPatientIDType.AdjustPrefix();
		}

		for (XmlNode node2 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); node2 != null; node2 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name", node2))
		 {
			InternalAdjustPrefix(node2, true);
			MandatoryPatientNameType tmpMandatoryPatientNameType = new MandatoryPatientNameType(node2);
			tmpMandatoryPatientNameType.AdjustPrefix();
		}

		for (XmlNode node3 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Gender"); node3 != null; node3 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Gender", node3))
		 {
			// Gender is a text value like PatientRelationship, so it gets no recursive call.
			InternalAdjustPrefix(node3, true);
		}

		for (XmlNode node4 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth"); node4 != null; node4 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth", node4))
		 {
			InternalAdjustPrefix(node4, true);
			DateType tmpDateType = new DateType(node4);
			tmpDateType.AdjustPrefix();
		}

		for (XmlNode node5 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); node5 != null; node5 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", node5))
		 {
			InternalAdjustPrefix(node5, true);
			AddressType tmpAddressType = new AddressType(node5);
			tmpAddressType.AdjustPrefix();
		}

		for (XmlNode node6 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); node6 != null; node6 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", node6))
		 {
			InternalAdjustPrefix(node6, true);
			CommunicationNumbersType tmpCommunicationNumbersType = new CommunicationNumbersType(node6);
			tmpCommunicationNumbersType.AdjustPrefix();
		}

		for (XmlNode node7 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation"); node7 != null; node7 = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation", node7))
		 {
			InternalAdjustPrefix(node7, true);
			PatientLocationType tmpPatientLocationType = new PatientLocationType(node7);
			tmpPatientLocationType.AdjustPrefix();
		}

	}

	/// <summary>
	/// Marks the element with an xsi:type attribute naming this type; the three-argument
	/// SetAttribute places the attribute in the XML Schema instance namespace.
	/// </summary>
	internal void SetXsiType()
	{
		// The cast throws InvalidCastException if the wrapped node is not an element, such as a
		// document node.
		XmlElement el = (XmlElement)domNode;
		el.SetAttribute("type","http://www.w3.org/2001/XMLSchema-instance", "HistoryRequestPatientType");
	}

	/// <summary>
	/// Hands this instance to all eight collections; until that is done their enumerators would be
	/// built with a null parent.
	/// </summary>
	private void SetCollectionParents()
	{
		this.MyPatientRelationships.Parent = this;
		this.MyIdentifications.Parent = this;
		this.MyNames.Parent = this;
		this.MyGenders.Parent = this;
		this.MyDateOfBirths.Parent = this;
		this.MyAddresss.Parent = this;
		this.MyCommunicationNumberss.Parent = this;
		this.MyPatientLocations.Parent = this;
	}

				/// <summary>
				/// Schema bounds for PatientRelationship: optional, at most one. These values are
				/// only reported; the add and insert methods here do not consult them.
				/// </summary>
				internal static int PatientRelationshipMinCount { get { return 0; } }

			internal static int PatientRelationshipMaxCount { get { return 1; } }

			/// <summary>
			/// Counted live from the DOM on each read; a result above PatientRelationshipMaxCount
			/// is possible if the input held more elements.
			/// </summary>
			internal int PatientRelationshipCount
			{
				get
				{
					return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship");
				}

			}

			/// <summary>
			/// Shortcut for index 0, the only slot the schema allows.
			/// </summary>
			internal PatientRelationshipType PatientRelationship
			{
				get
				{
					return this.GetPatientRelationshipAt(0);
				}

			}


			internal static int GetPatientRelationshipMinCount()
			{
				return 0;
			}

			internal static int GetPatientRelationshipMaxCount()
			{
				return 1;
			}

			internal int GetPatientRelationshipCount()
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship");
			}

			/// <summary>
			/// Tells whether at least one PatientRelationship child exists; check it before reading
			/// index 0 of an optional child.
			/// </summary>
			internal bool HasPatientRelationship()
			{
				return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship");
			}


			/// <summary>
			/// Builds an empty value object that belongs to no element; it reaches the DOM only
			/// through AddPatientRelationship, InsertPatientRelationshipAt or
			/// ReplacePatientRelationshipAt.
			/// </summary>
			internal PatientRelationshipType NewPatientRelationship()
			{
				return new PatientRelationshipType();
			}


		/// <summary>
		/// Index is the position among PatientRelationship children only, counting from zero and
		/// skipping other siblings.
		/// </summary>
		internal PatientRelationshipType GetPatientRelationshipAt(int index)
		{
			// Reads the element's text through GetDomNodeValue and parses it into a new value
			// object, so changing the result does not change the document.
			return new PatientRelationshipType(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","PatientRelationship", index)));
		}

		/// <summary>
		/// Cursor API: take the first node from this method, step with
		/// GetAdvancedPatientRelationshipCursor, and stop when it returns null.
		/// </summary>
		internal XmlNode GetStartingPatientRelationshipCursor()
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship" );
		}

		internal XmlNode GetAdvancedPatientRelationshipCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", curNode );
		}

		/// <summary>
		/// Guards the end of the cursor walk, where the advance call has returned null.
		/// </summary>
		internal PatientRelationshipType GetPatientRelationshipValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Uses the node's InnerText, which for an element joins the text of all descendants.
			return new PatientRelationshipType(curNode.InnerText);
		}


		internal PatientRelationshipType GetPatientRelationship()
		{
			return this.GetPatientRelationshipAt(0);
		}


		/// <summary>
		/// Removes the index-th PatientRelationship child; later ones move down one position.
		/// </summary>
		internal void RemovePatientRelationshipAt( int index )
		{
			this.RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", index );
		}

		/// <summary>
		/// Removes the first one, matching the single-element schema.
		/// </summary>
		internal void RemovePatientRelationship()
		{
			this.RemovePatientRelationshipAt(0);
		}


		/// <summary>
		/// A null-valued PatientRelationshipType adds nothing and yields null; otherwise a new
		/// child carrying newValue.ToString() as text is appended and its node returned.
		/// </summary>
		internal XmlNode AddPatientRelationship(PatientRelationshipType newValue)
		{
			// The same IsNull check is made by InsertPatientRelationshipAt.
			if (!newValue.IsNull()) 
			{	return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", newValue.ToString() ); 
			}
			return null;
		}

		internal void InsertPatientRelationshipAt( PatientRelationshipType newValue, int index )
		{
			if (!newValue.IsNull()) 
			{	InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", index, newValue.ToString() ); 
			}
		}

		/// <summary>
		/// Unlike add and insert, this writes newValue.ToString() without the IsNull check.
		/// </summary>
		internal void ReplacePatientRelationshipAt( PatientRelationshipType newValue, int index )
		{
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", index, newValue.ToString() );
		}


									/// <summary>
									/// Identification is optional and single in the schema; the
									/// bounds are only reported.
									/// </summary>
									internal static int IdentificationMinCount { get { return 0; } }

			internal static int IdentificationMaxCount { get { return 1; } }

			internal int IdentificationCount
			{
				get
				{
					return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
				}

			}

			internal PatientIDType Identification
			{
				get
				{
					return this.GetIdentificationAt(0);
				}

			}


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

			internal bool HasIdentification()
			{
				return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
			}


			/// <summary>
			/// The new element is created in this node's owner document with the right name and
			/// namespace but not attached; fill it, then pass it to AddIdentification or an
			/// insert/replace method.
			/// </summary>
			internal PatientIDType NewIdentification()
			{
				return new PatientIDType(domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));
			}


		/// <summary>
		/// Wraps the live child node, so edits through the returned PatientIDType change this
		/// document directly.
		/// </summary>
		internal PatientIDType GetIdentificationAt(int index)
		{
			return new PatientIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Identification", index));
		}

		internal XmlNode GetStartingIdentificationCursor()
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "Identification" );
		}

		internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode );
		}

		/// <summary>
		/// Guards the end of the cursor walk; a non-null node is wrapped live, not copied.
		/// </summary>
		internal PatientIDType GetIdentificationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new PatientIDType(curNode);
		}


		internal PatientIDType GetIdentification()
		{
			return this.GetIdentificationAt(0);
		}


		internal void RemoveIdentificationAt( int index )
		{
			this.RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index );
		}

		internal void RemoveIdentification()
		{
			this.RemoveIdentificationAt(0);
		}


		/// <summary>
		/// Element-valued children go through AppendDomElement with the whole wrapper, not through
		/// a text string as the value kinds do.
		/// </summary>
		internal XmlNode AddIdentification(PatientIDType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
		}

		/// <summary>
		/// Position counts only Identification siblings, as in GetIdentificationAt.
		/// </summary>
		internal void InsertIdentificationAt( PatientIDType newValue, int index )
		{
				InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}

		internal void ReplaceIdentificationAt( PatientIDType newValue, int index )
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}



									/// <summary>
									/// Name is the one child here with a minimum of 1: a complete
									/// patient element needs exactly one Name, though nothing in
									/// this class stops it from being removed.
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

			/// <summary>
			/// Goes through GetNameAt(0); what happens when no Name exists depends on
			/// GetDomChildAt, so call HasName first on input that may be incomplete.
			/// </summary>
			internal MandatoryPatientNameType Name
			{
				get
				{
					return this.GetNameAt(0);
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
			/// Creates a detached Name element in the owner document; it joins the tree only when
			/// passed to AddName, InsertNameAt or ReplaceNameAt.
			/// </summary>
			internal MandatoryPatientNameType NewName()
			{
				return new MandatoryPatientNameType(domNode.OwnerDocument.CreateElement("Name", "http://www.surescripts.com/messaging"));
			}


		internal MandatoryPatientNameType GetNameAt(int index)
		{
			return new MandatoryPatientNameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Name", index));
		}

		internal XmlNode GetStartingNameCursor()
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "Name" );
		}

		internal XmlNode GetAdvancedNameCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode );
		}

		/// <summary>
		/// The cursor node is wrapped as is, so the returned name edits that same element.
		/// </summary>
		internal MandatoryPatientNameType GetNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new MandatoryPatientNameType(curNode);
		}


		internal MandatoryPatientNameType GetName()
		{
			return this.GetNameAt(0);
		}


		/// <summary>
		/// Removing the only Name leaves the element below its schema minimum of 1.
		/// </summary>
		internal void RemoveNameAt( int index )
		{
			this.RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Name", index );
		}

		internal void RemoveName()
		{
			this.RemoveNameAt(0);
		}


		/// <summary>
		/// Appends after any existing Name, so calling it twice yields two Name elements although
		/// NameMaxCount is 1.
		/// </summary>
		internal XmlNode AddName(MandatoryPatientNameType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Name", newValue);
		}

		internal void InsertNameAt( MandatoryPatientNameType newValue, int index )
		{
				InsertDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
		}

		internal void ReplaceNameAt( MandatoryPatientNameType newValue, int index )
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
		}



									/// <summary>
									/// Gender is optional and single in the schema, and like
									/// PatientRelationship it is stored as element text.
									/// </summary>
									internal static int GenderMinCount { get { return 0; } }

			internal static int GenderMaxCount { get { return 1; } }

			internal int GenderCount
			{
				get
				{
					return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Gender");
				}

			}

			internal GenderType Gender
			{
				get
				{
					return this.GetGenderAt(0);
				}

			}


			internal static int GetGenderMinCount()
			{
				return 0;
			}

			internal static int GetGenderMaxCount()
			{
				return 1;
			}

			internal int GetGenderCount()
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Gender");
			}

			internal bool HasGender()
			{
				return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Gender");
			}


			/// <summary>
			/// Empty value object with no element behind it; it is written only through AddGender,
			/// InsertGenderAt or ReplaceGenderAt.
			/// </summary>
			internal GenderType NewGender()
			{
				return new GenderType();
			}


		/// <summary>
		/// Parses the child's text into a fresh GenderType, so the result is a copy and not a view
		/// on the DOM.
		/// </summary>
		internal GenderType GetGenderAt(int index)
		{
			return new GenderType(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Gender", index)));
		}

		internal XmlNode GetStartingGenderCursor()
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "Gender" );
		}

		internal XmlNode GetAdvancedGenderCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "Gender", curNode );
		}

		internal GenderType GetGenderValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// InnerText reads all descendant text of the cursor element.
			return new GenderType(curNode.InnerText);
		}


		internal GenderType GetGender()
		{
			return this.GetGenderAt(0);
		}


		internal void RemoveGenderAt( int index )
		{
			this.RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Gender", index );
		}

		internal void RemoveGender()
		{
			this.RemoveGenderAt(0);
		}


		/// <summary>
		/// Nothing is written for a null GenderType; the caller gets null in place of a node.
		/// </summary>
		internal XmlNode AddGender(GenderType newValue)
		{
			if (!newValue.IsNull()) 
			{	return AppendDomChild( NodeType.Element, "http://www.surescripts.com/messaging", "Gender", newValue.ToString() ); 
			}
			return null;
		}

		internal void InsertGenderAt( GenderType newValue, int index )
		{
			if (!newValue.IsNull()) 
			{	InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Gender", index, newValue.ToString() ); 
			}
		}

		/// <summary>
		/// No IsNull check here, unlike AddGender and InsertGenderAt.
		/// </summary>
		internal void ReplaceGenderAt( GenderType newValue, int index )
		{
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Gender", index, newValue.ToString() );
		}


									/// <summary>
									/// DateOfBirth is optional and single; it is wrapped as an
									/// element because DateType holds its own children.
									/// </summary>
									internal static int DateOfBirthMinCount { get { return 0; } }

			internal static int DateOfBirthMaxCount { get { return 1; } }

			internal int DateOfBirthCount
			{
				get
				{
					return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth");
				}

			}

			internal DateType DateOfBirth
			{
				get
				{
					return this.GetDateOfBirthAt(0);
				}

			}


			internal static int GetDateOfBirthMinCount()
			{
				return 0;
			}

			internal static int GetDateOfBirthMaxCount()
			{
				return 1;
			}

			internal int GetDateOfBirthCount()
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth");
			}

			internal bool HasDateOfBirth()
			{
				return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth");
			}


			/// <summary>
			/// Detached element in the owner document, ready to fill before it is added or
			/// inserted.
			/// </summary>
			internal DateType NewDateOfBirth()
			{
				return new DateType(domNode.OwnerDocument.CreateElement("DateOfBirth", "http://www.surescripts.com/messaging"));
			}


		internal DateType GetDateOfBirthAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","DateOfBirth", index));
		}

		internal XmlNode GetStartingDateOfBirthCursor()
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth" );
		}

		internal XmlNode GetAdvancedDateOfBirthCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth", curNode );
		}

		/// <summary>
		/// Throws at the end of a cursor walk; otherwise it wraps the same node, not a copy.
		/// </summary>
		internal DateType GetDateOfBirthValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new DateType(curNode);
		}


		internal DateType GetDateOfBirth()
		{
			return this.GetDateOfBirthAt(0);
		}


		internal void RemoveDateOfBirthAt( int index )
		{
			this.RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth", index );
		}

		internal void RemoveDateOfBirth()
		{
			this.RemoveDateOfBirthAt(0);
		}


		internal XmlNode AddDateOfBirth(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DateOfBirth", newValue);
		}

		internal void InsertDateOfBirthAt( DateType newValue, int index )
		{
				InsertDomElementAt("http://www.surescripts.com/messaging", "DateOfBirth", index, newValue);
		}

		internal void ReplaceDateOfBirthAt( DateType newValue, int index )
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateOfBirth", index, newValue);
		}



									/// <summary>
									/// Address is optional and single; its children are adjusted by
									/// AddressType during AdjustPrefix.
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

			internal AddressType Address
			{
				get
				{
					return this.GetAddressAt(0);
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
			/// The new Address element is not attached until it is passed to AddAddress,
			/// InsertAddressAt or ReplaceAddressAt.
			/// </summary>
			internal AddressType NewAddress()
			{
				return new AddressType(domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));
			}


		internal AddressType GetAddressAt(int index)
		{
			return new AddressType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Address", index));
		}

		internal XmlNode GetStartingAddressCursor()
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "Address" );
		}

		internal XmlNode GetAdvancedAddressCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode );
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
			return this.GetAddressAt(0);
		}


		internal void RemoveAddressAt( int index )
		{
			this.RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "Address", index );
		}

		internal void RemoveAddress()
		{
			this.RemoveAddressAt(0);
		}


		/// <summary>
		/// Appends at the end of this element's children, after any Address already present.
		/// </summary>
		internal XmlNode AddAddress(AddressType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue);
		}

		internal void InsertAddressAt( AddressType newValue, int index )
		{
				InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
		}

		internal void ReplaceAddressAt( AddressType newValue, int index )
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
		}



									/// <summary>
									/// CommunicationNumbers is optional and single; the name is
									/// plural but each element is one CommunicationNumbersType.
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

			internal CommunicationNumbersType CommunicationNumbers
			{
				get
				{
					return this.GetCommunicationNumbersAt(0);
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
			/// Detached element created with the messaging namespace so that later lookups by
			/// namespace and name will find it once added.
			/// </summary>
			internal CommunicationNumbersType NewCommunicationNumbers()
			{
				return new CommunicationNumbersType(domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"));
			}


		internal CommunicationNumbersType GetCommunicationNumbersAt(int index)
		{
			return new CommunicationNumbersType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","CommunicationNumbers", index));
		}

		internal XmlNode GetStartingCommunicationNumbersCursor()
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers" );
		}

		internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode );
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
			return this.GetCommunicationNumbersAt(0);
		}


		internal void RemoveCommunicationNumbersAt( int index )
		{
			this.RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index );
		}

		internal void RemoveCommunicationNumbers()
		{
			this.RemoveCommunicationNumbersAt(0);
		}


		/// <summary>
		/// Appends a further CommunicationNumbers child even when one exists; the max count of 1 is
		/// not applied here.
		/// </summary>
		internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
		}

		internal void InsertCommunicationNumbersAt( CommunicationNumbersType newValue, int index )
		{
				InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}

		internal void ReplaceCommunicationNumbersAt( CommunicationNumbersType newValue, int index )
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}



									/// <summary>
									/// PatientLocation is optional and single, and its children are
									/// reached through PatientLocationType.
									/// </summary>
									internal static int PatientLocationMinCount { get { return 0; } }

			internal static int PatientLocationMaxCount { get { return 1; } }

			internal int PatientLocationCount
			{
				get
				{
					return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation");
				}

			}

			internal PatientLocationType PatientLocation
			{
				get
				{
					return this.GetPatientLocationAt(0);
				}

			}


			internal static int GetPatientLocationMinCount()
			{
				return 0;
			}

			internal static int GetPatientLocationMaxCount()
			{
				return 1;
			}

			internal int GetPatientLocationCount()
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation");
			}

			internal bool HasPatientLocation()
			{
				return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation");
			}


			internal PatientLocationType NewPatientLocation()
			{
				// Created in the owner document so it can be attached later without importing it
				// from another document.
				return new PatientLocationType(domNode.OwnerDocument.CreateElement("PatientLocation", "http://www.surescripts.com/messaging"));
			}


		internal PatientLocationType GetPatientLocationAt(int index)
		{
			return new PatientLocationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","PatientLocation", index));
		}

		internal XmlNode GetStartingPatientLocationCursor()
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation" );
		}

		internal XmlNode GetAdvancedPatientLocationCursor(XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation", curNode );
		}

		/// <summary>
		/// Null means the walk has passed the last PatientLocation child.
		/// </summary>
		internal PatientLocationType GetPatientLocationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new PatientLocationType(curNode);
		}


		internal PatientLocationType GetPatientLocation()
		{
			return this.GetPatientLocationAt(0);
		}


		internal void RemovePatientLocationAt( int index )
		{
			this.RemoveDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation", index );
		}

		internal void RemovePatientLocation()
		{
			this.RemovePatientLocationAt(0);
		}


		/// <summary>
		/// Returns the appended node from AppendDomElement, so the caller can find exactly which
		/// child was added.
		/// </summary>
		internal XmlNode AddPatientLocation(PatientLocationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "PatientLocation", newValue);
		}

		internal void InsertPatientLocationAt( PatientLocationType newValue, int index )
		{
				InsertDomElementAt("http://www.surescripts.com/messaging", "PatientLocation", index, newValue);
		}

		internal void ReplacePatientLocationAt( PatientLocationType newValue, int index )
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PatientLocation", index, newValue);
		}



	/// <summary>
	/// Foreach adapter over the PatientRelationship children; it holds only the back reference and
	/// asks the parent for items on demand.
	/// </summary>
	internal class PatientRelationshipCollection : IEnumerable
	{
		/// <summary>
		/// Null until the parent's SetCollectionParents runs.
		/// </summary>
		private HistoryRequestPatientType parent;

		internal HistoryRequestPatientType Parent
		{
			set {
				this.parent = value;
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		/// <summary>
		/// Returns a fresh enumerator on each call, so separate foreach loops do not share a
		/// position.
		/// </summary>
		internal PatientRelationshipEnumerator GetEnumerator()
		{
			return new PatientRelationshipEnumerator(this.parent);
		}
	}

	/// <summary>
	/// Index-based enumerator that asks the parent for count and items on each step; DOM changes
	/// made mid-loop affect what it returns next.
	/// </summary>
	internal class PatientRelationshipEnumerator: IEnumerator
	{
		private readonly HistoryRequestPatientType parent;
		/// <summary>
		/// Starts at -1 so the first MoveNext moves to index 0.
		/// </summary>
		private int nIndex;

		internal PatientRelationshipEnumerator(HistoryRequestPatientType par)
		{
			this.parent=par;
			nIndex = -1;
		}

		/// <summary>
		/// Builds a new parsed value object on each read, so reading Current twice gives two equal,
		/// separate objects.
		/// </summary>
		internal PatientRelationshipType Current
		{
			get { 
				return (this.parent.GetPatientRelationshipAt( nIndex ));
			}
		}

		public void Reset()
		{
			nIndex = -1;
		}

		/// <summary>
		/// Increments and then compares with the live count; with no children the first call gives
		/// 0 &lt; 0, which is false, and the loop body never runs.
		/// </summary>
		public bool MoveNext()
		{
			nIndex ++;
			return(nIndex < this.parent.PatientRelationshipCount);
		}


		Object IEnumerator.Current
		{
			get { return(Current); }
		}

	}

	/// <summary>
	/// Same pattern for Identification children; each item is a live wrapper around its element.
	/// </summary>
	internal class IdentificationCollection : IEnumerable
	{
		private HistoryRequestPatientType parent;

		internal HistoryRequestPatientType Parent
		{
			set {
				this.parent = value;
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		internal IdentificationEnumerator GetEnumerator()
		{
			return new IdentificationEnumerator(this.parent);
		}
	}

	/// <summary>
	/// Mirrors PatientRelationshipEnumerator, stepping by index through GetIdentificationAt.
	/// </summary>
	internal class IdentificationEnumerator: IEnumerator
	{
		private readonly HistoryRequestPatientType parent;
		private int nIndex;

		internal IdentificationEnumerator(HistoryRequestPatientType par)
		{
			this.parent=par;
			nIndex = -1;
		}

		internal PatientIDType Current
		{
			get { 
				return (this.parent.GetIdentificationAt( nIndex ));
			}
		}

		public void Reset()
		{
			nIndex = -1;
		}

		/// <summary>
		/// Recounts on each step, so removing an Identification inside the loop shortens the range
		/// and shifts later items back by one.
		/// </summary>
		public bool MoveNext()
		{
			nIndex ++;
			return(nIndex < this.parent.IdentificationCount);
		}


		Object IEnumerator.Current
		{
			get { return(Current); }
		}

	}

	/// <summary>
	/// Enumerates Name children; a valid element yields exactly one item.
	/// </summary>
	internal class NameCollection : IEnumerable
	{
		private HistoryRequestPatientType parent;

		internal HistoryRequestPatientType Parent
		{
			set {
				this.parent = value;
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		internal NameEnumerator GetEnumerator()
		{
			return new NameEnumerator(this.parent);
		}
	}

	/// <summary>
	/// Each Current read wraps the Name node at nIndex afresh.
	/// </summary>
	internal class NameEnumerator: IEnumerator
	{
		private readonly HistoryRequestPatientType parent;
		private int nIndex;

		internal NameEnumerator(HistoryRequestPatientType par)
		{
			this.parent=par;
			nIndex = -1;
		}

		internal MandatoryPatientNameType Current
		{
			get { 
				return (this.parent.GetNameAt( nIndex ));
			}
		}

		public void Reset()
		{
			nIndex = -1;
		}

		/// <summary>
		/// Trace with one Name: the first call sets nIndex to 0 and returns 0 &lt; 1, true; the
		/// second sets 1 and returns false.
		/// </summary>
		public bool MoveNext()
		{
			nIndex ++;
			return(nIndex < this.parent.NameCount);
		}


		Object IEnumerator.Current
		{
			get { return(Current); }
		}

	}

	/// <summary>
	/// Enumerates Gender children as parsed values, not live nodes.
	/// </summary>
	internal class GenderCollection : IEnumerable
	{
		private HistoryRequestPatientType parent;

		internal HistoryRequestPatientType Parent
		{
			set {
				this.parent = value;
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		internal GenderEnumerator GetEnumerator()
		{
			return new GenderEnumerator(this.parent);
		}
	}

	/// <summary>
	/// Current parses the text at nIndex again on each read.
	/// </summary>
	internal class GenderEnumerator: IEnumerator
	{
		private readonly HistoryRequestPatientType parent;
		private int nIndex;

		internal GenderEnumerator(HistoryRequestPatientType par)
		{
			this.parent=par;
			nIndex = -1;
		}

		internal GenderType Current
		{
			get { 
				return (this.parent.GetGenderAt( nIndex ));
			}
		}

		public void Reset()
		{
			nIndex = -1;
		}

		/// <summary>
		/// Live count check, as in the other enumerators.
		/// </summary>
		public bool MoveNext()
		{
			nIndex ++;
			return(nIndex < this.parent.GenderCount);
		}


		Object IEnumerator.Current
		{
			get { return(Current); }
		}

	}

	/// <summary>
	/// Enumerates DateOfBirth children as live DateType wrappers.
	/// </summary>
	internal class DateOfBirthCollection : IEnumerable
	{
		private HistoryRequestPatientType parent;

		internal HistoryRequestPatientType Parent
		{
			set {
				this.parent = value;
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		internal DateOfBirthEnumerator GetEnumerator()
		{
			return new DateOfBirthEnumerator(this.parent);
		}
	}

	/// <summary>
	/// Index-based; Reset puts it back before the first item.
	/// </summary>
	internal class DateOfBirthEnumerator: IEnumerator
	{
		private readonly HistoryRequestPatientType parent;
		private int nIndex;

		internal DateOfBirthEnumerator(HistoryRequestPatientType par)
		{
			this.parent=par;
			nIndex = -1;
		}

		internal DateType Current
		{
			get { 
				return (this.parent.GetDateOfBirthAt( nIndex ));
			}
		}

		public void Reset()
		{
			nIndex = -1;
		}

		public bool MoveNext()
		{
			nIndex ++;
			return(nIndex < this.parent.DateOfBirthCount);
		}


		Object IEnumerator.Current
		{
			get { return(Current); }
		}

	}

	/// <summary>
	/// Enumerates Address children as live AddressType wrappers.
	/// </summary>
	internal class AddressCollection : IEnumerable
	{
		private HistoryRequestPatientType parent;

		internal HistoryRequestPatientType Parent
		{
			set {
				this.parent = value;
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		internal AddressEnumerator GetEnumerator()
		{
			return new AddressEnumerator(this.parent);
		}
	}

	/// <summary>
	/// Steps through GetAddressAt by index against the live AddressCount.
	/// </summary>
	internal class AddressEnumerator: IEnumerator
	{
		private readonly HistoryRequestPatientType parent;
		private int nIndex;

		internal AddressEnumerator(HistoryRequestPatientType par)
		{
			this.parent=par;
			nIndex = -1;
		}

		internal AddressType Current
		{
			get { 
				return (this.parent.GetAddressAt( nIndex ));
			}
		}

		public void Reset()
		{
			nIndex = -1;
		}

		public bool MoveNext()
		{
			nIndex ++;
			return(nIndex < this.parent.AddressCount);
		}


		Object IEnumerator.Current
		{
			get { return(Current); }
		}

	}

	/// <summary>
	/// Enumerates CommunicationNumbers children as live wrappers.
	/// </summary>
	internal class CommunicationNumbersCollection : IEnumerable
	{
		private HistoryRequestPatientType parent;

		internal HistoryRequestPatientType Parent
		{
			set {
				this.parent = value;
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		internal CommunicationNumbersEnumerator GetEnumerator()
		{
			return new CommunicationNumbersEnumerator(this.parent);
		}
	}

	/// <summary>
	/// Steps through GetCommunicationNumbersAt by index against the live count.
	/// </summary>
	internal class CommunicationNumbersEnumerator: IEnumerator
	{
		private readonly HistoryRequestPatientType parent;
		private int nIndex;

		internal CommunicationNumbersEnumerator(HistoryRequestPatientType par)
		{
			this.parent=par;
			nIndex = -1;
		}

		internal CommunicationNumbersType Current
		{
			get { 
				return (this.parent.GetCommunicationNumbersAt( nIndex ));
			}
		}

		public void Reset()
		{
			nIndex = -1;
		}

		public bool MoveNext()
		{
			nIndex ++;
			return(nIndex < this.parent.CommunicationNumbersCount);
		}


		Object IEnumerator.Current
		{
			get { return(Current); }
		}

	}

	/// <summary>
	/// Enumerates PatientLocation children as live wrappers.
	/// </summary>
	internal class PatientLocationCollection : IEnumerable
	{
		private HistoryRequestPatientType parent;

		internal HistoryRequestPatientType Parent
		{
			set {
				this.parent = value;
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		internal PatientLocationEnumerator GetEnumerator()
		{
			return new PatientLocationEnumerator(this.parent);
		}
	}

	/// <summary>
	/// Same index scheme as the other enumerators, with PatientLocationCount as the bound.
	/// </summary>
	internal class PatientLocationEnumerator: IEnumerator
	{
		private readonly HistoryRequestPatientType parent;
		private int nIndex;

		internal PatientLocationEnumerator(HistoryRequestPatientType par)
		{
			this.parent=par;
			nIndex = -1;
		}

		internal PatientLocationType Current
		{
			get { 
				return (this.parent.GetPatientLocationAt( nIndex ));
			}
		}

		public void Reset()
		{
			nIndex = -1;
		}

		/// <summary>
		/// An element added during the loop raises the count, so it is visited if it lands after
		/// the current index.
		/// </summary>
		public bool MoveNext()
		{
			nIndex ++;
			return(nIndex < this.parent.PatientLocationCount);
		}


		Object IEnumerator.Current
		{
			get { return(Current); }
		}

	}


	}
}

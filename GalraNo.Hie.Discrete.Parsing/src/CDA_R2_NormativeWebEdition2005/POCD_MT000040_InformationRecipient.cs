/*
 * Gives typed read and write access to one XML element through the Node base class: the
 * unqualified attributes nullFlavor and typeCode, and the child elements realmCode, typeId,
 * templateId and intendedRecipient in the urn:hl7-org:v3 namespace. No value is cached. Each
 * count, test, get, add, insert, replace and remove goes to the underlying DOM when it is called.
 * The nested collection and enumerator classes walk those same accessors by index through a parent
 * reference, which every constructor sets. AdjustPrefix descends the element's subtree by wrapping
 * each matched child element in its own type. The static min and max counts describe cardinality,
 * but none of the mutators here consult them.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	using System;
	using System.Collections;
	using System.Xml;
	using System.Xml.Serialization;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	
	internal class POCD_MT000040_InformationRecipient : Node
	{
		/// <summary>
		/// These collection fields hold no items of their own. Each is an enumerable view that
		/// reads back through this object once SetCollectionParents has given it a parent.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		
		internal typeCodeCollection MytypeCodes = new typeCodeCollection();
		
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		
		internal typeIdCollection MytypeIds = new typeIdCollection();
		
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		
		internal intendedRecipientCollection MyintendedRecipients = new intendedRecipientCollection();
		
		internal POCD_MT000040_InformationRecipient(XmlDocument doc)
			: base(doc)
		{
			// Every constructor ends with this call. Without it, each collection's parent stays
			// null, and MoveNext on any of its enumerators would throw a NullReferenceException.
			this.SetCollectionParents();
		}
		
		internal POCD_MT000040_InformationRecipient(XmlNode node)
			: base(node)
		{
			this.SetCollectionParents();
		}
		
		internal POCD_MT000040_InformationRecipient(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
			: base(node)
		{
			this.SetCollectionParents();
		}
		
		internal POCD_MT000040_InformationRecipient(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			this.SetCollectionParents();
		}
		
		/// <summary>
		/// Attributes are passed to InternalAdjustPrefix with false and elements with true. Each
		/// matched element is then wrapped in its own type so that its AdjustPrefix continues down
		/// that element's children.
		/// </summary>
		internal override void AdjustPrefix()
		{
			//Attributes
			for (XmlNode node = this.GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); node != null; node = this.GetDomNextChild(NodeType.Attribute, "", "nullFlavor", node))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(node, false);
			}
			for (XmlNode node = this.GetDomFirstChild(NodeType.Attribute, "", "typeCode"); node != null; node = this.GetDomNextChild(NodeType.Attribute, "", "typeCode", node))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(node, false);
			}
			
			// Only elements in urn:hl7-org:v3 match. A realmCode element in any other namespace is
			// skipped and keeps its prefix.
			for (XmlNode node = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); node != null; node = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", node))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(node, true);
				((CS2)new CS2(node)).AdjustPrefix();
			}
			for (XmlNode node = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); node != null; node = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", node))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(node, true);
				((POCD_MT000040_InfrastructureRoot_typeId)new POCD_MT000040_InfrastructureRoot_typeId(node)).AdjustPrefix();
			}
			for (XmlNode node = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); node != null; node = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", node))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(node, true);
				((II)new II(node)).AdjustPrefix();
			}
			for (XmlNode node = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "intendedRecipient"); node != null; node = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "intendedRecipient", node))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(node, true);
				((POCD_MT000040_IntendedRecipient)new POCD_MT000040_IntendedRecipient(node)).AdjustPrefix();
			}
		}
		
		internal void SetXsiType()
		{
			// The cast assumes the wrapped node is an element. A wrapper built around any other
			// node kind throws InvalidCastException here.
			XmlElement el = ((XmlElement)this.domNode);
			// Writes the type attribute in the XML Schema instance namespace. The DOM chooses the
			// prefix, and any earlier value of that attribute is overwritten.
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "POCD_MT000040.InformationRecipient");
		}
		
		#region nullFlavor Property
		/// <summary>
		/// The static method and the property below each return the same constant. A minimum of 0
		/// with a maximum of 1 makes nullFlavor an optional single value.
		/// </summary>
		internal static int GetnullFlavorMinCount()
		{
			return 0;
		}
		
		internal static int nullFlavorMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int GetnullFlavorMaxCount()
		{
			return 1;
		}
		
		internal static int nullFlavorMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// The count is taken from the DOM on every call. For an attribute it can only be 0 or 1,
		/// because an XML element carries at most one attribute of a given name.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			// Note that nullFlavorCount is an int already so there is no need
			// to convert.
			return this.DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}
		
		internal int nullFlavorCount
		{
			get
			{
				// Note that GetnullFlavorCount() is an int already so there is no need
				// to convert.
				return this.DomChildCount(NodeType.Attribute, "", "nullFlavor");
			}
		}
		
		internal bool HasnullFlavor()
		{
			return this.HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
		
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}
		
		/// <summary>
		/// Attributes are returned by value: the attribute's text is read and parsed into a new
		/// NullFlavor. Changing the result therefore does not touch the document until
		/// ReplacenullFlavorAt writes it back.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}
		
		/// <summary>
		/// The cursor pattern is: take the starting cursor, stop when it is null, read it with
		/// GetnullFlavorValueAtCursor, then move on with GetAdvancednullFlavorCursor. AdjustPrefix
		/// loops in the same way.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return this.GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}
		
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}
		
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has ended. Reading it throws XmlException, so callers
			// test for null before reading.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			// Reads the node's Value property directly instead of going through GetDomNodeValue as
			// GetnullFlavorAt does.
			return new NullFlavor(curNode.Value);
		}
		
		/// <summary>
		/// The single-value getter and the nullFlavor property both read index 0.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0);
		}
		
		internal NullFlavor nullFlavor
		{
			get
			{
				return GetnullFlavorAt(0);
			}
		}
		
		internal void RemovenullFlavorAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}
		
		
		/// <summary>
		/// Removes only the entry at index 0. That is enough here because an element cannot hold a
		/// second nullFlavor attribute.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}
		
		/// <summary>
		/// When newValue reports IsNull, nothing is written and null is returned. Otherwise the
		/// attribute is appended with newValue.ToString() as its text, and the new node is
		/// returned.
		/// </summary>
		internal XmlNode AddnullFlavor(NullFlavor newValue)
		{
			if (newValue.IsNull() == false)
				return this.AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
			return null;
		}
		
		/// <summary>
		/// As with Add, a value that reports IsNull is ignored without any signal to the caller.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (newValue.IsNull() == false)
				this.InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		
		/// <summary>
		/// Overwrites the text of the attribute at index with newValue.ToString().
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			this.ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		
		#endregion
		
		#region typeCode Property
		/// <summary>
		/// Same cardinality as nullFlavor: typeCode is an optional single attribute.
		/// </summary>
		internal static int GettypeCodeMinCount()
		{
			return 0;
		}
		
		internal static int typeCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int GettypeCodeMaxCount()
		{
			return 1;
		}
		
		internal static int typeCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		internal int GettypeCodeCount()
		{
			// Note that typeCodeCount is an int already so there is no need
			// to convert.
			return this.DomChildCount(NodeType.Attribute, "", "typeCode");
		}
		
		internal int typeCodeCount
		{
			get
			{
				// Note that GettypeCodeCount() is an int already so there is no need
				// to convert.
				return this.DomChildCount(NodeType.Attribute, "", "typeCode");
			}
		}
		
		internal bool HastypeCode()
		{
			return this.HasDomChild(NodeType.Attribute, "", "typeCode");
		}
		
		/// <summary>
		/// Returns a default x_InformationRecipient that is not linked to the document. It must be
		/// passed to AddtypeCode or InserttypeCodeAt to take effect.
		/// </summary>
		internal x_InformationRecipient NewtypeCode()
		{
			return new x_InformationRecipient();
		}
		
		/// <summary>
		/// Like GetnullFlavorAt, this parses the attribute text into a new value object on each
		/// call.
		/// </summary>
		internal x_InformationRecipient GettypeCodeAt(int index)
		{
			return new x_InformationRecipient(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
		}
		
		internal XmlNode GetStartingtypeCodeCursor()
		{
			return this.GetDomFirstChild(NodeType.Attribute, "", "typeCode");
		}
		
		internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);
		}
		
		internal x_InformationRecipient GettypeCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new x_InformationRecipient(curNode.Value);
		}
		
		internal x_InformationRecipient GettypeCode()
		{
			return GettypeCodeAt(0);
		}
		
		internal x_InformationRecipient typeCode
		{
			get
			{
				return GettypeCodeAt(0);
			}
		}
		
		internal void RemovetypeCodeAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);
		}
		
		
		internal void RemovetypeCode()
		{
			RemovetypeCodeAt(0);
		}
		
		/// <summary>
		/// A value that reports IsNull adds nothing and yields null, the same as AddnullFlavor.
		/// </summary>
		internal XmlNode AddtypeCode(x_InformationRecipient newValue)
		{
			if (newValue.IsNull() == false)
				return this.AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());
			return null;
		}
		
		internal void InserttypeCodeAt(x_InformationRecipient newValue, int index)
		{
			if (newValue.IsNull() == false)
				this.InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}
		
		internal void ReplacetypeCodeAt(x_InformationRecipient newValue, int index)
		{
			this.ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}
		
		#endregion
		
		#region realmCode Property

		#region CS realmCode wrappers
		internal static int GetrealmCodeMinCount()
		{
			return 0;
		}
		
		internal static int realmCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// int.MaxValue serves as "no upper bound", so realmCode may repeat any number of times.
		/// </summary>
		internal static int GetrealmCodeMaxCount()
		{
			return int.MaxValue;
		}
		
		internal static int realmCodeMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		
		/// <summary>
		/// Counts realmCode children in urn:hl7-org:v3 only, read fresh from the DOM on each call.
		/// </summary>
		internal int GetrealmCodeCount()
		{
			// Note that realmCodeCount is an int already so there is no need
			// to convert.
			return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		
		internal int realmCodeCount
		{
			get
			{
				// Note that GetrealmCodeCount() is an int already so there is no need
				// to convert.
				return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}
		}
		
		internal bool HasrealmCode()
		{
			return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		
		/// <summary>
		/// Creates a realmCode element owned by this node's document, so it can later be appended
		/// to this node. It is not attached: it stays out of the tree until passed to AddrealmCode,
		/// InsertrealmCodeAt or ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2(((XmlNode)this.domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3")));
		}
		
		/// <summary>
		/// Child elements are passed to the wrapper as nodes, unlike attributes, which are passed
		/// as parsed text.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index)
		{
			return new CS2(this.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}
		
		internal XmlNode GetStartingrealmCodeCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		
		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}
		
		/// <summary>
		/// Throws XmlException on a null cursor. Otherwise it wraps the cursor node itself.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CS2(curNode);
		}
		
		internal CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0);
		}
		
		internal CS2 realmCode
		{
			get
			{
				return GetrealmCodeAt(0);
			}
		}
		
		internal void RemoverealmCodeAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}
		
		
		/// <summary>
		/// Removing index 0 shifts the remaining entries down, so the loop clears every repetition.
		/// For example, with three realmCode children it runs three times, and HasrealmCode then
		/// returns false.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
			{
				RemoverealmCodeAt(0);
			}
		}

		/// <summary>
		/// Appends newValue under the realmCode name in urn:hl7-org:v3 and returns the resulting
		/// node.
		/// </summary>
		internal XmlNode AddrealmCode(CS2 newValue)
		{
			return this.AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}
		
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		#endregion
		
		#endregion
		
		#region typeId Property

		#region POCD_MT000040_InfrastructureRoot typeId wrappers
		/// <summary>
		/// typeId is optional and appears at most once.
		/// </summary>
		internal static int GettypeIdMinCount()
		{
			return 0;
		}
		
		internal static int typeIdMinCount
		{
			get
			{
				return 0;
			}
		}
		
		internal static int GettypeIdMaxCount()
		{
			return 1;
		}
		
		internal static int typeIdMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		internal int GettypeIdCount()
		{
			// Note that typeIdCount is an int already so there is no need
			// to convert.
			return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		
		internal int typeIdCount
		{
			get
			{
				// Note that GettypeIdCount() is an int already so there is no need
				// to convert.
				return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
			}
		}
		
		internal bool HastypeId()
		{
			return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		
		/// <summary>
		/// Same pattern as NewrealmCode. The typeId element is created in the owner document but
		/// left unattached.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(((XmlNode)this.domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3")));
		}
		
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(this.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}
		
		internal XmlNode GetStartingtypeIdCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		
		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}
		
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}
		
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0);
		}
		
		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return GettypeIdAt(0);
			}
		}
		
		internal void RemovetypeIdAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}
		
		
		/// <summary>
		/// Removes only the first typeId. Because at most one is expected, this is not a loop like
		/// RemoverealmCode.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}

		internal XmlNode AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			return this.AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}
		
		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		
		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		#endregion
		
		#endregion
		
		#region templateId Property

		#region II templateId wrappers
		internal static int GettemplateIdMinCount()
		{
			return 0;
		}
		
		internal static int templateIdMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// templateId is unbounded, like realmCode.
		/// </summary>
		internal static int GettemplateIdMaxCount()
		{
			return int.MaxValue;
		}
		
		internal static int templateIdMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		
		internal int GettemplateIdCount()
		{
			// Note that templateIdCount is an int already so there is no need
			// to convert.
			return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		
		internal int templateIdCount
		{
			get
			{
				// Note that GettemplateIdCount() is an int already so there is no need
				// to convert.
				return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
			}
		}
		
		internal bool HastemplateId()
		{
			return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		
		/// <summary>
		/// Creates an unattached templateId element in the owner document for later use with
		/// AddtemplateId or InserttemplateIdAt.
		/// </summary>
		internal II NewtemplateId()
		{
			return new II(((XmlNode)this.domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3")));
		}
		
		internal II GettemplateIdAt(int index)
		{
			return new II(this.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}
		
		internal XmlNode GetStartingtemplateIdCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		
		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}
		
		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new II(curNode);
		}
		
		internal II GettemplateId()
		{
			return GettemplateIdAt(0);
		}
		
		internal II templateId
		{
			get
			{
				return GettemplateIdAt(0);
			}
		}
		
		internal void RemovetemplateIdAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}
		
		
		/// <summary>
		/// Clears every templateId by repeatedly removing index 0 until HastemplateId returns
		/// false.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
			{
				RemovetemplateIdAt(0);
			}
		}

		internal XmlNode AddtemplateId(II newValue)
		{
			return this.AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}
		
		internal void InserttemplateIdAt(II newValue, int index)
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		
		internal void ReplacetemplateIdAt(II newValue, int index)
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		#endregion
		
		#endregion

		#region intendedRecipient Property

		#region POCD_MT000040_IntendedRecipient wrappers
		/// <summary>
		/// intendedRecipient is the only member here with a minimum of 1: exactly one is expected.
		/// The counts are informational only.
		/// </summary>
		internal static int GetintendedRecipientMinCount()
		{
			return 1;
		}
		
		internal static int intendedRecipientMinCount
		{
			get
			{
				return 1;
			}
		}
		
		internal static int GetintendedRecipientMaxCount()
		{
			return 1;
		}
		
		internal static int intendedRecipientMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		internal int GetintendedRecipientCount()
		{
			// Note that intendedRecipientCount is an int already so there is no need
			// to convert.
			return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "intendedRecipient");
		}
		
		internal int intendedRecipientCount
		{
			get
			{
				// Note that GetintendedRecipientCount() is an int already so there is no need
				// to convert.
				return this.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "intendedRecipient");
			}
		}
		
		internal bool HasintendedRecipient()
		{
			return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "intendedRecipient");
		}
		
		/// <summary>
		/// The new intendedRecipient element is unattached until it is added, inserted or used as a
		/// replacement.
		/// </summary>
		internal POCD_MT000040_IntendedRecipient NewintendedRecipient()
		{
			return new POCD_MT000040_IntendedRecipient(((XmlNode)this.domNode.OwnerDocument.CreateElement("intendedRecipient", "urn:hl7-org:v3")));
		}
		
		internal POCD_MT000040_IntendedRecipient GetintendedRecipientAt(int index)
		{
			return new POCD_MT000040_IntendedRecipient(this.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "intendedRecipient", index));
		}
		
		internal XmlNode GetStartingintendedRecipientCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "intendedRecipient");
		}
		
		internal XmlNode GetAdvancedintendedRecipientCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "intendedRecipient", curNode);
		}
		
		internal POCD_MT000040_IntendedRecipient GetintendedRecipientValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new POCD_MT000040_IntendedRecipient(curNode);
		}
		
		internal POCD_MT000040_IntendedRecipient GetintendedRecipient()
		{
			return GetintendedRecipientAt(0);
		}
		
		internal POCD_MT000040_IntendedRecipient intendedRecipient
		{
			get
			{
				return GetintendedRecipientAt(0);
			}
		}
		
		internal void RemoveintendedRecipientAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "intendedRecipient", index);
		}
		
		
		/// <summary>
		/// Removes the single intendedRecipient. Nothing here adds a replacement, so the element
		/// can be left below its minimum count.
		/// </summary>
		internal void RemoveintendedRecipient()
		{
			RemoveintendedRecipientAt(0);
		}

		/// <summary>
		/// Appends without checking the current count. A second call would produce two
		/// intendedRecipient children, and the getters read only index 0.
		/// </summary>
		internal XmlNode AddintendedRecipient(POCD_MT000040_IntendedRecipient newValue)
		{
			return this.AppendDomElement("urn:hl7-org:v3", "intendedRecipient", newValue);
		}
		
		internal void InsertintendedRecipientAt(POCD_MT000040_IntendedRecipient newValue, int index)
		{
			this.InsertDomElementAt("urn:hl7-org:v3", "intendedRecipient", index, newValue);
		}
		
		internal void ReplaceintendedRecipientAt(POCD_MT000040_IntendedRecipient newValue, int index)
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3", "intendedRecipient", index, newValue);
		}
		#endregion
		
		#endregion
		
		/// <summary>
		/// Gives each collection its back-reference. The constructors call this so that enumeration
		/// works on any instance.
		/// </summary>
		private void SetCollectionParents()
		{
			this.MynullFlavors.Parent = this;
			this.MytypeCodes.Parent = this;
			this.MyrealmCodes.Parent = this;
			this.MytypeIds.Parent = this;
			this.MytemplateIds.Parent = this;
			this.MyintendedRecipients.Parent = this;
		}
		
		/// <summary>
		/// Each GetEnumerator call returns a new enumerator, so separate foreach loops over the
		/// same collection do not share position.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			private POCD_MT000040_InformationRecipient parent;
			internal POCD_MT000040_InformationRecipient Parent
			{
				set
				{
					parent = value;
				}
			}
			
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(this.parent);
			}
			
			/// <summary>
			/// The explicit interface method lets foreach and non-generic callers use the typed
			/// enumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// The enumerator keeps only an index and reads through the parent each time, so it always
		/// sees the current DOM.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator
		{
			private int nIndex;
			
			private POCD_MT000040_InformationRecipient parent;
			
			internal nullFlavorEnumerator(POCD_MT000040_InformationRecipient par)
			{
				this.parent = par;
				// Starting at -1 makes the first MoveNext land on index 0.
				nIndex = -1;
			}
			
			public void Reset()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// The count is read again on every step. With one nullFlavor, the first call gives 0
			/// &lt; 1, which is true, and the second gives 1 &lt; 1, which is false. Removing
			/// entries during enumeration shortens the walk.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.nullFlavorCount);
			}
			
			/// <summary>
			/// Builds a new NullFlavor from the DOM on every access instead of holding a stored
			/// item.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return (parent.GetnullFlavorAt(nIndex));
				}
			}
			
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
			
		}
		
		/// <summary>
		/// Same shape as nullFlavorCollection, applied to the typeCode attribute.
		/// </summary>
		internal class typeCodeCollection : IEnumerable
		{
			private POCD_MT000040_InformationRecipient parent;
			internal POCD_MT000040_InformationRecipient Parent
			{
				set
				{
					parent = value;
				}
			}
			
			internal typeCodeEnumerator GetEnumerator()
			{
				return new typeCodeEnumerator(this.parent);
			}
			
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		
		internal class typeCodeEnumerator : IEnumerator
		{
			private int nIndex;
			
			private POCD_MT000040_InformationRecipient parent;
			
			internal typeCodeEnumerator(POCD_MT000040_InformationRecipient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			
			public void Reset()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// At most one typeCode exists, so this yields true at most once before returning
			/// false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.typeCodeCount);
			}
			
			internal x_InformationRecipient Current
			{
				get
				{
					return (parent.GettypeCodeAt(nIndex));
				}
			}
			
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
			
		}

		/// <summary>
		/// Enumerates realmCode child elements through GetrealmCodeAt.
		/// </summary>
		internal class realmCodeCollection : IEnumerable
		{
			private POCD_MT000040_InformationRecipient parent;
			internal POCD_MT000040_InformationRecipient Parent
			{
				set
				{
					parent = value;
				}
			}
			
			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(this.parent);
			}
			
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		
		internal class realmCodeEnumerator : IEnumerator
		{
			private int nIndex;
			
			private POCD_MT000040_InformationRecipient parent;
			
			internal realmCodeEnumerator(POCD_MT000040_InformationRecipient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			
			public void Reset()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// With three realmCode children, this returns true for indices 0, 1 and 2, then false
			/// at 3.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.realmCodeCount);
			}
			
			internal CS2 Current
			{
				get
				{
					// Wraps the node at the current index anew on each access.
					return (parent.GetrealmCodeAt(nIndex));
				}
			}
			
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
			
		}

		/// <summary>
		/// Enumerates the at-most-one typeId child.
		/// </summary>
		internal class typeIdCollection : IEnumerable
		{
			private POCD_MT000040_InformationRecipient parent;
			internal POCD_MT000040_InformationRecipient Parent
			{
				set
				{
					parent = value;
				}
			}
			
			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(this.parent);
			}
			
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		
		internal class typeIdEnumerator : IEnumerator
		{
			private int nIndex;
			
			private POCD_MT000040_InformationRecipient parent;
			
			internal typeIdEnumerator(POCD_MT000040_InformationRecipient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			
			public void Reset()
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				// Compares against the live typeId count, which is 0 or 1 when the cardinality is
				// respected.
				return (nIndex < parent.typeIdCount);
			}
			
			internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get
				{
					return (parent.GettypeIdAt(nIndex));
				}
			}
			
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
			
		}

		/// <summary>
		/// Enumerates templateId children, which may repeat without bound.
		/// </summary>
		internal class templateIdCollection : IEnumerable
		{
			private POCD_MT000040_InformationRecipient parent;
			internal POCD_MT000040_InformationRecipient Parent
			{
				set
				{
					parent = value;
				}
			}
			
			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(this.parent);
			}
			
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		
		internal class templateIdEnumerator : IEnumerator
		{
			private int nIndex;
			
			private POCD_MT000040_InformationRecipient parent;
			
			internal templateIdEnumerator(POCD_MT000040_InformationRecipient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			
			public void Reset()
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				// The count is re-read each step, so templateIds appended during the loop are
				// visited too.
				return (nIndex < parent.templateIdCount);
			}
			
			internal II Current
			{
				get
				{
					return (parent.GettemplateIdAt(nIndex));
				}
			}
			
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
			
		}

		/// <summary>
		/// Enumerates intendedRecipient children, normally exactly one.
		/// </summary>
		internal class intendedRecipientCollection : IEnumerable
		{
			private POCD_MT000040_InformationRecipient parent;
			internal POCD_MT000040_InformationRecipient Parent
			{
				set
				{
					parent = value;
				}
			}
			
			internal intendedRecipientEnumerator GetEnumerator()
			{
				return new intendedRecipientEnumerator(this.parent);
			}
			
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
		}
		
		internal class intendedRecipientEnumerator : IEnumerator
		{
			private int nIndex;
			
			private POCD_MT000040_InformationRecipient parent;
			
			internal intendedRecipientEnumerator(POCD_MT000040_InformationRecipient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			
			public void Reset()
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				// With one intendedRecipient, this yields a single item. Any extra appended
				// children would also be visited here, even though the getters read only index 0.
				return (nIndex < parent.intendedRecipientCount);
			}
			
			internal POCD_MT000040_IntendedRecipient Current
			{
				get
				{
					// Each access wraps the child at nIndex anew through GetintendedRecipientAt.
					return (parent.GetintendedRecipientAt(nIndex));
				}
			}
			
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
			
		}
	}
}

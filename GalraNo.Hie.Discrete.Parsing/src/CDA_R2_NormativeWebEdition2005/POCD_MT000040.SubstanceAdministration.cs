/*
 * Wraps one XML element and gives typed access to its four plain attributes and its nineteen child
 * element kinds, in one block of near-identical members per name. Each accessor goes to the
 * wrapped DOM through inherited helpers such as DomChildCount, GetDomChildAt and AppendDomElement,
 * and this class keeps no copy of any value. Attribute values come back as small value objects
 * built from the node text. Child elements come back as new wrapper objects around the found node.
 * Each constructor must link the 23 collection fields back to the new instance before foreach over
 * them can work, and AdjustPrefix walks every attribute and child element, recursing into each
 * child's own AdjustPrefix.
 */
using System;
using System.Xml;
using System.Collections;
using System.Runtime.InteropServices;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.Interfaces;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
/// <summary>
/// Adds INegatable to the Node base. HasnegationInd and negationInd are the only members of the
/// class itself declared public. In C#, field initializers run before the base constructor, so the
/// collection fields below already exist when each constructor body calls SetCollectionParents.
/// </summary>
internal class POCD_MT000040_SubstanceAdministration : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node, INegatable 
{

	/// <summary>
	/// Each collection field holds only a back reference to this instance, not the items.
	/// Enumerating one reads the live DOM children through the parent's Count property and GetXAt
	/// accessor. A collection whose Parent was never set hands its enumerator a null parent, and
	/// the first MoveNext then throws NullReferenceException, so SetCollectionParents must set
	/// every one of these.
	/// </summary>
	internal POCD_MT000040_SubstanceAdministration.nullFlavorCollection MynullFlavors = new POCD_MT000040_SubstanceAdministration.nullFlavorCollection();
	internal POCD_MT000040_SubstanceAdministration.classCodeCollection MyclassCodes = new POCD_MT000040_SubstanceAdministration.classCodeCollection();
	internal POCD_MT000040_SubstanceAdministration.moodCodeCollection MymoodCodes = new POCD_MT000040_SubstanceAdministration.moodCodeCollection();
	internal POCD_MT000040_SubstanceAdministration.negationIndCollection MynegationInds = new POCD_MT000040_SubstanceAdministration.negationIndCollection();
	/// <summary>
	/// Attribute-backed collections end at MynegationInds; from this field on, each collection
	/// stands for child elements in the urn:hl7-org:v3 namespace.
	/// </summary>
	internal POCD_MT000040_SubstanceAdministration.realmCodeCollection MyrealmCodes = new POCD_MT000040_SubstanceAdministration.realmCodeCollection();
	internal POCD_MT000040_SubstanceAdministration.typeIdCollection MytypeIds = new POCD_MT000040_SubstanceAdministration.typeIdCollection();
	internal POCD_MT000040_SubstanceAdministration.templateIdCollection MytemplateIds = new POCD_MT000040_SubstanceAdministration.templateIdCollection();
	internal POCD_MT000040_SubstanceAdministration.idCollection Myids = new POCD_MT000040_SubstanceAdministration.idCollection();
	internal POCD_MT000040_SubstanceAdministration.codeCollection Mycodes = new POCD_MT000040_SubstanceAdministration.codeCollection();
	internal POCD_MT000040_SubstanceAdministration.textCollection Mytexts = new POCD_MT000040_SubstanceAdministration.textCollection();
	internal POCD_MT000040_SubstanceAdministration.statusCodeCollection MystatusCodes = new POCD_MT000040_SubstanceAdministration.statusCodeCollection();
	internal POCD_MT000040_SubstanceAdministration.effectiveTimeCollection MyeffectiveTimes = new POCD_MT000040_SubstanceAdministration.effectiveTimeCollection();
	internal POCD_MT000040_SubstanceAdministration.priorityCodeCollection MypriorityCodes = new POCD_MT000040_SubstanceAdministration.priorityCodeCollection();
	internal POCD_MT000040_SubstanceAdministration.routeCodeCollection MyrouteCodes = new POCD_MT000040_SubstanceAdministration.routeCodeCollection();
	internal POCD_MT000040_SubstanceAdministration.approachSiteCodeCollection MyapproachSiteCodes = new POCD_MT000040_SubstanceAdministration.approachSiteCodeCollection();
	internal POCD_MT000040_SubstanceAdministration.doseQuantityCollection MydoseQuantitys = new POCD_MT000040_SubstanceAdministration.doseQuantityCollection();
	internal POCD_MT000040_SubstanceAdministration.rateQuantityCollection MyrateQuantitys = new POCD_MT000040_SubstanceAdministration.rateQuantityCollection();
	internal POCD_MT000040_SubstanceAdministration.administrationUnitCodeCollection MyadministrationUnitCodes = new POCD_MT000040_SubstanceAdministration.administrationUnitCodeCollection();
	internal POCD_MT000040_SubstanceAdministration.consumableCollection Myconsumables = new POCD_MT000040_SubstanceAdministration.consumableCollection();
	internal POCD_MT000040_SubstanceAdministration.performerCollection Myperformers = new POCD_MT000040_SubstanceAdministration.performerCollection();
	internal POCD_MT000040_SubstanceAdministration.authorCollection Myauthors = new POCD_MT000040_SubstanceAdministration.authorCollection();
	internal POCD_MT000040_SubstanceAdministration.participantCollection Myparticipants = new POCD_MT000040_SubstanceAdministration.participantCollection();
	internal POCD_MT000040_SubstanceAdministration.entryRelationshipCollection MyentryRelationships = new POCD_MT000040_SubstanceAdministration.entryRelationshipCollection();
	/// <summary>
	/// Wraps a whole XmlDocument. Like every constructor here, its body only calls
	/// SetCollectionParents, and a new constructor must do the same or enumeration over the
	/// collection fields fails.
	/// </summary>
	internal POCD_MT000040_SubstanceAdministration(XmlDocument doc)
		: base(doc)
    {
    	SetCollectionParents();
    }
	
	/// <summary>
	/// Wraps an existing XmlNode, the same way this class wraps its own children when it builds
	/// CS2, II and the other types around found nodes.
	/// </summary>
	internal POCD_MT000040_SubstanceAdministration(XmlNode node)
		: base(node)
    {
    	SetCollectionParents();
    }
	
	/// <summary>
	/// Builds from another Node wrapper through the matching base constructor; the collections
	/// still need their parent set afterwards, as in the other overloads.
	/// </summary>
	internal POCD_MT000040_SubstanceAdministration(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
		: base(node)
	{
    	SetCollectionParents();
	}
	
	
	/// <summary>
	/// Passes the Document, namespace URI, prefix and local name unchanged to the base constructor,
	/// then links the collections.
	/// </summary>
	internal POCD_MT000040_SubstanceAdministration(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
		: base(doc, namespaceURI, prefix, name)
	{
    	SetCollectionParents();
	}
	
	/// <summary>
	/// Visits the four attributes first and then each child element kind in a fixed order, calling
	/// InternalAdjustPrefix on every node it finds. Attributes pass false and elements pass true as
	/// the second argument. Each element is also wrapped in its schema type and that type's
	/// AdjustPrefix is called, so one call here carries the walk down into the children's own
	/// members.
	/// </summary>
	internal override void AdjustPrefix()
	{
		// Attribute loops look names up with an empty namespace URI, the same way every attribute
		// accessor below addresses them. Each loop stops when GetDomNextChild yields null, and the
		// cursor methods further down rely on the same ending.
		for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
			InternalAdjustPrefix(curNode, false);
		for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "classCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "classCode", curNode))
			InternalAdjustPrefix(curNode, false);
		for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "moodCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode))
			InternalAdjustPrefix(curNode, false);
		for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "negationInd"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "negationInd", curNode))
			InternalAdjustPrefix(curNode, false);
		// Element loops search only the urn:hl7-org:v3 namespace, the one every element accessor
		// in this class uses.
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
		{
			// The element's own prefix is handled first, then its content through the wrapper. The
			// wrapper chosen for each name matches the type its GetXAt accessor returns, here CS2
			// for realmCode; keep the two in step when changing a child's type.
			InternalAdjustPrefix(curNode, true);
			new CS2(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			// typeId uses POCD_MT000040_InfrastructureRoot_typeId, the same type NewtypeId and
			// GettypeIdAt build.
			new POCD_MT000040_InfrastructureRoot_typeId(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			// templateId and id are both wrapped as II; only the element name differs between the
			// two loops.
			new II(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			new II(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			// code and approachSiteCode share CD, while priorityCode, routeCode and
			// administrationUnitCode share CE.
			new CD(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "text"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "text", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			new ED(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "statusCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "statusCode", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			new CS2(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			// effectiveTime is walked as SXCM_TS, the same type GeteffectiveTimeAt returns.
			new SXCM_TS(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			new CE(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "routeCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "routeCode", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			new CE(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			new CD(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "doseQuantity"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "doseQuantity", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			// doseQuantity and rateQuantity are both walked as IVL_PQ.
			new IVL_PQ(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "rateQuantity"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "rateQuantity", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			new IVL_PQ(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "administrationUnitCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "administrationUnitCode", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			new CE(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "consumable"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "consumable", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			// From here on the children are composite wrapper types, and their AdjustPrefix
			// carries the walk into their own attributes and elements.
			new POCD_MT000040_Consumable(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "performer"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "performer", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			new POCD_MT000040_Performer2(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "author"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "author", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			new POCD_MT000040_Author(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "participant"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "participant", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			new POCD_MT000040_Participant2(curNode).AdjustPrefix();
		}
		for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", curNode))
		{
			InternalAdjustPrefix(curNode, true);
			// entryRelationship is the last kind visited. A child kind added to this class needs a
			// loop of its own here, or its prefixes are never adjusted.
			new POCD_MT000040_EntryRelationship(curNode).AdjustPrefix();
		}
	}
	
	
//-----------------------------------------
// nullFlavor
//-----------------------------------------
	internal static int GetnullFlavorMinCount()
	{
		// Zero means nullFlavor may be left out. These min and max values are static figures only:
		// no member of this class reads them, and Add and Insert do not check them.
		return 0;
	}
	
	/// <summary>
	/// Property twin of GetnullFlavorMinCount; both return the same constant, so either can be
	/// used.
	/// </summary>
	internal static int nullFlavorMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetnullFlavorMaxCount()
	{
		// At most one nullFlavor, the bound each of the four attribute blocks reports.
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
	/// Counts attributes named nullFlavor with an empty namespace URI. The nullFlavorCount property
	/// makes the identical call, and enumerators use that property on every step.
	/// </summary>
	internal int GetnullFlavorCount()
	{
		return DomChildCount(NodeType.Attribute, "", "nullFlavor");
	}
	
	internal int nullFlavorCount
	{
		get
		{
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}
	}
	
	/// <summary>
	/// Tests for the attribute with the same name and namespace as the count. Check this before
	/// reading nullFlavor or GetnullFlavor, which read index 0 without testing presence.
	/// </summary>
	internal bool HasnullFlavor()
	{
		return HasDomChild(NodeType.Attribute, "", "nullFlavor");
	}
	
	/// <summary>
	/// Returns a default NullFlavor that is not linked to the DOM. Nothing is written until it is
	/// passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
	/// </summary>
	internal NullFlavor NewnullFlavor()
	{
		return new NullFlavor();
	}
	
	/// <summary>
	/// Finds the attribute by position, reads its text through GetDomNodeValue and builds a new
	/// NullFlavor from it on every call, so two calls give two separate objects holding the same
	/// text.
	/// </summary>
	internal NullFlavor GetnullFlavorAt(int index)
	{
		return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
	}
	
	/// <summary>
	/// Has no storage of its own: GetEnumerator hands the parent to a fresh nullFlavorEnumerator,
	/// and that enumerator asks the parent for the count and the item on each step.
	/// </summary>
	internal class nullFlavorCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		/// <summary>
		/// Write-only; set by SetCollectionParents in each constructor. While it is unset the
		/// parent field stays null.
		/// </summary>
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		/// <summary>
		/// The typed overload that foreach binds to by pattern inside this assembly, so the loop
		/// variable comes out as NullFlavor rather than object.
		/// </summary>
		internal nullFlavorEnumerator GetEnumerator()
		{
			return new nullFlavorEnumerator(parent);
		}
		
		/// <summary>
		/// Explicit IEnumerable implementation for code that sees only the non-generic interface;
		/// it returns the same enumerator, whose Current is then read as object.
		/// </summary>
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	/// <summary>
	/// Index-based cursor that stores only the parent and a position. Changes made to the DOM
	/// between steps show up at once, because nothing is read ahead.
	/// </summary>
	internal class nullFlavorEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal nullFlavorEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			// Starts before the first item; the first MoveNext raises the index to 0.
			nIndex = -1;
		}
		
		/// <summary>
		/// Puts the position back before the first item, so the next MoveNext lands on index 0
		/// again.
		/// </summary>
		public void Reset()
		{
			nIndex = -1;
		}
		
		/// <summary>
		/// Advances first, then compares with a fresh count. With one nullFlavor, the first call
		/// gives 0 &lt; 1, true, and the second gives 1 &lt; 1, false. Removing items inside a loop
		/// shrinks the count and can end the loop early.
		/// </summary>
		public bool MoveNext()
		{
			nIndex++;
			return(nIndex < parent.nullFlavorCount);
		}
		
		/// <summary>
		/// Every read of Current calls GetnullFlavorAt again and builds a new value object, so
		/// cache it in a local variable if it is needed more than once.
		/// </summary>
		internal NullFlavor Current
		{
			get
			{
				return(parent.GetnullFlavorAt(nIndex));
			}
		}
		
		/// <summary>
		/// Non-generic view for IEnumerator callers; it forwards to the typed Current and returns
		/// the same object.
		/// </summary>
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	/// <summary>
	/// Cursor-style alternative to index access: start here, step with GetAdvancednullFlavorCursor
	/// and stop when the node is null, as the loops in AdjustPrefix do.
	/// </summary>
	internal System.Xml.XmlNode GetStartingnullFlavorCursor()
	{
		return(GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"));
	}
	
	/// <summary>
	/// Takes the node last returned and asks for the next attribute of the same name. The loops in
	/// AdjustPrefix treat a null result as the end of the walk.
	/// </summary>
	internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode));
	}
	
	internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
	{
		// A null cursor means the walk is over; reading it throws XmlException with the message
		// Out of range, not NullReferenceException.
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Reads the node's Value directly, where GetnullFlavorAt goes through GetDomNodeValue, so
		// cursor and index reads take different routes to the same attribute text.
		return(new NullFlavor(curNode.Value));
	}
	
	/// <summary>
	/// Shortcut for index 0. With at most one nullFlavor allowed, that is the only one a node
	/// within its bounds can hold.
	/// </summary>
	internal NullFlavor GetnullFlavor()
	{
		return(GetnullFlavorAt(0));
	}
	
	/// <summary>
	/// Same read as GetnullFlavor(); on a node without the attribute the outcome depends on
	/// GetDomChildAt, so test HasnullFlavor first.
	/// </summary>
	internal NullFlavor nullFlavor
	{
		get
		{
			return(GetnullFlavorAt(0));
		}
	}
	
	internal void RemovenullFlavorAt(int index)
	{
		RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
	}
	
	/// <summary>
	/// Removes only index 0. With the one-attribute maximum that clears it, unlike the loops used
	/// for repeatable elements such as templateId.
	/// </summary>
	internal void RemovenullFlavor()
	{
		RemovenullFlavorAt(0);
	}
	
	internal void AddnullFlavor(NullFlavor newValue)
	{
		// A value whose IsNull() is true is skipped without any error, so the count stays the
		// same; otherwise the value's ToString() text is appended as the attribute.
		if (newValue.IsNull() == false)
		    AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
	}
	
	internal void InsertnullFlavorAt(NullFlavor newValue, int index)
	{
		// Same IsNull filter as AddnullFlavor; the index is passed through to InsertDomChildAt
		// unchanged.
		if (newValue.IsNull() == false)
		    InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
	}
	
	internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
	{
	    // Writes newValue.ToString() at the given index through ReplaceDomChildAt.
	    ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
	}
	
//-----------------------------------------
// classCode
//-----------------------------------------
	internal static int GetclassCodeMinCount()
	{
		// classCode is required: minimum and maximum are both 1. Nothing in this class holds a
		// node to those figures, so a node read from XML may still lack it.
		return 1;
	}
	
	internal static int classCodeMinCount
	{
		get
		{
			return 1;
		}
	}
	
	internal static int GetclassCodeMaxCount()
	{
		return 1;
	}
	
	internal static int classCodeMaxCount
	{
		get
		{
			return 1;
		}
	}
	
	internal int GetclassCodeCount()
	{
		// An attribute in the empty namespace, like all four attributes of this type.
		return DomChildCount(NodeType.Attribute, "", "classCode");
	}
	
	internal int classCodeCount
	{
		get
		{
			return DomChildCount(NodeType.Attribute, "", "classCode");
		}
	}
	
	internal bool HasclassCode()
	{
		return HasDomChild(NodeType.Attribute, "", "classCode");
	}
	
	/// <summary>
	/// classCode is typed as SchemaString; New returns an empty one that is not attached to the
	/// DOM.
	/// </summary>
	internal SchemaString NewclassCode()
	{
		return new SchemaString();
	}
	
	internal SchemaString GetclassCodeAt(int index)
	{
		// Builds a new SchemaString from the attribute text each call; no schema type check
		// happens here.
		return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
	}
	
	/// <summary>
	/// Same shape as nullFlavorCollection: a parent pointer plus a factory for a typed enumerator.
	/// </summary>
	internal class classCodeCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal classCodeEnumerator GetEnumerator()
		{
			return new classCodeEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class classCodeEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal classCodeEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Fresh count each step, so a node with its single classCode gives exactly one
			// iteration, and a node without one gives none.
			return(nIndex < parent.classCodeCount);
		}
		
		internal SchemaString Current
		{
			get
			{
				return(parent.GetclassCodeAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingclassCodeCursor()
	{
		return(GetDomFirstChild(NodeType.Attribute, "", "classCode"));
	}
	
	internal System.Xml.XmlNode GetAdvancedclassCodeCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Attribute, "", "classCode", curNode));
	}
	
	internal SchemaString GetclassCodeValueAtCursor(System.Xml.XmlNode curNode)
	{
		// A null cursor is rejected with XmlException before Value is read.
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		return(new SchemaString(curNode.Value));
	}
	
	/// <summary>
	/// Index 0 is the classCode, since exactly one is expected.
	/// </summary>
	internal SchemaString GetclassCode()
	{
		return(GetclassCodeAt(0));
	}
	
	internal SchemaString classCode
	{
		get
		{
			return(GetclassCodeAt(0));
		}
	}
	
	internal void RemoveclassCodeAt(int index)
	{
		RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
	}
	
	internal void RemoveclassCode()
	{
		// Removes the one classCode, leaving the node below its minimum of 1 until AddclassCode or
		// InsertclassCodeAt writes a new value.
		RemoveclassCodeAt(0);
	}
	
	internal void AddclassCode(SchemaString newValue)
	{
		// A SchemaString whose IsNull() is true never creates the attribute; the call returns
		// without a change.
		if (newValue.IsNull() == false)
		    AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
	}
	
	internal void InsertclassCodeAt(SchemaString newValue, int index)
	{
		if (newValue.IsNull() == false)
		    InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
	}
	
	internal void ReplaceclassCodeAt(SchemaString newValue, int index)
	{
	    ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
	}
	
//-----------------------------------------
// moodCode
//-----------------------------------------
	internal static int GetmoodCodeMinCount()
	{
		// Required like classCode: both bounds are 1.
		return 1;
	}
	
	internal static int moodCodeMinCount
	{
		get
		{
			return 1;
		}
	}
	
	internal static int GetmoodCodeMaxCount()
	{
		return 1;
	}
	
	internal static int moodCodeMaxCount
	{
		get
		{
			return 1;
		}
	}
	
	internal int GetmoodCodeCount()
	{
		// Counts moodCode attributes in the empty namespace; moodCodeCount makes the same call.
		return DomChildCount(NodeType.Attribute, "", "moodCode");
	}
	
	internal int moodCodeCount
	{
		get
		{
			return DomChildCount(NodeType.Attribute, "", "moodCode");
		}
	}
	
	internal bool HasmoodCode()
	{
		return HasDomChild(NodeType.Attribute, "", "moodCode");
	}
	
	/// <summary>
	/// moodCode uses x_DocumentSubstanceMood as its value type; New gives a detached default.
	/// </summary>
	internal x_DocumentSubstanceMood NewmoodCode()
	{
		return new x_DocumentSubstanceMood();
	}
	
	internal x_DocumentSubstanceMood GetmoodCodeAt(int index)
	{
		// Wraps the attribute text in a new x_DocumentSubstanceMood on every call.
		return new x_DocumentSubstanceMood(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "moodCode", index)));
	}
	
	internal class moodCodeCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal moodCodeEnumerator GetEnumerator()
		{
			return new moodCodeEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	/// <summary>
	/// Same cursor scheme as nullFlavorEnumerator, over moodCode attributes.
	/// </summary>
	internal class moodCodeEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal moodCodeEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Uses moodCodeCount, evaluated again on every step.
			return(nIndex < parent.moodCodeCount);
		}
		
		internal x_DocumentSubstanceMood Current
		{
			get
			{
				return(parent.GetmoodCodeAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingmoodCodeCursor()
	{
		return(GetDomFirstChild(NodeType.Attribute, "", "moodCode"));
	}
	
	internal System.Xml.XmlNode GetAdvancedmoodCodeCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode));
	}
	
	internal x_DocumentSubstanceMood GetmoodCodeValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// The text is handed to x_DocumentSubstanceMood as is, with no check against allowed
		// values here.
		return(new x_DocumentSubstanceMood(curNode.Value));
	}
	
	internal x_DocumentSubstanceMood GetmoodCode()
	{
		return(GetmoodCodeAt(0));
	}
	
	internal x_DocumentSubstanceMood moodCode
	{
		get
		{
			return(GetmoodCodeAt(0));
		}
	}
	
	internal void RemovemoodCodeAt(int index)
	{
		RemoveDomChildAt(NodeType.Attribute, "", "moodCode", index);
	}
	
	internal void RemovemoodCode()
	{
		// Removes the only moodCode, which takes the node below its stated minimum of 1.
		RemovemoodCodeAt(0);
	}
	
	internal void AddmoodCode(x_DocumentSubstanceMood newValue)
	{
		// Values whose IsNull() is true are dropped, as for the other attributes.
		if (newValue.IsNull() == false)
		    AppendDomChild(NodeType.Attribute, "", "moodCode", newValue.ToString());
	}
	
	internal void InsertmoodCodeAt(x_DocumentSubstanceMood newValue, int index)
	{
		// Inserts at the given index only when the value is not null by its own IsNull test.
		if (newValue.IsNull() == false)
		    InsertDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
	}
	
	internal void ReplacemoodCodeAt(x_DocumentSubstanceMood newValue, int index)
	{
	    ReplaceDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
	}
	
//-----------------------------------------
// negationInd
//-----------------------------------------
	internal static int GetnegationIndMinCount()
	{
		// Optional flag: 0 to 1 occurrences.
		return 0;
	}
	
	internal static int negationIndMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetnegationIndMaxCount()
	{
		return 1;
	}
	
	internal static int negationIndMaxCount
	{
		get
		{
			return 1;
		}
	}
	
	internal int GetnegationIndCount()
	{
		return DomChildCount(NodeType.Attribute, "", "negationInd");
	}
	
	internal int negationIndCount
	{
		get
		{
			return DomChildCount(NodeType.Attribute, "", "negationInd");
		}
	}
	
	/// <summary>
	/// Public, like negationInd below, where the neighbouring accessors are internal. C# requires
	/// public members for implicit interface implementation, so narrowing either one can break
	/// INegatable if it relies on them.
	/// </summary>
	public bool HasnegationInd()
	{
		return HasDomChild(NodeType.Attribute, "", "negationInd");
	}
	
	internal SchemaBoolean NewnegationInd()
	{
		// negationInd is typed as SchemaBoolean; New yields a default, detached value.
		return new SchemaBoolean();
	}
	
	internal SchemaBoolean GetnegationIndAt(int index)
	{
		// Does no parsing of its own: the attribute text goes to the SchemaBoolean constructor,
		// which decides how it is read.
		return new SchemaBoolean(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "negationInd", index)));
	}
	
	internal class negationIndCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal negationIndEnumerator GetEnumerator()
		{
			return new negationIndEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	/// <summary>
	/// Cursor over negationInd attributes, built on the same pattern as the other attribute
	/// enumerators.
	/// </summary>
	internal class negationIndEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal negationIndEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// A fresh count on each step; with no negationInd the very first call already returns
			// false.
			return(nIndex < parent.negationIndCount);
		}
		
		internal SchemaBoolean Current
		{
			get
			{
				return(parent.GetnegationIndAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingnegationIndCursor()
	{
		return(GetDomFirstChild(NodeType.Attribute, "", "negationInd"));
	}
	
	internal System.Xml.XmlNode GetAdvancednegationIndCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Attribute, "", "negationInd", curNode));
	}
	
	internal SchemaBoolean GetnegationIndValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Reads Value straight from the cursor node into SchemaBoolean.
		return(new SchemaBoolean(curNode.Value));
	}
	
	internal SchemaBoolean GetnegationInd()
	{
		return(GetnegationIndAt(0));
	}
	
	/// <summary>
	/// Public read of the first negationInd; as with the other index-0 readers, test HasnegationInd
	/// first when it may be missing.
	/// </summary>
	public SchemaBoolean negationInd
	{
		get
		{
			return(GetnegationIndAt(0));
		}
	}
	
	internal void RemovenegationIndAt(int index)
	{
		RemoveDomChildAt(NodeType.Attribute, "", "negationInd", index);
	}
	
	internal void RemovenegationInd()
	{
		// Removes index 0, which is the only negationInd the bounds allow.
		RemovenegationIndAt(0);
	}
	
	internal void AddnegationInd(SchemaBoolean newValue)
	{
		// SchemaBoolean values whose IsNull() is true are skipped, so the attribute stays absent.
		if (newValue.IsNull() == false)
		    AppendDomChild(NodeType.Attribute, "", "negationInd", newValue.ToString());
	}
	
	internal void InsertnegationIndAt(SchemaBoolean newValue, int index)
	{
		if (newValue.IsNull() == false)
		    InsertDomChildAt(NodeType.Attribute, "", "negationInd", index, newValue.ToString());
	}
	
	internal void ReplacenegationIndAt(SchemaBoolean newValue, int index)
	{
	    ReplaceDomChildAt(NodeType.Attribute, "", "negationInd", index, newValue.ToString());
	}
	
//-----------------------------------------
// realmCode
//-----------------------------------------
	internal static int GetrealmCodeMinCount()
	{
		// Element children may be absent or repeat: the minimum is 0, and the maximum is
		// Int32.MaxValue, the figure this class uses for no upper bound.
		return 0;
	}
	
	internal static int realmCodeMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetrealmCodeMaxCount()
	{
		return System.Int32.MaxValue;
	}
	
	internal static int realmCodeMaxCount
	{
		get
		{
			return System.Int32.MaxValue;
		}
	}
	
	internal int GetrealmCodeCount()
	{
		// Counts child elements named realmCode in urn:hl7-org:v3; attributes are not part of this
		// count.
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
	}
	
	internal int realmCodeCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
	}
	
	internal bool HasrealmCode()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
	}
	
	internal CS2 NewrealmCode()
	{
	    // Creates the element through the owner document's CreateElement with the HL7 namespace,
	    // so it belongs to the same document but is not yet in the tree. Pass the CS2 to
	    // AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt to attach it.
	    return new CS2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
	}
	
	internal CS2 GetrealmCodeAt(int index)
	{
		// Wraps the realmCode element found at that position in a new CS2 each call.
		return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
	}
	
	/// <summary>
	/// Enumerates realmCode children by index through the parent, reading the count again on each
	/// step.
	/// </summary>
	internal class realmCodeCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal realmCodeEnumerator GetEnumerator()
		{
			return new realmCodeEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class realmCodeEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal realmCodeEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// With three realmCode children the calls return true for 0, 1 and 2 and false at 3.
			return(nIndex < parent.realmCodeCount);
		}
		
		internal CS2 Current
		{
			get
			{
				return(parent.GetrealmCodeAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingrealmCodeCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"));
	}
	
	internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode));
	}
	
	internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode)
	{
		// Rejects a null cursor with XmlException before any CS2 is built.
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		return(new CS2(curNode));
	}
	
	/// <summary>
	/// First realmCode only; use MyrealmCodes or GetrealmCodeAt to reach any later ones.
	/// </summary>
	internal CS2 GetrealmCode()
	{
		return(GetrealmCodeAt(0));
	}
	
	internal CS2 realmCode
	{
		get
		{
			return(GetrealmCodeAt(0));
		}
	}
	
	internal void RemoverealmCodeAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
	}
	
	internal void RemoverealmCode()
	{
		// Loops while any realmCode remains, always removing index 0. With three children it runs
		// three times and ends with none, so this clears them all, unlike the single removal used
		// for 0-to-1 children.
		while (HasrealmCode())
		    RemoverealmCodeAt(0);
	}
	
	internal void AddrealmCode(CS2 newValue)
	{
		// AppendDomElement gets the same namespace and element name that NewrealmCode uses to
		// create the element, together with the CS2 wrapper.
		AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
	}
	
	internal void InsertrealmCodeAt(CS2 newValue, int index)
	{
		// Places the new realmCode at the given position among realmCode children through
		// InsertDomElementAt.
		InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
	}
	
	internal void ReplacerealmCodeAt(CS2 newValue, int index)
	{
		// Swaps the element at the given position through ReplaceDomElementAt, with the same
		// namespace and name.
		ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
	}
//-----------------------------------------
// typeId
//-----------------------------------------
	internal static int GettypeIdMinCount()
	{
		// Optional single child: 0 to 1.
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
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
	}
	
	internal int typeIdCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
	}
	
	internal bool HastypeId()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
	}
	
	internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
	{
	    // Built as POCD_MT000040_InfrastructureRoot_typeId, the type AdjustPrefix also uses for
	    // typeId, and left detached until one of the add, insert or replace methods attaches it.
	    return new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
	}
	
	internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
	{
		// Wraps the typeId element at that position in a new wrapper on every call.
		return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
	}
	
	internal class typeIdCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal typeIdEnumerator GetEnumerator()
		{
			return new typeIdEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	/// <summary>
	/// Cursor over typeId children; with the maximum of one, a loop runs at most once on a node
	/// within its bounds.
	/// </summary>
	internal class typeIdEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal typeIdEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Compares with typeIdCount, evaluated again on each step.
			return(nIndex < parent.typeIdCount);
		}
		
		internal POCD_MT000040_InfrastructureRoot_typeId Current
		{
			get
			{
				return(parent.GettypeIdAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingtypeIdCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"));
	}
	
	internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode));
	}
	
	internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		return(new POCD_MT000040_InfrastructureRoot_typeId(curNode));
	}
	
	internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
	{
		return(GettypeIdAt(0));
	}
	
	internal POCD_MT000040_InfrastructureRoot_typeId typeId
	{
		get
		{
			return(GettypeIdAt(0));
		}
	}
	
	internal void RemovetypeIdAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
	}
	
	internal void RemovetypeId()
	{
		// Removes only index 0, enough for the one typeId allowed; compare RemovetemplateId, which
		// loops.
		RemovetypeIdAt(0);
	}
	
	internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
	{
		// Appends with no check of typeIdMaxCount, so a second call adds a second typeId.
		AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
	}
	
	internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
	}
	
	internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
	}
//-----------------------------------------
// templateId
//-----------------------------------------
	internal static int GettemplateIdMinCount()
	{
		// Repeatable: from 0 up to Int32.MaxValue.
		return 0;
	}
	
	internal static int templateIdMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GettemplateIdMaxCount()
	{
		return System.Int32.MaxValue;
	}
	
	internal static int templateIdMaxCount
	{
		get
		{
			return System.Int32.MaxValue;
		}
	}
	
	internal int GettemplateIdCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
	}
	
	internal int templateIdCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
	}
	
	internal bool HastemplateId()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
	}
	
	internal II NewtemplateId()
	{
	    // An II element named templateId. The id children use the same II type, and only the
	    // element name passed to CreateElement differs.
	    return new II((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
	}
	
	internal II GettemplateIdAt(int index)
	{
		// Wraps the templateId at that position in a new II.
		return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
	}
	
	/// <summary>
	/// The collection over templateId children, with the same parent-pointer scheme as the others.
	/// </summary>
	internal class templateIdCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal templateIdEnumerator GetEnumerator()
		{
			return new templateIdEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class templateIdEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal templateIdEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Stops once the index reaches templateIdCount; adding templateIds during a loop
			// raises the count and lengthens the loop.
			return(nIndex < parent.templateIdCount);
		}
		
		internal II Current
		{
			get
			{
				return(parent.GettemplateIdAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingtemplateIdCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"));
	}
	
	internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode));
	}
	
	internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode)
	{
		// A null cursor marks the end of the templateId walk and throws when read.
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		return(new II(curNode));
	}
	
	/// <summary>
	/// Only the first templateId; enumerate MytemplateIds to see all of them.
	/// </summary>
	internal II GettemplateId()
	{
		return(GettemplateIdAt(0));
	}
	
	internal II templateId
	{
		get
		{
			return(GettemplateIdAt(0));
		}
	}
	
	internal void RemovetemplateIdAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
	}
	
	internal void RemovetemplateId()
	{
		// Clears every templateId by removing index 0 while HastemplateId() holds.
		while (HastemplateId())
		    RemovetemplateIdAt(0);
	}
	
	internal void AddtemplateId(II newValue)
	{
		// Appends after any existing templateId through AppendDomElement.
		AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
	}
	
	internal void InserttemplateIdAt(II newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
	}
	
	internal void ReplacetemplateIdAt(II newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
	}
//-----------------------------------------
// id
//-----------------------------------------
	internal static int GetidMinCount()
	{
		// Repeatable II elements, from 0 up to Int32.MaxValue.
		return 0;
	}
	
	internal static int idMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetidMaxCount()
	{
		return System.Int32.MaxValue;
	}
	
	internal static int idMaxCount
	{
		get
		{
			return System.Int32.MaxValue;
		}
	}
	
	internal int GetidCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
	}
	
	internal int idCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
		}
	}
	
	internal bool Hasid()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "id");
	}
	
	internal II Newid()
	{
	    // Creates an id element in the HL7 namespace; it takes no part in the tree until Addid,
	    // InsertidAt or ReplaceidAt attaches it.
	    return new II((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
	}
	
	internal II GetidAt(int index)
	{
		// Wraps the id element at that position in a new II on each call.
		return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index));
	}
	
	internal class idCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal idEnumerator GetEnumerator()
		{
			return new idEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class idEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal idEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// With two id children, MoveNext returns true twice and then false.
			return(nIndex < parent.idCount);
		}
		
		internal II Current
		{
			get
			{
				return(parent.GetidAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingidCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"));
	}
	
	internal System.Xml.XmlNode GetAdvancedidCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode));
	}
	
	internal II GetidValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		return(new II(curNode));
	}
	
	internal II Getid()
	{
		// Reads index 0 only, whatever the number of ids.
		return(GetidAt(0));
	}
	
	internal II id
	{
		get
		{
			return(GetidAt(0));
		}
	}
	
	internal void RemoveidAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index);
	}
	
	internal void Removeid()
	{
		// Removes all ids one at a time from the front until Hasid() is false.
		while (Hasid())
		    RemoveidAt(0);
	}
	
	internal void Addid(II newValue)
	{
		// Appends through AppendDomElement with the id name and HL7 namespace.
		AppendDomElement("urn:hl7-org:v3", "id", newValue);
	}
	
	internal void InsertidAt(II newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue);
	}
	
	internal void ReplaceidAt(II newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue);
	}
//-----------------------------------------
// code
//-----------------------------------------
	internal static int GetcodeMinCount()
	{
		// Optional single child: 0 to 1.
		return 0;
	}
	
	internal static int codeMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetcodeMaxCount()
	{
		return 1;
	}
	
	internal static int codeMaxCount
	{
		get
		{
			return 1;
		}
	}
	
	internal int GetcodeCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
	}
	
	internal int codeCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
		}
	}
	
	internal bool Hascode()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "code");
	}
	
	internal CD Newcode()
	{
	    // A CD element named code; approachSiteCode uses the same CD wrapper.
	    return new CD((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
	}
	
	internal CD GetcodeAt(int index)
	{
		// Wraps the code element at that position in a new CD.
		return new CD(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index));
	}
	
	internal class codeCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal codeEnumerator GetEnumerator()
		{
			return new codeEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class codeEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal codeEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Ends after the first code on a node within its bounds.
			return(nIndex < parent.codeCount);
		}
		
		internal CD Current
		{
			get
			{
				return(parent.GetcodeAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingcodeCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"));
	}
	
	internal System.Xml.XmlNode GetAdvancedcodeCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode));
	}
	
	internal CD GetcodeValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds a CD around the cursor node once the null check has passed.
		return(new CD(curNode));
	}
	
	internal CD Getcode()
	{
		return(GetcodeAt(0));
	}
	
	internal CD code
	{
		get
		{
			return(GetcodeAt(0));
		}
	}
	
	internal void RemovecodeAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index);
	}
	
	internal void Removecode()
	{
		// A single removal at index 0 fits the maximum of one code; a node holding more keeps the
		// rest.
		RemovecodeAt(0);
	}
	
	internal void Addcode(CD newValue)
	{
		// Appends with no check against codeMaxCount.
		AppendDomElement("urn:hl7-org:v3", "code", newValue);
	}
	
	internal void InsertcodeAt(CD newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "code", index, newValue);
	}
	
	internal void ReplacecodeAt(CD newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue);
	}
//-----------------------------------------
// text
//-----------------------------------------
	internal static int GettextMinCount()
	{
		// Optional single child: 0 to 1.
		return 0;
	}
	
	internal static int textMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GettextMaxCount()
	{
		return 1;
	}
	
	internal static int textMaxCount
	{
		get
		{
			return 1;
		}
	}
	
	internal int GettextCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "text");
	}
	
	internal int textCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "text");
		}
	}
	
	internal bool Hastext()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "text");
	}
	
	internal ED Newtext()
	{
	    // ED wrapper for text, created in this node's document and attached only by Addtext,
	    // InserttextAt or ReplacetextAt.
	    return new ED((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("text", "urn:hl7-org:v3"));
	}
	
	internal ED GettextAt(int index)
	{
		// Wraps the text element at that position in a new ED.
		return new ED(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "text", index));
	}
	
	internal class textCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal textEnumerator GetEnumerator()
		{
			return new textEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class textEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal textEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Reads textCount again on each step, as the other enumerators do.
			return(nIndex < parent.textCount);
		}
		
		internal ED Current
		{
			get
			{
				return(parent.GettextAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingtextCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "text"));
	}
	
	internal System.Xml.XmlNode GetAdvancedtextCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "text", curNode));
	}
	
	internal ED GettextValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds an ED around the cursor node, with the same null guard as the other cursor
		// readers.
		return(new ED(curNode));
	}
	
	internal ED Gettext()
	{
		return(GettextAt(0));
	}
	
	internal ED text
	{
		get
		{
			return(GettextAt(0));
		}
	}
	
	internal void RemovetextAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "text", index);
	}
	
	internal void Removetext()
	{
		// Removes index 0 only, which clears the one text allowed.
		RemovetextAt(0);
	}
	
	internal void Addtext(ED newValue)
	{
		// Appends the ED through AppendDomElement under the text name.
		AppendDomElement("urn:hl7-org:v3", "text", newValue);
	}
	
	internal void InserttextAt(ED newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "text", index, newValue);
	}
	
	internal void ReplacetextAt(ED newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "text", index, newValue);
	}
//-----------------------------------------
// statusCode
//-----------------------------------------
	internal static int GetstatusCodeMinCount()
	{
		// Optional single child: 0 to 1.
		return 0;
	}
	
	internal static int statusCodeMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetstatusCodeMaxCount()
	{
		return 1;
	}
	
	internal static int statusCodeMaxCount
	{
		get
		{
			return 1;
		}
	}
	
	internal int GetstatusCodeCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "statusCode");
	}
	
	internal int statusCodeCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "statusCode");
		}
	}
	
	internal bool HasstatusCode()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "statusCode");
	}
	
	internal CS2 NewstatusCode()
	{
	    // CS2, the same wrapper realmCode uses, here under the statusCode name.
	    return new CS2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("statusCode", "urn:hl7-org:v3"));
	}
	
	internal CS2 GetstatusCodeAt(int index)
	{
		// Wraps the statusCode element at that position in a new CS2.
		return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "statusCode", index));
	}
	
	internal class statusCodeCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal statusCodeEnumerator GetEnumerator()
		{
			return new statusCodeEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class statusCodeEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal statusCodeEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Compares with statusCodeCount, evaluated again on each step.
			return(nIndex < parent.statusCodeCount);
		}
		
		internal CS2 Current
		{
			get
			{
				return(parent.GetstatusCodeAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingstatusCodeCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "statusCode"));
	}
	
	internal System.Xml.XmlNode GetAdvancedstatusCodeCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "statusCode", curNode));
	}
	
	internal CS2 GetstatusCodeValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds a CS2 around the cursor node after the null check.
		return(new CS2(curNode));
	}
	
	internal CS2 GetstatusCode()
	{
		return(GetstatusCodeAt(0));
	}
	
	internal CS2 statusCode
	{
		get
		{
			return(GetstatusCodeAt(0));
		}
	}
	
	internal void RemovestatusCodeAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "statusCode", index);
	}
	
	internal void RemovestatusCode()
	{
		// Removes only the first statusCode.
		RemovestatusCodeAt(0);
	}
	
	internal void AddstatusCode(CS2 newValue)
	{
		// Appends without checking statusCodeMaxCount.
		AppendDomElement("urn:hl7-org:v3", "statusCode", newValue);
	}
	
	internal void InsertstatusCodeAt(CS2 newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "statusCode", index, newValue);
	}
	
	internal void ReplacestatusCodeAt(CS2 newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "statusCode", index, newValue);
	}
//-----------------------------------------
// effectiveTime
//-----------------------------------------
	internal static int GeteffectiveTimeMinCount()
	{
		// Repeatable: from 0 up to Int32.MaxValue.
		return 0;
	}
	
	internal static int effectiveTimeMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GeteffectiveTimeMaxCount()
	{
		return System.Int32.MaxValue;
	}
	
	internal static int effectiveTimeMaxCount
	{
		get
		{
			return System.Int32.MaxValue;
		}
	}
	
	internal int GeteffectiveTimeCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
	}
	
	internal int effectiveTimeCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}
	}
	
	internal bool HaseffectiveTime()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
	}
	
	internal SXCM_TS NeweffectiveTime()
	{
	    // Creates an SXCM_TS element named effectiveTime in this node's document, detached until
	    // added.
	    return new SXCM_TS((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("effectiveTime", "urn:hl7-org:v3"));
	}
	
	internal SXCM_TS GeteffectiveTimeAt(int index)
	{
		// Wraps the effectiveTime at that position in a new SXCM_TS.
		return new SXCM_TS(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index));
	}
	
	internal class effectiveTimeCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		/// <summary>
		/// Declared public here, along with the enumerator's constructor and Current, where the
		/// other collections keep them internal; inside the assembly foreach works the same either
		/// way.
		/// </summary>
		public effectiveTimeEnumerator GetEnumerator()
		{
			return new effectiveTimeEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class effectiveTimeEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		public effectiveTimeEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// With two effectiveTime children, the third call compares 2 < 2 and returns false.
			return(nIndex < parent.effectiveTimeCount);
		}
		
		public SXCM_TS Current
		{
			get
			{
				return(parent.GeteffectiveTimeAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingeffectiveTimeCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime"));
	}
	
	internal System.Xml.XmlNode GetAdvancedeffectiveTimeCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode));
	}
	
	internal SXCM_TS GeteffectiveTimeValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds an SXCM_TS around the cursor node after the null check.
		return(new SXCM_TS(curNode));
	}
	
	/// <summary>
	/// First effectiveTime only; enumerate MyeffectiveTimes to see the others.
	/// </summary>
	internal SXCM_TS GeteffectiveTime()
	{
		return(GeteffectiveTimeAt(0));
	}
	
	internal SXCM_TS effectiveTime
	{
		get
		{
			return(GeteffectiveTimeAt(0));
		}
	}
	
	internal void RemoveeffectiveTimeAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index);
	}
	
	internal void RemoveeffectiveTime()
	{
		// Removes every effectiveTime by taking index 0 until none is left.
		while (HaseffectiveTime())
		    RemoveeffectiveTimeAt(0);
	}
	
	internal void AddeffectiveTime(SXCM_TS newValue)
	{
		// Appends after any existing effectiveTime children.
		AppendDomElement("urn:hl7-org:v3", "effectiveTime", newValue);
	}
	
	internal void InserteffectiveTimeAt(SXCM_TS newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
	}
	
	internal void ReplaceeffectiveTimeAt(SXCM_TS newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
	}
//-----------------------------------------
// priorityCode
//-----------------------------------------
	internal static int GetpriorityCodeMinCount()
	{
		// Optional single child: 0 to 1.
		return 0;
	}
	
	internal static int priorityCodeMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetpriorityCodeMaxCount()
	{
		return 1;
	}
	
	internal static int priorityCodeMaxCount
	{
		get
		{
			return 1;
		}
	}
	
	internal int GetpriorityCodeCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "priorityCode");
	}
	
	internal int priorityCodeCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "priorityCode");
		}
	}
	
	internal bool HaspriorityCode()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode");
	}
	
	internal CE NewpriorityCode()
	{
	    // CE wrapper, also used for routeCode and administrationUnitCode.
	    return new CE((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("priorityCode", "urn:hl7-org:v3"));
	}
	
	internal CE GetpriorityCodeAt(int index)
	{
		// Wraps the priorityCode at that position in a new CE.
		return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "priorityCode", index));
	}
	
	internal class priorityCodeCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal priorityCodeEnumerator GetEnumerator()
		{
			return new priorityCodeEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class priorityCodeEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal priorityCodeEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Reads priorityCodeCount again on each step.
			return(nIndex < parent.priorityCodeCount);
		}
		
		internal CE Current
		{
			get
			{
				return(parent.GetpriorityCodeAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingpriorityCodeCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode"));
	}
	
	internal System.Xml.XmlNode GetAdvancedpriorityCodeCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode", curNode));
	}
	
	internal CE GetpriorityCodeValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds a CE around the cursor node after the null check.
		return(new CE(curNode));
	}
	
	internal CE GetpriorityCode()
	{
		return(GetpriorityCodeAt(0));
	}
	
	internal CE priorityCode
	{
		get
		{
			return(GetpriorityCodeAt(0));
		}
	}
	
	internal void RemovepriorityCodeAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "priorityCode", index);
	}
	
	internal void RemovepriorityCode()
	{
		// Removes index 0 only, enough for the single priorityCode allowed.
		RemovepriorityCodeAt(0);
	}
	
	internal void AddpriorityCode(CE newValue)
	{
		// Appends without checking priorityCodeMaxCount.
		AppendDomElement("urn:hl7-org:v3", "priorityCode", newValue);
	}
	
	internal void InsertpriorityCodeAt(CE newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "priorityCode", index, newValue);
	}
	
	internal void ReplacepriorityCodeAt(CE newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "priorityCode", index, newValue);
	}
//-----------------------------------------
// routeCode
//-----------------------------------------
	internal static int GetrouteCodeMinCount()
	{
		// Optional single child: 0 to 1.
		return 0;
	}
	
	internal static int routeCodeMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetrouteCodeMaxCount()
	{
		return 1;
	}
	
	internal static int routeCodeMaxCount
	{
		get
		{
			return 1;
		}
	}
	
	internal int GetrouteCodeCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "routeCode");
	}
	
	internal int routeCodeCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "routeCode");
		}
	}
	
	internal bool HasrouteCode()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "routeCode");
	}
	
	internal CE NewrouteCode()
	{
	    // A CE element named routeCode, created in this node's document and left detached until
	    // added.
	    return new CE((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("routeCode", "urn:hl7-org:v3"));
	}
	
	internal CE GetrouteCodeAt(int index)
	{
		// Wraps the routeCode at that position in a new CE.
		return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "routeCode", index));
	}
	
	internal class routeCodeCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal routeCodeEnumerator GetEnumerator()
		{
			return new routeCodeEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class routeCodeEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal routeCodeEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Reads routeCodeCount again on each step.
			return(nIndex < parent.routeCodeCount);
		}
		
		internal CE Current
		{
			get
			{
				return(parent.GetrouteCodeAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingrouteCodeCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "routeCode"));
	}
	
	internal System.Xml.XmlNode GetAdvancedrouteCodeCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "routeCode", curNode));
	}
	
	internal CE GetrouteCodeValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds a CE around the cursor node after the null check.
		return(new CE(curNode));
	}
	
	internal CE GetrouteCode()
	{
		return(GetrouteCodeAt(0));
	}
	
	internal CE routeCode
	{
		get
		{
			return(GetrouteCodeAt(0));
		}
	}
	
	internal void RemoverouteCodeAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "routeCode", index);
	}
	
	internal void RemoverouteCode()
	{
		// Removes only the first routeCode.
		RemoverouteCodeAt(0);
	}
	
	internal void AddrouteCode(CE newValue)
	{
		// Appends the CE under the routeCode name.
		AppendDomElement("urn:hl7-org:v3", "routeCode", newValue);
	}
	
	internal void InsertrouteCodeAt(CE newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "routeCode", index, newValue);
	}
	
	internal void ReplacerouteCodeAt(CE newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "routeCode", index, newValue);
	}
//-----------------------------------------
// approachSiteCode
//-----------------------------------------
	internal static int GetapproachSiteCodeMinCount()
	{
		// Repeatable: from 0 up to Int32.MaxValue.
		return 0;
	}
	
	internal static int approachSiteCodeMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetapproachSiteCodeMaxCount()
	{
		return System.Int32.MaxValue;
	}
	
	internal static int approachSiteCodeMaxCount
	{
		get
		{
			return System.Int32.MaxValue;
		}
	}
	
	internal int GetapproachSiteCodeCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode");
	}
	
	internal int approachSiteCodeCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode");
		}
	}
	
	internal bool HasapproachSiteCode()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode");
	}
	
	internal CD NewapproachSiteCode()
	{
	    // A CD element named approachSiteCode; it shares the CD type with code.
	    return new CD((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("approachSiteCode", "urn:hl7-org:v3"));
	}
	
	internal CD GetapproachSiteCodeAt(int index)
	{
		// Wraps the approachSiteCode at that position in a new CD.
		return new CD(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode", index));
	}
	
	internal class approachSiteCodeCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal approachSiteCodeEnumerator GetEnumerator()
		{
			return new approachSiteCodeEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class approachSiteCodeEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal approachSiteCodeEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// With no approachSiteCode the first call already returns false.
			return(nIndex < parent.approachSiteCodeCount);
		}
		
		internal CD Current
		{
			get
			{
				return(parent.GetapproachSiteCodeAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingapproachSiteCodeCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode"));
	}
	
	internal System.Xml.XmlNode GetAdvancedapproachSiteCodeCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode", curNode));
	}
	
	internal CD GetapproachSiteCodeValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds a CD around the cursor node after the null check.
		return(new CD(curNode));
	}
	
	internal CD GetapproachSiteCode()
	{
		return(GetapproachSiteCodeAt(0));
	}
	
	internal CD approachSiteCode
	{
		get
		{
			return(GetapproachSiteCodeAt(0));
		}
	}
	
	internal void RemoveapproachSiteCodeAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode", index);
	}
	
	internal void RemoveapproachSiteCode()
	{
		// Clears all approachSiteCode children, removing index 0 while any remain.
		while (HasapproachSiteCode())
		    RemoveapproachSiteCodeAt(0);
	}
	
	internal void AddapproachSiteCode(CD newValue)
	{
		// Appends after any existing approachSiteCode children.
		AppendDomElement("urn:hl7-org:v3", "approachSiteCode", newValue);
	}
	
	internal void InsertapproachSiteCodeAt(CD newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "approachSiteCode", index, newValue);
	}
	
	internal void ReplaceapproachSiteCodeAt(CD newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "approachSiteCode", index, newValue);
	}
//-----------------------------------------
// doseQuantity
//-----------------------------------------
	internal static int GetdoseQuantityMinCount()
	{
		// Optional single child: 0 to 1.
		return 0;
	}
	
	internal static int doseQuantityMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetdoseQuantityMaxCount()
	{
		return 1;
	}
	
	internal static int doseQuantityMaxCount
	{
		get
		{
			return 1;
		}
	}
	
	internal int GetdoseQuantityCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "doseQuantity");
	}
	
	internal int doseQuantityCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "doseQuantity");
		}
	}
	
	internal bool HasdoseQuantity()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "doseQuantity");
	}
	
	internal IVL_PQ NewdoseQuantity()
	{
	    // IVL_PQ, shared with rateQuantity, here under the doseQuantity name.
	    return new IVL_PQ((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("doseQuantity", "urn:hl7-org:v3"));
	}
	
	internal IVL_PQ GetdoseQuantityAt(int index)
	{
		// Wraps the doseQuantity at that position in a new IVL_PQ.
		return new IVL_PQ(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "doseQuantity", index));
	}
	
	internal class doseQuantityCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal doseQuantityEnumerator GetEnumerator()
		{
			return new doseQuantityEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class doseQuantityEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal doseQuantityEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Reads doseQuantityCount again on each step.
			return(nIndex < parent.doseQuantityCount);
		}
		
		internal IVL_PQ Current
		{
			get
			{
				return(parent.GetdoseQuantityAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingdoseQuantityCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "doseQuantity"));
	}
	
	internal System.Xml.XmlNode GetAdvanceddoseQuantityCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "doseQuantity", curNode));
	}
	
	internal IVL_PQ GetdoseQuantityValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds an IVL_PQ around the cursor node after the null check.
		return(new IVL_PQ(curNode));
	}
	
	internal IVL_PQ GetdoseQuantity()
	{
		return(GetdoseQuantityAt(0));
	}
	
	internal IVL_PQ doseQuantity
	{
		get
		{
			return(GetdoseQuantityAt(0));
		}
	}
	
	internal void RemovedoseQuantityAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "doseQuantity", index);
	}
	
	internal void RemovedoseQuantity()
	{
		// Removes only the first doseQuantity.
		RemovedoseQuantityAt(0);
	}
	
	internal void AdddoseQuantity(IVL_PQ newValue)
	{
		// Appends without checking doseQuantityMaxCount.
		AppendDomElement("urn:hl7-org:v3", "doseQuantity", newValue);
	}
	
	internal void InsertdoseQuantityAt(IVL_PQ newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "doseQuantity", index, newValue);
	}
	
	internal void ReplacedoseQuantityAt(IVL_PQ newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "doseQuantity", index, newValue);
	}
//-----------------------------------------
// rateQuantity
//-----------------------------------------
	internal static int GetrateQuantityMinCount()
	{
		// Optional single child: 0 to 1.
		return 0;
	}
	
	internal static int rateQuantityMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetrateQuantityMaxCount()
	{
		return 1;
	}
	
	internal static int rateQuantityMaxCount
	{
		get
		{
			return 1;
		}
	}
	
	internal int GetrateQuantityCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "rateQuantity");
	}
	
	internal int rateQuantityCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "rateQuantity");
		}
	}
	
	internal bool HasrateQuantity()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "rateQuantity");
	}
	
	internal IVL_PQ NewrateQuantity()
	{
	    // IVL_PQ element named rateQuantity, detached until one of the add, insert or replace
	    // methods attaches it.
	    return new IVL_PQ((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("rateQuantity", "urn:hl7-org:v3"));
	}
	
	internal IVL_PQ GetrateQuantityAt(int index)
	{
		// Wraps the rateQuantity at that position in a new IVL_PQ.
		return new IVL_PQ(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "rateQuantity", index));
	}
	
	internal class rateQuantityCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal rateQuantityEnumerator GetEnumerator()
		{
			return new rateQuantityEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class rateQuantityEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal rateQuantityEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Reads rateQuantityCount again on each step.
			return(nIndex < parent.rateQuantityCount);
		}
		
		internal IVL_PQ Current
		{
			get
			{
				return(parent.GetrateQuantityAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingrateQuantityCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "rateQuantity"));
	}
	
	internal System.Xml.XmlNode GetAdvancedrateQuantityCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "rateQuantity", curNode));
	}
	
	internal IVL_PQ GetrateQuantityValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds an IVL_PQ around the cursor node after the null check.
		return(new IVL_PQ(curNode));
	}
	
	internal IVL_PQ GetrateQuantity()
	{
		return(GetrateQuantityAt(0));
	}
	
	internal IVL_PQ rateQuantity
	{
		get
		{
			return(GetrateQuantityAt(0));
		}
	}
	
	internal void RemoverateQuantityAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "rateQuantity", index);
	}
	
	internal void RemoverateQuantity()
	{
		// Removes index 0 only.
		RemoverateQuantityAt(0);
	}
	
	internal void AddrateQuantity(IVL_PQ newValue)
	{
		// Appends the IVL_PQ under the rateQuantity name.
		AppendDomElement("urn:hl7-org:v3", "rateQuantity", newValue);
	}
	
	internal void InsertrateQuantityAt(IVL_PQ newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "rateQuantity", index, newValue);
	}
	
	internal void ReplacerateQuantityAt(IVL_PQ newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "rateQuantity", index, newValue);
	}
//-----------------------------------------
// administrationUnitCode
//-----------------------------------------
	internal static int GetadministrationUnitCodeMinCount()
	{
		// Optional single child: 0 to 1.
		return 0;
	}
	
	internal static int administrationUnitCodeMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetadministrationUnitCodeMaxCount()
	{
		return 1;
	}
	
	internal static int administrationUnitCodeMaxCount
	{
		get
		{
			return 1;
		}
	}
	
	internal int GetadministrationUnitCodeCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "administrationUnitCode");
	}
	
	internal int administrationUnitCodeCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "administrationUnitCode");
		}
	}
	
	internal bool HasadministrationUnitCode()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "administrationUnitCode");
	}
	
	internal CE NewadministrationUnitCode()
	{
	    // CE element named administrationUnitCode, created in this node's document.
	    return new CE((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("administrationUnitCode", "urn:hl7-org:v3"));
	}
	
	internal CE GetadministrationUnitCodeAt(int index)
	{
		// Wraps the administrationUnitCode at that position in a new CE.
		return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "administrationUnitCode", index));
	}
	
	internal class administrationUnitCodeCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal administrationUnitCodeEnumerator GetEnumerator()
		{
			return new administrationUnitCodeEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class administrationUnitCodeEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal administrationUnitCodeEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Reads administrationUnitCodeCount again on each step.
			return(nIndex < parent.administrationUnitCodeCount);
		}
		
		internal CE Current
		{
			get
			{
				return(parent.GetadministrationUnitCodeAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingadministrationUnitCodeCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "administrationUnitCode"));
	}
	
	internal System.Xml.XmlNode GetAdvancedadministrationUnitCodeCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "administrationUnitCode", curNode));
	}
	
	internal CE GetadministrationUnitCodeValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds a CE around the cursor node after the null check.
		return(new CE(curNode));
	}
	
	internal CE GetadministrationUnitCode()
	{
		return(GetadministrationUnitCodeAt(0));
	}
	
	internal CE administrationUnitCode
	{
		get
		{
			return(GetadministrationUnitCodeAt(0));
		}
	}
	
	internal void RemoveadministrationUnitCodeAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "administrationUnitCode", index);
	}
	
	internal void RemoveadministrationUnitCode()
	{
		// Removes only the first administrationUnitCode.
		RemoveadministrationUnitCodeAt(0);
	}
	
	internal void AddadministrationUnitCode(CE newValue)
	{
		// Appends without checking administrationUnitCodeMaxCount.
		AppendDomElement("urn:hl7-org:v3", "administrationUnitCode", newValue);
	}
	
	internal void InsertadministrationUnitCodeAt(CE newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "administrationUnitCode", index, newValue);
	}
	
	internal void ReplaceadministrationUnitCodeAt(CE newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "administrationUnitCode", index, newValue);
	}
//-----------------------------------------
// consumable
//-----------------------------------------
	internal static int GetconsumableMinCount()
	{
		// The only child element with a minimum of 1, and its maximum is also 1; the add, insert
		// and remove methods below enforce neither figure.
		return 1;
	}
	
	internal static int consumableMinCount
	{
		get
		{
			return 1;
		}
	}
	
	internal static int GetconsumableMaxCount()
	{
		return 1;
	}
	
	internal static int consumableMaxCount
	{
		get
		{
			return 1;
		}
	}
	
	internal int GetconsumableCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "consumable");
	}
	
	internal int consumableCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "consumable");
		}
	}
	
	internal bool Hasconsumable()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "consumable");
	}
	
	internal POCD_MT000040_Consumable Newconsumable()
	{
	    // Creates a POCD_MT000040_Consumable element in this node's document, detached until
	    // added.
	    return new POCD_MT000040_Consumable((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("consumable", "urn:hl7-org:v3"));
	}
	
	internal POCD_MT000040_Consumable GetconsumableAt(int index)
	{
		// Wraps the consumable at that position in a new POCD_MT000040_Consumable.
		return new POCD_MT000040_Consumable(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "consumable", index));
	}
	
	internal class consumableCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal consumableEnumerator GetEnumerator()
		{
			return new consumableEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class consumableEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal consumableEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// On a node within its bounds this gives exactly one iteration.
			return(nIndex < parent.consumableCount);
		}
		
		internal POCD_MT000040_Consumable Current
		{
			get
			{
				return(parent.GetconsumableAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingconsumableCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "consumable"));
	}
	
	internal System.Xml.XmlNode GetAdvancedconsumableCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "consumable", curNode));
	}
	
	internal POCD_MT000040_Consumable GetconsumableValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds the consumable wrapper around the cursor node after the null check.
		return(new POCD_MT000040_Consumable(curNode));
	}
	
	/// <summary>
	/// Reads index 0, the single consumable a node within its bounds holds.
	/// </summary>
	internal POCD_MT000040_Consumable Getconsumable()
	{
		return(GetconsumableAt(0));
	}
	
	internal POCD_MT000040_Consumable consumable
	{
		get
		{
			return(GetconsumableAt(0));
		}
	}
	
	internal void RemoveconsumableAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "consumable", index);
	}
	
	internal void Removeconsumable()
	{
		// Removing the one consumable leaves the node below its stated minimum until another is
		// added.
		RemoveconsumableAt(0);
	}
	
	internal void Addconsumable(POCD_MT000040_Consumable newValue)
	{
		// Appends without checking consumableMaxCount, so a second call gives two consumable
		// children.
		AppendDomElement("urn:hl7-org:v3", "consumable", newValue);
	}
	
	internal void InsertconsumableAt(POCD_MT000040_Consumable newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "consumable", index, newValue);
	}
	
	internal void ReplaceconsumableAt(POCD_MT000040_Consumable newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "consumable", index, newValue);
	}
//-----------------------------------------
// performer
//-----------------------------------------
	internal static int GetperformerMinCount()
	{
		// Repeatable: from 0 up to Int32.MaxValue.
		return 0;
	}
	
	internal static int performerMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetperformerMaxCount()
	{
		return System.Int32.MaxValue;
	}
	
	internal static int performerMaxCount
	{
		get
		{
			return System.Int32.MaxValue;
		}
	}
	
	internal int GetperformerCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "performer");
	}
	
	internal int performerCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "performer");
		}
	}
	
	internal bool Hasperformer()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "performer");
	}
	
	internal POCD_MT000040_Performer2 Newperformer()
	{
	    // Creates a POCD_MT000040_Performer2 element named performer, detached until added.
	    return new POCD_MT000040_Performer2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("performer", "urn:hl7-org:v3"));
	}
	
	internal POCD_MT000040_Performer2 GetperformerAt(int index)
	{
		// Wraps the performer at that position in a new POCD_MT000040_Performer2.
		return new POCD_MT000040_Performer2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "performer", index));
	}
	
	internal class performerCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal performerEnumerator GetEnumerator()
		{
			return new performerEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class performerEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal performerEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Reads performerCount again on each step, so removing a performer mid-loop shifts the
			// later ones down one index.
			return(nIndex < parent.performerCount);
		}
		
		internal POCD_MT000040_Performer2 Current
		{
			get
			{
				return(parent.GetperformerAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingperformerCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "performer"));
	}
	
	internal System.Xml.XmlNode GetAdvancedperformerCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "performer", curNode));
	}
	
	internal POCD_MT000040_Performer2 GetperformerValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds the performer wrapper around the cursor node after the null check.
		return(new POCD_MT000040_Performer2(curNode));
	}
	
	/// <summary>
	/// Only the first performer; enumerate Myperformers to see all of them.
	/// </summary>
	internal POCD_MT000040_Performer2 Getperformer()
	{
		return(GetperformerAt(0));
	}
	
	internal POCD_MT000040_Performer2 performer
	{
		get
		{
			return(GetperformerAt(0));
		}
	}
	
	internal void RemoveperformerAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "performer", index);
	}
	
	internal void Removeperformer()
	{
		// Removes every performer, one at a time from index 0.
		while (Hasperformer())
		    RemoveperformerAt(0);
	}
	
	internal void Addperformer(POCD_MT000040_Performer2 newValue)
	{
		// Appends after any existing performer children.
		AppendDomElement("urn:hl7-org:v3", "performer", newValue);
	}
	
	internal void InsertperformerAt(POCD_MT000040_Performer2 newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "performer", index, newValue);
	}
	
	internal void ReplaceperformerAt(POCD_MT000040_Performer2 newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "performer", index, newValue);
	}
//-----------------------------------------
// author
//-----------------------------------------
	internal static int GetauthorMinCount()
	{
		// Repeatable: from 0 up to Int32.MaxValue.
		return 0;
	}
	
	internal static int authorMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetauthorMaxCount()
	{
		return System.Int32.MaxValue;
	}
	
	internal static int authorMaxCount
	{
		get
		{
			return System.Int32.MaxValue;
		}
	}
	
	internal int GetauthorCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "author");
	}
	
	internal int authorCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "author");
		}
	}
	
	internal bool Hasauthor()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "author");
	}
	
	internal POCD_MT000040_Author Newauthor()
	{
	    // Creates a POCD_MT000040_Author element named author, detached until added.
	    return new POCD_MT000040_Author((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("author", "urn:hl7-org:v3"));
	}
	
	internal POCD_MT000040_Author GetauthorAt(int index)
	{
		// Wraps the author at that position in a new POCD_MT000040_Author.
		return new POCD_MT000040_Author(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "author", index));
	}
	
	internal class authorCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal authorEnumerator GetEnumerator()
		{
			return new authorEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class authorEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal authorEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// With three authors the calls return true for 0, 1 and 2 and false at 3.
			return(nIndex < parent.authorCount);
		}
		
		internal POCD_MT000040_Author Current
		{
			get
			{
				return(parent.GetauthorAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingauthorCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "author"));
	}
	
	internal System.Xml.XmlNode GetAdvancedauthorCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "author", curNode));
	}
	
	internal POCD_MT000040_Author GetauthorValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds the author wrapper around the cursor node after the null check.
		return(new POCD_MT000040_Author(curNode));
	}
	
	internal POCD_MT000040_Author Getauthor()
	{
		return(GetauthorAt(0));
	}
	
	internal POCD_MT000040_Author author
	{
		get
		{
			return(GetauthorAt(0));
		}
	}
	
	internal void RemoveauthorAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "author", index);
	}
	
	internal void Removeauthor()
	{
		// Clears all authors by removing index 0 while Hasauthor() holds.
		while (Hasauthor())
		    RemoveauthorAt(0);
	}
	
	internal void Addauthor(POCD_MT000040_Author newValue)
	{
		// Appends after any existing author children.
		AppendDomElement("urn:hl7-org:v3", "author", newValue);
	}
	
	internal void InsertauthorAt(POCD_MT000040_Author newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "author", index, newValue);
	}
	
	internal void ReplaceauthorAt(POCD_MT000040_Author newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "author", index, newValue);
	}
//-----------------------------------------
// participant
//-----------------------------------------
	internal static int GetparticipantMinCount()
	{
		// Repeatable: from 0 up to Int32.MaxValue.
		return 0;
	}
	
	internal static int participantMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetparticipantMaxCount()
	{
		return System.Int32.MaxValue;
	}
	
	internal static int participantMaxCount
	{
		get
		{
			return System.Int32.MaxValue;
		}
	}
	
	internal int GetparticipantCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "participant");
	}
	
	internal int participantCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "participant");
		}
	}
	
	internal bool Hasparticipant()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "participant");
	}
	
	internal POCD_MT000040_Participant2 Newparticipant()
	{
	    // Creates a POCD_MT000040_Participant2 element named participant, detached until added.
	    return new POCD_MT000040_Participant2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("participant", "urn:hl7-org:v3"));
	}
	
	internal POCD_MT000040_Participant2 GetparticipantAt(int index)
	{
		// Wraps the participant at that position in a new POCD_MT000040_Participant2.
		return new POCD_MT000040_Participant2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "participant", index));
	}
	
	internal class participantCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal participantEnumerator GetEnumerator()
		{
			return new participantEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class participantEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal participantEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Reads participantCount again on each step.
			return(nIndex < parent.participantCount);
		}
		
		internal POCD_MT000040_Participant2 Current
		{
			get
			{
				return(parent.GetparticipantAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingparticipantCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "participant"));
	}
	
	internal System.Xml.XmlNode GetAdvancedparticipantCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "participant", curNode));
	}
	
	internal POCD_MT000040_Participant2 GetparticipantValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds the participant wrapper around the cursor node after the null check.
		return(new POCD_MT000040_Participant2(curNode));
	}
	
	internal POCD_MT000040_Participant2 Getparticipant()
	{
		return(GetparticipantAt(0));
	}
	
	internal POCD_MT000040_Participant2 participant
	{
		get
		{
			return(GetparticipantAt(0));
		}
	}
	
	internal void RemoveparticipantAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "participant", index);
	}
	
	internal void Removeparticipant()
	{
		// Removes every participant, taking index 0 until none remain.
		while (Hasparticipant())
		    RemoveparticipantAt(0);
	}
	
	internal void Addparticipant(POCD_MT000040_Participant2 newValue)
	{
		// Appends after any existing participant children.
		AppendDomElement("urn:hl7-org:v3", "participant", newValue);
	}
	
	internal void InsertparticipantAt(POCD_MT000040_Participant2 newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "participant", index, newValue);
	}
	
	internal void ReplaceparticipantAt(POCD_MT000040_Participant2 newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "participant", index, newValue);
	}
//-----------------------------------------
// entryRelationship
//-----------------------------------------
	internal static int GetentryRelationshipMinCount()
	{
		// Repeatable: from 0 up to Int32.MaxValue.
		return 0;
	}
	
	internal static int entryRelationshipMinCount
	{
		get
		{
			return 0;
		}
	}
	
	internal static int GetentryRelationshipMaxCount()
	{
		return System.Int32.MaxValue;
	}
	
	internal static int entryRelationshipMaxCount
	{
		get
		{
			return System.Int32.MaxValue;
		}
	}
	
	internal int GetentryRelationshipCount()
	{
		return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
	}
	
	internal int entryRelationshipCount
	{
		get
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
		}
	}
	
	internal bool HasentryRelationship()
	{
		return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
	}
	
	internal POCD_MT000040_EntryRelationship NewentryRelationship()
	{
	    // Creates a POCD_MT000040_EntryRelationship element in this node's document, detached
	    // until added.
	    return new POCD_MT000040_EntryRelationship((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("entryRelationship", "urn:hl7-org:v3"));
	}
	
	internal POCD_MT000040_EntryRelationship GetentryRelationshipAt(int index)
	{
		// Wraps the entryRelationship at that position in a new wrapper on every call.
		return new POCD_MT000040_EntryRelationship(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", index));
	}
	
	internal class entryRelationshipCollection : IEnumerable
	{
		private POCD_MT000040_SubstanceAdministration parent;
		internal POCD_MT000040_SubstanceAdministration Parent 
		{
			set
			{
				parent = value;
			}
		}
		
		internal entryRelationshipEnumerator GetEnumerator()
		{
			return new entryRelationshipEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}
		
	}
	
	internal class entryRelationshipEnumerator : IEnumerator
	{
		private int nIndex;
		private POCD_MT000040_SubstanceAdministration parent;
		
		internal entryRelationshipEnumerator(POCD_MT000040_SubstanceAdministration par)
		{
			parent = par;
			nIndex = -1;
		}
		
		public void Reset()
		{
			nIndex = -1;
		}
		
		public bool MoveNext()
		{
			nIndex++;
			// Reads entryRelationshipCount again on each step, as the other enumerators do.
			return(nIndex < parent.entryRelationshipCount);
		}
		
		internal POCD_MT000040_EntryRelationship Current
		{
			get
			{
				return(parent.GetentryRelationshipAt(nIndex));
			}
		}
		
		object System.Collections.IEnumerator.Current
		{
			get
			{
				return(Current);
			}
		}
		
	}
	
	internal System.Xml.XmlNode GetStartingentryRelationshipCursor()
	{
		return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship"));
	}
	
	internal System.Xml.XmlNode GetAdvancedentryRelationshipCursor(System.Xml.XmlNode curNode)
	{
		return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", curNode));
	}
	
	internal POCD_MT000040_EntryRelationship GetentryRelationshipValueAtCursor(System.Xml.XmlNode curNode)
	{
		if (curNode == null)
			throw(new System.Xml.XmlException("Out of range"));
		// Builds the entryRelationship wrapper around the cursor node after the null check.
		return(new POCD_MT000040_EntryRelationship(curNode));
	}
	
	/// <summary>
	/// First entryRelationship only; enumerate MyentryRelationships to reach the rest.
	/// </summary>
	internal POCD_MT000040_EntryRelationship GetentryRelationship()
	{
		return(GetentryRelationshipAt(0));
	}
	
	internal POCD_MT000040_EntryRelationship entryRelationship
	{
		get
		{
			return(GetentryRelationshipAt(0));
		}
	}
	
	internal void RemoveentryRelationshipAt(int index)
	{
	    RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", index);
	}
	
	internal void RemoveentryRelationship()
	{
		// Clears all entryRelationship children by removing index 0 until HasentryRelationship()
		// is false.
		while (HasentryRelationship())
		    RemoveentryRelationshipAt(0);
	}
	
	internal void AddentryRelationship(POCD_MT000040_EntryRelationship newValue)
	{
		// Appends the wrapper under the entryRelationship name in the HL7 namespace.
		AppendDomElement("urn:hl7-org:v3", "entryRelationship", newValue);
	}
	
	internal void InsertentryRelationshipAt(POCD_MT000040_EntryRelationship newValue, int index)
	{
		InsertDomElementAt("urn:hl7-org:v3", "entryRelationship", index, newValue);
	}
	
	internal void ReplaceentryRelationshipAt(POCD_MT000040_EntryRelationship newValue, int index)
	{
		ReplaceDomElementAt("urn:hl7-org:v3", "entryRelationship", index, newValue);
	}
	/// <summary>
	/// Points each of the 23 collection fields back at this instance, and all four constructors
	/// call it. A new accessor block also needs its collection field set here; otherwise its
	/// enumerator starts with a null parent and its first MoveNext throws.
	/// </summary>
	private void SetCollectionParents()
    {
    	MynullFlavors.Parent = this;
    	MyclassCodes.Parent = this;
    	MymoodCodes.Parent = this;
    	MynegationInds.Parent = this;
    	MyrealmCodes.Parent = this;
    	MytypeIds.Parent = this;
    	MytemplateIds.Parent = this;
    	Myids.Parent = this;
    	Mycodes.Parent = this;
    	Mytexts.Parent = this;
    	MystatusCodes.Parent = this;
    	MyeffectiveTimes.Parent = this;
    	MypriorityCodes.Parent = this;
    	MyrouteCodes.Parent = this;
    	MyapproachSiteCodes.Parent = this;
    	MydoseQuantitys.Parent = this;
    	MyrateQuantitys.Parent = this;
    	MyadministrationUnitCodes.Parent = this;
    	Myconsumables.Parent = this;
    	Myperformers.Parent = this;
    	Myauthors.Parent = this;
    	Myparticipants.Parent = this;
    	MyentryRelationships.Parent = this;
	}	

}

}

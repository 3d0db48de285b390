/*
 * Gives typed read and write access to one XML element: its five unqualified attributes, and its
 * child elements in the urn:hl7-org:v3 namespace. No values are cached; every member reads or
 * writes the DOM through helpers inherited from the Node base class. Each member follows the same
 * pattern: static count bounds, a live count, a presence test, a factory, an indexed getter, a
 * cursor walk, and remove, add, insert and replace. Attribute values pass through small value
 * types in string form, while child elements come back as new wrapper objects around DOM nodes.
 * Each constructor links the per-member collections to this instance so foreach can walk the live
 * DOM, and AdjustPrefix walks the same members recursively.
 */
using System;
using System.Collections;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;

using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{	
	/// <summary>
	/// No field of this class holds an attribute or child value; the only fields are the collection
	/// objects, which hold a back reference. Every accessor goes back to the base class DOM
	/// helpers, so each result reflects the document at the moment of the call.
	/// </summary>
	internal class POCD_MT000040_EntryRelationship : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node 
	{
		/// <summary>
		/// All four constructors pass their argument unchanged to the matching base constructor and
		/// then call SetCollectionParents. A new constructor must do the same; otherwise the
		/// collection fields keep a null parent, and the first MoveNext of any enumerator throws
		/// when it reads the count through that null reference.
		/// </summary>
		internal POCD_MT000040_EntryRelationship (System.Xml.XmlDocument doc) : base (doc)
		{
			SetCollectionParents ();
		}

		/// <summary>
		/// This XmlNode overload is the shape the child wrapper types are built with throughout
		/// this class: the indexed getters, the cursor readers and AdjustPrefix all pass an XmlNode
		/// into such a constructor.
		/// </summary>
		internal POCD_MT000040_EntryRelationship (System.Xml.XmlNode node) : base (node)
		{
			SetCollectionParents ();
		}

		/// <summary>
		/// Takes an existing Node wrapper; what the new instance shares with it is decided by the
		/// base constructor.
		/// </summary>
		internal POCD_MT000040_EntryRelationship (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base (node)
		{
			SetCollectionParents ();
		}

		/// <summary>
		/// Namespace URI, prefix and local name go unchanged to the base constructor together with
		/// the Document. The collection parents are linked afterwards, as in the other overloads.
		/// </summary>
		internal POCD_MT000040_EntryRelationship (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name) : base (doc, namespaceURI, prefix, name)
		{
			SetCollectionParents ();
		}
		/// <summary>
		/// Visits every attribute and child element this type declares, in declaration order.
		/// Attributes are passed to InternalAdjustPrefix with false and elements with true. Each
		/// element is then wrapped in its own type and that type's AdjustPrefix is called, so one
		/// call at the top descends through the whole subtree. Children whose names are not listed
		/// here are not visited, and neither are their descendants.
		/// </summary>
		internal override void AdjustPrefix ()
		{
			// Each attribute loop uses the first/next cursor pair with an empty namespace, so it
			// matches only unqualified names. An absent attribute makes the loop run zero times,
			// and nothing else is needed to guard against it.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild (NodeType.Attribute, "", "nullFlavor", curNode))
				InternalAdjustPrefix (curNode, false);
			for (XmlNode curNode = GetDomFirstChild (NodeType.Attribute, "", "typeCode"); curNode != null; curNode = GetDomNextChild (NodeType.Attribute, "", "typeCode", curNode))
				InternalAdjustPrefix (curNode, false);
			for (XmlNode curNode = GetDomFirstChild (NodeType.Attribute, "", "inversionInd"); curNode != null; curNode = GetDomNextChild (NodeType.Attribute, "", "inversionInd", curNode))
				InternalAdjustPrefix (curNode, false);
			for (XmlNode curNode = GetDomFirstChild (NodeType.Attribute, "", "contextConductionInd"); curNode != null; curNode = GetDomNextChild (NodeType.Attribute, "", "contextConductionInd", curNode))
				InternalAdjustPrefix (curNode, false);
			for (XmlNode curNode = GetDomFirstChild (NodeType.Attribute, "", "negationInd"); curNode != null; curNode = GetDomNextChild (NodeType.Attribute, "", "negationInd", curNode))
				InternalAdjustPrefix (curNode, false);
			// Each element loop adjusts the child node first and only then recurses into it. The
			// child's own prefix is therefore settled before its descendants are processed.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				// A CS2 wrapper is created here only to reach its AdjustPrefix and is dropped when
				// the loop moves on.
				new CS2 (curNode).AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				// Same recursion for typeId, through the wrapper type that GettypeIdAt also
				// returns, so both routes see the child the same way.
				new POCD_MT000040_InfrastructureRoot_typeId (curNode).AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				new II (curNode).AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "sequenceNumber"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "sequenceNumber", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				new INT3 (curNode).AdjustPrefix ();
			}
			// The seven loops from act to supply run one after another and independently. If the
			// element carries several of these children, or several of one kind, each is adjusted.
			// The maximum counts declared below do not limit this walk.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "act"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "act", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				new POCD_MT000040_Act (curNode).AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "encounter"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "encounter", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				new POCD_MT000040_Encounter (curNode).AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "observation"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "observation", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				new POCD_MT000040_Observation (curNode).AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "observationMedia"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "observationMedia", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				new POCD_MT000040_ObservationMedia (curNode).AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "organizer"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "organizer", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				new POCD_MT000040_Organizer (curNode).AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "substanceAdministration"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "substanceAdministration", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				new POCD_MT000040_SubstanceAdministration (curNode).AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "supply"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "supply", curNode))
			{
				InternalAdjustPrefix (curNode, true);
				new POCD_MT000040_Supply (curNode).AdjustPrefix ();
			}
		}
		
		/// <summary>
		/// Static bounds for nullFlavor: a minimum of 0 and a maximum of 1, so it is optional and
		/// single. Each bound is exposed as a Get method and as a property with the same constant.
		/// No add, insert or replace method in this class reads these bounds, so callers that need
		/// them enforced must check them themselves.
		/// </summary>
		internal static int GetnullFlavorMinCount ()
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

		internal static int GetnullFlavorMaxCount ()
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
		/// The count is recomputed from the DOM on every call. The enumerator below reads the
		/// property form on every MoveNext. An element can carry only one attribute of a given
		/// name, so for attribute members this is 0 or 1 in a well-formed document.
		/// </summary>
		internal int GetnullFlavorCount ()
		{
			return DomChildCount (NodeType.Attribute, "", "nullFlavor");
		}
		
		internal int nullFlavorCount
		{
			get
			{
				return DomChildCount (NodeType.Attribute, "", "nullFlavor");
			}
		}

		/// <summary>
		/// Use this before GetnullFlavor, which always asks for index 0 and so has nothing to find
		/// when the attribute is absent.
		/// </summary>
		internal bool HasnullFlavor ()
		{
			return HasDomChild (NodeType.Attribute, "", "nullFlavor");
		}
		
		/// <summary>
		/// Built with NullFlavor's parameterless constructor and not attached to this element. It
		/// reaches the DOM only when passed to AddnullFlavor, InsertnullFlavorAt or
		/// ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor ()
		{
			return new NullFlavor ();
		}

		/// <summary>
		/// Looks up the attribute at index, reads its text through GetDomNodeValue, and builds a
		/// NullFlavor from that string. The result is made from the string alone and holds no
		/// reference to the attribute node, so changing it does not change the document until it is
		/// written back.
		/// </summary>
		internal NullFlavor GetnullFlavorAt (int index)
		{
			return new NullFlavor (GetDomNodeValue (GetDomChildAt (NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Cursor walk without indices: start here, read each node with GetnullFlavorValueAtCursor,
		/// and advance with GetAdvancednullFlavorCursor until it returns null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnullFlavorCursor ()
		{
			return GetDomFirstChild (NodeType.Attribute, "", "nullFlavor");
		}

		internal System.Xml.XmlNode GetAdvancednullFlavorCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Attribute, "", "nullFlavor", curNode);
		}

		/// <summary>
		/// A null cursor, which is what the caller holds after advancing past the last match, is
		/// rejected with an XmlException reading Out of range. Otherwise the node's Value string is
		/// parsed directly, without going through GetDomNodeValue.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new NullFlavor (curNode.Value);
		}

		/// <summary>
		/// Shorthand for index 0. With a maximum of one, index 0 is the only position that can hold
		/// a value.
		/// </summary>
		internal NullFlavor GetnullFlavor ()
		{
			return GetnullFlavorAt (0);
		}

		internal NullFlavor nullFlavor
		{
			get
			{
				return GetnullFlavorAt (0);
			}
		}

		/// <summary>
		/// Removes by position. RemovenullFlavor below removes only index 0, which for a single
		/// attribute clears it.
		/// </summary>
		internal void RemovenullFlavorAt (int index)
		{
			RemoveDomChildAt (NodeType.Attribute, "", "nullFlavor", index);
		}

		internal void RemovenullFlavor ()
		{
			RemovenullFlavorAt (0);
		}

		/// <summary>
		/// A value whose IsNull reports true is dropped without a call to the DOM, here and in
		/// InsertnullFlavorAt, so adding a null value leaves the element unchanged.
		/// </summary>
		internal void AddnullFlavor (NullFlavor newValue)
		{
			if (!newValue.IsNull ())
				AppendDomChild (NodeType.Attribute, "", "nullFlavor", newValue.ToString ());
		}

		internal void InsertnullFlavorAt (NullFlavor newValue, int index)
		{
			if (!newValue.IsNull ())
				InsertDomChildAt (NodeType.Attribute, "", "nullFlavor", index, newValue.ToString ());
		}

		/// <summary>
		/// Unlike add and insert, replace has no IsNull test; newValue.ToString() is always passed
		/// to ReplaceDomChildAt.
		/// </summary>
		internal void ReplacenullFlavorAt (NullFlavor newValue, int index)
		{
			ReplaceDomChildAt (NodeType.Attribute, "", "nullFlavor", index, newValue.ToString ());
		}
		
		/// <summary>
		/// typeCode is the only attribute whose minimum is 1; its maximum is still 1. As with the
		/// other bounds, nothing here enforces the minimum, and RemovetypeCode deletes the
		/// attribute without complaint.
		/// </summary>
		internal static int GettypeCodeMinCount ()
		{
			return 1;
		}
		
		internal static int typeCodeMinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int GettypeCodeMaxCount ()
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

		/// <summary>
		/// Live count of unqualified typeCode attributes, read again on each call and on each
		/// enumerator step.
		/// </summary>
		internal int GettypeCodeCount ()
		{
			return DomChildCount (NodeType.Attribute, "", "typeCode");
		}
		
		internal int typeCodeCount
		{
			get
			{
				return DomChildCount (NodeType.Attribute, "", "typeCode");
			}
		}

		/// <summary>
		/// Presence test for the required attribute. GettypeCode reads index 0 whether or not this
		/// returns true.
		/// </summary>
		internal bool HastypeCode ()
		{
			return HasDomChild (NodeType.Attribute, "", "typeCode");
		}
		
		/// <summary>
		/// Returns a detached x_ActRelationshipEntryRelationship from its parameterless
		/// constructor, to be filled in and then passed to AddtypeCode.
		/// </summary>
		internal x_ActRelationshipEntryRelationship NewtypeCode ()
		{
			return new x_ActRelationshipEntryRelationship ();
		}

		/// <summary>
		/// Turns the attribute text at index into x_ActRelationshipEntryRelationship. GettypeCode,
		/// the typeCode property and the typeCode enumerator all reach the value through this
		/// method.
		/// </summary>
		internal x_ActRelationshipEntryRelationship GettypeCodeAt (int index)
		{
			return new x_ActRelationshipEntryRelationship (GetDomNodeValue (GetDomChildAt (NodeType.Attribute, "", "typeCode", index)));
		}

		internal System.Xml.XmlNode GetStartingtypeCodeCursor ()
		{
			return GetDomFirstChild (NodeType.Attribute, "", "typeCode");
		}

		internal System.Xml.XmlNode GetAdvancedtypeCodeCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Attribute, "", "typeCode", curNode);
		}

		/// <summary>
		/// Same null-cursor guard as the other cursor readers; the value comes straight from
		/// curNode.Value.
		/// </summary>
		internal x_ActRelationshipEntryRelationship GettypeCodeValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new x_ActRelationshipEntryRelationship (curNode.Value);
		}

		internal x_ActRelationshipEntryRelationship GettypeCode ()
		{
			return GettypeCodeAt (0);
		}

		internal x_ActRelationshipEntryRelationship typeCode
		{
			get
			{
				return GettypeCodeAt (0);
			}
		}

		/// <summary>
		/// Deletes the typeCode at index without looking at the minimum of 1.
		/// </summary>
		internal void RemovetypeCodeAt (int index)
		{
			RemoveDomChildAt (NodeType.Attribute, "", "typeCode", index);
		}

		internal void RemovetypeCode ()
		{
			RemovetypeCodeAt (0);
		}

		/// <summary>
		/// Appends only when IsNull is false. A caller who passes a null value therefore leaves the
		/// required attribute missing if it was not already present.
		/// </summary>
		internal void AddtypeCode (x_ActRelationshipEntryRelationship newValue)
		{
			if (!newValue.IsNull ())
				AppendDomChild (NodeType.Attribute, "", "typeCode", newValue.ToString ());
		}

		internal void InserttypeCodeAt (x_ActRelationshipEntryRelationship newValue, int index)
		{
			if (!newValue.IsNull ())
				InsertDomChildAt (NodeType.Attribute, "", "typeCode", index, newValue.ToString ());
		}

		/// <summary>
		/// No IsNull test here; the value's string form is written at index whatever it holds.
		/// </summary>
		internal void ReplacetypeCodeAt (x_ActRelationshipEntryRelationship newValue, int index)
		{
			ReplaceDomChildAt (NodeType.Attribute, "", "typeCode", index, newValue.ToString ());
		}
		
		/// <summary>
		/// inversionInd, contextConductionInd and negationInd share one shape: optional, single,
		/// typed as SchemaBoolean, parsed from the attribute text and written back through
		/// ToString.
		/// </summary>
		internal static int GetinversionIndMinCount ()
		{
			return 0;
		}
		
		internal static int inversionIndMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetinversionIndMaxCount ()
		{
			return 1;
		}
		
		internal static int inversionIndMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Attribute count from the DOM, 0 when inversionInd is absent.
		/// </summary>
		internal int GetinversionIndCount ()
		{
			return DomChildCount (NodeType.Attribute, "", "inversionInd");
		}
		
		internal int inversionIndCount
		{
			get
			{
				return DomChildCount (NodeType.Attribute, "", "inversionInd");
			}
		}

		internal bool HasinversionInd ()
		{
			return HasDomChild (NodeType.Attribute, "", "inversionInd");
		}
		
		/// <summary>
		/// A detached SchemaBoolean for building a new inversionInd value before adding it.
		/// </summary>
		internal SchemaBoolean NewinversionInd ()
		{
			return new SchemaBoolean ();
		}

		/// <summary>
		/// Parses the attribute text into SchemaBoolean. How the text maps to a boolean is decided
		/// by SchemaBoolean's string constructor, not here.
		/// </summary>
		internal SchemaBoolean GetinversionIndAt (int index)
		{
			return new SchemaBoolean (GetDomNodeValue (GetDomChildAt (NodeType.Attribute, "", "inversionInd", index)));
		}

		internal System.Xml.XmlNode GetStartinginversionIndCursor ()
		{
			return GetDomFirstChild (NodeType.Attribute, "", "inversionInd");
		}

		internal System.Xml.XmlNode GetAdvancedinversionIndCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Attribute, "", "inversionInd", curNode);
		}

		/// <summary>
		/// Throws XmlException for a null cursor, then parses the node's Value.
		/// </summary>
		internal SchemaBoolean GetinversionIndValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new SchemaBoolean (curNode.Value);
		}

		internal SchemaBoolean GetinversionInd ()
		{
			return GetinversionIndAt (0);
		}

		internal SchemaBoolean inversionInd
		{
			get
			{
				return GetinversionIndAt (0);
			}
		}

		/// <summary>
		/// Removing by index is how inversionInd is cleared; adding a null value cannot do it,
		/// because add skips null values.
		/// </summary>
		internal void RemoveinversionIndAt (int index)
		{
			RemoveDomChildAt (NodeType.Attribute, "", "inversionInd", index);
		}

		internal void RemoveinversionInd ()
		{
			RemoveinversionIndAt (0);
		}

		/// <summary>
		/// A SchemaBoolean that reports IsNull is skipped, so AddinversionInd never clears or
		/// blanks the attribute.
		/// </summary>
		internal void AddinversionInd (SchemaBoolean newValue)
		{
			if (!newValue.IsNull ())
				AppendDomChild (NodeType.Attribute, "", "inversionInd", newValue.ToString ());
		}

		internal void InsertinversionIndAt (SchemaBoolean newValue, int index)
		{
			if (!newValue.IsNull ())
				InsertDomChildAt (NodeType.Attribute, "", "inversionInd", index, newValue.ToString ());
		}

		/// <summary>
		/// Writes the value's string form without checking IsNull, so even a null SchemaBoolean
		/// reaches ReplaceDomChildAt.
		/// </summary>
		internal void ReplaceinversionIndAt (SchemaBoolean newValue, int index)
		{
			ReplaceDomChildAt (NodeType.Attribute, "", "inversionInd", index, newValue.ToString ());
		}
		
		/// <summary>
		/// Optional, single attribute in the same pattern as inversionInd. Its name appears as a
		/// string literal in every DOM call in this block and again in AdjustPrefix, so renaming it
		/// means changing each of those literals.
		/// </summary>
		internal static int GetcontextConductionIndMinCount ()
		{
			return 0;
		}
		
		internal static int contextConductionIndMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetcontextConductionIndMaxCount ()
		{
			return 1;
		}
		
		internal static int contextConductionIndMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Live count, usually 0 or 1, re-read on every call.
		/// </summary>
		internal int GetcontextConductionIndCount ()
		{
			return DomChildCount (NodeType.Attribute, "", "contextConductionInd");
		}
		
		internal int contextConductionIndCount
		{
			get
			{
				return DomChildCount (NodeType.Attribute, "", "contextConductionInd");
			}
		}

		internal bool HascontextConductionInd ()
		{
			return HasDomChild (NodeType.Attribute, "", "contextConductionInd");
		}
		
		internal SchemaBoolean NewcontextConductionInd ()
		{
			return new SchemaBoolean ();
		}

		/// <summary>
		/// Index lookup followed by a parse of the text into SchemaBoolean; GetcontextConductionInd
		/// passes 0.
		/// </summary>
		internal SchemaBoolean GetcontextConductionIndAt (int index)
		{
			return new SchemaBoolean (GetDomNodeValue (GetDomChildAt (NodeType.Attribute, "", "contextConductionInd", index)));
		}

		internal System.Xml.XmlNode GetStartingcontextConductionIndCursor ()
		{
			return GetDomFirstChild (NodeType.Attribute, "", "contextConductionInd");
		}

		internal System.Xml.XmlNode GetAdvancedcontextConductionIndCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Attribute, "", "contextConductionInd", curNode);
		}

		/// <summary>
		/// Throws XmlException when curNode is null; otherwise builds the SchemaBoolean from
		/// curNode.Value.
		/// </summary>
		internal SchemaBoolean GetcontextConductionIndValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new SchemaBoolean (curNode.Value);
		}

		internal SchemaBoolean GetcontextConductionInd ()
		{
			return GetcontextConductionIndAt (0);
		}

		internal SchemaBoolean contextConductionInd
		{
			get
			{
				return GetcontextConductionIndAt (0);
			}
		}

		internal void RemovecontextConductionIndAt (int index)
		{
			RemoveDomChildAt (NodeType.Attribute, "", "contextConductionInd", index);
		}

		internal void RemovecontextConductionInd ()
		{
			RemovecontextConductionIndAt (0);
		}

		/// <summary>
		/// Values reporting IsNull are ignored, so the attribute count is unchanged after such a
		/// call.
		/// </summary>
		internal void AddcontextConductionInd (SchemaBoolean newValue)
		{
			if (!newValue.IsNull ())
				AppendDomChild (NodeType.Attribute, "", "contextConductionInd", newValue.ToString ());
		}

		internal void InsertcontextConductionIndAt (SchemaBoolean newValue, int index)
		{
			if (!newValue.IsNull ())
				InsertDomChildAt (NodeType.Attribute, "", "contextConductionInd", index, newValue.ToString ());
		}

		/// <summary>
		/// Overwrites the value at index with the string form of newValue, with no IsNull check.
		/// </summary>
		internal void ReplacecontextConductionIndAt (SchemaBoolean newValue, int index)
		{
			ReplaceDomChildAt (NodeType.Attribute, "", "contextConductionInd", index, newValue.ToString ());
		}
		
		/// <summary>
		/// Bounds for negationInd: optional and single, like the other two indicator attributes.
		/// </summary>
		internal static int GetnegationIndMinCount ()
		{
			return 0;
		}
		
		internal static int negationIndMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetnegationIndMaxCount ()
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

		internal int GetnegationIndCount ()
		{
			return DomChildCount (NodeType.Attribute, "", "negationInd");
		}
		
		internal int negationIndCount
		{
			get
			{
				return DomChildCount (NodeType.Attribute, "", "negationInd");
			}
		}

		internal bool HasnegationInd ()
		{
			return HasDomChild (NodeType.Attribute, "", "negationInd");
		}
		
		internal SchemaBoolean NewnegationInd ()
		{
			return new SchemaBoolean ();
		}

		/// <summary>
		/// Passes NodeType.Attribute and an empty namespace, so only an unqualified negationInd
		/// attribute matches. A negationInd in some other namespace is not seen by any member here.
		/// </summary>
		internal SchemaBoolean GetnegationIndAt (int index)
		{
			return new SchemaBoolean (GetDomNodeValue (GetDomChildAt (NodeType.Attribute, "", "negationInd", index)));
		}

		internal System.Xml.XmlNode GetStartingnegationIndCursor ()
		{
			return GetDomFirstChild (NodeType.Attribute, "", "negationInd");
		}

		internal System.Xml.XmlNode GetAdvancednegationIndCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Attribute, "", "negationInd", curNode);
		}

		/// <summary>
		/// Cursor reader: rejects null with XmlException, otherwise parses the node's Value.
		/// </summary>
		internal SchemaBoolean GetnegationIndValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new SchemaBoolean (curNode.Value);
		}

		internal SchemaBoolean GetnegationInd ()
		{
			return GetnegationIndAt (0);
		}

		internal SchemaBoolean negationInd
		{
			get
			{
				return GetnegationIndAt (0);
			}
		}

		internal void RemovenegationIndAt (int index)
		{
			RemoveDomChildAt (NodeType.Attribute, "", "negationInd", index);
		}

		internal void RemovenegationInd ()
		{
			RemovenegationIndAt (0);
		}

		/// <summary>
		/// Appends only non-null SchemaBoolean values; null ones are silently ignored.
		/// </summary>
		internal void AddnegationInd (SchemaBoolean newValue)
		{
			if (!newValue.IsNull ())
				AppendDomChild (NodeType.Attribute, "", "negationInd", newValue.ToString ());
		}

		internal void InsertnegationIndAt (SchemaBoolean newValue, int index)
		{
			if (!newValue.IsNull ())
				InsertDomChildAt (NodeType.Attribute, "", "negationInd", index, newValue.ToString ());
		}

		internal void ReplacenegationIndAt (SchemaBoolean newValue, int index)
		{
			ReplaceDomChildAt (NodeType.Attribute, "", "negationInd", index, newValue.ToString ());
		}
		
		/// <summary>
		/// realmCode is the first child element member. Element members differ from the attributes
		/// in three ways: they are matched in the urn:hl7-org:v3 namespace, their values are
		/// wrappers around child nodes rather than parsed strings, and add, insert and replace hand
		/// the wrapper to the DOM helpers with no IsNull test.
		/// </summary>
		internal static int GetrealmCodeMinCount ()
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
		/// int.MaxValue is used as the maximum, so these bounds allow any number of realmCode
		/// children.
		/// </summary>
		internal static int GetrealmCodeMaxCount ()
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
		/// Counts matching child elements. Unlike the attribute counts, this can exceed 1.
		/// </summary>
		internal int GetrealmCodeCount ()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		
		internal int realmCodeCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}
		}

		internal bool HasrealmCode ()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		
		/// <summary>
		/// Creates a realmCode element in the urn:hl7-org:v3 namespace through this node's
		/// OwnerDocument and wraps it as CS2. It belongs to the same document but is not yet a
		/// child of this element until it is passed to add, insert or replace.
		/// </summary>
		internal CS2 NewrealmCode ()
		{
			return new CS2 (domNode.OwnerDocument.CreateElement ("realmCode", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Builds a new CS2 around the child found at index. Every call constructs another wrapper,
		/// so two calls return two different objects.
		/// </summary>
		internal CS2 GetrealmCodeAt (int index)
		{
			return new CS2 (GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}

		internal System.Xml.XmlNode GetStartingrealmCodeCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal System.Xml.XmlNode GetAdvancedrealmCodeCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}

		/// <summary>
		/// Element cursor reader: after the null check, it wraps the cursor node itself rather than
		/// reading a string value.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new CS2 (curNode);
		}

		/// <summary>
		/// Returns only the first realmCode; the collection or the cursor pair reaches the rest.
		/// </summary>
		internal CS2 GetrealmCode ()
		{
			return GetrealmCodeAt (0);
		}

		internal CS2 realmCode
		{
			get
			{
				return GetrealmCodeAt (0);
			}
		}

		internal void RemoverealmCodeAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// Unlike the single-valued members, this loops until none remain, always deleting index 0.
		/// With three realmCode children it runs three times, and it stops when HasrealmCode
		/// returns false.
		/// </summary>
		internal void RemoverealmCode ()
		{
			while (HasrealmCode ())
				RemoverealmCodeAt (0);
		}

		/// <summary>
		/// Passes the wrapper to AppendDomElement together with the element name and namespace; no
		/// null-value check applies to element wrappers.
		/// </summary>
		internal void AddrealmCode (CS2 newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "realmCode", newValue);
		}

		internal void InsertrealmCodeAt (CS2 newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// Puts newValue at position index among the realmCode children.
		/// </summary>
		internal void ReplacerealmCodeAt (CS2 newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		
		/// <summary>
		/// typeId is an optional, single child element wrapped as
		/// POCD_MT000040_InfrastructureRoot_typeId.
		/// </summary>
		internal static int GettypeIdMinCount ()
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

		internal static int GettypeIdMaxCount ()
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

		internal int GettypeIdCount ()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		
		internal int typeIdCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "typeId");
			}
		}

		internal bool HastypeId ()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		
		/// <summary>
		/// Builds a typeId element through domNode.OwnerDocument, with domNode inherited from the
		/// base class. The new element is not yet a child of this element.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId ()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId (domNode.OwnerDocument.CreateElement ("typeId", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the index-th typeId child; GettypeId, the typeId property and the typeId
		/// enumerator all go through here.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt (int index)
		{
			return new POCD_MT000040_InfrastructureRoot_typeId (GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}

		internal System.Xml.XmlNode GetStartingtypeIdCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal System.Xml.XmlNode GetAdvancedtypeIdCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}

		/// <summary>
		/// Null cursor raises XmlException; otherwise the cursor node is wrapped.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new POCD_MT000040_InfrastructureRoot_typeId (curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId ()
		{
			return GettypeIdAt (0);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return GettypeIdAt (0);
			}
		}

		internal void RemovetypeIdAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		/// <summary>
		/// Removes only index 0, because typeId is single-valued. An element that holds two typeId
		/// children keeps the second one after this call.
		/// </summary>
		internal void RemovetypeId ()
		{
			RemovetypeIdAt (0);
		}

		internal void AddtypeId (POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "typeId", newValue);
		}

		internal void InserttypeIdAt (POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "typeId", index, newValue);
		}

		internal void ReplacetypeIdAt (POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "typeId", index, newValue);
		}
		
		/// <summary>
		/// templateId repeats like realmCode, with int.MaxValue as its maximum and II as its
		/// wrapper type.
		/// </summary>
		internal static int GettemplateIdMinCount ()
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

		internal static int GettemplateIdMaxCount ()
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

		/// <summary>
		/// Can be any non-negative number, since templateId repeats.
		/// </summary>
		internal int GettemplateIdCount ()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		
		internal int templateIdCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "templateId");
			}
		}

		internal bool HastemplateId ()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		
		/// <summary>
		/// Detached templateId element wrapped as II, created in this node's owner document.
		/// </summary>
		internal II NewtemplateId ()
		{
			return new II (domNode.OwnerDocument.CreateElement ("templateId", "urn:hl7-org:v3"));
		}

		internal II GettemplateIdAt (int index)
		{
			return new II (GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}

		internal System.Xml.XmlNode GetStartingtemplateIdCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal System.Xml.XmlNode GetAdvancedtemplateIdCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}

		internal II GettemplateIdValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new II (curNode);
		}

		internal II GettemplateId ()
		{
			return GettemplateIdAt (0);
		}

		internal II templateId
		{
			get
			{
				return GettemplateIdAt (0);
			}
		}

		internal void RemovetemplateIdAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		/// <summary>
		/// Clears every templateId by removing the first one repeatedly. After each removal the
		/// former second child becomes index 0, so the loop needs no counter; with two children it
		/// removes twice.
		/// </summary>
		internal void RemovetemplateId ()
		{
			while (HastemplateId ())
				RemovetemplateIdAt (0);
		}

		internal void AddtemplateId (II newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "templateId", newValue);
		}

		/// <summary>
		/// Inserts at position index among templateId children only; other children do not count
		/// toward that position.
		/// </summary>
		internal void InserttemplateIdAt (II newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "templateId", index, newValue);
		}

		internal void ReplacetemplateIdAt (II newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "templateId", index, newValue);
		}
		
		/// <summary>
		/// sequenceNumber is an optional, single child element wrapped as INT3.
		/// </summary>
		internal static int GetsequenceNumberMinCount ()
		{
			return 0;
		}
		
		internal static int sequenceNumberMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetsequenceNumberMaxCount ()
		{
			return 1;
		}
		
		internal static int sequenceNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetsequenceNumberCount ()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "sequenceNumber");
		}
		
		internal int sequenceNumberCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "sequenceNumber");
			}
		}

		internal bool HassequenceNumber ()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "sequenceNumber");
		}
		
		/// <summary>
		/// Detached sequenceNumber element wrapped as INT3, ready for AddsequenceNumber.
		/// </summary>
		internal INT3 NewsequenceNumber ()
		{
			return new INT3 (domNode.OwnerDocument.CreateElement ("sequenceNumber", "urn:hl7-org:v3"));
		}

		internal INT3 GetsequenceNumberAt (int index)
		{
			return new INT3 (GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "sequenceNumber", index));
		}

		internal System.Xml.XmlNode GetStartingsequenceNumberCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "sequenceNumber");
		}

		internal System.Xml.XmlNode GetAdvancedsequenceNumberCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "sequenceNumber", curNode);
		}

		/// <summary>
		/// Throws XmlException for a null cursor; otherwise wraps the node as INT3.
		/// </summary>
		internal INT3 GetsequenceNumberValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new INT3 (curNode);
		}

		internal INT3 GetsequenceNumber ()
		{
			return GetsequenceNumberAt (0);
		}

		internal INT3 sequenceNumber
		{
			get
			{
				return GetsequenceNumberAt (0);
			}
		}

		internal void RemovesequenceNumberAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "sequenceNumber", index);
		}

		/// <summary>
		/// Removes index 0 only, which clears the single allowed sequenceNumber.
		/// </summary>
		internal void RemovesequenceNumber ()
		{
			RemovesequenceNumberAt (0);
		}

		internal void AddsequenceNumber (INT3 newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "sequenceNumber", newValue);
		}

		internal void InsertsequenceNumberAt (INT3 newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "sequenceNumber", index, newValue);
		}

		internal void ReplacesequenceNumberAt (INT3 newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "sequenceNumber", index, newValue);
		}
		
		/// <summary>
		/// act reports 1 as both its minimum and its maximum, as do encounter, observation,
		/// observationMedia, organizer, substanceAdministration and supply. The Has methods show
		/// which of these the element actually holds, since nothing here checks the bounds.
		/// </summary>
		internal static int GetactMinCount ()
		{
			return 1;
		}
		
		internal static int actMinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int GetactMaxCount ()
		{
			return 1;
		}
		
		internal static int actMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Live count of act children in the urn:hl7-org:v3 namespace.
		/// </summary>
		internal int GetactCount ()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "act");
		}
		
		internal int actCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "act");
			}
		}

		internal bool Hasact ()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "act");
		}
		
		/// <summary>
		/// Creates an act element through the owner document and wraps it as POCD_MT000040_Act; it
		/// is not yet a child of this element.
		/// </summary>
		internal POCD_MT000040_Act Newact ()
		{
			return new POCD_MT000040_Act (domNode.OwnerDocument.CreateElement ("act", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_Act GetactAt (int index)
		{
			return new POCD_MT000040_Act (GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "act", index));
		}

		internal System.Xml.XmlNode GetStartingactCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "act");
		}

		internal System.Xml.XmlNode GetAdvancedactCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "act", curNode);
		}

		/// <summary>
		/// Null cursor raises XmlException; otherwise the node is wrapped as POCD_MT000040_Act.
		/// </summary>
		internal POCD_MT000040_Act GetactValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new POCD_MT000040_Act (curNode);
		}

		internal POCD_MT000040_Act Getact ()
		{
			return GetactAt (0);
		}

		internal POCD_MT000040_Act act
		{
			get
			{
				return GetactAt (0);
			}
		}

		internal void RemoveactAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "act", index);
		}

		/// <summary>
		/// Removes the act at index 0, so with a single act present the element is left without
		/// one.
		/// </summary>
		internal void Removeact ()
		{
			RemoveactAt (0);
		}

		/// <summary>
		/// Appends whatever wrapper is given; an existing act is not replaced, so calling this
		/// twice leaves two act children.
		/// </summary>
		internal void Addact (POCD_MT000040_Act newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "act", newValue);
		}

		internal void InsertactAt (POCD_MT000040_Act newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "act", index, newValue);
		}

		internal void ReplaceactAt (POCD_MT000040_Act newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "act", index, newValue);
		}
		
		/// <summary>
		/// encounter has a minimum and maximum of 1 and is wrapped as POCD_MT000040_Encounter.
		/// </summary>
		internal static int GetencounterMinCount ()
		{
			return 1;
		}
		
		internal static int encounterMinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int GetencounterMaxCount ()
		{
			return 1;
		}
		
		internal static int encounterMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetencounterCount ()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "encounter");
		}
		
		internal int encounterCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "encounter");
			}
		}

		internal bool Hasencounter ()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "encounter");
		}
		
		/// <summary>
		/// Detached encounter element made through domNode.OwnerDocument.
		/// </summary>
		internal POCD_MT000040_Encounter Newencounter ()
		{
			return new POCD_MT000040_Encounter (domNode.OwnerDocument.CreateElement ("encounter", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_Encounter GetencounterAt (int index)
		{
			return new POCD_MT000040_Encounter (GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "encounter", index));
		}

		internal System.Xml.XmlNode GetStartingencounterCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "encounter");
		}

		internal System.Xml.XmlNode GetAdvancedencounterCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "encounter", curNode);
		}

		/// <summary>
		/// Guards against a null cursor, then wraps the node as POCD_MT000040_Encounter.
		/// </summary>
		internal POCD_MT000040_Encounter GetencounterValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new POCD_MT000040_Encounter (curNode);
		}

		internal POCD_MT000040_Encounter Getencounter ()
		{
			return GetencounterAt (0);
		}

		internal POCD_MT000040_Encounter encounter
		{
			get
			{
				return GetencounterAt (0);
			}
		}

		internal void RemoveencounterAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "encounter", index);
		}

		internal void Removeencounter ()
		{
			RemoveencounterAt (0);
		}

		/// <summary>
		/// Appends without checking encounterCount against the maximum of 1.
		/// </summary>
		internal void Addencounter (POCD_MT000040_Encounter newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "encounter", newValue);
		}

		internal void InsertencounterAt (POCD_MT000040_Encounter newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "encounter", index, newValue);
		}

		internal void ReplaceencounterAt (POCD_MT000040_Encounter newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "encounter", index, newValue);
		}
		
		/// <summary>
		/// observation has a minimum and maximum of 1 and is wrapped as POCD_MT000040_Observation.
		/// </summary>
		internal static int GetobservationMinCount ()
		{
			return 1;
		}
		
		internal static int observationMinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int GetobservationMaxCount ()
		{
			return 1;
		}
		
		internal static int observationMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetobservationCount ()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "observation");
		}
		
		internal int observationCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "observation");
			}
		}

		internal bool Hasobservation ()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "observation");
		}
		
		/// <summary>
		/// Creates a detached observation element in the urn:hl7-org:v3 namespace.
		/// </summary>
		internal POCD_MT000040_Observation Newobservation ()
		{
			return new POCD_MT000040_Observation (domNode.OwnerDocument.CreateElement ("observation", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_Observation GetobservationAt (int index)
		{
			return new POCD_MT000040_Observation (GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "observation", index));
		}

		internal System.Xml.XmlNode GetStartingobservationCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "observation");
		}

		internal System.Xml.XmlNode GetAdvancedobservationCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "observation", curNode);
		}

		/// <summary>
		/// Throws XmlException for null; otherwise wraps the cursor node.
		/// </summary>
		internal POCD_MT000040_Observation GetobservationValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new POCD_MT000040_Observation (curNode);
		}

		internal POCD_MT000040_Observation Getobservation ()
		{
			return GetobservationAt (0);
		}

		internal POCD_MT000040_Observation observation
		{
			get
			{
				return GetobservationAt (0);
			}
		}

		internal void RemoveobservationAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "observation", index);
		}

		/// <summary>
		/// Removes the first observation only.
		/// </summary>
		internal void Removeobservation ()
		{
			RemoveobservationAt (0);
		}

		internal void Addobservation (POCD_MT000040_Observation newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "observation", newValue);
		}

		internal void InsertobservationAt (POCD_MT000040_Observation newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "observation", index, newValue);
		}

		internal void ReplaceobservationAt (POCD_MT000040_Observation newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "observation", index, newValue);
		}
		
		/// <summary>
		/// observationMedia has a minimum and maximum of 1 and is wrapped as
		/// POCD_MT000040_ObservationMedia.
		/// </summary>
		internal static int GetobservationMediaMinCount ()
		{
			return 1;
		}
		
		internal static int observationMediaMinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int GetobservationMediaMaxCount ()
		{
			return 1;
		}
		
		internal static int observationMediaMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetobservationMediaCount ()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "observationMedia");
		}
		
		internal int observationMediaCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "observationMedia");
			}
		}

		internal bool HasobservationMedia ()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "observationMedia");
		}
		
		/// <summary>
		/// Creates a detached observationMedia element in this node's owner document.
		/// </summary>
		internal POCD_MT000040_ObservationMedia NewobservationMedia ()
		{
			return new POCD_MT000040_ObservationMedia (domNode.OwnerDocument.CreateElement ("observationMedia", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_ObservationMedia GetobservationMediaAt (int index)
		{
			return new POCD_MT000040_ObservationMedia (GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "observationMedia", index));
		}

		internal System.Xml.XmlNode GetStartingobservationMediaCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "observationMedia");
		}

		internal System.Xml.XmlNode GetAdvancedobservationMediaCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "observationMedia", curNode);
		}

		/// <summary>
		/// Null cursor raises XmlException; otherwise the node is wrapped.
		/// </summary>
		internal POCD_MT000040_ObservationMedia GetobservationMediaValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new POCD_MT000040_ObservationMedia (curNode);
		}

		internal POCD_MT000040_ObservationMedia GetobservationMedia ()
		{
			return GetobservationMediaAt (0);
		}

		internal POCD_MT000040_ObservationMedia observationMedia
		{
			get
			{
				return GetobservationMediaAt (0);
			}
		}

		internal void RemoveobservationMediaAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "observationMedia", index);
		}

		internal void RemoveobservationMedia ()
		{
			RemoveobservationMediaAt (0);
		}

		/// <summary>
		/// Appends the given observationMedia with no bounds check.
		/// </summary>
		internal void AddobservationMedia (POCD_MT000040_ObservationMedia newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "observationMedia", newValue);
		}

		internal void InsertobservationMediaAt (POCD_MT000040_ObservationMedia newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "observationMedia", index, newValue);
		}

		internal void ReplaceobservationMediaAt (POCD_MT000040_ObservationMedia newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "observationMedia", index, newValue);
		}
		
		/// <summary>
		/// organizer has a minimum and maximum of 1 and is wrapped as POCD_MT000040_Organizer.
		/// </summary>
		internal static int GetorganizerMinCount ()
		{
			return 1;
		}
		
		internal static int organizerMinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int GetorganizerMaxCount ()
		{
			return 1;
		}
		
		internal static int organizerMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetorganizerCount ()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "organizer");
		}
		
		internal int organizerCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "organizer");
			}
		}

		internal bool Hasorganizer ()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "organizer");
		}
		
		/// <summary>
		/// Creates a detached organizer element through the owner document.
		/// </summary>
		internal POCD_MT000040_Organizer Neworganizer ()
		{
			return new POCD_MT000040_Organizer (domNode.OwnerDocument.CreateElement ("organizer", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_Organizer GetorganizerAt (int index)
		{
			return new POCD_MT000040_Organizer (GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "organizer", index));
		}

		internal System.Xml.XmlNode GetStartingorganizerCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "organizer");
		}

		internal System.Xml.XmlNode GetAdvancedorganizerCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "organizer", curNode);
		}

		/// <summary>
		/// XmlException on a null cursor; otherwise the node is wrapped as POCD_MT000040_Organizer.
		/// </summary>
		internal POCD_MT000040_Organizer GetorganizerValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new POCD_MT000040_Organizer (curNode);
		}

		internal POCD_MT000040_Organizer Getorganizer ()
		{
			return GetorganizerAt (0);
		}

		internal POCD_MT000040_Organizer organizer
		{
			get
			{
				return GetorganizerAt (0);
			}
		}

		internal void RemoveorganizerAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "organizer", index);
		}

		internal void Removeorganizer ()
		{
			RemoveorganizerAt (0);
		}

		internal void Addorganizer (POCD_MT000040_Organizer newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "organizer", newValue);
		}

		internal void InsertorganizerAt (POCD_MT000040_Organizer newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "organizer", index, newValue);
		}

		/// <summary>
		/// Replaces the organizer at index with the given wrapper.
		/// </summary>
		internal void ReplaceorganizerAt (POCD_MT000040_Organizer newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "organizer", index, newValue);
		}
		
		/// <summary>
		/// substanceAdministration has a minimum and maximum of 1 and is wrapped as
		/// POCD_MT000040_SubstanceAdministration.
		/// </summary>
		internal static int GetsubstanceAdministrationMinCount ()
		{
			return 1;
		}
		
		internal static int substanceAdministrationMinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int GetsubstanceAdministrationMaxCount ()
		{
			return 1;
		}
		
		internal static int substanceAdministrationMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetsubstanceAdministrationCount ()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "substanceAdministration");
		}
		
		internal int substanceAdministrationCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "substanceAdministration");
			}
		}

		internal bool HassubstanceAdministration ()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "substanceAdministration");
		}
		
		/// <summary>
		/// Creates a detached substanceAdministration element in the urn:hl7-org:v3 namespace.
		/// </summary>
		internal POCD_MT000040_SubstanceAdministration NewsubstanceAdministration ()
		{
			return new POCD_MT000040_SubstanceAdministration (domNode.OwnerDocument.CreateElement ("substanceAdministration", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_SubstanceAdministration GetsubstanceAdministrationAt (int index)
		{
			return new POCD_MT000040_SubstanceAdministration (GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "substanceAdministration", index));
		}

		internal System.Xml.XmlNode GetStartingsubstanceAdministrationCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "substanceAdministration");
		}

		internal System.Xml.XmlNode GetAdvancedsubstanceAdministrationCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "substanceAdministration", curNode);
		}

		/// <summary>
		/// Null cursor raises XmlException; otherwise the node is wrapped.
		/// </summary>
		internal POCD_MT000040_SubstanceAdministration GetsubstanceAdministrationValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new POCD_MT000040_SubstanceAdministration (curNode);
		}

		internal POCD_MT000040_SubstanceAdministration GetsubstanceAdministration ()
		{
			return GetsubstanceAdministrationAt (0);
		}

		internal POCD_MT000040_SubstanceAdministration substanceAdministration
		{
			get
			{
				return GetsubstanceAdministrationAt (0);
			}
		}

		internal void RemovesubstanceAdministrationAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "substanceAdministration", index);
		}

		/// <summary>
		/// Removes only the first substanceAdministration.
		/// </summary>
		internal void RemovesubstanceAdministration ()
		{
			RemovesubstanceAdministrationAt (0);
		}

		internal void AddsubstanceAdministration (POCD_MT000040_SubstanceAdministration newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "substanceAdministration", newValue);
		}

		internal void InsertsubstanceAdministrationAt (POCD_MT000040_SubstanceAdministration newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "substanceAdministration", index, newValue);
		}

		internal void ReplacesubstanceAdministrationAt (POCD_MT000040_SubstanceAdministration newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "substanceAdministration", index, newValue);
		}
		
		/// <summary>
		/// supply has a minimum and maximum of 1 and is wrapped as POCD_MT000040_Supply; it is the
		/// last member AdjustPrefix visits.
		/// </summary>
		internal static int GetsupplyMinCount ()
		{
			return 1;
		}
		
		internal static int supplyMinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int GetsupplyMaxCount ()
		{
			return 1;
		}
		
		internal static int supplyMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetsupplyCount ()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "supply");
		}
		
		internal int supplyCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "supply");
			}
		}

		internal bool Hassupply ()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "supply");
		}
		
		/// <summary>
		/// Creates a detached supply element through domNode.OwnerDocument.
		/// </summary>
		internal POCD_MT000040_Supply Newsupply ()
		{
			return new POCD_MT000040_Supply (domNode.OwnerDocument.CreateElement ("supply", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_Supply GetsupplyAt (int index)
		{
			return new POCD_MT000040_Supply (GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "supply", index));
		}

		internal System.Xml.XmlNode GetStartingsupplyCursor ()
		{
			return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "supply");
		}

		internal System.Xml.XmlNode GetAdvancedsupplyCursor (System.Xml.XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "supply", curNode);
		}

		/// <summary>
		/// Throws XmlException for a null cursor; otherwise wraps the node as POCD_MT000040_Supply.
		/// </summary>
		internal POCD_MT000040_Supply GetsupplyValueAtCursor (System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException ("Out of range");
			return new POCD_MT000040_Supply (curNode);
		}

		internal POCD_MT000040_Supply Getsupply ()
		{
			return GetsupplyAt (0);
		}

		internal POCD_MT000040_Supply supply
		{
			get
			{
				return GetsupplyAt (0);
			}
		}

		internal void RemovesupplyAt (int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "supply", index);
		}

		internal void Removesupply ()
		{
			RemovesupplyAt (0);
		}

		/// <summary>
		/// Appends the wrapper without comparing supplyCount to its maximum.
		/// </summary>
		internal void Addsupply (POCD_MT000040_Supply newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "supply", newValue);
		}

		internal void InsertsupplyAt (POCD_MT000040_Supply newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "supply", index, newValue);
		}

		internal void ReplacesupplyAt (POCD_MT000040_Supply newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "supply", index, newValue);
		}
		
		/// <summary>
		/// Points each of the sixteen collection fields at this instance. C# runs field
		/// initializers before any constructor body, so every collection already exists when this
		/// runs. Without this step a collection's parent stays null and its enumerator fails on its
		/// first MoveNext.
		/// </summary>
		private void SetCollectionParents ()
		{
			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MyinversionInds.Parent = this;
			MycontextConductionInds.Parent = this;
			MynegationInds.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			MysequenceNumbers.Parent = this;
			Myacts.Parent = this;
			Myencounters.Parent = this;
			Myobservations.Parent = this;
			MyobservationMedias.Parent = this;
			Myorganizers.Parent = this;
			MysubstanceAdministrations.Parent = this;
			Mysupplys.Parent = this;
		}
		
		/// <summary>
		/// Enumerable view over nullFlavor values. It stores only the parent reference, so each
		/// enumeration reads the DOM afresh.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection ();
		/// <summary>
		/// Parent can only be set; SetCollectionParents sets it. GetEnumerator gives that parent to
		/// a new enumerator on every call, so separate loops over the same collection each keep
		/// their own position.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
			{ 
				set
				{ 
					parent = value;
				}
			}

			/// <summary>
			/// Meets IEnumerable by forwarding to the typed GetEnumerator below.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator ()
			{
				return GetEnumerator ();
			}

			internal nullFlavorEnumerator GetEnumerator ()
			{
				return new nullFlavorEnumerator (parent);
			}
		}
		/// <summary>
		/// Index-based enumerator over the parent's nullFlavor attributes. With one nullFlavor
		/// present, the first MoveNext moves nIndex to 0 and returns 0 &lt; 1, true; the second
		/// moves it to 1 and returns false.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal nullFlavorEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				// -1 marks the position before the first item.
				nIndex = -1;
			}

			/// <summary>
			/// Returns to the before-first position, so the next MoveNext starts again at index 0.
			/// </summary>
			public void Reset ()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// Re-reads the count on every step, so attributes added or removed during a loop
			/// change where the loop ends.
			/// </summary>
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Builds a new NullFlavor on every read instead of caching one per step. Reading it
			/// before the first MoveNext passes -1 to GetnullFlavorAt.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return (parent.GetnullFlavorAt(nIndex));
				}
			}

			/// <summary>
			/// Untyped Current forwards to the typed property.
			/// </summary>
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over typeCode values, linked to this instance by SetCollectionParents.
		/// </summary>
		internal typeCodeCollection MytypeCodes = new typeCodeCollection ();
		internal class typeCodeCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal typeCodeEnumerator GetEnumerator ()
			{
				return new typeCodeEnumerator (parent);
			}
		}
		/// <summary>
		/// If typeCode is missing, the first MoveNext compares 0 &lt; 0 and returns false, so a
		/// loop body never runs.
		/// </summary>
		internal class typeCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal typeCodeEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// The count is read through the parent's typeCodeCount property on each step.
			/// </summary>
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.typeCodeCount);
			}

			/// <summary>
			/// Each read calls GettypeCodeAt with the current index and returns a freshly parsed
			/// value.
			/// </summary>
			internal x_ActRelationshipEntryRelationship Current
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
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over inversionInd; holds only its parent.
		/// </summary>
		internal inversionIndCollection MyinversionInds = new inversionIndCollection ();
		internal class inversionIndCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal inversionIndEnumerator GetEnumerator ()
			{
				return new inversionIndEnumerator (parent);
			}
		}
		/// <summary>
		/// Same index scheme: -1 before the start, incremented by MoveNext, compared to the live
		/// inversionIndCount.
		/// </summary>
		internal class inversionIndEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal inversionIndEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.inversionIndCount);
			}

			/// <summary>
			/// Parses the attribute again on every read through GetinversionIndAt.
			/// </summary>
			internal SchemaBoolean Current
			{
				get
				{
					return (parent.GetinversionIndAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over contextConductionInd values.
		/// </summary>
		internal contextConductionIndCollection MycontextConductionInds = new contextConductionIndCollection ();
		internal class contextConductionIndCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal contextConductionIndEnumerator GetEnumerator ()
			{
				return new contextConductionIndEnumerator (parent);
			}
		}
		/// <summary>
		/// Walks contextConductionInd attributes by index against the count read on each step.
		/// </summary>
		internal class contextConductionIndEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal contextConductionIndEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// With the attribute present, MoveNext returns true once, for index 0, and false at
			/// index 1.
			/// </summary>
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.contextConductionIndCount);
			}

			internal SchemaBoolean Current
			{
				get
				{
					return (parent.GetcontextConductionIndAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over negationInd values.
		/// </summary>
		internal negationIndCollection MynegationInds = new negationIndCollection ();
		internal class negationIndCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal negationIndEnumerator GetEnumerator ()
			{
				return new negationIndEnumerator (parent);
			}
		}
		/// <summary>
		/// Index-based walk over negationInd attributes, re-reading the count each step.
		/// </summary>
		internal class negationIndEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal negationIndEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.negationIndCount);
			}

			/// <summary>
			/// Reading before the first MoveNext passes index -1 to GetnegationIndAt.
			/// </summary>
			internal SchemaBoolean Current
			{
				get
				{
					return (parent.GetnegationIndAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over realmCode children; this is the usual way to reach every realmCode
		/// beyond the first.
		/// </summary>
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection ();
		internal class realmCodeCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal realmCodeEnumerator GetEnumerator ()
			{
				return new realmCodeEnumerator (parent);
			}
		}
		/// <summary>
		/// With three realmCode children, MoveNext returns true for indices 0, 1 and 2 and false at
		/// 3.
		/// </summary>
		internal class realmCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal realmCodeEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}

			/// <summary>
			/// Each read wraps the child at nIndex in a new CS2.
			/// </summary>
			internal CS2 Current
			{
				get
				{
					return (parent.GetrealmCodeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over typeId children.
		/// </summary>
		internal typeIdCollection MytypeIds = new typeIdCollection ();
		internal class typeIdCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal typeIdEnumerator GetEnumerator ()
			{
				return new typeIdEnumerator (parent);
			}
		}
		/// <summary>
		/// Indexes typeId children in document order against the live typeIdCount.
		/// </summary>
		internal class typeIdEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal typeIdEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.typeIdCount);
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
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over the repeating templateId children.
		/// </summary>
		internal templateIdCollection MytemplateIds = new templateIdCollection ();
		internal class templateIdCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal templateIdEnumerator GetEnumerator ()
			{
				return new templateIdEnumerator (parent);
			}
		}
		/// <summary>
		/// Because each step fetches by index from the live list, deleting during a loop skips
		/// items. With children A, B and C, removing A after the first step shortens the list to B
		/// and C, and the next step reads index 1, which is C, so B is never visited.
		/// </summary>
		internal class templateIdEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal templateIdEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.templateIdCount);
			}

			/// <summary>
			/// Wraps the templateId at nIndex as a new II on every read.
			/// </summary>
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
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over sequenceNumber children.
		/// </summary>
		internal sequenceNumberCollection MysequenceNumbers = new sequenceNumberCollection ();
		internal class sequenceNumberCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal sequenceNumberEnumerator GetEnumerator ()
			{
				return new sequenceNumberEnumerator (parent);
			}
		}
		/// <summary>
		/// Index-based walk over sequenceNumber children, compared to the live count on each step.
		/// </summary>
		internal class sequenceNumberEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal sequenceNumberEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.sequenceNumberCount);
			}

			internal INT3 Current
			{
				get
				{
					return (parent.GetsequenceNumberAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over act children.
		/// </summary>
		internal actCollection Myacts = new actCollection ();
		internal class actCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal actEnumerator GetEnumerator ()
			{
				return new actEnumerator (parent);
			}
		}
		/// <summary>
		/// Walks act children by index; with one act present, it yields once.
		/// </summary>
		internal class actEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal actEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.actCount);
			}

			internal POCD_MT000040_Act Current
			{
				get
				{
					return (parent.GetactAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over encounter children.
		/// </summary>
		internal encounterCollection Myencounters = new encounterCollection ();
		internal class encounterCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal encounterEnumerator GetEnumerator ()
			{
				return new encounterEnumerator (parent);
			}
		}
		/// <summary>
		/// Walks encounter children by index; adding one during a loop extends the loop, because
		/// the count is read again on each step.
		/// </summary>
		internal class encounterEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal encounterEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.encounterCount);
			}

			internal POCD_MT000040_Encounter Current
			{
				get
				{
					return (parent.GetencounterAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over observation children.
		/// </summary>
		internal observationCollection Myobservations = new observationCollection ();
		/// <summary>
		/// Declared public, unlike the other collections, but nested in an internal class, so it
		/// can still be reached only where POCD_MT000040_EntryRelationship can.
		/// </summary>
		public class observationCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			public POCD_MT000040_EntryRelationship Parent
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

			public observationEnumerator GetEnumerator ()
			{
				return new observationEnumerator (parent);
			}
		}
		/// <summary>
		/// Also public, with a public constructor, but it is limited in the same way by the
		/// internal class that contains it. Its index logic matches the other enumerators.
		/// </summary>
		public class observationEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			public observationEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.observationCount);
			}

			/// <summary>
			/// Returns a new POCD_MT000040_Observation wrapper for the child at nIndex on each
			/// read.
			/// </summary>
			public POCD_MT000040_Observation Current
			{
				get
				{
					return (parent.GetobservationAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over observationMedia children.
		/// </summary>
		internal observationMediaCollection MyobservationMedias = new observationMediaCollection ();
		internal class observationMediaCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal observationMediaEnumerator GetEnumerator ()
			{
				return new observationMediaEnumerator (parent);
			}
		}
		/// <summary>
		/// Walks observationMedia children by index against the live count.
		/// </summary>
		internal class observationMediaEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal observationMediaEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.observationMediaCount);
			}

			internal POCD_MT000040_ObservationMedia Current
			{
				get
				{
					return (parent.GetobservationMediaAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over organizer children.
		/// </summary>
		internal organizerCollection Myorganizers = new organizerCollection ();
		internal class organizerCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal organizerEnumerator GetEnumerator ()
			{
				return new organizerEnumerator (parent);
			}
		}
		/// <summary>
		/// Walks organizer children by index, starting at -1.
		/// </summary>
		internal class organizerEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal organizerEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.organizerCount);
			}

			internal POCD_MT000040_Organizer Current
			{
				get
				{
					return (parent.GetorganizerAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over substanceAdministration children.
		/// </summary>
		internal substanceAdministrationCollection MysubstanceAdministrations = new substanceAdministrationCollection ();
		internal class substanceAdministrationCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal substanceAdministrationEnumerator GetEnumerator ()
			{
				return new substanceAdministrationEnumerator (parent);
			}
		}
		/// <summary>
		/// Walks substanceAdministration children by index, re-reading the count on each step.
		/// </summary>
		internal class substanceAdministrationEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal substanceAdministrationEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.substanceAdministrationCount);
			}

			internal POCD_MT000040_SubstanceAdministration Current
			{
				get
				{
					return (parent.GetsubstanceAdministrationAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

		/// <summary>
		/// foreach view over supply children, the last of the sixteen collections.
		/// </summary>
		internal supplyCollection Mysupplys = new supplyCollection ();
		internal class supplyCollection : IEnumerable
		{
			private POCD_MT000040_EntryRelationship parent;
			
			internal POCD_MT000040_EntryRelationship Parent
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

			internal supplyEnumerator GetEnumerator ()
			{
				return new supplyEnumerator (parent);
			}
		}
		/// <summary>
		/// Walks supply children by index. After the last one, MoveNext keeps returning false, and
		/// the index keeps growing, until Reset.
		/// </summary>
		internal class supplyEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_EntryRelationship parent;
			
			internal supplyEnumerator (POCD_MT000040_EntryRelationship par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset ()
			{
				nIndex = -1;
			}
			
			public Boolean MoveNext ()
			{
				nIndex++;
				return(nIndex < parent.supplyCount);
			}

			internal POCD_MT000040_Supply Current
			{
				get
				{
					return (parent.GetsupplyAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}

	}
}

/*
 * Gives typed read and write access to one XML element: four attributes with no namespace and
 * twenty-two kinds of child element in urn:hl7-org:v3. Each is reached by name through the
 * inherited Node DOM helpers, and no XML data is cached here. Every count, indexed getter, cursor
 * and enumerator goes back to the live DOM, and each getter builds a new wrapper around what it
 * finds. Attribute writes send the value's ToString text, while element writes pass a typed
 * wrapper to the base class. AdjustPrefix walks the same names in declaration order and recurses
 * into each child's wrapper, and every constructor links the twenty-six nested collections back to
 * this instance.
 */
using System;

using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.Interfaces;


namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Inherits from the library's Xml.Node. Every member below calls its helpers with three keys:
	/// a node kind (Attribute or Element), a namespace, and a local name. Attributes always use the
	/// empty namespace and children always use urn:hl7-org:v3, so changing one of those strings in
	/// a single method would make it see a different set of nodes than its siblings.
	/// </summary>
	internal class POCD_MT000040_Observation : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node, INegatable
	{
		/// <summary>
		/// The 26 collection fields pair one-to-one with the four attribute names and the
		/// twenty-two element names below. They store no items. Each is a foreach view that reads
		/// through this node once SetCollectionParents has given it a parent.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal classCodeCollection MyclassCodes = new classCodeCollection();
		internal moodCodeCollection MymoodCodes = new moodCodeCollection();
		internal negationIndCollection MynegationInds = new negationIndCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		/// <summary>
		/// This field is public, unlike the other collection fields, and its type is a public
		/// nested class. It still reads through the internal GettemplateIdAt and templateIdCount of
		/// its parent.
		/// </summary>
		public templateIdCollection MytemplateIds = new templateIdCollection();
		internal idCollection Myids = new idCollection();
		internal codeCollection Mycodes = new codeCollection();
		internal derivationExprCollection MyderivationExprs = new derivationExprCollection();
		internal textCollection Mytexts = new textCollection();
		internal statusCodeCollection MystatusCodes = new statusCodeCollection();
		internal effectiveTimeCollection MyeffectiveTimes = new effectiveTimeCollection();
		internal priorityCodeCollection MypriorityCodes = new priorityCodeCollection();
		internal repeatNumberCollection MyrepeatNumbers = new repeatNumberCollection();
		internal languageCodeCollection MylanguageCodes = new languageCodeCollection();
		/// <summary>
		/// Enumerates the child elements whose XML local name is value. The value2 spelling exists
		/// only in the C# member names, so searching the XML for value2 finds nothing.
		/// </summary>
		internal value2Collection Myvalue2s = new value2Collection();
		internal interpretationCodeCollection MyinterpretationCodes = new interpretationCodeCollection();
		internal methodCodeCollection MymethodCodes = new methodCodeCollection();
		internal targetSiteCodeCollection MytargetSiteCodes = new targetSiteCodeCollection();
		internal performerCollection Myperformers = new performerCollection();
		internal authorCollection Myauthors = new authorCollection();
		internal informantCollection Myinformants = new informantCollection();
		internal participantCollection Myparticipants = new participantCollection();
		internal entryRelationshipCollection MyentryRelationships = new entryRelationshipCollection();
		internal referenceRangeCollection MyreferenceRanges = new referenceRangeCollection();

		/// <summary>
		/// Wraps an XmlDocument through the base constructor. C# runs instance field initializers
		/// before the base constructor, so all 26 collections already exist when
		/// SetCollectionParents runs here.
		/// </summary>
		internal POCD_MT000040_Observation(System.Xml.XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps an existing XmlNode. This is the form every typed getter in this class uses for
		/// its own children, and collections are linked afterwards, as in the other three
		/// constructors.
		/// </summary>
		internal POCD_MT000040_Observation(System.Xml.XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps another library Node through the base constructor and then links the collections.
		/// A wrapper built this way enumerates exactly like one built from a raw XmlNode.
		/// </summary>
		internal POCD_MT000040_Observation(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node nd) : base(nd)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Has the base constructor build an element from namespaceURI, prefix and name inside the
		/// given library Document. This is the only constructor whose arguments name the element,
		/// and it also finishes by linking the collections.
		/// </summary>
		internal POCD_MT000040_Observation(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Normalises prefixes over this element's subtree. Attribute nodes go to
		/// InternalAdjustPrefix with false and element nodes with true. Each element is then
		/// wrapped in its schema type and asked to run its own AdjustPrefix, so one call on a top
		/// node reaches every descendant that has a typed wrapper.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// The attribute passes come first and use the empty namespace. They never recurse,
			// because an attribute has no child nodes to visit. The loop form stops when
			// GetDomNextChild returns null, the same end test the public cursor methods rely on.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode))
				InternalAdjustPrefix(curNode, false);
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode))
				InternalAdjustPrefix(curNode, false);
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", curNode))
				InternalAdjustPrefix(curNode, false);
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "negationInd"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "negationInd", curNode))
				InternalAdjustPrefix(curNode, false);
			// From here on every pass targets elements in urn:hl7-org:v3. The pass order matches
			// the field and accessor order of this class, so a new child name must get its own
			// loop here or its subtree keeps its old prefixes.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// A temporary CS2 is built only to run its AdjustPrefix on curNode's children and
				// is discarded straight after. The same pattern repeats for every element kind
				// below.
				new CS2(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// typeId has a dedicated wrapper class, so its children follow that class's own
				// prefix pass rather than a shared data-type one.
				new POCD_MT000040_InfrastructureRoot_typeId(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// templateId and id are both wrapped as II, so both descend through identical
				// prefix handling.
				new II(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new II(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// code and targetSiteCode share the CD wrapper for recursion.
				new CD(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "derivationExpr"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "derivationExpr", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// derivationExpr recurses as ST, the same type its getters return.
				new ST(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "text"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "text", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// text recurses as ED.
				new ED(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "statusCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "statusCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new CS2(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// effectiveTime recurses as IVL_TS.
				new IVL_TS(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "priorityCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "priorityCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new CE(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "repeatNumber"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "repeatNumber", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// repeatNumber recurses as IVL_INT.
				new IVL_INT(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new CS2(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "value"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "value", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// value children are wrapped as ANY here, the type the value2 getters return. Only
				// ANY's AdjustPrefix runs on them, whatever subtype the XML content might carry.
				new ANY(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "interpretationCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "interpretationCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// priorityCode, interpretationCode and methodCode all recurse through CE.
				new CE(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "methodCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "methodCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new CE(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "targetSiteCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "targetSiteCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new CD(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "performer"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "performer", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Participation-style children (performer, author, informant, participant) each
				// recurse through their own POCD_MT000040 wrapper, so prefix fixing continues into
				// their nested structure.
				new POCD_MT000040_Performer2(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_Author(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_Informant12(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_Participant2(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "entryRelationship"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "entryRelationship", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Recursion continues into each entryRelationship through its wrapper's
				// AdjustPrefix, which carries the walk into whatever that wrapper itself visits.
				new POCD_MT000040_EntryRelationship(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "referenceRange"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "referenceRange", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// referenceRange is the last pass. A child name not listed in any loop is left
				// untouched by this method.
				new POCD_MT000040_ReferenceRange(curNode).AdjustPrefix();
			}
		}

		/// <summary>
		/// Min and max counts are schema cardinalities exposed as constants, each both as a static
		/// Get method and as a static property. Nothing in this class checks them when adding,
		/// inserting or removing. nullFlavor is optional and may appear at most once.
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

		/// <summary>
		/// The maximum of 1 for nullFlavor matches XML itself, which does not allow one element to
		/// carry two attributes with the same name.
		/// </summary>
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
		/// Counts nullFlavor attributes on the live node. For any attribute this can only be 0 or
		/// 1, so the indexed members below are effectively index-0 operations.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}

		internal int nullFlavorCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
			}
		}

		/// <summary>
		/// True when the attribute is present. This is the way to tell whether an AddnullFlavor
		/// call actually wrote something, since that call gives no result.
		/// </summary>
		internal bool HasnullFlavor()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}

		/// <summary>
		/// Returns a NullFlavor built with its parameterless constructor. It is not tied to the
		/// document and appears nowhere until passed to AddnullFlavor, InsertnullFlavorAt or
		/// ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}

		/// <summary>
		/// Finds the index-th nullFlavor attribute and reads its text with the static
		/// GetDomNodeValue. It then parses that string into a new NullFlavor, so the result is a
		/// value, and editing it does not change the XML.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Cursor protocol, shared by every name in this class: take the starting cursor, read with
		/// the ValueAtCursor method, and step with the Advanced method until it returns null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}

		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
		}

		/// <summary>
		/// A null cursor means the walk ran off the end, so it is reported as XmlException "Out of
		/// range" rather than a NullReferenceException. Unlike GetnullFlavorAt, this reads
		/// curNode.Value directly.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new NullFlavor(curNode.Value);
		}

		/// <summary>
		/// Shorthand for index 0. Both this method and the nullFlavor property read the only
		/// position an attribute can occupy.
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
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
		}

		/// <summary>
		/// Removes only index 0. That is enough here because an element carries at most one
		/// nullFlavor attribute.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}

		/// <summary>
		/// Writes newValue.ToString() as the attribute text. A value whose IsNull is true is
		/// dropped with no error or return value.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (newValue.IsNull())
				return; // No schema default
			AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		/// <summary>
		/// The index is passed straight to InsertDomChildAt with the same IsNull filter as
		/// AddnullFlavor. For an attribute, position has no meaning beyond presence.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (newValue.IsNull())
				return; // No schema default
			InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, Replace does not consult IsNull. The text written is
		/// newValue.ToString() whatever the value holds.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// classCode is one of the three names here with a minimum of 1, along with moodCode and
		/// the code element. Its min and max are both 1, so a conforming element carries exactly
		/// one.
		/// </summary>
		internal static int GetclassCodeMinCount()
		{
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

		/// <summary>
		/// Reads the live attribute count. Because nothing enforces the minimum, 0 is a possible
		/// result on an element that lacks classCode.
		/// </summary>
		internal int GetclassCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
		}

		internal int classCodeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
			}
		}

		internal bool HasclassCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
		}

		/// <summary>
		/// classCode has no dedicated value type and is carried as SchemaString. New returns a
		/// parameterless SchemaString that the caller fills before adding.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewclassCode()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}

		/// <summary>
		/// Reads the attribute text through GetDomNodeValue and wraps it in a new SchemaString.
		/// Changes to the returned object stay off the document until written back with
		/// ReplaceclassCodeAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCodeAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index)));
		}

		internal System.Xml.XmlNode GetStartingclassCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
		}

		internal System.Xml.XmlNode GetAdvancedclassCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode);
		}

		/// <summary>
		/// Cursor read for classCode. It throws on a null cursor and otherwise wraps curNode.Value.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCode()
		{
			return GetclassCodeAt(0);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString classCode
		{
			get
			{
				return GetclassCodeAt(0);
			}
		}

		internal void RemoveclassCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index);
		}

		/// <summary>
		/// Removes the single classCode at index 0. Afterwards classCodeCount is 0, below the
		/// reported minimum of 1, and no check here prevents that.
		/// </summary>
		internal void RemoveclassCode()
		{
			RemoveclassCodeAt(0);
		}

		/// <summary>
		/// An IsNull SchemaString is skipped, so adding a value that was never set leaves classCode
		/// absent. HasclassCode shows whether the write happened.
		/// </summary>
		internal void AddclassCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (newValue.IsNull())
				return; // No schema default
			AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", newValue.ToString());
		}

		internal void InsertclassCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (newValue.IsNull())
				return; // No schema default
			InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// Replace writes ToString text without the IsNull filter that Add and Insert apply.
		/// </summary>
		internal void ReplaceclassCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// moodCode is required, with min and max both 1, and its value type is
		/// x_ActMoodDocumentObservation.
		/// </summary>
		internal static int GetmoodCodeMinCount()
		{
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
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode");
		}

		internal int moodCodeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode");
			}
		}

		internal bool HasmoodCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode");
		}

		/// <summary>
		/// Returns a parameterless x_ActMoodDocumentObservation detached from the document. It only
		/// reaches the XML through AddmoodCode, InsertmoodCodeAt or ReplacemoodCodeAt.
		/// </summary>
		internal x_ActMoodDocumentObservation NewmoodCode()
		{
			return new x_ActMoodDocumentObservation();
		}

		/// <summary>
		/// Parses the moodCode attribute text into a new x_ActMoodDocumentObservation. As with the
		/// other attributes, the result is a parsed value, not a live link to the node.
		/// </summary>
		internal x_ActMoodDocumentObservation GetmoodCodeAt(int index)
		{
			return new x_ActMoodDocumentObservation(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", index)));
		}

		internal System.Xml.XmlNode GetStartingmoodCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode");
		}

		internal System.Xml.XmlNode GetAdvancedmoodCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", curNode);
		}

		/// <summary>
		/// Cursor read for moodCode. A null cursor raises XmlException; otherwise curNode.Value is
		/// parsed.
		/// </summary>
		internal x_ActMoodDocumentObservation GetmoodCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new x_ActMoodDocumentObservation(curNode.Value);
		}

		internal x_ActMoodDocumentObservation GetmoodCode()
		{
			return GetmoodCodeAt(0);
		}

		/// <summary>
		/// The moodCode property reads index 0, the only position the attribute can hold.
		/// </summary>
		internal x_ActMoodDocumentObservation moodCode
		{
			get
			{
				return GetmoodCodeAt(0);
			}
		}

		internal void RemovemoodCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", index);
		}

		/// <summary>
		/// Single removal at index 0 clears moodCode, because its count never exceeds 1.
		/// </summary>
		internal void RemovemoodCode()
		{
			RemovemoodCodeAt(0);
		}

		/// <summary>
		/// Writes ToString text, but only when IsNull is false.
		/// </summary>
		internal void AddmoodCode(x_ActMoodDocumentObservation newValue)
		{
			if (newValue.IsNull())
				return; // No schema default
			AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", newValue.ToString());
		}

		internal void InsertmoodCodeAt(x_ActMoodDocumentObservation newValue, int index)
		{
			if (newValue.IsNull())
				return; // No schema default
			InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}

		/// <summary>
		/// Replace applies no IsNull filter.
		/// </summary>
		internal void ReplacemoodCodeAt(x_ActMoodDocumentObservation newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}

		/// <summary>
		/// negationInd is optional, with min 0 and max 1, and is read and written as a
		/// SchemaBoolean.
		/// </summary>
		internal static int GetnegationIndMinCount()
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

		/// <summary>
		/// Live count of negationInd, which can only be 0 or 1.
		/// </summary>
		internal int GetnegationIndCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "negationInd");
		}

		internal int negationIndCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "negationInd");
			}
		}

		/// <summary>
		/// Public, unlike most members here, as is the negationInd property below. It reports
		/// whether the attribute is present, which is separate from what its value says.
		/// </summary>
		public bool HasnegationInd()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "negationInd");
		}

		/// <summary>
		/// Returns a parameterless SchemaBoolean for the caller to set before AddnegationInd.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean NewnegationInd()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean();
		}

		/// <summary>
		/// Parses the attribute text into a new SchemaBoolean through GetDomNodeValue.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetnegationIndAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "negationInd", index)));
		}

		internal System.Xml.XmlNode GetStartingnegationIndCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "negationInd");
		}

		internal System.Xml.XmlNode GetAdvancednegationIndCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "negationInd", curNode);
		}

		/// <summary>
		/// Cursor read for negationInd. It throws XmlException on a null cursor and parses
		/// curNode.Value otherwise.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetnegationIndValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(curNode.Value);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetnegationInd()
		{
			return GetnegationIndAt(0);
		}

		/// <summary>
		/// Public getter for the first negationInd. Callers that need to tell absence from a value
		/// should check HasnegationInd first.
		/// </summary>
		public GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean negationInd
		{
			get
			{
				return GetnegationIndAt(0);
			}
		}

		internal void RemovenegationIndAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "negationInd", index);
		}

		internal void RemovenegationInd()
		{
			// Removes index 0, which clears negationInd entirely since it never repeats.
			RemovenegationIndAt(0);
		}

		/// <summary>
		/// Skips IsNull values and otherwise writes the SchemaBoolean's ToString text.
		/// </summary>
		internal void AddnegationInd(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue)
		{
			if (newValue.IsNull())
				return; // No schema default
			AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "negationInd", newValue.ToString());
		}

		internal void InsertnegationIndAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index)
		{
			if (newValue.IsNull())
				return; // No schema default
			InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "negationInd", index, newValue.ToString());
		}

		/// <summary>
		/// No IsNull check is made before writing here.
		/// </summary>
		internal void ReplacenegationIndAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "negationInd", index, newValue.ToString());
		}

		/// <summary>
		/// realmCode is the first child element: optional and unbounded. Every unbounded name in
		/// this class reports 2147483647, which is int.MaxValue, as its maximum.
		/// </summary>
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
		/// int.MaxValue as the maximum count means the only limit callers can read is the largest
		/// count an int can hold.
		/// </summary>
		internal static int GetrealmCodeMaxCount()
		{
			return 2147483647;
		}

		internal static int realmCodeMaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		/// <summary>
		/// Counts children whose namespace and local name are urn:hl7-org:v3 and realmCode. The
		/// enumerator re-reads this count on every step.
		/// </summary>
		internal int GetrealmCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal int realmCodeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}
		}

		internal bool HasrealmCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		/// <summary>
		/// Creates a realmCode element in this node's own OwnerDocument and wraps it as CS2.
		/// Because it comes from the same document, System.Xml lets it be attached here. It stays
		/// detached until passed to AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return (new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Returns a new CS2 wrapper around the index-th matching child node. Element getters wrap
		/// the node itself rather than parsing text, unlike the attribute getters above.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index)
		{
			return new CS2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}

		internal System.Xml.XmlNode GetStartingrealmCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}

		/// <summary>
		/// Element cursors hand back a CS2 built on the cursor node. A null cursor still raises
		/// XmlException "Out of range".
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new CS2(curNode);
		}

		internal CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0);
		}

		/// <summary>
		/// Property form of GetrealmCodeAt(0), which is the first realmCode when several are
		/// present.
		/// </summary>
		internal CS2 realmCode
		{
			get
			{
				return GetrealmCodeAt(0);
			}
		}

		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// realmCode can repeat, so this removes index 0 until HasrealmCode turns false. With three
		/// realmCode children, the loop runs three times, and each removal moves the next one down
		/// to index 0.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
				RemoverealmCodeAt(0);
		}

		/// <summary>
		/// Element adds pass the wrapper to AppendDomElement with the element's namespace and name.
		/// There is no IsNull filter on elements, so any CS2 is passed on.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}

		/// <summary>
		/// Inserts at the given position among the realmCode children.
		/// </summary>
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// Replaces the index-th realmCode with newValue's element, through the base class.
		/// </summary>
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// typeId is optional and single-valued, and it uses its own wrapper,
		/// POCD_MT000040_InfrastructureRoot_typeId, rather than a shared data type.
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

		/// <summary>
		/// Live count of typeId children, which should be 0 or 1 under the reported cardinality.
		/// </summary>
		internal int GettypeIdCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal int typeIdCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
			}
		}

		internal bool HastypeId()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		/// <summary>
		/// Creates a detached typeId element in the owner document and wraps it. Add, Insert or
		/// Replace must be called before it appears under this element.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return (new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th typeId child in a new POCD_MT000040_InfrastructureRoot_typeId.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}

		internal System.Xml.XmlNode GetStartingtypeIdCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}

		/// <summary>
		/// Cursor read that wraps the typeId node, or throws XmlException when the cursor is null.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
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
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		/// <summary>
		/// Single removal at index 0. Any unbounded name in this class uses a loop for this
		/// instead.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement without checking typeIdCount. Calling it twice gives
		/// two typeId children, above the reported maximum of 1.
		/// </summary>
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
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

		/// <summary>
		/// templateId is optional and unbounded, and its items are II wrappers. Its public
		/// collection field exposes it to foreach.
		/// </summary>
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
		/// Same int.MaxValue ceiling as the other repeating children.
		/// </summary>
		internal static int GettemplateIdMaxCount()
		{
			return 2147483647;
		}

		internal static int templateIdMaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		internal int GettemplateIdCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal int templateIdCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
			}
		}

		internal bool HastemplateId()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		/// <summary>
		/// Creates a detached templateId element, wrapped as II, in the same document as this node.
		/// </summary>
		internal II NewtemplateId()
		{
			return (new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th templateId child as II. Index 0 is the first in document order among
		/// templateId children only, whatever other children sit between them.
		/// </summary>
		internal II GettemplateIdAt(int index)
		{
			return new II(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}

		internal System.Xml.XmlNode GetStartingtemplateIdCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}

		/// <summary>
		/// Cursor read for templateId. It returns an II on the node, or throws on a null cursor.
		/// </summary>
		internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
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
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		/// <summary>
		/// Loops RemovetemplateIdAt(0) until HastemplateId is false. With two templateIds, the
		/// first call removes the original first one and the second call removes the one that moved
		/// to index 0.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
				RemovetemplateIdAt(0);
		}

		/// <summary>
		/// Appends a templateId element from the given II.
		/// </summary>
		internal void AddtemplateId(II newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}

		/// <summary>
		/// Inserts a templateId at the index position among templateId children.
		/// </summary>
		internal void InserttemplateIdAt(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		internal void ReplacetemplateIdAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		/// <summary>
		/// id is optional and unbounded, and it shares the II wrapper with templateId.
		/// </summary>
		internal static int GetidMinCount()
		{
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
			return 2147483647;
		}

		internal static int idMaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		/// <summary>
		/// Live count of id children only. templateId elements are not counted, even though both
		/// use II.
		/// </summary>
		internal int GetidCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
		}

		internal int idCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
			}
		}

		internal bool Hasid()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
		}

		/// <summary>
		/// Creates a detached id element wrapped as II.
		/// </summary>
		internal II Newid()
		{
			return (new II(domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th id child as a new II.
		/// </summary>
		internal II GetidAt(int index)
		{
			return new II(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", index));
		}

		internal System.Xml.XmlNode GetStartingidCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
		}

		internal System.Xml.XmlNode GetAdvancedidCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", curNode);
		}

		internal II GetidValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new II(curNode);
		}

		internal II Getid()
		{
			return GetidAt(0);
		}

		internal II id
		{
			get
			{
				return GetidAt(0);
			}
		}

		internal void RemoveidAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", index);
		}

		/// <summary>
		/// Removes every id child by repeatedly taking index 0 until Hasid reports none.
		/// </summary>
		internal void Removeid()
		{
			while (Hasid())
				RemoveidAt(0);
		}

		/// <summary>
		/// Appends an id element. There is no upper limit to check, since idMaxCount is
		/// int.MaxValue.
		/// </summary>
		internal void Addid(II newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "id", newValue);
		}

		internal void InsertidAt(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue);
		}

		/// <summary>
		/// Replaces the id at index with newValue's element.
		/// </summary>
		internal void ReplaceidAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue);
		}

		/// <summary>
		/// code is required, with min and max both 1, and is wrapped as CD. It is the only child
		/// element here with a minimum of 1.
		/// </summary>
		internal static int GetcodeMinCount()
		{
			return 1;
		}

		internal static int codeMinCount
		{
			get
			{
				return 1;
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

		/// <summary>
		/// Live count of code children. Nothing prevents it from being 0 or greater than 1, because
		/// Add and Remove ignore the bounds.
		/// </summary>
		internal int GetcodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal int codeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
			}
		}

		internal bool Hascode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
		}

		/// <summary>
		/// Creates a detached code element wrapped as CD.
		/// </summary>
		internal CD Newcode()
		{
			return (new CD(domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Returns a CD around the index-th code child.
		/// </summary>
		internal CD GetcodeAt(int index)
		{
			return new CD(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", index));
		}

		internal System.Xml.XmlNode GetStartingcodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal System.Xml.XmlNode GetAdvancedcodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", curNode);
		}

		/// <summary>
		/// Cursor read for code: a CD on the node, or XmlException "Out of range" on null.
		/// </summary>
		internal CD GetcodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new CD(curNode);
		}

		internal CD Getcode()
		{
			return GetcodeAt(0);
		}

		internal CD code
		{
			get
			{
				return GetcodeAt(0);
			}
		}

		internal void RemovecodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", index);
		}

		/// <summary>
		/// Removes the code at index 0. After this, codeCount can be 0, since the removal is not
		/// checked against GetcodeMinCount.
		/// </summary>
		internal void Removecode()
		{
			RemovecodeAt(0);
		}

		/// <summary>
		/// Appends a code element from the CD without comparing codeCount with its maximum of 1.
		/// </summary>
		internal void Addcode(CD newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "code", newValue);
		}

		internal void InsertcodeAt(CD newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}

		/// <summary>
		/// Replacing index 0 is how to change the single code while keeping the count at 1.
		/// </summary>
		internal void ReplacecodeAt(CD newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}

		/// <summary>
		/// derivationExpr is optional and single-valued, carried as ST.
		/// </summary>
		internal static int GetderivationExprMinCount()
		{
			return 0;
		}

		internal static int derivationExprMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetderivationExprMaxCount()
		{
			return 1;
		}

		internal static int derivationExprMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetderivationExprCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "derivationExpr");
		}

		internal int derivationExprCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "derivationExpr");
			}
		}

		internal bool HasderivationExpr()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "derivationExpr");
		}

		/// <summary>
		/// Creates a detached derivationExpr element wrapped as ST.
		/// </summary>
		internal ST NewderivationExpr()
		{
			return (new ST(domNode.OwnerDocument.CreateElement("derivationExpr", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th derivationExpr child as ST.
		/// </summary>
		internal ST GetderivationExprAt(int index)
		{
			return new ST(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "derivationExpr", index));
		}

		internal System.Xml.XmlNode GetStartingderivationExprCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "derivationExpr");
		}

		internal System.Xml.XmlNode GetAdvancedderivationExprCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "derivationExpr", curNode);
		}

		internal ST GetderivationExprValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new ST(curNode);
		}

		internal ST GetderivationExpr()
		{
			return GetderivationExprAt(0);
		}

		internal ST derivationExpr
		{
			get
			{
				return GetderivationExprAt(0);
			}
		}

		internal void RemovederivationExprAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "derivationExpr", index);
		}

		/// <summary>
		/// Single removal at index 0, matching derivationExpr's maximum of one.
		/// </summary>
		internal void RemovederivationExpr()
		{
			RemovederivationExprAt(0);
		}

		/// <summary>
		/// Appends a derivationExpr element through the base class.
		/// </summary>
		internal void AddderivationExpr(ST newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "derivationExpr", newValue);
		}

		internal void InsertderivationExprAt(ST newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "derivationExpr", index, newValue);
		}

		internal void ReplacederivationExprAt(ST newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "derivationExpr", index, newValue);
		}

		/// <summary>
		/// text is optional and single-valued, carried as ED.
		/// </summary>
		internal static int GettextMinCount()
		{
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
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "text");
		}

		internal int textCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "text");
			}
		}

		internal bool Hastext()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "text");
		}

		/// <summary>
		/// Creates a detached text element in the owner document, wrapped as ED.
		/// </summary>
		internal ED Newtext()
		{
			return (new ED(domNode.OwnerDocument.CreateElement("text", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Returns an ED around the index-th text child. The text property and Gettext both use
		/// index 0.
		/// </summary>
		internal ED GettextAt(int index)
		{
			return new ED(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "text", index));
		}

		internal System.Xml.XmlNode GetStartingtextCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "text");
		}

		internal System.Xml.XmlNode GetAdvancedtextCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "text", curNode);
		}

		internal ED GettextValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new ED(curNode);
		}

		internal ED Gettext()
		{
			return GettextAt(0);
		}

		internal ED text
		{
			get
			{
				return GettextAt(0);
			}
		}

		internal void RemovetextAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "text", index);
		}

		/// <summary>
		/// Removes the text child at index 0 only.
		/// </summary>
		internal void Removetext()
		{
			RemovetextAt(0);
		}

		internal void Addtext(ED newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "text", newValue);
		}

		internal void InserttextAt(ED newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "text", index, newValue);
		}

		/// <summary>
		/// Replaces the index-th text child with the element behind newValue.
		/// </summary>
		internal void ReplacetextAt(ED newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "text", index, newValue);
		}

		/// <summary>
		/// statusCode is optional and single-valued, carried as CS2, the same wrapper as realmCode
		/// and languageCode.
		/// </summary>
		internal static int GetstatusCodeMinCount()
		{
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
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "statusCode");
		}

		internal int statusCodeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "statusCode");
			}
		}

		internal bool HasstatusCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "statusCode");
		}

		/// <summary>
		/// Creates a detached statusCode element wrapped as CS2.
		/// </summary>
		internal CS2 NewstatusCode()
		{
			return (new CS2(domNode.OwnerDocument.CreateElement("statusCode", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th statusCode child, a separate set from realmCode even though both are
		/// CS2.
		/// </summary>
		internal CS2 GetstatusCodeAt(int index)
		{
			return new CS2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "statusCode", index));
		}

		internal System.Xml.XmlNode GetStartingstatusCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "statusCode");
		}

		internal System.Xml.XmlNode GetAdvancedstatusCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "statusCode", curNode);
		}

		internal CS2 GetstatusCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new CS2(curNode);
		}

		internal CS2 GetstatusCode()
		{
			return GetstatusCodeAt(0);
		}

		internal CS2 statusCode
		{
			get
			{
				return GetstatusCodeAt(0);
			}
		}

		internal void RemovestatusCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "statusCode", index);
		}

		/// <summary>
		/// Single removal at index 0 for the at-most-one statusCode.
		/// </summary>
		internal void RemovestatusCode()
		{
			RemovestatusCodeAt(0);
		}

		/// <summary>
		/// Appends a statusCode element.
		/// </summary>
		internal void AddstatusCode(CS2 newValue)
		{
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

		/// <summary>
		/// effectiveTime is optional and single-valued, carried as IVL_TS.
		/// </summary>
		internal static int GeteffectiveTimeMinCount()
		{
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
			return 1;
		}

		internal static int effectiveTimeMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GeteffectiveTimeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}

		internal int effectiveTimeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
			}
		}

		internal bool HaseffectiveTime()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}

		/// <summary>
		/// Creates a detached effectiveTime element wrapped as IVL_TS.
		/// </summary>
		internal IVL_TS NeweffectiveTime()
		{
			return (new IVL_TS(domNode.OwnerDocument.CreateElement("effectiveTime", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Returns an IVL_TS around the index-th effectiveTime child.
		/// </summary>
		internal IVL_TS GeteffectiveTimeAt(int index)
		{
			return new IVL_TS(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index));
		}

		internal System.Xml.XmlNode GetStartingeffectiveTimeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}

		internal System.Xml.XmlNode GetAdvancedeffectiveTimeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode);
		}

		internal IVL_TS GeteffectiveTimeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new IVL_TS(curNode);
		}

		internal IVL_TS GeteffectiveTime()
		{
			return GeteffectiveTimeAt(0);
		}

		internal IVL_TS effectiveTime
		{
			get
			{
				return GeteffectiveTimeAt(0);
			}
		}

		internal void RemoveeffectiveTimeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index);
		}

		/// <summary>
		/// Removes the effectiveTime at index 0.
		/// </summary>
		internal void RemoveeffectiveTime()
		{
			RemoveeffectiveTimeAt(0);
		}

		/// <summary>
		/// Appends an effectiveTime element. A second call adds a second child, because no maximum
		/// is checked.
		/// </summary>
		internal void AddeffectiveTime(IVL_TS newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "effectiveTime", newValue);
		}

		internal void InserteffectiveTimeAt(IVL_TS newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
		}

		internal void ReplaceeffectiveTimeAt(IVL_TS newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
		}

		/// <summary>
		/// priorityCode is optional and single-valued, carried as CE.
		/// </summary>
		internal static int GetpriorityCodeMinCount()
		{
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
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "priorityCode");
		}

		internal int priorityCodeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "priorityCode");
			}
		}

		internal bool HaspriorityCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "priorityCode");
		}

		/// <summary>
		/// Creates a detached priorityCode element wrapped as CE.
		/// </summary>
		internal CE NewpriorityCode()
		{
			return (new CE(domNode.OwnerDocument.CreateElement("priorityCode", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th priorityCode child as CE.
		/// </summary>
		internal CE GetpriorityCodeAt(int index)
		{
			return new CE(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "priorityCode", index));
		}

		internal System.Xml.XmlNode GetStartingpriorityCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "priorityCode");
		}

		internal System.Xml.XmlNode GetAdvancedpriorityCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "priorityCode", curNode);
		}

		internal CE GetpriorityCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new CE(curNode);
		}

		internal CE GetpriorityCode()
		{
			return GetpriorityCodeAt(0);
		}

		internal CE priorityCode
		{
			get
			{
				return GetpriorityCodeAt(0);
			}
		}

		internal void RemovepriorityCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "priorityCode", index);
		}

		/// <summary>
		/// Single removal at index 0 for priorityCode.
		/// </summary>
		internal void RemovepriorityCode()
		{
			RemovepriorityCodeAt(0);
		}

		/// <summary>
		/// Appends a priorityCode element.
		/// </summary>
		internal void AddpriorityCode(CE newValue)
		{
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

		/// <summary>
		/// repeatNumber is optional and single-valued, carried as IVL_INT.
		/// </summary>
		internal static int GetrepeatNumberMinCount()
		{
			return 0;
		}

		internal static int repeatNumberMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetrepeatNumberMaxCount()
		{
			return 1;
		}

		internal static int repeatNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetrepeatNumberCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "repeatNumber");
		}

		internal int repeatNumberCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "repeatNumber");
			}
		}

		internal bool HasrepeatNumber()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "repeatNumber");
		}

		/// <summary>
		/// Creates a detached repeatNumber element wrapped as IVL_INT.
		/// </summary>
		internal IVL_INT NewrepeatNumber()
		{
			return (new IVL_INT(domNode.OwnerDocument.CreateElement("repeatNumber", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Returns an IVL_INT around the index-th repeatNumber child.
		/// </summary>
		internal IVL_INT GetrepeatNumberAt(int index)
		{
			return new IVL_INT(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "repeatNumber", index));
		}

		internal System.Xml.XmlNode GetStartingrepeatNumberCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "repeatNumber");
		}

		internal System.Xml.XmlNode GetAdvancedrepeatNumberCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "repeatNumber", curNode);
		}

		internal IVL_INT GetrepeatNumberValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new IVL_INT(curNode);
		}

		internal IVL_INT GetrepeatNumber()
		{
			return GetrepeatNumberAt(0);
		}

		internal IVL_INT repeatNumber
		{
			get
			{
				return GetrepeatNumberAt(0);
			}
		}

		internal void RemoverepeatNumberAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "repeatNumber", index);
		}

		/// <summary>
		/// Removes the repeatNumber at index 0.
		/// </summary>
		internal void RemoverepeatNumber()
		{
			RemoverepeatNumberAt(0);
		}

		internal void AddrepeatNumber(IVL_INT newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "repeatNumber", newValue);
		}

		internal void InsertrepeatNumberAt(IVL_INT newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "repeatNumber", index, newValue);
		}

		/// <summary>
		/// Replaces the index-th repeatNumber with newValue's element.
		/// </summary>
		internal void ReplacerepeatNumberAt(IVL_INT newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "repeatNumber", index, newValue);
		}

		/// <summary>
		/// languageCode is optional and single-valued, carried as CS2.
		/// </summary>
		internal static int GetlanguageCodeMinCount()
		{
			return 0;
		}

		internal static int languageCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetlanguageCodeMaxCount()
		{
			return 1;
		}

		internal static int languageCodeMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetlanguageCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}

		internal int languageCodeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode");
			}
		}

		internal bool HaslanguageCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}

		/// <summary>
		/// Creates a detached languageCode element wrapped as CS2.
		/// </summary>
		internal CS2 NewlanguageCode()
		{
			return (new CS2(domNode.OwnerDocument.CreateElement("languageCode", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th languageCode child as CS2.
		/// </summary>
		internal CS2 GetlanguageCodeAt(int index)
		{
			return new CS2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode", index));
		}

		internal System.Xml.XmlNode GetStartinglanguageCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}

		internal System.Xml.XmlNode GetAdvancedlanguageCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode", curNode);
		}

		internal CS2 GetlanguageCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new CS2(curNode);
		}

		internal CS2 GetlanguageCode()
		{
			return GetlanguageCodeAt(0);
		}

		internal CS2 languageCode
		{
			get
			{
				return GetlanguageCodeAt(0);
			}
		}

		internal void RemovelanguageCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode", index);
		}

		/// <summary>
		/// Single removal at index 0 for languageCode.
		/// </summary>
		internal void RemovelanguageCode()
		{
			RemovelanguageCodeAt(0);
		}

		internal void AddlanguageCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "languageCode", newValue);
		}

		/// <summary>
		/// Inserts a languageCode at the given position.
		/// </summary>
		internal void InsertlanguageCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "languageCode", index, newValue);
		}

		internal void ReplacelanguageCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "languageCode", index, newValue);
		}

		/// <summary>
		/// The value2 members all act on child elements named value in urn:hl7-org:v3. Those
		/// children are optional and unbounded.
		/// </summary>
		internal static int Getvalue2MinCount()
		{
			return 0;
		}

		internal static int value2MinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// Unbounded, reported as int.MaxValue like the other repeating children.
		/// </summary>
		internal static int Getvalue2MaxCount()
		{
			return 2147483647;
		}

		internal static int value2MaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		/// <summary>
		/// Counts children named value. Nothing here looks for an element named value2.
		/// </summary>
		internal int Getvalue2Count()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "value");
		}

		internal int value2Count
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "value");
			}
		}

		internal bool Hasvalue2()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "value");
		}

		/// <summary>
		/// Creates a detached element named value and wraps it as ANY. A caller that needs a more
		/// specific type must build it from that element.
		/// </summary>
		internal ANY Newvalue2()
		{
			return (new ANY(domNode.OwnerDocument.CreateElement("value", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Returns an ANY around the index-th value child, whatever content that child carries.
		/// </summary>
		internal ANY Getvalue2At(int index)
		{
			return new ANY(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "value", index));
		}

		internal System.Xml.XmlNode GetStartingvalue2Cursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "value");
		}

		internal System.Xml.XmlNode GetAdvancedvalue2Cursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "value", curNode);
		}

		/// <summary>
		/// Cursor read for value children. It wraps the node as ANY, or throws on a null cursor.
		/// </summary>
		internal ANY Getvalue2ValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new ANY(curNode);
		}

		internal ANY Getvalue2()
		{
			return Getvalue2At(0);
		}

		internal ANY value2
		{
			get
			{
				return Getvalue2At(0);
			}
		}

		internal void Removevalue2At(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "value", index);
		}

		/// <summary>
		/// Removes every value child by repeatedly taking index 0. With two values present, the
		/// loop runs twice and Hasvalue2 is false afterwards.
		/// </summary>
		internal void Removevalue2()
		{
			while (Hasvalue2())
				Removevalue2At(0);
		}

		/// <summary>
		/// Appends an element named value from the ANY wrapper.
		/// </summary>
		internal void Addvalue2(ANY newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "value", newValue);
		}

		internal void Insertvalue2At(ANY newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "value", index, newValue);
		}

		internal void Replacevalue2At(ANY newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "value", index, newValue);
		}

		/// <summary>
		/// interpretationCode is optional and unbounded, carried as CE.
		/// </summary>
		internal static int GetinterpretationCodeMinCount()
		{
			return 0;
		}

		internal static int interpretationCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetinterpretationCodeMaxCount()
		{
			return 2147483647;
		}

		internal static int interpretationCodeMaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		internal int GetinterpretationCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "interpretationCode");
		}

		internal int interpretationCodeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "interpretationCode");
			}
		}

		internal bool HasinterpretationCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "interpretationCode");
		}

		/// <summary>
		/// Creates a detached interpretationCode element wrapped as CE.
		/// </summary>
		internal CE NewinterpretationCode()
		{
			return (new CE(domNode.OwnerDocument.CreateElement("interpretationCode", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th interpretationCode child as CE.
		/// </summary>
		internal CE GetinterpretationCodeAt(int index)
		{
			return new CE(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "interpretationCode", index));
		}

		internal System.Xml.XmlNode GetStartinginterpretationCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "interpretationCode");
		}

		internal System.Xml.XmlNode GetAdvancedinterpretationCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "interpretationCode", curNode);
		}

		internal CE GetinterpretationCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new CE(curNode);
		}

		internal CE GetinterpretationCode()
		{
			return GetinterpretationCodeAt(0);
		}

		internal CE interpretationCode
		{
			get
			{
				return GetinterpretationCodeAt(0);
			}
		}

		internal void RemoveinterpretationCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "interpretationCode", index);
		}

		/// <summary>
		/// Repeating name, so removal loops at index 0 until none remain.
		/// </summary>
		internal void RemoveinterpretationCode()
		{
			while (HasinterpretationCode())
				RemoveinterpretationCodeAt(0);
		}

		/// <summary>
		/// Appends an interpretationCode element.
		/// </summary>
		internal void AddinterpretationCode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "interpretationCode", newValue);
		}

		internal void InsertinterpretationCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "interpretationCode", index, newValue);
		}

		internal void ReplaceinterpretationCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "interpretationCode", index, newValue);
		}

		/// <summary>
		/// methodCode is optional and unbounded, carried as CE.
		/// </summary>
		internal static int GetmethodCodeMinCount()
		{
			return 0;
		}

		internal static int methodCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetmethodCodeMaxCount()
		{
			return 2147483647;
		}

		internal static int methodCodeMaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		internal int GetmethodCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "methodCode");
		}

		internal int methodCodeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "methodCode");
			}
		}

		internal bool HasmethodCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "methodCode");
		}

		/// <summary>
		/// Creates a detached methodCode element wrapped as CE.
		/// </summary>
		internal CE NewmethodCode()
		{
			return (new CE(domNode.OwnerDocument.CreateElement("methodCode", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Returns a CE around the index-th methodCode child.
		/// </summary>
		internal CE GetmethodCodeAt(int index)
		{
			return new CE(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "methodCode", index));
		}

		internal System.Xml.XmlNode GetStartingmethodCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "methodCode");
		}

		internal System.Xml.XmlNode GetAdvancedmethodCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "methodCode", curNode);
		}

		internal CE GetmethodCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new CE(curNode);
		}

		internal CE GetmethodCode()
		{
			return GetmethodCodeAt(0);
		}

		internal CE methodCode
		{
			get
			{
				return GetmethodCodeAt(0);
			}
		}

		internal void RemovemethodCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "methodCode", index);
		}

		/// <summary>
		/// Removes every methodCode child, one index-0 removal per loop pass.
		/// </summary>
		internal void RemovemethodCode()
		{
			while (HasmethodCode())
				RemovemethodCodeAt(0);
		}

		internal void AddmethodCode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "methodCode", newValue);
		}

		/// <summary>
		/// Inserts a methodCode at the given position among methodCode children.
		/// </summary>
		internal void InsertmethodCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "methodCode", index, newValue);
		}

		internal void ReplacemethodCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "methodCode", index, newValue);
		}

		/// <summary>
		/// targetSiteCode is optional and unbounded, carried as CD, the same wrapper as code.
		/// </summary>
		internal static int GettargetSiteCodeMinCount()
		{
			return 0;
		}

		internal static int targetSiteCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GettargetSiteCodeMaxCount()
		{
			return 2147483647;
		}

		internal static int targetSiteCodeMaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		internal int GettargetSiteCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "targetSiteCode");
		}

		internal int targetSiteCodeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "targetSiteCode");
			}
		}

		internal bool HastargetSiteCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "targetSiteCode");
		}

		/// <summary>
		/// Creates a detached targetSiteCode element wrapped as CD.
		/// </summary>
		internal CD NewtargetSiteCode()
		{
			return (new CD(domNode.OwnerDocument.CreateElement("targetSiteCode", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th targetSiteCode child as CD.
		/// </summary>
		internal CD GettargetSiteCodeAt(int index)
		{
			return new CD(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "targetSiteCode", index));
		}

		internal System.Xml.XmlNode GetStartingtargetSiteCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "targetSiteCode");
		}

		internal System.Xml.XmlNode GetAdvancedtargetSiteCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "targetSiteCode", curNode);
		}

		internal CD GettargetSiteCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new CD(curNode);
		}

		internal CD GettargetSiteCode()
		{
			return GettargetSiteCodeAt(0);
		}

		internal CD targetSiteCode
		{
			get
			{
				return GettargetSiteCodeAt(0);
			}
		}

		internal void RemovetargetSiteCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "targetSiteCode", index);
		}

		/// <summary>
		/// Clears every targetSiteCode by looping index-0 removal while HastargetSiteCode holds.
		/// </summary>
		internal void RemovetargetSiteCode()
		{
			while (HastargetSiteCode())
				RemovetargetSiteCodeAt(0);
		}

		internal void AddtargetSiteCode(CD newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "targetSiteCode", newValue);
		}

		internal void InserttargetSiteCodeAt(CD newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "targetSiteCode", index, newValue);
		}

		/// <summary>
		/// Replaces the index-th targetSiteCode with newValue's element.
		/// </summary>
		internal void ReplacetargetSiteCodeAt(CD newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "targetSiteCode", index, newValue);
		}

		/// <summary>
		/// performer is optional and unbounded, wrapped as POCD_MT000040_Performer2.
		/// </summary>
		internal static int GetperformerMinCount()
		{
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
			return 2147483647;
		}

		internal static int performerMaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		internal int GetperformerCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "performer");
		}

		internal int performerCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "performer");
			}
		}

		internal bool Hasperformer()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "performer");
		}

		/// <summary>
		/// Creates a detached performer element and wraps it as POCD_MT000040_Performer2 for the
		/// caller to fill.
		/// </summary>
		internal POCD_MT000040_Performer2 Newperformer()
		{
			return (new POCD_MT000040_Performer2(domNode.OwnerDocument.CreateElement("performer", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Returns a new Performer2 wrapper around the index-th performer child.
		/// </summary>
		internal POCD_MT000040_Performer2 GetperformerAt(int index)
		{
			return new POCD_MT000040_Performer2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "performer", index));
		}

		internal System.Xml.XmlNode GetStartingperformerCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "performer");
		}

		internal System.Xml.XmlNode GetAdvancedperformerCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "performer", curNode);
		}

		internal POCD_MT000040_Performer2 GetperformerValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new POCD_MT000040_Performer2(curNode);
		}

		internal POCD_MT000040_Performer2 Getperformer()
		{
			return GetperformerAt(0);
		}

		internal POCD_MT000040_Performer2 performer
		{
			get
			{
				return GetperformerAt(0);
			}
		}

		internal void RemoveperformerAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "performer", index);
		}

		/// <summary>
		/// Removes every performer. With N performers the loop runs N times, each removal pulling
		/// the next performer down to index 0.
		/// </summary>
		internal void Removeperformer()
		{
			while (Hasperformer())
				RemoveperformerAt(0);
		}

		/// <summary>
		/// Appends a performer element from the wrapper.
		/// </summary>
		internal void Addperformer(POCD_MT000040_Performer2 newValue)
		{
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

		/// <summary>
		/// author is optional and unbounded, wrapped as POCD_MT000040_Author.
		/// </summary>
		internal static int GetauthorMinCount()
		{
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
			return 2147483647;
		}

		internal static int authorMaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		internal int GetauthorCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author");
		}

		internal int authorCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author");
			}
		}

		internal bool Hasauthor()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author");
		}

		/// <summary>
		/// Creates a detached author element wrapped as POCD_MT000040_Author.
		/// </summary>
		internal POCD_MT000040_Author Newauthor()
		{
			return (new POCD_MT000040_Author(domNode.OwnerDocument.CreateElement("author", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th author child.
		/// </summary>
		internal POCD_MT000040_Author GetauthorAt(int index)
		{
			return new POCD_MT000040_Author(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author", index));
		}

		internal System.Xml.XmlNode GetStartingauthorCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author");
		}

		internal System.Xml.XmlNode GetAdvancedauthorCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author", curNode);
		}

		internal POCD_MT000040_Author GetauthorValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new POCD_MT000040_Author(curNode);
		}

		internal POCD_MT000040_Author Getauthor()
		{
			return GetauthorAt(0);
		}

		internal POCD_MT000040_Author author
		{
			get
			{
				return GetauthorAt(0);
			}
		}

		internal void RemoveauthorAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author", index);
		}

		/// <summary>
		/// Clears all authors by repeated index-0 removal.
		/// </summary>
		internal void Removeauthor()
		{
			while (Hasauthor())
				RemoveauthorAt(0);
		}

		internal void Addauthor(POCD_MT000040_Author newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "author", newValue);
		}

		/// <summary>
		/// Inserts an author at the given position among author children.
		/// </summary>
		internal void InsertauthorAt(POCD_MT000040_Author newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "author", index, newValue);
		}

		internal void ReplaceauthorAt(POCD_MT000040_Author newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "author", index, newValue);
		}

		/// <summary>
		/// informant is optional and unbounded, wrapped as POCD_MT000040_Informant12.
		/// </summary>
		internal static int GetinformantMinCount()
		{
			return 0;
		}

		internal static int informantMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetinformantMaxCount()
		{
			return 2147483647;
		}

		internal static int informantMaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		internal int GetinformantCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant");
		}

		internal int informantCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant");
			}
		}

		internal bool Hasinformant()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant");
		}

		/// <summary>
		/// Creates a detached informant element wrapped as POCD_MT000040_Informant12.
		/// </summary>
		internal POCD_MT000040_Informant12 Newinformant()
		{
			return (new POCD_MT000040_Informant12(domNode.OwnerDocument.CreateElement("informant", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Returns an Informant12 wrapper around the index-th informant child.
		/// </summary>
		internal POCD_MT000040_Informant12 GetinformantAt(int index)
		{
			return new POCD_MT000040_Informant12(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant", index));
		}

		internal System.Xml.XmlNode GetStartinginformantCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant");
		}

		internal System.Xml.XmlNode GetAdvancedinformantCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant", curNode);
		}

		internal POCD_MT000040_Informant12 GetinformantValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new POCD_MT000040_Informant12(curNode);
		}

		internal POCD_MT000040_Informant12 Getinformant()
		{
			return GetinformantAt(0);
		}

		internal POCD_MT000040_Informant12 informant
		{
			get
			{
				return GetinformantAt(0);
			}
		}

		internal void RemoveinformantAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant", index);
		}

		/// <summary>
		/// Removes every informant through the same index-0 loop used for the other repeating
		/// children.
		/// </summary>
		internal void Removeinformant()
		{
			while (Hasinformant())
				RemoveinformantAt(0);
		}

		internal void Addinformant(POCD_MT000040_Informant12 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "informant", newValue);
		}

		internal void InsertinformantAt(POCD_MT000040_Informant12 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "informant", index, newValue);
		}

		/// <summary>
		/// Replaces the index-th informant with newValue's element.
		/// </summary>
		internal void ReplaceinformantAt(POCD_MT000040_Informant12 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "informant", index, newValue);
		}

		/// <summary>
		/// participant is optional and unbounded, wrapped as POCD_MT000040_Participant2.
		/// </summary>
		internal static int GetparticipantMinCount()
		{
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
			return 2147483647;
		}

		internal static int participantMaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		internal int GetparticipantCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant");
		}

		internal int participantCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant");
			}
		}

		internal bool Hasparticipant()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant");
		}

		/// <summary>
		/// Creates a detached participant element wrapped as POCD_MT000040_Participant2.
		/// </summary>
		internal POCD_MT000040_Participant2 Newparticipant()
		{
			return (new POCD_MT000040_Participant2(domNode.OwnerDocument.CreateElement("participant", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th participant child as Participant2.
		/// </summary>
		internal POCD_MT000040_Participant2 GetparticipantAt(int index)
		{
			return new POCD_MT000040_Participant2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant", index));
		}

		internal System.Xml.XmlNode GetStartingparticipantCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant");
		}

		internal System.Xml.XmlNode GetAdvancedparticipantCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant", curNode);
		}

		internal POCD_MT000040_Participant2 GetparticipantValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new POCD_MT000040_Participant2(curNode);
		}

		internal POCD_MT000040_Participant2 Getparticipant()
		{
			return GetparticipantAt(0);
		}

		internal POCD_MT000040_Participant2 participant
		{
			get
			{
				return GetparticipantAt(0);
			}
		}

		internal void RemoveparticipantAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant", index);
		}

		/// <summary>
		/// Clears all participant children one index-0 removal at a time.
		/// </summary>
		internal void Removeparticipant()
		{
			while (Hasparticipant())
				RemoveparticipantAt(0);
		}

		/// <summary>
		/// Appends a participant element.
		/// </summary>
		internal void Addparticipant(POCD_MT000040_Participant2 newValue)
		{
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

		/// <summary>
		/// entryRelationship is optional and unbounded, wrapped as POCD_MT000040_EntryRelationship.
		/// </summary>
		internal static int GetentryRelationshipMinCount()
		{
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
			return 2147483647;
		}

		internal static int entryRelationshipMaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		internal int GetentryRelationshipCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
		}

		internal int entryRelationshipCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
			}
		}

		internal bool HasentryRelationship()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
		}

		/// <summary>
		/// Creates a detached entryRelationship element wrapped as POCD_MT000040_EntryRelationship.
		/// </summary>
		internal POCD_MT000040_EntryRelationship NewentryRelationship()
		{
			return (new POCD_MT000040_EntryRelationship(domNode.OwnerDocument.CreateElement("entryRelationship", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Returns an EntryRelationship wrapper around the index-th entryRelationship child.
		/// </summary>
		internal POCD_MT000040_EntryRelationship GetentryRelationshipAt(int index)
		{
			return new POCD_MT000040_EntryRelationship(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "entryRelationship", index));
		}

		internal System.Xml.XmlNode GetStartingentryRelationshipCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
		}

		internal System.Xml.XmlNode GetAdvancedentryRelationshipCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "entryRelationship", curNode);
		}

		/// <summary>
		/// Cursor read for entryRelationship. It wraps the node, or throws XmlException on a null
		/// cursor.
		/// </summary>
		internal POCD_MT000040_EntryRelationship GetentryRelationshipValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new POCD_MT000040_EntryRelationship(curNode);
		}

		internal POCD_MT000040_EntryRelationship GetentryRelationship()
		{
			return GetentryRelationshipAt(0);
		}

		internal POCD_MT000040_EntryRelationship entryRelationship
		{
			get
			{
				return GetentryRelationshipAt(0);
			}
		}

		internal void RemoveentryRelationshipAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "entryRelationship", index);
		}

		/// <summary>
		/// Removes every entryRelationship child. Each removal takes the whole element and
		/// everything under it.
		/// </summary>
		internal void RemoveentryRelationship()
		{
			while (HasentryRelationship())
				RemoveentryRelationshipAt(0);
		}

		/// <summary>
		/// Appends an entryRelationship element from the wrapper.
		/// </summary>
		internal void AddentryRelationship(POCD_MT000040_EntryRelationship newValue)
		{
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
		/// referenceRange is optional and unbounded, wrapped as POCD_MT000040_ReferenceRange. It is
		/// the last child name this class handles.
		/// </summary>
		internal static int GetreferenceRangeMinCount()
		{
			return 0;
		}

		internal static int referenceRangeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetreferenceRangeMaxCount()
		{
			return 2147483647;
		}

		internal static int referenceRangeMaxCount
		{
			get
			{
				return 2147483647;
			}
		}

		internal int GetreferenceRangeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "referenceRange");
		}

		internal int referenceRangeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "referenceRange");
			}
		}

		internal bool HasreferenceRange()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "referenceRange");
		}

		/// <summary>
		/// Creates a detached referenceRange element wrapped as POCD_MT000040_ReferenceRange.
		/// </summary>
		internal POCD_MT000040_ReferenceRange NewreferenceRange()
		{
			return (new POCD_MT000040_ReferenceRange(domNode.OwnerDocument.CreateElement("referenceRange", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th referenceRange child.
		/// </summary>
		internal POCD_MT000040_ReferenceRange GetreferenceRangeAt(int index)
		{
			return new POCD_MT000040_ReferenceRange(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "referenceRange", index));
		}

		internal System.Xml.XmlNode GetStartingreferenceRangeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "referenceRange");
		}

		internal System.Xml.XmlNode GetAdvancedreferenceRangeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "referenceRange", curNode);
		}

		internal POCD_MT000040_ReferenceRange GetreferenceRangeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw (new System.Xml.XmlException("Out of range"));
			return new POCD_MT000040_ReferenceRange(curNode);
		}

		/// <summary>
		/// Returns the first referenceRange only. Use the Count, indexed getter, cursor or
		/// collection to reach the others.
		/// </summary>
		internal POCD_MT000040_ReferenceRange GetreferenceRange()
		{
			return GetreferenceRangeAt(0);
		}

		internal POCD_MT000040_ReferenceRange referenceRange
		{
			get
			{
				return GetreferenceRangeAt(0);
			}
		}

		internal void RemovereferenceRangeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "referenceRange", index);
		}

		/// <summary>
		/// Removes all referenceRange children by looping index-0 removal.
		/// </summary>
		internal void RemovereferenceRange()
		{
			while (HasreferenceRange())
				RemovereferenceRangeAt(0);
		}

		internal void AddreferenceRange(POCD_MT000040_ReferenceRange newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "referenceRange", newValue);
		}

		internal void InsertreferenceRangeAt(POCD_MT000040_ReferenceRange newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "referenceRange", index, newValue);
		}

		/// <summary>
		/// Replaces the index-th referenceRange with newValue's element.
		/// </summary>
		internal void ReplacereferenceRangeAt(POCD_MT000040_ReferenceRange newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "referenceRange", index, newValue);
		}


		// Collection classes...

		void SetCollectionParents()
		{
			// Gives each of the 26 collections a back-reference to this node. Without it, an
			// enumerator would receive a null parent, and its first MoveNext would throw
			// NullReferenceException when reading the parent's count.
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MymoodCodes.Parent = this;
			MynegationInds.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Myids.Parent = this;
			Mycodes.Parent = this;
			MyderivationExprs.Parent = this;
			Mytexts.Parent = this;
			MystatusCodes.Parent = this;
			MyeffectiveTimes.Parent = this;
			MypriorityCodes.Parent = this;
			MyrepeatNumbers.Parent = this;
			MylanguageCodes.Parent = this;
			Myvalue2s.Parent = this;
			MyinterpretationCodes.Parent = this;
			MymethodCodes.Parent = this;
			MytargetSiteCodes.Parent = this;
			Myperformers.Parent = this;
			Myauthors.Parent = this;
			Myinformants.Parent = this;
			Myparticipants.Parent = this;
			MyentryRelationships.Parent = this;
			MyreferenceRanges.Parent = this;
		}

		/// <summary>
		/// Foreach view over nullFlavor. It keeps only the parent and builds a fresh enumerator on
		/// each GetEnumerator call, so every foreach starts from the first item.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Set once by SetCollectionParents. The property below is write-only, so nothing
			/// outside reads it back.
			/// </summary>
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			/// <summary>
			/// This typed GetEnumerator is what C# foreach binds to by pattern, so loop variables
			/// come out as NullFlavor without a cast. The explicit interface version serves
			/// non-generic callers.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator. nIndex starts at -1, MoveNext increments it and compares it with
		/// the live nullFlavorCount, and Current fetches the item at nIndex on each access.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal nullFlavorEnumerator(POCD_MT000040_Observation par)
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
				// With one nullFlavor attribute, the first MoveNext sets nIndex to 0 and returns
				// true because 0 < 1. The second sets it to 1 and returns false.
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

			internal NullFlavor Current
			{
				get
				{
					// Fetches again on every read, so reading Current twice gives two separate
					// NullFlavor objects parsed from the same attribute text.
					return(parent.GetnullFlavorAt(nIndex));
				}
			}

			/// <summary>
			/// The non-generic Current returns the typed Current as object for IEnumerator callers.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over classCode, which holds at most one item since classCode is a single
		/// attribute.
		/// </summary>
		internal class classCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			/// <summary>
			/// Returns a new classCodeEnumerator bound to the parent stored by
			/// SetCollectionParents.
			/// </summary>
			internal classCodeEnumerator GetEnumerator()
			{
				return new classCodeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Same index protocol as the other enumerators, reading SchemaString values through
		/// GetclassCodeAt.
		/// </summary>
		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal classCodeEnumerator(POCD_MT000040_Observation par)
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
				// The bound is re-read through parent.classCodeCount each step, so the loop sees
				// the attribute as it is now.
				return(nIndex < parent.classCodeCount);
			}

			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over moodCode, yielding x_ActMoodDocumentObservation values.
		/// </summary>
		internal class moodCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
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
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks moodCode by index from 0 up to the live moodCodeCount.
		/// </summary>
		internal class moodCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal moodCodeEnumerator(POCD_MT000040_Observation par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				// Reset returns nIndex to -1, so the next MoveNext lands on index 0 again.
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.moodCodeCount);
			}

			internal x_ActMoodDocumentObservation Current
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over negationInd, yielding SchemaBoolean values.
		/// </summary>
		internal class negationIndCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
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
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks negationInd by index. There is at most one step, because the count is 0 or 1.
		/// </summary>
		internal class negationIndEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal negationIndEnumerator(POCD_MT000040_Observation par)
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
				return(nIndex < parent.negationIndCount);
			}

			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Current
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over the repeating realmCode children.
		/// </summary>
		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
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
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks realmCode children in document order by index, wrapping each as CS2 through
		/// GetrealmCodeAt.
		/// </summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal realmCodeEnumerator(POCD_MT000040_Observation par)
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
				// If realmCode children are added mid-loop, the live count grows and the loop runs
				// further. Removals shorten it in the same way.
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over typeId, which should yield zero or one wrapper.
		/// </summary>
		internal class typeIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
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
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks typeId children by index through GettypeIdAt.
		/// </summary>
		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal typeIdEnumerator(POCD_MT000040_Observation par)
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Public collection type behind the public MytemplateIds field. It still hands out
		/// templateIdEnumerator instances bound to the parent.
		/// </summary>
		public class templateIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			public POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			public templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Public enumerator over templateId children. Its Current returns a new II wrapper for the
		/// child at nIndex.
		/// </summary>
		public class templateIdEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			public templateIdEnumerator(POCD_MT000040_Observation par)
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
				// Bound re-read each step. Removing the current templateId during a loop shifts
				// later ones down by one, so the next MoveNext skips one.
				return(nIndex < parent.templateIdCount);
			}

			public II Current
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over the repeating id children.
		/// </summary>
		internal class idCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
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
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks id children by index, wrapping each as II.
		/// </summary>
		internal class idEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal idEnumerator(POCD_MT000040_Observation par)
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
				// With no id children, the first MoveNext compares 0 < 0 and returns false, so the
				// loop body never runs.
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over code, which should yield exactly one CD under the reported
		/// cardinality.
		/// </summary>
		internal class codeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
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
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks code children by index through GetcodeAt.
		/// </summary>
		internal class codeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal codeEnumerator(POCD_MT000040_Observation par)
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over derivationExpr, yielding ST wrappers.
		/// </summary>
		internal class derivationExprCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			internal derivationExprEnumerator GetEnumerator()
			{
				return new derivationExprEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks derivationExpr children by index up to the live count.
		/// </summary>
		internal class derivationExprEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal derivationExprEnumerator(POCD_MT000040_Observation par)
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
				return(nIndex < parent.derivationExprCount);
			}

			internal ST Current
			{
				get
				{
					return(parent.GetderivationExprAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over the text child, yielding ED wrappers.
		/// </summary>
		internal class textCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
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
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks text children by index, fetching again on each Current read.
		/// </summary>
		internal class textEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal textEnumerator(POCD_MT000040_Observation par)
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over statusCode, yielding CS2 wrappers.
		/// </summary>
		internal class statusCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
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
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks statusCode children by index through GetstatusCodeAt.
		/// </summary>
		internal class statusCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal statusCodeEnumerator(POCD_MT000040_Observation par)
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over effectiveTime, yielding IVL_TS wrappers.
		/// </summary>
		internal class effectiveTimeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			internal effectiveTimeEnumerator GetEnumerator()
			{
				return new effectiveTimeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks effectiveTime children by index up to effectiveTimeCount.
		/// </summary>
		internal class effectiveTimeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal effectiveTimeEnumerator(POCD_MT000040_Observation par)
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
				return(nIndex < parent.effectiveTimeCount);
			}

			internal IVL_TS Current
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over priorityCode, yielding CE wrappers.
		/// </summary>
		internal class priorityCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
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
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks priorityCode children by index through GetpriorityCodeAt.
		/// </summary>
		internal class priorityCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal priorityCodeEnumerator(POCD_MT000040_Observation par)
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over repeatNumber, yielding IVL_INT wrappers.
		/// </summary>
		internal class repeatNumberCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			internal repeatNumberEnumerator GetEnumerator()
			{
				return new repeatNumberEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks repeatNumber children by index up to the live count.
		/// </summary>
		internal class repeatNumberEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal repeatNumberEnumerator(POCD_MT000040_Observation par)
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
				return(nIndex < parent.repeatNumberCount);
			}

			internal IVL_INT Current
			{
				get
				{
					return(parent.GetrepeatNumberAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over languageCode, yielding CS2 wrappers.
		/// </summary>
		internal class languageCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			internal languageCodeEnumerator GetEnumerator()
			{
				return new languageCodeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks languageCode children by index through GetlanguageCodeAt.
		/// </summary>
		internal class languageCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal languageCodeEnumerator(POCD_MT000040_Observation par)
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
				return(nIndex < parent.languageCodeCount);
			}

			internal CS2 Current
			{
				get
				{
					return(parent.GetlanguageCodeAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Public collection over the children named value, yielding ANY wrappers. It is reached
		/// through the Myvalue2s field.
		/// </summary>
		public class value2Collection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			public POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			public value2Enumerator GetEnumerator()
			{
				return new value2Enumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks value children by index. Each Current read calls Getvalue2At and wraps the node as
		/// ANY.
		/// </summary>
		internal class value2Enumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal value2Enumerator(POCD_MT000040_Observation par)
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
				// The bound is value2Count, which counts elements named value. With three value
				// children, MoveNext returns true for nIndex 0, 1 and 2, then false.
				return(nIndex < parent.value2Count);
			}

			public ANY Current
			{
				get
				{
					return(parent.Getvalue2At(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over the repeating interpretationCode children.
		/// </summary>
		internal class interpretationCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			internal interpretationCodeEnumerator GetEnumerator()
			{
				return new interpretationCodeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks interpretationCode children by index, wrapping each as CE.
		/// </summary>
		internal class interpretationCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal interpretationCodeEnumerator(POCD_MT000040_Observation par)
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
				return(nIndex < parent.interpretationCodeCount);
			}

			internal CE Current
			{
				get
				{
					return(parent.GetinterpretationCodeAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over the repeating methodCode children.
		/// </summary>
		internal class methodCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			internal methodCodeEnumerator GetEnumerator()
			{
				return new methodCodeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks methodCode children by index through GetmethodCodeAt.
		/// </summary>
		internal class methodCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal methodCodeEnumerator(POCD_MT000040_Observation par)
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
				return(nIndex < parent.methodCodeCount);
			}

			internal CE Current
			{
				get
				{
					return(parent.GetmethodCodeAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over the repeating targetSiteCode children, yielding CD wrappers.
		/// </summary>
		internal class targetSiteCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			internal targetSiteCodeEnumerator GetEnumerator()
			{
				return new targetSiteCodeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks targetSiteCode children by index up to the live count.
		/// </summary>
		internal class targetSiteCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal targetSiteCodeEnumerator(POCD_MT000040_Observation par)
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
				return(nIndex < parent.targetSiteCodeCount);
			}

			internal CD Current
			{
				get
				{
					return(parent.GettargetSiteCodeAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over performer children, yielding POCD_MT000040_Performer2 wrappers.
		/// </summary>
		internal class performerCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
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
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks performer children by index. Each Current read builds a new Performer2 around the
		/// child at nIndex.
		/// </summary>
		internal class performerEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal performerEnumerator(POCD_MT000040_Observation par)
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over author children.
		/// </summary>
		internal class authorCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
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
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks author children by index through GetauthorAt.
		/// </summary>
		internal class authorEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal authorEnumerator(POCD_MT000040_Observation par)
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
				// Because the count is re-read, removing an author mid-loop shortens the walk.
				// With 3 authors, removing index 0 after the first step leaves 2, and nIndex 1
				// then yields what was originally the third author.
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over informant children, yielding Informant12 wrappers.
		/// </summary>
		internal class informantCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			internal informantEnumerator GetEnumerator()
			{
				return new informantEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks informant children by index up to the live count.
		/// </summary>
		internal class informantEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal informantEnumerator(POCD_MT000040_Observation par)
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
				return(nIndex < parent.informantCount);
			}

			internal POCD_MT000040_Informant12 Current
			{
				get
				{
					return(parent.GetinformantAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over participant children, yielding Participant2 wrappers.
		/// </summary>
		internal class participantCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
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
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks participant children by index through GetparticipantAt.
		/// </summary>
		internal class participantEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal participantEnumerator(POCD_MT000040_Observation par)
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over entryRelationship children. Its GetEnumerator is public, so foreach
		/// binds to it wherever the collection is reachable.
		/// </summary>
		internal class entryRelationshipCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			public entryRelationshipEnumerator GetEnumerator()
			{
				return new entryRelationshipEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks entryRelationship children by index. Each Current read wraps the node at nIndex in
		/// a new POCD_MT000040_EntryRelationship.
		/// </summary>
		internal class entryRelationshipEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			public entryRelationshipEnumerator(POCD_MT000040_Observation par)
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
				// The bound is the live entryRelationshipCount, so appending entryRelationship
				// children inside the loop extends it by the same number of steps.
				return(nIndex < parent.entryRelationshipCount);
			}

			public POCD_MT000040_EntryRelationship Current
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
					return Current;
				}
			}
		}

		/// <summary>
		/// Foreach view over referenceRange children, the last of the 26 collections.
		/// </summary>
		internal class referenceRangeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Observation parent;

			internal POCD_MT000040_Observation Parent
			{
				set
				{
					parent = value;
				}
			}

			internal referenceRangeEnumerator GetEnumerator()
			{
				return new referenceRangeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
		}

		/// <summary>
		/// Walks referenceRange children by index, fetching through GetreferenceRangeAt on each
		/// Current read.
		/// </summary>
		internal class referenceRangeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Observation parent;

			internal referenceRangeEnumerator(POCD_MT000040_Observation par)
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
				// With two referenceRange children, MoveNext returns true for nIndex 0 and 1, then
				// false once nIndex reaches 2.
				return(nIndex < parent.referenceRangeCount);
			}

			internal POCD_MT000040_ReferenceRange Current
			{
				get
				{
					return(parent.GetreferenceRangeAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	}
}

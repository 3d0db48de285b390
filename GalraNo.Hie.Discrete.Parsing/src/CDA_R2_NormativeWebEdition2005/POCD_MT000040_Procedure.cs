/*
 * Wraps one procedure element of a parsed XML tree and reads and edits its data in place through
 * the DOM; the class's own fields hold only collection views, not copies of values. Four
 * attributes (nullFlavor, classCode, moodCode, negationInd) are looked up with an empty namespace
 * and converted to and from small value types. The child elements are looked up in the
 * urn:hl7-org:v3 namespace and handed back inside typed node classes, most of which carry the same
 * accessor pattern. Every kind gets the same member set: static min and max counts, a live count
 * and presence test, indexed and cursor reads, and add, insert, replace and remove calls that
 * delegate to the Node base. Nested collection and enumerator classes let a foreach walk each kind
 * by index against the live count, and they work only after a constructor has run
 * SetCollectionParents.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	using System;
	using System.Collections;
	using System.Xml;
	using System.Collections.Generic;
	using System.Runtime.Remoting.Messaging;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	using GalraNo.Hie.Discrete.Parsing.Utils;
	using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.Interfaces;

	/// <summary>
	/// Derives from the Node base, whose DOM helpers (GetDomFirstChild, DomChildCount,
	/// AppendDomElement and the rest) do the actual tree work. Each accessor here only supplies the
	/// node type, namespace and local name for one attribute or child element kind. The class also
	/// declares INegatable, and the negationInd members are the ones left public.
	/// </summary>
	internal class POCD_MT000040_Procedure : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node, INegatable
	{
		/// <summary>
		/// Each of these 25 collection fields is an enumerable view over one attribute or child
		/// kind of this element. None stores items. Each needs its Parent set to this instance by
		/// SetCollectionParents before it can enumerate, because its enumerator reads counts and
		/// items from that parent.
		/// </summary>
		internal nullFlavorCollection    MynullFlavors = new nullFlavorCollection();
		internal classCodeCollection    MyclassCodes = new classCodeCollection();
		internal moodCodeCollection    MymoodCodes = new moodCodeCollection();
		internal negationIndCollection    MynegationInds = new negationIndCollection();
		/// <summary>
		/// From here down the fields cover child elements rather than attributes, and their
		/// enumerators yield wrapper objects around DOM nodes instead of values converted from
		/// attribute text.
		/// </summary>
		internal realmCodeCollection    MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection    MytypeIds = new typeIdCollection();
		internal templateIdCollection    MytemplateIds = new templateIdCollection();
		internal idCollection    Myids = new idCollection();
		internal codeCollection    Mycodes = new codeCollection();
		internal textCollection    Mytexts = new textCollection();
		internal statusCodeCollection    MystatusCodes = new statusCodeCollection();
		internal effectiveTimeCollection    MyeffectiveTimes = new effectiveTimeCollection();
		internal priorityCodeCollection    MypriorityCodes = new priorityCodeCollection();
		internal languageCodeCollection    MylanguageCodes = new languageCodeCollection();
		internal methodCodeCollection    MymethodCodes = new methodCodeCollection();
		internal approachSiteCodeCollection    MyapproachSiteCodes = new approachSiteCodeCollection();
		internal targetSiteCodeCollection    MytargetSiteCodes = new targetSiteCodeCollection();
		internal subjectCollection    Mysubjects = new subjectCollection();
		internal specimenCollection    Myspecimens = new specimenCollection();
		internal performerCollection    Myperformers = new performerCollection();
		internal authorCollection    Myauthors = new authorCollection();
		internal informantCollection    Myinformants = new informantCollection();
		internal participantCollection    Myparticipants = new participantCollection();
		internal entryRelationshipCollection    MyentryRelationships = new entryRelationshipCollection();
		internal referenceCollection    Myreferences = new referenceCollection();
		#region Constructors
		/// <summary>
		/// Builds the wrapper from an XmlDocument and then wires the collection fields to this
		/// instance. C# runs field initializers before the base constructor, so the collections
		/// already exist when SetCollectionParents assigns their parents.
		/// </summary>
		internal POCD_MT000040_Procedure(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps an existing XmlNode, the same constructor form this class uses when it hands back
		/// typed child wrappers. The node goes to the base, and the collections are then bound to
		/// this instance.
		/// </summary>
		internal POCD_MT000040_Procedure(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Builds from another Node wrapper. Like the other constructors, it must end with
		/// SetCollectionParents, or any foreach over the collection fields would read through a
		/// null parent.
		/// </summary>
		internal POCD_MT000040_Procedure(Node node) : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Creates the element by namespace, prefix and name in the given Document, as the base
		/// does. The collection wiring afterwards is the same as in the other three constructors.
		/// </summary>
		internal POCD_MT000040_Procedure(Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		#endregion

		#region Prefix Helper Methods
		/// <summary>
		/// Walks the four attributes first and then the child element kinds in a fixed order,
		/// calling InternalAdjustPrefix on every node it finds. For elements it also wraps the node
		/// in its typed class and calls that class's AdjustPrefix, so the walk descends into the
		/// nested data types and participations it visits.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Attributes are looked up with an empty namespace URI. XML allows only one attribute
			// of a given name per element, so this loop body runs at most once.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null;
				curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
			{
				// Attribute nodes get false here, while every element loop below passes true. No
				// recursive call follows, because an attribute value has no typed wrapper to
				// adjust.
				InternalAdjustPrefix(curNode, false);
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "classCode"); curNode != null;
				curNode = GetDomNextChild(NodeType.Attribute, "", "classCode", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "moodCode"); curNode != null;
				curNode = GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "negationInd"); curNode != null;
				curNode = GetDomNextChild(NodeType.Attribute, "", "negationInd", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}

			// Child elements are matched in the urn:hl7-org:v3 namespace. The loop advances from
			// the current node each time, so when there are several realmCode children, each one
			// is adjusted in turn.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				// The element's own prefix is set before its wrapper is built and asked to adjust
				// its own attributes and children, which gives a depth-first pass over the
				// subtree.
				InternalAdjustPrefix(curNode, true);
				// The same CS2 wrapper is used for realmCode, statusCode and languageCode, so the
				// nested adjustment of all three runs through one class's AdjustPrefix.
				CS2 newVar = new CS2(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// typeId gets its own wrapper type rather than a generic identifier class, the
				// same type that GettypeIdAt returns.
				POCD_MT000040_InfrastructureRoot_typeId newVar = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// templateId and id are both wrapped as II, the type their accessors also return.
				II newVar = new II(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				II newVar = new II(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// code, approachSiteCode and targetSiteCode share the CD wrapper, while
				// priorityCode and methodCode use CE. The type chosen here matches the one the
				// accessors return for the same element name.
				CD newVar = new CD(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "text"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "text", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				ED newVar = new ED(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "statusCode"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "statusCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				CS2 newVar = new CS2(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// effectiveTime is adjusted through IVL_TS, the type that GeteffectiveTimeAt
				// returns.
				IVL_TS newVar = new IVL_TS(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				CE newVar = new CE(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "languageCode"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "languageCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				CS2 newVar = new CS2(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "methodCode"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "methodCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				CE newVar = new CE(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				CD newVar = new CD(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "targetSiteCode"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "targetSiteCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				CD newVar = new CD(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "subject"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "subject", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// From subject on, the wrappers are whole nested classes rather than data types,
				// so this call can descend through several further levels of elements.
				POCD_MT000040_Subject newVar = new POCD_MT000040_Subject(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "specimen"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "specimen", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Specimen newVar = new POCD_MT000040_Specimen(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "performer"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "performer", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Performer2 newVar = new POCD_MT000040_Performer2(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "author"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "author", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Author newVar = new POCD_MT000040_Author(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "participant"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "participant", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Participant2 newVar = new POCD_MT000040_Participant2(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Each entryRelationship is adjusted by its own class, so the depth of this pass
				// follows the depth of the element tree below it.
				POCD_MT000040_EntryRelationship newVar = new POCD_MT000040_EntryRelationship(curNode);
				newVar.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "reference"); curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "reference", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Reference newVar = new POCD_MT000040_Reference(curNode);
				newVar.AdjustPrefix();
			}
		}
		#endregion

		#region nullFlavor Accessor Methods
		/// <summary>
		/// Static schema limits for nullFlavor are at least 0 and at most 1. Nothing in this class
		/// reads these limits. They are offered for callers to compare with the live count.
		/// </summary>
		internal static int GetnullFlavorMinCount()
		{
			return 0;
		}

		/// <summary>
		/// The property returns the same constant as GetnullFlavorMinCount. Every limit in this
		/// file is exposed both ways, and the two forms must be changed together.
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
		/// Asks the DOM on every call, so the result reflects any edit made since the last call.
		/// Under the one-attribute rule of XML it is 0 or 1.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}

		/// <summary>
		/// Same live count as GetnullFlavorCount. The nullFlavor enumerator reads this property on
		/// each MoveNext.
		/// </summary>
		internal int nullFlavorCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "nullFlavor");
			}
		}
		/// <summary>
		/// Asks the DOM for presence directly rather than counting matches.
		/// </summary>
		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
		/// <summary>
		/// Returns a fresh NullFlavor that is not linked to this element. To store it, pass it to
		/// AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}

		/// <summary>
		/// Reads the attribute's text through GetDomNodeValue and passes it to the NullFlavor
		/// constructor, so each call builds a new value object from the current attribute text.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			NullFlavor newVar = new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
			return newVar;
		}

		/// <summary>
		/// Starts a cursor walk. The AdjustPrefix loops treat a null node as the end of such a
		/// walk, and a walk built from these cursor methods ends the same way.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}

		/// <summary>
		/// Advances from curNode to the next nullFlavor attribute. A walk goes Starting, then
		/// ValueAtCursor, then Advanced, until the cursor is null.
		/// </summary>
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}

		/// <summary>
		/// Converts straight from curNode.Value and skips the indexed lookup that GetnullFlavorAt
		/// performs.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			// A null cursor marks the end of a walk, so null here means the caller read past the
			// last match. It is reported as an XmlException with an out-of-range message rather
			// than a NullReferenceException.
			if (curNode == null)
				throw new XmlException("Out of range");
			NullFlavor newVar = new NullFlavor(curNode.Value);
			return newVar;
		}


		/// <summary>
		/// Shorthand for index 0, the only position an attribute kind can have.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0);
		}

		/// <summary>
		/// Property form of GetnullFlavor. When HasnullFlavor() is false it still asks
		/// GetnullFlavorAt for index 0, and the result then depends on how the base lookup handles
		/// no match, so test presence first.
		/// </summary>
		internal NullFlavor nullFlavor
		{
			get
			{
				return GetnullFlavorAt(0);
			}
		}
		
		/// <summary>
		/// The index is passed together with the attribute name and node type, as in every ...At
		/// method in this class.
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		/// <summary>
		/// Removes the first nullFlavor only, and since at most one can exist, that clears it.
		/// RemoverealmCode, by contrast, loops, because that kind repeats.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}

		/// <summary>
		/// Writes the value as attribute text through ToString. A value whose IsNull() is true is
		/// skipped without any error, so the element is left unchanged.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
		    if (!newValue.IsNull())
		    {
			    AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		    }
		}

		/// <summary>
		/// Same IsNull guard as AddnullFlavor. The index places the attribute among the existing
		/// nullFlavor attributes, of which there can be at most one.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
		    if (!newValue.IsNull())
		    {
    			InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		    }
		}

		/// <summary>
		/// Writes newValue.ToString() over the attribute at index and keeps its position.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		#endregion

		#region classCode Accessor Methods
		/// <summary>
		/// classCode and moodCode are the two kinds here with a minimum of 1. The limit is only
		/// reported: Remove and Add do not consult it.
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

		/// <summary>
		/// The minimum and maximum are both 1, so exactly one classCode is expected.
		/// </summary>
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
		/// Live count of classCode attributes. It is 0 or 1 under XML attribute rules, so it can
		/// fall below the minimum of 1 but never exceed the maximum.
		/// </summary>
		internal int GetclassCodeCount()
		{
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
		/// Returns an empty SchemaString for the caller to fill before AddclassCode. The attribute
		/// is typed as a plain schema string, not a coded type.
		/// </summary>
		internal SchemaString NewclassCode()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Builds the SchemaString from the attribute's raw text, so the code string comes back as
		/// stored, with no lookup against any code system.
		/// </summary>
		internal SchemaString GetclassCodeAt(int index)
		{
			SchemaString newVar = new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
			return newVar;
		}

		internal XmlNode GetStartingclassCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "classCode");
		}

		internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Attribute, "", "classCode", curNode);
		}

		/// <summary>
		/// Cursor read for classCode. It uses the same end-of-walk null guard as nullFlavor.
		/// </summary>
		internal SchemaString GetclassCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			SchemaString newVar = new SchemaString(curNode.Value);
			return newVar;
		}


		internal SchemaString GetclassCode()
		{
			return GetclassCodeAt(0);
		}

		internal SchemaString classCode
		{
			get
			{
				return GetclassCodeAt(0);
			}
		}
		
		internal void RemoveclassCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
		}

		/// <summary>
		/// Removing the required classCode is allowed. Afterwards classCodeCount is 0, below
		/// classCodeMinCount, and nothing in this class restores it.
		/// </summary>
		internal void RemoveclassCode()
		{
			RemoveclassCodeAt(0);
		}

		/// <summary>
		/// Skips IsNull values, like the other attribute adders. To change an existing classCode,
		/// ReplaceclassCodeAt(value, 0) targets it by position.
		/// </summary>
		internal void AddclassCode(SchemaString newValue)
		{
		    if (!newValue.IsNull())
		    {
			    AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
		    }
		}

		internal void InsertclassCodeAt(SchemaString newValue, int index)
		{
		    if (!newValue.IsNull())
		    {
    			InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		    }
		}

		internal void ReplaceclassCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}
		#endregion

		#region moodCode Accessor Methods
		/// <summary>
		/// moodCode also has a minimum and maximum of 1, like classCode.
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
		/// The value type here is x_DocumentProcedureMood rather than a general mood type, so reads
		/// and writes go through that class's string constructor and its ToString.
		/// </summary>
		internal x_DocumentProcedureMood NewmoodCode()
		{
			return new x_DocumentProcedureMood();
		}

		/// <summary>
		/// Builds an x_DocumentProcedureMood from the attribute text exactly as stored. The
		/// constructor receives whatever string is there.
		/// </summary>
		internal x_DocumentProcedureMood GetmoodCodeAt(int index)
		{
			x_DocumentProcedureMood newVar = new x_DocumentProcedureMood(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "moodCode", index)));
			return newVar;
		}

		internal XmlNode GetStartingmoodCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "moodCode");
		}

		internal XmlNode GetAdvancedmoodCodeCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode);
		}

		/// <summary>
		/// Cursor read for moodCode. It converts curNode.Value directly after the null guard.
		/// </summary>
		internal x_DocumentProcedureMood GetmoodCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			x_DocumentProcedureMood newVar = new x_DocumentProcedureMood(curNode.Value);
			return newVar;
		}


		internal x_DocumentProcedureMood GetmoodCode()
		{
			return GetmoodCodeAt(0);
		}

		internal x_DocumentProcedureMood moodCode
		{
			get
			{
				return GetmoodCodeAt(0);
			}
		}
		
		internal void RemovemoodCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "moodCode", index);
		}

		internal void RemovemoodCode()
		{
			RemovemoodCodeAt(0);
		}

		/// <summary>
		/// Writes newValue.ToString() as the moodCode text and skips values whose IsNull() is true.
		/// </summary>
		internal void AddmoodCode(x_DocumentProcedureMood newValue)
		{
		    if (!newValue.IsNull())
		    {
			    AppendDomChild(NodeType.Attribute, "", "moodCode", newValue.ToString());
		    }
		}

		internal void InsertmoodCodeAt(x_DocumentProcedureMood newValue, int index)
		{
		    if (!newValue.IsNull())
		    {
    			InsertDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		    }
		}

		internal void ReplacemoodCodeAt(x_DocumentProcedureMood newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}
		#endregion

		#region negationInd Accessor Methods
		/// <summary>
		/// negationInd is optional, with a minimum of 0 and a maximum of 1.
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
		/// Public while nearly every other member is internal, which is the access C# requires if
		/// this method implicitly implements a member of INegatable.
		/// </summary>
		public bool HasnegationInd()
		{
			return HasDomChild(NodeType.Attribute, "", "negationInd");
		}
		internal SchemaBoolean NewnegationInd()
		{
			return new SchemaBoolean();
		}

		/// <summary>
		/// Passes the attribute text unparsed to the SchemaBoolean constructor.
		/// </summary>
		internal SchemaBoolean GetnegationIndAt(int index)
		{
			SchemaBoolean newVar = new SchemaBoolean(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "negationInd", index)));
			return newVar;
		}

		internal XmlNode GetStartingnegationIndCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "negationInd");
		}

		internal XmlNode GetAdvancednegationIndCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Attribute, "", "negationInd", curNode);
		}

		internal SchemaBoolean GetnegationIndValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			SchemaBoolean newVar = new SchemaBoolean(curNode.Value);
			return newVar;
		}


		internal SchemaBoolean GetnegationInd()
		{
			return GetnegationIndAt(0);
		}

		/// <summary>
		/// Public for the same reason as HasnegationInd. It reads index 0, so check HasnegationInd
		/// first when the attribute may be absent.
		/// </summary>
		public SchemaBoolean negationInd
		{
			get
			{
				return GetnegationIndAt(0);
			}
		}
		
		internal void RemovenegationIndAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "negationInd", index);
		}

		/// <summary>
		/// Removes the single negationInd, after which HasnegationInd() returns false.
		/// </summary>
		internal void RemovenegationInd()
		{
			RemovenegationIndAt(0);
		}

		/// <summary>
		/// Stores the text from SchemaBoolean.ToString() and skips IsNull values.
		/// </summary>
		internal void AddnegationInd(SchemaBoolean newValue)
		{
		    if (!newValue.IsNull())
		    {
			    AppendDomChild(NodeType.Attribute, "", "negationInd", newValue.ToString());
		    }
		}

		internal void InsertnegationIndAt(SchemaBoolean newValue, int index)
		{
		    if (!newValue.IsNull())
		    {
    			InsertDomChildAt(NodeType.Attribute, "", "negationInd", index, newValue.ToString());
		    }
		}

		internal void ReplacenegationIndAt(SchemaBoolean newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "negationInd", index, newValue.ToString());
		}
		#endregion

		#region realmCode Accessor Methods
		/// <summary>
		/// realmCode is the first element kind. Its minimum is 0 and its maximum is unbounded, so
		/// it may repeat.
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
		/// Int32.MaxValue serves as the unbounded maximum, so a test such as realmCodeCount &lt;=
		/// realmCodeMaxCount holds for any int count.
		/// </summary>
		internal static int GetrealmCodeMaxCount()
		{
			return Int32.MaxValue;
		}

		internal static int realmCodeMaxCount
		{
			get
			{
				return Int32.MaxValue;
			}

		}

		/// <summary>
		/// Counts realmCode children in the urn:hl7-org:v3 namespace on each call. The enumerator
		/// relies on this count being live.
		/// </summary>
		internal int GetrealmCodeCount()
		{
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
		/// <summary>
		/// Creates a realmCode element in this element's owner document and wraps it, but does not
		/// attach it. The caller fills it in and then passes it to AddrealmCode, InsertrealmCodeAt
		/// or ReplacerealmCodeAt. Creating it in the same owner document matters because .NET only
		/// lets a node be inserted into the document that created it.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2((XmlNode)(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th realmCode child in a new CS2 on every call, so two calls for one
		/// index give two separate wrapper objects.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index)
		{
			CS2 newVar = new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
			return newVar;
		}

		internal XmlNode GetStartingrealmCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}

		/// <summary>
		/// Wraps the cursor node directly, with no indexed lookup.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			CS2 newVar = new CS2(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// Removes every realmCode by deleting index 0 until HasrealmCode() is false. Index 0 is
		/// used each time because the remaining children shift down. With three children A, B and
		/// C, removing at 0, 1 and 2 in turn would delete A, then C, then find nothing at 2 and
		/// leave B. Removing at 0 three times clears all three.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
				RemoverealmCodeAt(0);
		}

		/// <summary>
		/// Appends through the base AppendDomElement under the realmCode name and namespace.
		/// Nothing in this method compares the count with realmCodeMaxCount.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}

		/// <summary>
		/// The position is counted among realmCode children, in the same way the other ...At
		/// methods index.
		/// </summary>
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// Puts newValue in place of the realmCode at index.
		/// </summary>
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		#endregion

		#region typeId Accessor Methods
		/// <summary>
		/// typeId is optional, with at most one.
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
		/// <summary>
		/// Creates a detached typeId element in the owner document, wrapped in the
		/// InfrastructureRoot typeId class. Nothing is added to this element until AddtypeId or an
		/// insert or replace call.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3")));
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			POCD_MT000040_InfrastructureRoot_typeId newVar = new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
			return newVar;
		}

		internal XmlNode GetStartingtypeIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			POCD_MT000040_InfrastructureRoot_typeId newVar = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		/// <summary>
		/// Removes only index 0, in line with the maximum of 1. If a parsed document holds two
		/// typeId elements, one remains.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}

		/// <summary>
		/// No test against HastypeId() or typeIdMaxCount is made here before appending.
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
		#endregion

		#region templateId Accessor Methods
		/// <summary>
		/// templateId repeats without limit.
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

		internal static int GettemplateIdMaxCount()
		{
			return Int32.MaxValue;
		}

		internal static int templateIdMaxCount
		{
			get
			{
				return Int32.MaxValue;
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
		/// <summary>
		/// Creates a detached II element named templateId. II is shared with id, so only the
		/// element name created here tells the two apart.
		/// </summary>
		internal II NewtemplateId()
		{
			return new II((XmlNode)(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3")));
		}

		internal II GettemplateIdAt(int index)
		{
			II newVar = new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
			return newVar;
		}

		internal XmlNode GetStartingtemplateIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}

		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			II newVar = new II(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		/// <summary>
		/// Clears every templateId with the index-0 loop that each repeating kind in this class
		/// uses.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
				RemovetemplateIdAt(0);
		}

		/// <summary>
		/// Appends a templateId. InserttemplateIdAt is the variant that takes a position.
		/// </summary>
		internal void AddtemplateId(II newValue)
		{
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
		#endregion

		#region id Accessor Methods
		/// <summary>
		/// id is optional and repeating, unlike the single code, text and statusCode that follow.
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
			return Int32.MaxValue;
		}

		internal static int idMaxCount
		{
			get
			{
				return Int32.MaxValue;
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
		/// <summary>
		/// Creates a detached II element named id. It does not appear in the tree until it is
		/// added.
		/// </summary>
		internal II Newid()
		{
			return new II((XmlNode)(domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3")));
		}

		internal II GetidAt(int index)
		{
			II newVar = new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index));
			return newVar;
		}

		internal XmlNode GetStartingidCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id");
		}

		internal XmlNode GetAdvancedidCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode);
		}

		internal II GetidValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			II newVar = new II(curNode);
			return newVar;
		}


		/// <summary>
		/// Returns the first id only. Walk Myids or use the cursor methods to read the others.
		/// </summary>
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index);
		}

		/// <summary>
		/// Deletes all id children one at a time from the front.
		/// </summary>
		internal void Removeid()
		{
			while (Hasid())
				RemoveidAt(0);
		}

		/// <summary>
		/// No comparison with existing ids happens in this method before appending.
		/// </summary>
		internal void Addid(II newValue)
		{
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
		#endregion

		#region code Accessor Methods
		/// <summary>
		/// code is optional, with at most one.
		/// </summary>
		internal static int GetcodeMinCount()
		{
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
		/// <summary>
		/// Creates a detached CD element named code. CD is also the type of approachSiteCode and
		/// targetSiteCode.
		/// </summary>
		internal CD Newcode()
		{
			return new CD((XmlNode)(domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th code child. With a maximum of 1, index 0 is the usual call, and
		/// Getcode is its shorthand.
		/// </summary>
		internal CD GetcodeAt(int index)
		{
			CD newVar = new CD(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index));
			return newVar;
		}

		internal XmlNode GetStartingcodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal XmlNode GetAdvancedcodeCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode);
		}

		internal CD GetcodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			CD newVar = new CD(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index);
		}

		/// <summary>
		/// Removes only the first code, and one call is enough when the document keeps to the
		/// maximum of 1.
		/// </summary>
		internal void Removecode()
		{
			RemovecodeAt(0);
		}

		/// <summary>
		/// Nothing here checks Hascode() first. To swap an existing code, ReplacecodeAt(newValue,
		/// 0) keeps the count at one.
		/// </summary>
		internal void Addcode(CD newValue)
		{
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
		#endregion

		#region text Accessor Methods
		/// <summary>
		/// text is optional, with at most one, and is wrapped as ED.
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
		/// <summary>
		/// Creates a detached ED element named text.
		/// </summary>
		internal ED Newtext()
		{
			return new ED((XmlNode)(domNode.OwnerDocument.CreateElement("text", "urn:hl7-org:v3")));
		}

		internal ED GettextAt(int index)
		{
			ED newVar = new ED(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "text", index));
			return newVar;
		}

		internal XmlNode GetStartingtextCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "text");
		}

		internal XmlNode GetAdvancedtextCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "text", curNode);
		}

		internal ED GettextValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			ED newVar = new ED(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "text", index);
		}

		/// <summary>
		/// A single removal at index 0, consistent with textMaxCount of 1.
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

		internal void ReplacetextAt(ED newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "text", index, newValue);
		}
		#endregion

		#region statusCode Accessor Methods
		/// <summary>
		/// statusCode is optional, with at most one, and is wrapped as CS2 like realmCode and
		/// languageCode.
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
		/// <summary>
		/// Creates a detached statusCode element as CS2. Because CS2 serves three element names,
		/// the name passed to CreateElement here is what makes it a statusCode.
		/// </summary>
		internal CS2 NewstatusCode()
		{
			return new CS2((XmlNode)(domNode.OwnerDocument.CreateElement("statusCode", "urn:hl7-org:v3")));
		}

		internal CS2 GetstatusCodeAt(int index)
		{
			CS2 newVar = new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "statusCode", index));
			return newVar;
		}

		internal XmlNode GetStartingstatusCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "statusCode");
		}

		internal XmlNode GetAdvancedstatusCodeCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "statusCode", curNode);
		}

		internal CS2 GetstatusCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			CS2 newVar = new CS2(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "statusCode", index);
		}

		/// <summary>
		/// Removes the first statusCode only.
		/// </summary>
		internal void RemovestatusCode()
		{
			RemovestatusCodeAt(0);
		}

		/// <summary>
		/// Appends a statusCode without checking HasstatusCode().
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
		#endregion

		#region effectiveTime Accessor Methods
		/// <summary>
		/// effectiveTime is optional, with at most one, and is typed IVL_TS.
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
		/// <summary>
		/// Creates a detached effectiveTime element wrapped as IVL_TS. Fill it before adding it.
		/// </summary>
		internal IVL_TS NeweffectiveTime()
		{
			return new IVL_TS((XmlNode)(domNode.OwnerDocument.CreateElement("effectiveTime", "urn:hl7-org:v3")));
		}

		internal IVL_TS GeteffectiveTimeAt(int index)
		{
			IVL_TS newVar = new IVL_TS(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index));
			return newVar;
		}

		internal XmlNode GetStartingeffectiveTimeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}

		internal XmlNode GetAdvancedeffectiveTimeCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode);
		}

		internal IVL_TS GeteffectiveTimeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			IVL_TS newVar = new IVL_TS(curNode);
			return newVar;
		}


		/// <summary>
		/// Returns the first effectiveTime. Read it only after HaseffectiveTime() is true.
		/// </summary>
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index);
		}

		internal void RemoveeffectiveTime()
		{
			RemoveeffectiveTimeAt(0);
		}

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
		#endregion

		#region priorityCode Accessor Methods
		/// <summary>
		/// priorityCode is optional, with at most one, and is typed CE.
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
		/// <summary>
		/// Creates a detached CE element named priorityCode.
		/// </summary>
		internal CE NewpriorityCode()
		{
			return new CE((XmlNode)(domNode.OwnerDocument.CreateElement("priorityCode", "urn:hl7-org:v3")));
		}

		internal CE GetpriorityCodeAt(int index)
		{
			CE newVar = new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "priorityCode", index));
			return newVar;
		}

		internal XmlNode GetStartingpriorityCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode");
		}

		internal XmlNode GetAdvancedpriorityCodeCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode", curNode);
		}

		internal CE GetpriorityCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			CE newVar = new CE(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "priorityCode", index);
		}

		/// <summary>
		/// A single removal at index 0.
		/// </summary>
		internal void RemovepriorityCode()
		{
			RemovepriorityCodeAt(0);
		}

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
		#endregion

		#region languageCode Accessor Methods
		/// <summary>
		/// languageCode is optional, with at most one.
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
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}

		internal int languageCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "languageCode");
			}
		}
		internal bool HaslanguageCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}
		/// <summary>
		/// Creates a detached CS2 element named languageCode.
		/// </summary>
		internal CS2 NewlanguageCode()
		{
			return new CS2((XmlNode)(domNode.OwnerDocument.CreateElement("languageCode", "urn:hl7-org:v3")));
		}

		internal CS2 GetlanguageCodeAt(int index)
		{
			CS2 newVar = new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "languageCode", index));
			return newVar;
		}

		internal XmlNode GetStartinglanguageCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}

		internal XmlNode GetAdvancedlanguageCodeCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "languageCode", curNode);
		}

		internal CS2 GetlanguageCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			CS2 newVar = new CS2(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "languageCode", index);
		}

		/// <summary>
		/// A single removal at index 0. A second languageCode in the input would remain.
		/// </summary>
		internal void RemovelanguageCode()
		{
			RemovelanguageCodeAt(0);
		}

		internal void AddlanguageCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "languageCode", newValue);
		}

		internal void InsertlanguageCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "languageCode", index, newValue);
		}

		internal void ReplacelanguageCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "languageCode", index, newValue);
		}
		#endregion

		#region methodCode Accessor Methods
		/// <summary>
		/// methodCode is optional and repeating. It is typed CE like priorityCode but has no upper
		/// limit.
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
			return Int32.MaxValue;
		}

		internal static int methodCodeMaxCount
		{
			get
			{
				return Int32.MaxValue;
			}

		}

		internal int GetmethodCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "methodCode");
		}

		internal int methodCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "methodCode");
			}
		}
		internal bool HasmethodCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "methodCode");
		}
		/// <summary>
		/// Creates a detached CE element named methodCode. It shares the CE class with priorityCode
		/// and is told apart only by this name.
		/// </summary>
		internal CE NewmethodCode()
		{
			return new CE((XmlNode)(domNode.OwnerDocument.CreateElement("methodCode", "urn:hl7-org:v3")));
		}

		internal CE GetmethodCodeAt(int index)
		{
			CE newVar = new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "methodCode", index));
			return newVar;
		}

		internal XmlNode GetStartingmethodCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "methodCode");
		}

		internal XmlNode GetAdvancedmethodCodeCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "methodCode", curNode);
		}

		internal CE GetmethodCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			CE newVar = new CE(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "methodCode", index);
		}

		/// <summary>
		/// Clears all methodCode children with the front-removal loop. The loop ends once
		/// HasmethodCode() turns false, which relies on each RemovemethodCodeAt(0) call taking one
		/// child away.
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

		internal void InsertmethodCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "methodCode", index, newValue);
		}

		internal void ReplacemethodCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "methodCode", index, newValue);
		}
		#endregion

		#region approachSiteCode Accessor Methods
		/// <summary>
		/// approachSiteCode is optional and repeating, and is typed CD.
		/// </summary>
		internal static int GetapproachSiteCodeMinCount()
		{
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
			return Int32.MaxValue;
		}

		internal static int approachSiteCodeMaxCount
		{
			get
			{
				return Int32.MaxValue;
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
		/// <summary>
		/// Creates a detached CD element named approachSiteCode.
		/// </summary>
		internal CD NewapproachSiteCode()
		{
			return new CD((XmlNode)(domNode.OwnerDocument.CreateElement("approachSiteCode", "urn:hl7-org:v3")));
		}

		internal CD GetapproachSiteCodeAt(int index)
		{
			CD newVar = new CD(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode", index));
			return newVar;
		}

		internal XmlNode GetStartingapproachSiteCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode");
		}

		internal XmlNode GetAdvancedapproachSiteCodeCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode", curNode);
		}

		internal CD GetapproachSiteCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			CD newVar = new CD(curNode);
			return newVar;
		}


		internal CD GetapproachSiteCode()
		{
			return GetapproachSiteCodeAt(0);
		}

		internal CD approachSiteCode
		{
			get
			{
				return GetapproachSiteCodeAt(0);
			}
		}
		
		internal void RemoveapproachSiteCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "approachSiteCode", index);
		}

		/// <summary>
		/// Removes every approachSiteCode, front first.
		/// </summary>
		internal void RemoveapproachSiteCode()
		{
			while (HasapproachSiteCode())
				RemoveapproachSiteCodeAt(0);
		}

		internal void AddapproachSiteCode(CD newValue)
		{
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
		#endregion

		#region targetSiteCode Accessor Methods
		/// <summary>
		/// targetSiteCode is optional and repeating, and is typed CD.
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
			return Int32.MaxValue;
		}

		internal static int targetSiteCodeMaxCount
		{
			get
			{
				return Int32.MaxValue;
			}

		}

		internal int GettargetSiteCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "targetSiteCode");
		}

		internal int targetSiteCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "targetSiteCode");
			}
		}
		internal bool HastargetSiteCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "targetSiteCode");
		}
		/// <summary>
		/// Creates a detached CD element named targetSiteCode.
		/// </summary>
		internal CD NewtargetSiteCode()
		{
			return new CD((XmlNode)(domNode.OwnerDocument.CreateElement("targetSiteCode", "urn:hl7-org:v3")));
		}

		internal CD GettargetSiteCodeAt(int index)
		{
			CD newVar = new CD(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "targetSiteCode", index));
			return newVar;
		}

		internal XmlNode GetStartingtargetSiteCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "targetSiteCode");
		}

		internal XmlNode GetAdvancedtargetSiteCodeCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "targetSiteCode", curNode);
		}

		internal CD GettargetSiteCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			CD newVar = new CD(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "targetSiteCode", index);
		}

		/// <summary>
		/// Removes every targetSiteCode, front first.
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

		internal void ReplacetargetSiteCodeAt(CD newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "targetSiteCode", index, newValue);
		}
		#endregion

		#region subject Accessor Methods
		/// <summary>
		/// subject is the only one of the nested-class children, subject through reference, that is
		/// limited to one. The rest repeat without limit.
		/// </summary>
		internal static int GetsubjectMinCount()
		{
			return 0;
		}

		internal static int subjectMinCount
		{
			get
			{
				return 0;
			}

		}

		internal static int GetsubjectMaxCount()
		{
			return 1;
		}

		internal static int subjectMaxCount
		{
			get
			{
				return 1;
			}

		}

		internal int GetsubjectCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "subject");
		}

		internal int subjectCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "subject");
			}
		}
		internal bool Hassubject()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "subject");
		}
		/// <summary>
		/// Creates a detached subject element wrapped as POCD_MT000040_Subject. Its content is set
		/// through that class's own accessors.
		/// </summary>
		internal POCD_MT000040_Subject Newsubject()
		{
			return new POCD_MT000040_Subject((XmlNode)(domNode.OwnerDocument.CreateElement("subject", "urn:hl7-org:v3")));
		}

		internal POCD_MT000040_Subject GetsubjectAt(int index)
		{
			POCD_MT000040_Subject newVar = new POCD_MT000040_Subject(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "subject", index));
			return newVar;
		}

		internal XmlNode GetStartingsubjectCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "subject");
		}

		internal XmlNode GetAdvancedsubjectCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "subject", curNode);
		}

		internal POCD_MT000040_Subject GetsubjectValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			POCD_MT000040_Subject newVar = new POCD_MT000040_Subject(curNode);
			return newVar;
		}


		internal POCD_MT000040_Subject Getsubject()
		{
			return GetsubjectAt(0);
		}

		internal POCD_MT000040_Subject subject
		{
			get
			{
				return GetsubjectAt(0);
			}
		}
		
		internal void RemovesubjectAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "subject", index);
		}

		/// <summary>
		/// Removes the first subject only, in line with subjectMaxCount of 1.
		/// </summary>
		internal void Removesubject()
		{
			RemovesubjectAt(0);
		}

		/// <summary>
		/// Appends a subject without checking Hassubject().
		/// </summary>
		internal void Addsubject(POCD_MT000040_Subject newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "subject", newValue);
		}

		internal void InsertsubjectAt(POCD_MT000040_Subject newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "subject", index, newValue);
		}

		internal void ReplacesubjectAt(POCD_MT000040_Subject newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "subject", index, newValue);
		}
		#endregion

		#region specimen Accessor Methods
		/// <summary>
		/// specimen is optional and repeating.
		/// </summary>
		internal static int GetspecimenMinCount()
		{
			return 0;
		}

		internal static int specimenMinCount
		{
			get
			{
				return 0;
			}

		}

		internal static int GetspecimenMaxCount()
		{
			return Int32.MaxValue;
		}

		internal static int specimenMaxCount
		{
			get
			{
				return Int32.MaxValue;
			}

		}

		internal int GetspecimenCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "specimen");
		}

		internal int specimenCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "specimen");
			}
		}
		internal bool Hasspecimen()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "specimen");
		}
		/// <summary>
		/// Creates a detached specimen element wrapped as POCD_MT000040_Specimen.
		/// </summary>
		internal POCD_MT000040_Specimen Newspecimen()
		{
			return new POCD_MT000040_Specimen((XmlNode)(domNode.OwnerDocument.CreateElement("specimen", "urn:hl7-org:v3")));
		}

		internal POCD_MT000040_Specimen GetspecimenAt(int index)
		{
			POCD_MT000040_Specimen newVar = new POCD_MT000040_Specimen(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "specimen", index));
			return newVar;
		}

		internal XmlNode GetStartingspecimenCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "specimen");
		}

		internal XmlNode GetAdvancedspecimenCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "specimen", curNode);
		}

		internal POCD_MT000040_Specimen GetspecimenValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			POCD_MT000040_Specimen newVar = new POCD_MT000040_Specimen(curNode);
			return newVar;
		}


		internal POCD_MT000040_Specimen Getspecimen()
		{
			return GetspecimenAt(0);
		}

		internal POCD_MT000040_Specimen specimen
		{
			get
			{
				return GetspecimenAt(0);
			}
		}
		
		internal void RemovespecimenAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "specimen", index);
		}

		/// <summary>
		/// Removes all specimen children from the front.
		/// </summary>
		internal void Removespecimen()
		{
			while (Hasspecimen())
				RemovespecimenAt(0);
		}

		internal void Addspecimen(POCD_MT000040_Specimen newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "specimen", newValue);
		}

		internal void InsertspecimenAt(POCD_MT000040_Specimen newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "specimen", index, newValue);
		}

		internal void ReplacespecimenAt(POCD_MT000040_Specimen newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "specimen", index, newValue);
		}
		#endregion

		#region performer Accessor Methods
		/// <summary>
		/// performer is optional and repeating, and is wrapped as POCD_MT000040_Performer2.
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
			return Int32.MaxValue;
		}

		internal static int performerMaxCount
		{
			get
			{
				return Int32.MaxValue;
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
		/// <summary>
		/// Creates a detached performer element. Its wrapper is Performer2, the same type
		/// AdjustPrefix uses for these children.
		/// </summary>
		internal POCD_MT000040_Performer2 Newperformer()
		{
			return new POCD_MT000040_Performer2((XmlNode)(domNode.OwnerDocument.CreateElement("performer", "urn:hl7-org:v3")));
		}

		internal POCD_MT000040_Performer2 GetperformerAt(int index)
		{
			POCD_MT000040_Performer2 newVar = new POCD_MT000040_Performer2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "performer", index));
			return newVar;
		}

		internal XmlNode GetStartingperformerCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "performer");
		}

		internal XmlNode GetAdvancedperformerCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "performer", curNode);
		}

		internal POCD_MT000040_Performer2 GetperformerValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			POCD_MT000040_Performer2 newVar = new POCD_MT000040_Performer2(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "performer", index);
		}

		/// <summary>
		/// Removes every performer from the front.
		/// </summary>
		internal void Removeperformer()
		{
			while (Hasperformer())
				RemoveperformerAt(0);
		}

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
		#endregion

		#region author Accessor Methods
		/// <summary>
		/// author is optional and repeating.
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
			return Int32.MaxValue;
		}

		internal static int authorMaxCount
		{
			get
			{
				return Int32.MaxValue;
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
		/// <summary>
		/// Creates a detached author element wrapped as POCD_MT000040_Author.
		/// </summary>
		internal POCD_MT000040_Author Newauthor()
		{
			return new POCD_MT000040_Author((XmlNode)(domNode.OwnerDocument.CreateElement("author", "urn:hl7-org:v3")));
		}

		internal POCD_MT000040_Author GetauthorAt(int index)
		{
			POCD_MT000040_Author newVar = new POCD_MT000040_Author(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "author", index));
			return newVar;
		}

		internal XmlNode GetStartingauthorCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "author");
		}

		internal XmlNode GetAdvancedauthorCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "author", curNode);
		}

		internal POCD_MT000040_Author GetauthorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			POCD_MT000040_Author newVar = new POCD_MT000040_Author(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "author", index);
		}

		/// <summary>
		/// Removes every author from the front.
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

		internal void InsertauthorAt(POCD_MT000040_Author newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "author", index, newValue);
		}

		internal void ReplaceauthorAt(POCD_MT000040_Author newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "author", index, newValue);
		}
		#endregion

		#region informant Accessor Methods
		/// <summary>
		/// informant is optional and repeating, and is wrapped as POCD_MT000040_Informant12.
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
			return Int32.MaxValue;
		}

		internal static int informantMaxCount
		{
			get
			{
				return Int32.MaxValue;
			}

		}

		internal int GetinformantCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "informant");
		}

		internal int informantCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "informant");
			}
		}
		internal bool Hasinformant()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "informant");
		}
		/// <summary>
		/// Creates a detached informant element wrapped as POCD_MT000040_Informant12.
		/// </summary>
		internal POCD_MT000040_Informant12 Newinformant()
		{
			return new POCD_MT000040_Informant12((XmlNode)(domNode.OwnerDocument.CreateElement("informant", "urn:hl7-org:v3")));
		}

		internal POCD_MT000040_Informant12 GetinformantAt(int index)
		{
			POCD_MT000040_Informant12 newVar = new POCD_MT000040_Informant12(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "informant", index));
			return newVar;
		}

		internal XmlNode GetStartinginformantCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "informant");
		}

		internal XmlNode GetAdvancedinformantCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "informant", curNode);
		}

		internal POCD_MT000040_Informant12 GetinformantValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			POCD_MT000040_Informant12 newVar = new POCD_MT000040_Informant12(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "informant", index);
		}

		/// <summary>
		/// Removes every informant from the front.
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

		internal void ReplaceinformantAt(POCD_MT000040_Informant12 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "informant", index, newValue);
		}
		#endregion

		#region participant Accessor Methods
		/// <summary>
		/// participant is optional and repeating, and is wrapped as POCD_MT000040_Participant2.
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
			return Int32.MaxValue;
		}

		internal static int participantMaxCount
		{
			get
			{
				return Int32.MaxValue;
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
		/// <summary>
		/// Creates a detached participant element in the owner document.
		/// </summary>
		internal POCD_MT000040_Participant2 Newparticipant()
		{
			return new POCD_MT000040_Participant2((XmlNode)(domNode.OwnerDocument.CreateElement("participant", "urn:hl7-org:v3")));
		}

		internal POCD_MT000040_Participant2 GetparticipantAt(int index)
		{
			POCD_MT000040_Participant2 newVar = new POCD_MT000040_Participant2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "participant", index));
			return newVar;
		}

		internal XmlNode GetStartingparticipantCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "participant");
		}

		internal XmlNode GetAdvancedparticipantCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "participant", curNode);
		}

		internal POCD_MT000040_Participant2 GetparticipantValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			POCD_MT000040_Participant2 newVar = new POCD_MT000040_Participant2(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "participant", index);
		}

		/// <summary>
		/// Removes every participant from the front.
		/// </summary>
		internal void Removeparticipant()
		{
			while (Hasparticipant())
				RemoveparticipantAt(0);
		}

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
		#endregion

		#region entryRelationship Accessor Methods
		/// <summary>
		/// entryRelationship is optional and repeating. Each one is wrapped as
		/// POCD_MT000040_EntryRelationship.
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
			return Int32.MaxValue;
		}

		internal static int entryRelationshipMaxCount
		{
			get
			{
				return Int32.MaxValue;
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
		/// <summary>
		/// Creates a detached entryRelationship element in the owner document.
		/// </summary>
		internal POCD_MT000040_EntryRelationship NewentryRelationship()
		{
			return new POCD_MT000040_EntryRelationship((XmlNode)(domNode.OwnerDocument.CreateElement("entryRelationship", "urn:hl7-org:v3")));
		}

		internal POCD_MT000040_EntryRelationship GetentryRelationshipAt(int index)
		{
			POCD_MT000040_EntryRelationship newVar = new POCD_MT000040_EntryRelationship(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", index));
			return newVar;
		}

		internal XmlNode GetStartingentryRelationshipCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
		}

		internal XmlNode GetAdvancedentryRelationshipCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", curNode);
		}

		internal POCD_MT000040_EntryRelationship GetentryRelationshipValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			POCD_MT000040_EntryRelationship newVar = new POCD_MT000040_EntryRelationship(curNode);
			return newVar;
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
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", index);
		}

		/// <summary>
		/// Removes every entryRelationship with the same front-removal loop as the other repeating
		/// kinds.
		/// </summary>
		internal void RemoveentryRelationship()
		{
			while (HasentryRelationship())
				RemoveentryRelationshipAt(0);
		}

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
		#endregion

		#region reference Accessor Methods
		/// <summary>
		/// reference is optional and repeating, and is the last kind in this class.
		/// </summary>
		internal static int GetreferenceMinCount()
		{
			return 0;
		}

		internal static int referenceMinCount
		{
			get
			{
				return 0;
			}

		}

		internal static int GetreferenceMaxCount()
		{
			return Int32.MaxValue;
		}

		internal static int referenceMaxCount
		{
			get
			{
				return Int32.MaxValue;
			}

		}

		internal int GetreferenceCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "reference");
		}

		internal int referenceCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "reference");
			}
		}
		internal bool Hasreference()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "reference");
		}
		/// <summary>
		/// Creates a detached reference element in the owner document.
		/// </summary>
		internal POCD_MT000040_Reference Newreference()
		{
			return new POCD_MT000040_Reference((XmlNode)(domNode.OwnerDocument.CreateElement("reference", "urn:hl7-org:v3")));
		}

		internal POCD_MT000040_Reference GetreferenceAt(int index)
		{
			POCD_MT000040_Reference newVar = new POCD_MT000040_Reference(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "reference", index));
			return newVar;
		}

		internal XmlNode GetStartingreferenceCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "reference");
		}

		internal XmlNode GetAdvancedreferenceCursor(XmlNode curNode)
		{
				return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "reference", curNode);
		}

		internal POCD_MT000040_Reference GetreferenceValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			POCD_MT000040_Reference newVar = new POCD_MT000040_Reference(curNode);
			return newVar;
		}


		internal POCD_MT000040_Reference Getreference()
		{
			return GetreferenceAt(0);
		}

		internal POCD_MT000040_Reference reference
		{
			get
			{
				return GetreferenceAt(0);
			}
		}
		
		internal void RemovereferenceAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "reference", index);
		}

		/// <summary>
		/// Removes every reference from the front.
		/// </summary>
		internal void Removereference()
		{
			while (Hasreference())
				RemovereferenceAt(0);
		}

		internal void Addreference(POCD_MT000040_Reference newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "reference", newValue);
		}

		internal void InsertreferenceAt(POCD_MT000040_Reference newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "reference", index, newValue);
		}

		internal void ReplacereferenceAt(POCD_MT000040_Reference newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "reference", index, newValue);
		}
		#endregion

		/// <summary>
		/// An enumerable view over the nullFlavor attribute. It holds only the parent and makes a
		/// fresh enumerator for each foreach, so nested or repeated loops keep separate positions.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Set by SetCollectionParents. The property is write-only, so nothing outside can read
			/// the parent back through this collection.
			/// </summary>
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
			}

			/// <summary>
			/// foreach picks this strongly typed GetEnumerator by pattern, so items come out as
			/// NullFlavor without a cast.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}

			/// <summary>
			/// Explicit form for non-generic IEnumerable callers, through which items come out
			/// typed as object.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// An index-based enumerator over the parent's nullFlavor attributes. It keeps no snapshot,
		/// so every step reads the parent's live count.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			/// <summary>
			/// Position among the nullFlavor attributes, where -1 means before the first.
			/// </summary>
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal nullFlavorEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				// Starting at -1 lets the first MoveNext advance to index 0, the usual IEnumerator
				// convention.
				nIndex = -1;
			}

			/// <summary>
			/// Returns to before the first item, so the next MoveNext starts at 0 again.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Increments and then compares with the live count. With no nullFlavor, the first call
			/// moves to 0, the test 0 &lt; 0 is false, and the loop body never runs. nIndex keeps
			/// growing on further calls after the end.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Reads item nIndex through GetnullFlavorAt, which builds a new NullFlavor on each
			/// access.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return (parent.GetnullFlavorAt(nIndex));
				}
			}

			/// <summary>
			/// The object-typed Current for the non-generic interface, which routes to the typed
			/// Current.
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
		/// The same pattern as nullFlavorCollection, over the classCode attribute.
		/// </summary>
		internal class classCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		/// <summary>
		/// The classCode enumerator, which keeps the same index convention starting at -1.
		/// </summary>
		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal classCodeEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// With the single classCode present, the first MoveNext gives 0 &lt; 1, which is true,
			/// and the second gives 1 &lt; 1, which is false, so a foreach sees exactly one item.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.classCodeCount);
			}

			internal SchemaString Current
			{
				get
				{
					return (parent.GetclassCodeAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the moodCode attribute.
		/// </summary>
		internal class moodCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class moodCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal moodCodeEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live moodCodeCount, which is 0 or 1.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.moodCodeCount);
			}

			internal x_DocumentProcedureMood Current
			{
				get
				{
					return (parent.GetmoodCodeAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the negationInd attribute.
		/// </summary>
		internal class negationIndCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class negationIndEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal negationIndEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// When negationInd is absent, the count is 0 and the first MoveNext returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.negationIndCount);
			}

			internal SchemaBoolean Current
			{
				get
				{
					return (parent.GetnegationIndAt(nIndex));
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

		/// <summary>
		/// The first element-kind collection. Its enumerator yields CS2 wrappers for realmCode
		/// children.
		/// </summary>
		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		/// <summary>
		/// Walks realmCode children by index against the live count rather than a copied list.
		/// </summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal realmCodeEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Because the count is read fresh on each step, removing items during a foreach
			/// changes what is visited. With realmCode children A, B and C, removing index 0 after
			/// reading A leaves B and C. The next MoveNext moves to 1 and reads C, so B, which
			/// shifted to 0, is skipped.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}

			/// <summary>
			/// Returns a new CS2 wrapper for the child at nIndex on each access.
			/// </summary>
			internal CS2 Current
			{
				get
				{
					return (parent.GetrealmCodeAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the typeId child.
		/// </summary>
		internal class typeIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal typeIdEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live typeIdCount.
			/// </summary>
			public bool MoveNext()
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

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		/// <summary>
		/// The same pattern, over the repeating templateId children.
		/// </summary>
		internal class templateIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal templateIdEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live templateIdCount on every step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.templateIdCount);
			}

			internal II Current
			{
				get
				{
					return (parent.GettemplateIdAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the repeating id children.
		/// </summary>
		internal class idCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class idEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal idEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Items added during enumeration are picked up, because the higher count is seen at
			/// the next MoveNext.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.idCount);
			}

			internal II Current
			{
				get
				{
					return (parent.GetidAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the code child.
		/// </summary>
		internal class codeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class codeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal codeEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live codeCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.codeCount);
			}

			internal CD Current
			{
				get
				{
					return (parent.GetcodeAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the text child.
		/// </summary>
		internal class textCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class textEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal textEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live textCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.textCount);
			}

			internal ED Current
			{
				get
				{
					return (parent.GettextAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the statusCode child.
		/// </summary>
		internal class statusCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class statusCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal statusCodeEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live statusCodeCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.statusCodeCount);
			}

			internal CS2 Current
			{
				get
				{
					return (parent.GetstatusCodeAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the effectiveTime child.
		/// </summary>
		internal class effectiveTimeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
			}

			internal effectiveTimeEnumerator GetEnumerator()
			{
				return new effectiveTimeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class effectiveTimeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal effectiveTimeEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live effectiveTimeCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.effectiveTimeCount);
			}

			internal IVL_TS Current
			{
				get
				{
					return (parent.GeteffectiveTimeAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the priorityCode child.
		/// </summary>
		internal class priorityCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class priorityCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal priorityCodeEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live priorityCodeCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.priorityCodeCount);
			}

			internal CE Current
			{
				get
				{
					return (parent.GetpriorityCodeAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the languageCode child.
		/// </summary>
		internal class languageCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
			}

			internal languageCodeEnumerator GetEnumerator()
			{
				return new languageCodeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class languageCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal languageCodeEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live languageCodeCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.languageCodeCount);
			}

			internal CS2 Current
			{
				get
				{
					return (parent.GetlanguageCodeAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the repeating methodCode children.
		/// </summary>
		internal class methodCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
			}

			internal methodCodeEnumerator GetEnumerator()
			{
				return new methodCodeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class methodCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal methodCodeEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live methodCodeCount, so removals during a foreach shift later
			/// items just as they do for realmCode.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.methodCodeCount);
			}

			internal CE Current
			{
				get
				{
					return (parent.GetmethodCodeAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the repeating approachSiteCode children.
		/// </summary>
		internal class approachSiteCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class approachSiteCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal approachSiteCodeEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live approachSiteCodeCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.approachSiteCodeCount);
			}

			internal CD Current
			{
				get
				{
					return (parent.GetapproachSiteCodeAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the repeating targetSiteCode children.
		/// </summary>
		internal class targetSiteCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
			}

			internal targetSiteCodeEnumerator GetEnumerator()
			{
				return new targetSiteCodeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class targetSiteCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal targetSiteCodeEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live targetSiteCodeCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.targetSiteCodeCount);
			}

			internal CD Current
			{
				get
				{
					return (parent.GettargetSiteCodeAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the subject child.
		/// </summary>
		internal class subjectCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
			}

			internal subjectEnumerator GetEnumerator()
			{
				return new subjectEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class subjectEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal subjectEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live subjectCount, which is normally 0 or 1.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.subjectCount);
			}

			internal POCD_MT000040_Subject Current
			{
				get
				{
					return (parent.GetsubjectAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the repeating specimen children.
		/// </summary>
		internal class specimenCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
			}

			internal specimenEnumerator GetEnumerator()
			{
				return new specimenEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class specimenEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal specimenEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live specimenCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.specimenCount);
			}

			internal POCD_MT000040_Specimen Current
			{
				get
				{
					return (parent.GetspecimenAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the repeating performer children.
		/// </summary>
		internal class performerCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class performerEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal performerEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live performerCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.performerCount);
			}

			internal POCD_MT000040_Performer2 Current
			{
				get
				{
					return (parent.GetperformerAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the repeating author children.
		/// </summary>
		internal class authorCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class authorEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal authorEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live authorCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.authorCount);
			}

			internal POCD_MT000040_Author Current
			{
				get
				{
					return (parent.GetauthorAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the repeating informant children.
		/// </summary>
		internal class informantCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
			}

			internal informantEnumerator GetEnumerator()
			{
				return new informantEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class informantEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal informantEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live informantCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.informantCount);
			}

			internal POCD_MT000040_Informant12 Current
			{
				get
				{
					return (parent.GetinformantAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the repeating participant children.
		/// </summary>
		internal class participantCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class participantEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal participantEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live participantCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.participantCount);
			}

			internal POCD_MT000040_Participant2 Current
			{
				get
				{
					return (parent.GetparticipantAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the repeating entryRelationship children.
		/// </summary>
		internal class entryRelationshipCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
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

		internal class entryRelationshipEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal entryRelationshipEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live entryRelationshipCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.entryRelationshipCount);
			}

			internal POCD_MT000040_EntryRelationship Current
			{
				get
				{
					return (parent.GetentryRelationshipAt(nIndex));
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

		/// <summary>
		/// The same pattern, over the repeating reference children.
		/// </summary>
		internal class referenceCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Procedure parent;
			internal POCD_MT000040_Procedure Parent
			{
				set { parent = value; }
			}

			internal referenceEnumerator GetEnumerator()
			{
				return new referenceEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class referenceEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Procedure parent;
			internal referenceEnumerator(POCD_MT000040_Procedure par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live referenceCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.referenceCount);
			}

			/// <summary>
			/// Returns a new POCD_MT000040_Reference wrapper for the child at nIndex on each
			/// access.
			/// </summary>
			internal POCD_MT000040_Reference Current
			{
				get
				{
					return (parent.GetreferenceAt(nIndex));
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

		/// <summary>
		/// Gives each of the 25 collection fields a back reference to this instance and is called
		/// at the end of every constructor. A collection left out here keeps a null parent, and its
		/// enumerator then throws a NullReferenceException on the first MoveNext when it reads the
		/// count.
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
			MylanguageCodes.Parent = this;
			MymethodCodes.Parent = this;
			MyapproachSiteCodes.Parent = this;
			MytargetSiteCodes.Parent = this;
			Mysubjects.Parent = this;
			Myspecimens.Parent = this;
			Myperformers.Parent = this;
			Myauthors.Parent = this;
			Myinformants.Parent = this;
			Myparticipants.Parent = this;
			MyentryRelationships.Parent = this;
			Myreferences.Parent = this;
		}
	}
}

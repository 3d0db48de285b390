/*
 * Wraps one XML node holding a subject person in an HL7 version 3 document and exposes three
 * namespace-less attributes (nullFlavor, classCode, determinerCode) and six urn:hl7-org:v3 child
 * elements (realmCode, typeId, templateId, name, administrativeGenderCode, birthTime) through one
 * repeated set of members per item. Counts, reads, adds, inserts, replaces and removes go straight
 * to the DOM through helpers inherited from Node, so the class keeps no copy of the data. Its only
 * state of its own is nine collection objects, each linked back to this instance by
 * SetCollectionParents in every constructor. Attribute items come back as value objects built from
 * node text, while element items come back as typed wrappers such as CS2, EN or TS2 around the
 * child node itself. AdjustPrefix walks every known attribute and element and, for elements,
 * continues into the matching wrapper type.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Xml;
using System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	internal class POCD_MT000040_SubjectPerson : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// These nine fields are created inline, so each always has an object to enumerate, but
		/// their parent link exists only after SetCollectionParents has run.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal classCodeCollection MyclassCodes = new classCodeCollection();
		internal determinerCodeCollection MydeterminerCodes = new determinerCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal nameCollection Mynames = new nameCollection();
		internal administrativeGenderCodeCollection MyadministrativeGenderCodes = new administrativeGenderCodeCollection();
		internal birthTimeCollection MybirthTimes = new birthTimeCollection();

		/// <summary>
		/// Each of the four constructors hands its argument to the matching Node constructor first
		/// and only then calls SetCollectionParents. Without that call every collection's parent
		/// stays null, and the first MoveNext on any enumerator would throw NullReferenceException
		/// when it reads the parent's count.
		/// </summary>
		internal POCD_MT000040_SubjectPerson(System.Xml.XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_SubjectPerson(System.Xml.XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_SubjectPerson(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Passes the namespace URI, prefix and local name with the Document to the Node
		/// constructor; the other three constructors wrap an existing XmlDocument, XmlNode or Node.
		/// </summary>
		internal POCD_MT000040_SubjectPerson(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits items in a fixed order: the three attributes, then realmCode, typeId, templateId,
		/// name, administrativeGenderCode and birthTime. For each match it calls
		/// InternalAdjustPrefix, passing false for the namespace-less attributes and true for the
		/// HL7 elements. For elements it then builds that item's wrapper over the same node and
		/// calls the wrapper's AdjustPrefix, so the step carries on into the child's own content.
		/// </summary>
		internal override void AdjustPrefix()
		{
			{
				// Each block is the same cursor loop: start at the first match, stop when the
				// helper returns null, and advance from the current node. A person with no
				// nullFlavor attribute therefore skips the body entirely.
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode))
				{
					// Attributes get no wrapper and no recursive call, since an attribute value
					// has no child elements to visit.
					InternalAdjustPrefix(curNode, false);
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode))
				{
					InternalAdjustPrefix(curNode, false);
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", curNode))
				{
					InternalAdjustPrefix(curNode, false);
				}
			}

			{
				// Element searches use the urn:hl7-org:v3 namespace, so a realmCode element in
				// another namespace, or in none, is not matched by this loop.
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
				{
					InternalAdjustPrefix(curNode, true);
					// The CS2 wrapper is built only to call its AdjustPrefix and is not kept; CS2
					// is also the type GetrealmCodeAt returns.
					new CS2(curNode).AdjustPrefix();
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
				{
					InternalAdjustPrefix(curNode, true);
					// typeId nodes go through POCD_MT000040_InfrastructureRoot_typeId, the same
					// type GettypeIdAt hands to callers, so both paths treat the node alike.
					new POCD_MT000040_InfrastructureRoot_typeId(curNode).AdjustPrefix();
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
				{
					InternalAdjustPrefix(curNode, true);
					// templateId children may repeat, and each one found is wrapped in II and
					// adjusted in document order.
					new II(curNode).AdjustPrefix();
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name", curNode))
				{
					InternalAdjustPrefix(curNode, true);
					// Every name element is adjusted through EN, the type that Getname and the
					// name enumerator return.
					new EN(curNode).AdjustPrefix();
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode", curNode))
				{
					InternalAdjustPrefix(curNode, true);
					// administrativeGenderCode is handled as CE, matching
					// GetadministrativeGenderCodeAt.
					new CE(curNode).AdjustPrefix();
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "birthTime"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "birthTime", curNode))
				{
					InternalAdjustPrefix(curNode, true);
					// birthTime is the last block, so it is adjusted only after all earlier
					// attributes and elements.
					new TS2(curNode).AdjustPrefix();
				}
			}
		}

		/// <summary>
		/// Minimum and maximum counts are plain constants, each offered both as a static method and
		/// as a static property returning the same number. Here 0 means the attribute may be absent
		/// and 1 means it occurs at most once. The Add and Insert members below do not read these
		/// limits.
		/// </summary>
		internal static int GetnullFlavorMinCount() { return 0; }
		internal static int nullFlavorMinCount { get { return 0; } }

		internal static int GetnullFlavorMaxCount() { return 1; }
		internal static int nullFlavorMaxCount { get { return 1; } }

		/// <summary>
		/// Count, Has and the indexed getter all search with NodeType.Attribute and an empty
		/// namespace URI, so they agree on which node is index 0.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}
		/// <summary>
		/// Property twin of GetnullFlavorCount; nullFlavorEnumerator reads this property on every
		/// MoveNext.
		/// </summary>
		internal int nullFlavorCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); } }
		internal bool HasnullFlavor()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}
		/// <summary>
		/// Returns a NullFlavor from its parameterless constructor without touching the DOM. It
		/// becomes part of the person only when passed to AddnullFlavor or InsertnullFlavorAt, and
		/// both of those skip any value whose IsNull is true.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}

		/// <summary>
		/// Finds the index-th nullFlavor attribute, reads its text through Node.GetDomNodeValue,
		/// and builds a new NullFlavor from that text. With a maximum of one attribute, index 0 is
		/// the only position a node within the limits has.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Start of the cursor walk: test the result for null, read it with
		/// GetnullFlavorValueAtCursor, then move on with GetAdvancednullFlavorCursor, as
		/// AdjustPrefix does with the same helpers.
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
		/// Reads curNode.Value directly instead of calling GetDomNodeValue as GetnullFlavorAt does.
		/// A null cursor, which is what the walk yields past the last match, raises XmlException
		/// with the text Out of range.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new NullFlavor(curNode.Value);
		}

		/// <summary>
		/// GetnullFlavor and the nullFlavor property both read index 0, the single allowed
		/// occurrence.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0);
		}
		internal NullFlavor nullFlavor { get { return GetnullFlavorAt(0); } }
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
		}
		/// <summary>
		/// Removes index 0 once, which is enough for an item limited to one; the unbounded element
		/// items use a loop instead.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}
		/// <summary>
		/// A value whose IsNull is true is ignored and the DOM stays as it was; otherwise its
		/// ToString text becomes the new attribute value. It does not check HasnullFlavor first.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}
		/// <summary>
		/// Same IsNull guard as AddnullFlavor, with index telling InsertDomChildAt where the text
		/// goes.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// classCode follows the nullFlavor pattern with limits 0 and 1, but its values are
		/// SchemaString instead of NullFlavor.
		/// </summary>
		internal static int GetclassCodeMinCount() { return 0; }
		internal static int classCodeMinCount { get { return 0; } }

		internal static int GetclassCodeMaxCount() { return 1; }
		internal static int classCodeMaxCount { get { return 1; } }

		internal int GetclassCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
		}
		internal int classCodeCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode"); } }
		internal bool HasclassCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
		}
		/// <summary>
		/// Gives a SchemaString from the parameterless constructor, unrelated to the DOM;
		/// AddclassCode skips it while IsNull reports true.
		/// </summary>
		internal SchemaString NewclassCode()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Builds a new SchemaString from the text of the index-th classCode attribute.
		/// </summary>
		internal SchemaString GetclassCodeAt(int index)
		{
			return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index)));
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
		/// Throws XmlException Out of range on a null cursor, otherwise wraps curNode.Value in a
		/// SchemaString.
		/// </summary>
		internal SchemaString GetclassCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetclassCode()
		{
			return GetclassCodeAt(0);
		}
		internal SchemaString classCode { get { return GetclassCodeAt(0); } }
		internal void RemoveclassCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index);
		}
		internal void RemoveclassCode()
		{
			RemoveclassCodeAt(0);
		}
		/// <summary>
		/// Appends only when IsNull is false, writing the value's ToString text as the attribute
		/// value.
		/// </summary>
		internal void AddclassCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", newValue.ToString());
		}
		internal void InsertclassCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}
		internal void ReplaceclassCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// determinerCode repeats the classCode pattern exactly: an optional single namespace-less
		/// attribute read and written as SchemaString.
		/// </summary>
		internal static int GetdeterminerCodeMinCount() { return 0; }
		internal static int determinerCodeMinCount { get { return 0; } }

		internal static int GetdeterminerCodeMaxCount() { return 1; }
		internal static int determinerCodeMaxCount { get { return 1; } }

		internal int GetdeterminerCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode");
		}
		internal int determinerCodeCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode"); } }
		internal bool HasdeterminerCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode");
		}
		internal SchemaString NewdeterminerCode()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Reads the index-th determinerCode through GetDomNodeValue and wraps the text.
		/// </summary>
		internal SchemaString GetdeterminerCodeAt(int index)
		{
			return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", index)));
		}

		internal System.Xml.XmlNode GetStartingdeterminerCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode");
		}

		internal System.Xml.XmlNode GetAdvanceddeterminerCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", curNode);
		}

		/// <summary>
		/// A null cursor throws XmlException; otherwise the node's Value is read directly.
		/// </summary>
		internal SchemaString GetdeterminerCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetdeterminerCode()
		{
			return GetdeterminerCodeAt(0);
		}
		internal SchemaString determinerCode { get { return GetdeterminerCodeAt(0); } }
		internal void RemovedeterminerCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", index);
		}
		internal void RemovedeterminerCode()
		{
			RemovedeterminerCodeAt(0);
		}
		/// <summary>
		/// Skips values whose IsNull is true, as the other attribute adders do.
		/// </summary>
		internal void AdddeterminerCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", newValue.ToString());
		}
		internal void InsertdeterminerCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}
		internal void ReplacedeterminerCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}

		/// <summary>
		/// realmCode is the first element item: children in urn:hl7-org:v3, minimum 0 and maximum
		/// int.MaxValue, the largest int, so any count fits under the limit.
		/// </summary>
		internal static int GetrealmCodeMinCount() { return 0; }
		internal static int realmCodeMinCount { get { return 0; } }

		internal static int GetrealmCodeMaxCount() { return int.MaxValue; }
		internal static int realmCodeMaxCount { get { return int.MaxValue; } }

		/// <summary>
		/// Counts only realmCode elements in the HL7 namespace, using NodeType.Element instead of
		/// Attribute.
		/// </summary>
		internal int GetrealmCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		internal int realmCodeCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); } }
		internal bool HasrealmCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		/// <summary>
		/// Creates a realmCode element in the HL7 namespace from this node's owner document and
		/// wraps it in CS2. XmlDocument.CreateElement does not insert the element, so nothing
		/// appears in the person until AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt
		/// receives it. Creating it from the same OwnerDocument keeps it insertable into this tree.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3")));

		}

		/// <summary>
		/// Wraps the found child node itself in CS2 rather than text read from it, unlike the
		/// attribute getters.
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
		/// A null cursor throws XmlException as for the attributes; any other node is wrapped in
		/// CS2 directly.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new CS2(curNode);
		}

		internal CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0);
		}
		internal CS2 realmCode { get { return GetrealmCodeAt(0); } }
		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}
		/// <summary>
		/// Keeps removing index 0 while any realmCode remains. Example: with three realmCode
		/// children, HasrealmCode is true three times, each pass removes the current first one, and
		/// the fourth check ends the loop with none left.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
				RemoverealmCodeAt(0);
		}
		/// <summary>
		/// AppendDomElement receives the namespace, the local name and the wrapper; element items
		/// have no IsNull guard, so the call is always made.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// typeId is an element item limited to one, so RemovetypeId removes index 0 once instead
		/// of looping.
		/// </summary>
		internal static int GettypeIdMinCount() { return 0; }
		internal static int typeIdMinCount { get { return 0; } }

		internal static int GettypeIdMaxCount() { return 1; }
		internal static int typeIdMaxCount { get { return 1; } }

		internal int GettypeIdCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal int typeIdCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); } }
		internal bool HastypeId()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		/// <summary>
		/// Builds a detached typeId element in the HL7 namespace; it stays outside the person until
		/// passed to AddtypeId, InserttypeIdAt or ReplacetypeIdAt.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3")));

		}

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
		/// Null cursor throws XmlException Out of range; otherwise the node is wrapped as
		/// POCD_MT000040_InfrastructureRoot_typeId.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0);
		}
		internal POCD_MT000040_InfrastructureRoot_typeId typeId { get { return GettypeIdAt(0); } }
		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}
		/// <summary>
		/// A single removal at index 0 clears the one allowed typeId.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}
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
		/// templateId, like realmCode and name, may repeat up to int.MaxValue; its items are II
		/// wrappers.
		/// </summary>
		internal static int GettemplateIdMinCount() { return 0; }
		internal static int templateIdMinCount { get { return 0; } }

		internal static int GettemplateIdMaxCount() { return int.MaxValue; }
		internal static int templateIdMaxCount { get { return int.MaxValue; } }

		internal int GettemplateIdCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal int templateIdCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); } }
		internal bool HastemplateId()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		/// <summary>
		/// Creates an unattached templateId element owned by the same document and wraps it in II
		/// for filling before insertion.
		/// </summary>
		internal II NewtemplateId()
		{
			return new II((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3")));

		}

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

		internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new II(curNode);
		}

		internal II GettemplateId()
		{
			return GettemplateIdAt(0);
		}
		internal II templateId { get { return GettemplateIdAt(0); } }
		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}
		/// <summary>
		/// Loops like RemoverealmCode. Example: with two templateId children, the loop runs twice
		/// and stops once HastemplateId returns false.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
				RemovetemplateIdAt(0);
		}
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

		/// <summary>
		/// name may repeat up to int.MaxValue and each occurrence is wrapped as EN.
		/// </summary>
		internal static int GetnameMinCount() { return 0; }
		internal static int nameMinCount { get { return 0; } }

		internal static int GetnameMaxCount() { return int.MaxValue; }
		internal static int nameMaxCount { get { return int.MaxValue; } }

		internal int GetnameCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name");
		}
		internal int nameCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name"); } }
		internal bool Hasname()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name");
		}
		/// <summary>
		/// The new name element belongs to this node's owner document but has no parent until
		/// Addname, InsertnameAt or ReplacenameAt places it.
		/// </summary>
		internal EN Newname()
		{
			return new EN((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("name", "urn:hl7-org:v3")));

		}

		internal EN GetnameAt(int index)
		{
			return new EN(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name", index));
		}

		internal System.Xml.XmlNode GetStartingnameCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name");
		}

		internal System.Xml.XmlNode GetAdvancednameCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name", curNode);
		}

		/// <summary>
		/// A null cursor throws XmlException; any other node becomes an EN wrapper over that node.
		/// </summary>
		internal EN GetnameValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new EN(curNode);
		}

		internal EN Getname()
		{
			return GetnameAt(0);
		}
		internal EN name { get { return GetnameAt(0); } }
		internal void RemovenameAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name", index);
		}
		/// <summary>
		/// Removes every name. Example: with two names, Hasname is true, index 0 goes and one
		/// remains, Hasname is true again, index 0 goes, and the third check returns false.
		/// </summary>
		internal void Removename()
		{
			while (Hasname())
				RemovenameAt(0);
		}
		internal void Addname(EN newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "name", newValue);
		}
		internal void InsertnameAt(EN newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "name", index, newValue);
		}
		internal void ReplacenameAt(EN newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "name", index, newValue);
		}

		/// <summary>
		/// administrativeGenderCode is an optional single element read and written as CE.
		/// </summary>
		internal static int GetadministrativeGenderCodeMinCount() { return 0; }
		internal static int administrativeGenderCodeMinCount { get { return 0; } }

		internal static int GetadministrativeGenderCodeMaxCount() { return 1; }
		internal static int administrativeGenderCodeMaxCount { get { return 1; } }

		internal int GetadministrativeGenderCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode");
		}
		internal int administrativeGenderCodeCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode"); } }
		internal bool HasadministrativeGenderCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode");
		}
		/// <summary>
		/// Creates a detached administrativeGenderCode element and wraps it in CE; it joins the
		/// person only through AddadministrativeGenderCode, InsertadministrativeGenderCodeAt or
		/// ReplaceadministrativeGenderCodeAt.
		/// </summary>
		internal CE NewadministrativeGenderCode()
		{
			return new CE((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("administrativeGenderCode", "urn:hl7-org:v3")));

		}

		internal CE GetadministrativeGenderCodeAt(int index)
		{
			return new CE(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode", index));
		}

		internal System.Xml.XmlNode GetStartingadministrativeGenderCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode");
		}

		internal System.Xml.XmlNode GetAdvancedadministrativeGenderCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode", curNode);
		}

		internal CE GetadministrativeGenderCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new CE(curNode);
		}

		internal CE GetadministrativeGenderCode()
		{
			return GetadministrativeGenderCodeAt(0);
		}
		internal CE administrativeGenderCode { get { return GetadministrativeGenderCodeAt(0); } }
		internal void RemoveadministrativeGenderCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode", index);
		}
		/// <summary>
		/// One removal at index 0 suffices because at most one occurrence is allowed.
		/// </summary>
		internal void RemoveadministrativeGenderCode()
		{
			RemoveadministrativeGenderCodeAt(0);
		}
		internal void AddadministrativeGenderCode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "administrativeGenderCode", newValue);
		}
		internal void InsertadministrativeGenderCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "administrativeGenderCode", index, newValue);
		}
		internal void ReplaceadministrativeGenderCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "administrativeGenderCode", index, newValue);
		}

		/// <summary>
		/// birthTime is an optional single element read and written as TS2.
		/// </summary>
		internal static int GetbirthTimeMinCount() { return 0; }
		internal static int birthTimeMinCount { get { return 0; } }

		internal static int GetbirthTimeMaxCount() { return 1; }
		internal static int birthTimeMaxCount { get { return 1; } }

		internal int GetbirthTimeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "birthTime");
		}
		internal int birthTimeCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "birthTime"); } }
		internal bool HasbirthTime()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "birthTime");
		}
		/// <summary>
		/// Creates an unattached birthTime element from the owner document and wraps it in TS2.
		/// </summary>
		internal TS2 NewbirthTime()
		{
			return new TS2((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("birthTime", "urn:hl7-org:v3")));

		}

		internal TS2 GetbirthTimeAt(int index)
		{
			return new TS2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "birthTime", index));
		}

		internal System.Xml.XmlNode GetStartingbirthTimeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "birthTime");
		}

		internal System.Xml.XmlNode GetAdvancedbirthTimeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "birthTime", curNode);
		}

		internal TS2 GetbirthTimeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new TS2(curNode);
		}

		internal TS2 GetbirthTime()
		{
			return GetbirthTimeAt(0);
		}
		internal TS2 birthTime { get { return GetbirthTimeAt(0); } }
		internal void RemovebirthTimeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "birthTime", index);
		}
		/// <summary>
		/// Removes index 0 once, matching the maximum of one.
		/// </summary>
		internal void RemovebirthTime()
		{
			RemovebirthTimeAt(0);
		}
		internal void AddbirthTime(TS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "birthTime", newValue);
		}
		internal void InsertbirthTimeAt(TS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "birthTime", index, newValue);
		}
		internal void ReplacebirthTimeAt(TS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "birthTime", index, newValue);
		}

		/// <summary>
		/// Gives each of the nine collections its back reference to this wrapper. The collections
		/// expose only a setter for it, so this is the one place the link is made, and every
		/// enumerator they create uses it for each count and index lookup.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MydeterminerCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Mynames.Parent = this;
			MyadministrativeGenderCodes.Parent = this;
			MybirthTimes.Parent = this;
		}

		/// <summary>
		/// Holds nothing but the parent link. Each GetEnumerator call creates a new enumerator, so
		/// two loops over MynullFlavors keep separate positions.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_SubjectPerson parent;
			internal POCD_MT000040_SubjectPerson Parent { set { parent = value; } }
			/// <summary>
			/// The typed GetEnumerator returns nullFlavorEnumerator; the explicit IEnumerable
			/// version returns the same object as a plain IEnumerator.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator() { return new nullFlavorEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>
		/// Starts at -1, so the first MoveNext lands on index 0. MoveNext compares against
		/// nullFlavorCount read fresh on each call, so adding or removing attributes between steps
		/// changes where the walk ends. Example: with one nullFlavor attribute, the first MoveNext
		/// tests 0 &lt; 1 and returns true, the second tests 1 &lt; 1 and returns false.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_SubjectPerson parent;
			internal nullFlavorEnumerator(POCD_MT000040_SubjectPerson par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.nullFlavorCount);
			}
			/// <summary>
			/// Current calls GetnullFlavorAt at nIndex on every read, so reading it twice builds
			/// two NullFlavor objects; it does not check that MoveNext returned true.
			/// </summary>
			internal NullFlavor Current { get { return parent.GetnullFlavorAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return (Current); } }
		}

		internal class classCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_SubjectPerson parent;
			internal POCD_MT000040_SubjectPerson Parent { set { parent = value; } }
			internal classCodeEnumerator GetEnumerator() { return new classCodeEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>
		/// Same walk as nullFlavorEnumerator, bounded by classCodeCount read on each step.
		/// </summary>
		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_SubjectPerson parent;
			internal classCodeEnumerator(POCD_MT000040_SubjectPerson par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.classCodeCount);
			}
			/// <summary>
			/// Each read of Current builds a fresh SchemaString through GetclassCodeAt.
			/// </summary>
			internal SchemaString Current { get { return parent.GetclassCodeAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return (Current); } }
		}

		internal class determinerCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_SubjectPerson parent;
			internal POCD_MT000040_SubjectPerson Parent { set { parent = value; } }
			internal determinerCodeEnumerator GetEnumerator() { return new determinerCodeEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>
		/// Walks determinerCode attributes by index; Reset puts nIndex back to -1 so the next
		/// MoveNext starts again at 0.
		/// </summary>
		internal class determinerCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_SubjectPerson parent;
			internal determinerCodeEnumerator(POCD_MT000040_SubjectPerson par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.determinerCodeCount);
			}
			internal SchemaString Current { get { return parent.GetdeterminerCodeAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return (Current); } }
		}

		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_SubjectPerson parent;
			internal POCD_MT000040_SubjectPerson Parent { set { parent = value; } }
			internal realmCodeEnumerator GetEnumerator() { return new realmCodeEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>
		/// Indexes realmCode elements. Example: with two realmCode children, MoveNext returns true
		/// for 0 and 1 and false at 2; removing one child after the first step makes the second
		/// MoveNext test 1 &lt; 1 and end early.
		/// </summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_SubjectPerson parent;
			internal realmCodeEnumerator(POCD_MT000040_SubjectPerson par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.realmCodeCount);
			}
			/// <summary>
			/// Current wraps the element at nIndex in CS2 through GetrealmCodeAt.
			/// </summary>
			internal CS2 Current { get { return parent.GetrealmCodeAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return (Current); } }
		}

		internal class typeIdCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_SubjectPerson parent;
			internal POCD_MT000040_SubjectPerson Parent { set { parent = value; } }
			internal typeIdEnumerator GetEnumerator() { return new typeIdEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>
		/// Walks at most one typeId in a schema-valid node, but the bound is the live typeIdCount,
		/// not typeIdMaxCount.
		/// </summary>
		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_SubjectPerson parent;
			internal typeIdEnumerator(POCD_MT000040_SubjectPerson par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.typeIdCount);
			}
			internal POCD_MT000040_InfrastructureRoot_typeId Current { get { return parent.GettypeIdAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return (Current); } }
		}

		internal class templateIdCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_SubjectPerson parent;
			internal POCD_MT000040_SubjectPerson Parent { set { parent = value; } }
			internal templateIdEnumerator GetEnumerator() { return new templateIdEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>
		/// Walks templateId elements by live index into templateIdCount.
		/// </summary>
		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_SubjectPerson parent;
			internal templateIdEnumerator(POCD_MT000040_SubjectPerson par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.templateIdCount);
			}
			/// <summary>
			/// Each read of Current returns a new II wrapper over the element at nIndex.
			/// </summary>
			internal II Current { get { return parent.GettemplateIdAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return (Current); } }
		}

		internal class nameCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_SubjectPerson parent;
			internal POCD_MT000040_SubjectPerson Parent { set { parent = value; } }
			internal nameEnumerator GetEnumerator() { return new nameEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>
		/// Walks name elements in document order. Example: with three names, MoveNext returns true
		/// for indexes 0, 1 and 2, then false when nIndex reaches 3.
		/// </summary>
		internal class nameEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_SubjectPerson parent;
			internal nameEnumerator(POCD_MT000040_SubjectPerson par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.nameCount);
			}
			/// <summary>
			/// Current goes through GetnameAt, so it sees the DOM as it is at the moment of
			/// reading.
			/// </summary>
			internal EN Current { get { return parent.GetnameAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return (Current); } }
		}

		internal class administrativeGenderCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_SubjectPerson parent;
			internal POCD_MT000040_SubjectPerson Parent { set { parent = value; } }
			internal administrativeGenderCodeEnumerator GetEnumerator() { return new administrativeGenderCodeEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>
		/// Bounded by the live administrativeGenderCodeCount; it yields CE wrappers through
		/// GetadministrativeGenderCodeAt.
		/// </summary>
		internal class administrativeGenderCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_SubjectPerson parent;
			internal administrativeGenderCodeEnumerator(POCD_MT000040_SubjectPerson par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.administrativeGenderCodeCount);
			}
			internal CE Current { get { return parent.GetadministrativeGenderCodeAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return (Current); } }
		}

		internal class birthTimeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_SubjectPerson parent;
			internal POCD_MT000040_SubjectPerson Parent { set { parent = value; } }
			internal birthTimeEnumerator GetEnumerator() { return new birthTimeEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		/// <summary>
		/// Walks birthTime elements; with none present, the first MoveNext tests 0 &lt; 0 and
		/// returns false, so a foreach body never runs.
		/// </summary>
		internal class birthTimeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_SubjectPerson parent;
			internal birthTimeEnumerator(POCD_MT000040_SubjectPerson par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.birthTimeCount);
			}
			/// <summary>
			/// Current returns a TS2 wrapper from GetbirthTimeAt at the current index.
			/// </summary>
			internal TS2 Current { get { return parent.GetbirthTimeAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return (Current); } }
		}

	}

}

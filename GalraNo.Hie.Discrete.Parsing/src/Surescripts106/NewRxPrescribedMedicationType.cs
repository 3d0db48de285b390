/*
 * Wraps one XML element whose children in the messaging namespace make up a prescribed medication,
 * and gives typed count, read, add, insert, replace and remove access to each of its 25 child
 * element names. Some children are plain text: they are read through GetDomNodeValue or InnerText
 * into value objects and written back as strings. The others are structured: they are handled as
 * wrappers built on the child XmlNode itself and are placed through the AppendDomElement family.
 * Every constructor wires the 25 nested collection fields back to this instance, so their
 * enumerators can walk the live DOM by index. AdjustPrefix visits all children and recurses into
 * the structured ones, and SetXsiType writes an explicit schema-instance type attribute on the
 * element.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Derives from Node, which supplies domNode and the Dom* child helpers that every accessor
	/// below relies on. Each lookup filters on element node type, the messaging namespace and one
	/// local name, so children with other names or namespaces are invisible to these accessors.
	/// </summary>
	internal class NewRxPrescribedMedicationType : Node
	{
		/// <summary>
		/// Each collection field is an enumerable view over one child element name and stores no
		/// elements of its own. The instances are created by these field initialisers, which run
		/// before any constructor body, and they only become usable once SetCollectionParents hands
		/// them this instance.
		/// </summary>
		internal DrugDescriptionCollection MyDrugDescriptions = new DrugDescriptionCollection();
		internal DrugCodedCollection MyDrugCodeds = new DrugCodedCollection();
		internal QuantityCollection MyQuantitys = new QuantityCollection();
		internal DaysSupplyCollection MyDaysSupplys = new DaysSupplyCollection();
		internal DirectionsCollection MyDirectionss = new DirectionsCollection();
		internal NoteCollection MyNotes = new NoteCollection();
		internal RefillsCollection MyRefillss = new RefillsCollection();
		internal SubstitutionsCollection MySubstitutionss = new SubstitutionsCollection();
		internal WrittenDateCollection MyWrittenDates = new WrittenDateCollection();
		internal LastFillDateCollection MyLastFillDates = new LastFillDateCollection();
		internal ExpirationDateCollection MyExpirationDates = new ExpirationDateCollection();
		internal EffectiveDateCollection MyEffectiveDates = new EffectiveDateCollection();
		internal PeriodEndCollection MyPeriodEnds = new PeriodEndCollection();
		internal DeliveredOnDateCollection MyDeliveredOnDates = new DeliveredOnDateCollection();
		internal DateValidatedCollection MyDateValidateds = new DateValidatedCollection();
		/// <summary>
		/// Diagnosis is one of the four element names allowed more than once (up to two), so its
		/// collection can yield more than a single item.
		/// </summary>
		internal DiagnosisCollection MyDiagnosiss = new DiagnosisCollection();
		internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();
		internal DrugUseEvaluationCollection MyDrugUseEvaluations = new DrugUseEvaluationCollection();
		internal DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new DrugCoverageStatusCodeCollection();
		internal PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new PriorAuthorizationStatusCollection();
		internal DoNotFillCollection MyDoNotFills = new DoNotFillCollection();
		internal NeededNoLaterThanCollection MyNeededNoLaterThans = new NeededNoLaterThanCollection();
		internal TimeZoneCollection MyTimeZones = new TimeZoneCollection();
		internal NeededNoLaterThanReasonCollection MyNeededNoLaterThanReasons = new NeededNoLaterThanReasonCollection();
		/// <summary>
		/// StructuredSIG is the only unbounded child, so this is the one collection whose length
		/// has no fixed ceiling.
		/// </summary>
		internal StructuredSIGCollection MyStructuredSIGs = new StructuredSIGCollection();
		/// <summary>
		/// Wraps a whole XmlDocument. Note that the New* methods for structured children read
		/// domNode.OwnerDocument, which is null for an XmlDocument, so those methods need an
		/// instance built on an element.
		/// </summary>
		internal NewRxPrescribedMedicationType(System.Xml.XmlDocument doc) : base(doc)
		{
			// Must run in every constructor. An enumerator built from a collection whose Parent
			// was never set would hold a null parent and throw NullReferenceException on its first
			// MoveNext, when it reads the parent's count.
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps an element that already sits in a DOM; every getter, adder and remover then works
		/// on that node's children.
		/// </summary>
		internal NewRxPrescribedMedicationType(System.Xml.XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Builds a second wrapper over the node held by another Node wrapper, with its own freshly
		/// wired collections.
		/// </summary>
		internal NewRxPrescribedMedicationType(Node node) : base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Passes a Document, a namespace URI, a prefix and a local name to the base constructor,
		/// then wires the collections exactly as the other constructors do.
		/// </summary>
		internal NewRxPrescribedMedicationType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Processes children one element name at a time in a fixed sequence, not in document
		/// order: all DrugDescription children first, then all DrugCoded children, and so on down
		/// to StructuredSIG. Each child is passed to InternalAdjustPrefix with true. Structured
		/// children are also wrapped in their own class, and that class's AdjustPrefix is called so
		/// the walk reaches grandchildren. An element name with no children simply skips its loop,
		/// because the first cursor is null.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// DrugDescription is read as text elsewhere in this class, so only the child itself is
			// adjusted and no nested call follows. The loop advances by asking for the next
			// sibling with the same name after the current one, and it stops on null.
			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}

			// DrugCoded is handled as a structured child throughout this class, so its loop does
			// two things per element.
			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				// A throwaway DrugCodedType wrapper carries the adjustment down into the DrugCoded
				// element's own children. Dropping this call would leave those descendants
				// untouched.
				new DrugCodedType(childNode).AdjustPrefix();
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				// QuantityType does the same for the contents of each Quantity element.
				new QuantityType(childNode).AdjustPrefix();
			}

			// DaysSupply, Directions and Note are text-valued here, so each of their loops only
			// adjusts the child element itself.
			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				// Refills is structured and uses RefillsType2, the same type that its getters
				// return.
				new RefillsType2(childNode).AdjustPrefix();
			}

			// Substitutions is read and written as text by its accessors, so no wrapper recursion
			// is done here despite its class-like value type.
			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}

			// The seven date children, WrittenDate through DateValidated, all use DateType. Each
			// loop adjusts the element and then lets DateType recurse into it.
			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				new DateType(childNode).AdjustPrefix();
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				new DateType(childNode).AdjustPrefix();
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				new DateType(childNode).AdjustPrefix();
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				new DateType(childNode).AdjustPrefix();
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				new DateType(childNode).AdjustPrefix();
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				new DateType(childNode).AdjustPrefix();
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				new DateType(childNode).AdjustPrefix();
			}

			// Diagnosis may occur twice. The loop handles every occurrence, and each one gets its
			// own DiagnosisType2 recursion.
			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				new DiagnosisType2(childNode).AdjustPrefix();
			}

			// Prior authorization and drug use evaluation children are structured and recurse
			// through PriorAuthorizationType and DrugUseEvaluationType respectively.
			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				new PriorAuthorizationType(childNode).AdjustPrefix();
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				new DrugUseEvaluationType(childNode).AdjustPrefix();
			}

			// The next four names (DrugCoverageStatusCode, PriorAuthorizationStatus, DoNotFill,
			// NeededNoLaterThan) are text-valued, so each gets only the single-element adjustment.
			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoNotFill"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoNotFill", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}

			// TimeZone is the only structured child in the later group; TimeZoneType handles its
			// descendants.
			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				new TimeZoneType(childNode).AdjustPrefix();
			}

			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}

			// StructuredSIG is unbounded, so this loop may run many times. Each iteration recurses
			// through a fresh SIGType wrapper.
			for (System.Xml.XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				new SIGType(childNode).AdjustPrefix();
			}
		}
		/// <summary>
		/// Writes a type attribute in the XML Schema instance namespace with this class's name as
		/// its value. This makes the element's type explicit in the output regardless of what the
		/// schema would infer.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast throws InvalidCastException when the wrapped node is not an element, for
			// example when this instance was built from an XmlDocument.
			System.Xml.XmlElement element = (System.Xml.XmlElement) domNode;
			// When a type attribute in that namespace already exists, its value is overwritten
			// rather than duplicated.
			element.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "NewRxPrescribedMedicationType");
		}
		/// <summary>
		/// Sets Parent on all 25 collection fields, one line per field. A collection field added to
		/// this class must also be listed here, otherwise its enumerator gets a null parent.
		/// </summary>
		private void SetCollectionParents()
		{
			MyDrugDescriptions.Parent = this;
			MyDrugCodeds.Parent = this;
			MyQuantitys.Parent = this;
			MyDaysSupplys.Parent = this;
			MyDirectionss.Parent = this;
			MyNotes.Parent = this;
			MyRefillss.Parent = this;
			MySubstitutionss.Parent = this;
			MyWrittenDates.Parent = this;
			MyLastFillDates.Parent = this;
			MyExpirationDates.Parent = this;
			MyEffectiveDates.Parent = this;
			MyPeriodEnds.Parent = this;
			MyDeliveredOnDates.Parent = this;
			MyDateValidateds.Parent = this;
			MyDiagnosiss.Parent = this;
			MyPriorAuthorizations.Parent = this;
			MyDrugUseEvaluations.Parent = this;
			MyDrugCoverageStatusCodes.Parent = this;
			MyPriorAuthorizationStatuss.Parent = this;
			MyDoNotFills.Parent = this;
			MyNeededNoLaterThans.Parent = this;
			MyTimeZones.Parent = this;
			MyNeededNoLaterThanReasons.Parent = this;
			MyStructuredSIGs.Parent = this;
		}
		/// <summary>
		/// DrugDescription is required and single: the minimum and maximum are both 1. These
		/// figures describe the expected cardinality only; AddDrugDescription and
		/// InsertDrugDescriptionAt never compare against them.
		/// </summary>
		internal static int DrugDescriptionMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int DrugDescriptionMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts matching children in the live DOM on every read, so the result reflects edits
		/// made through any wrapper over the same node. Enumerators rely on this when they decide
		/// where to stop.
		/// </summary>
		internal int DrugDescriptionCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
			}
		}
		/// <summary>
		/// Shorthand for GetDrugDescriptionAt(0). Check HasDrugDescription first when the document
		/// may lack the element.
		/// </summary>
		internal an__105M DrugDescription
		{
			get
			{
				return GetDrugDescriptionAt(0);
			}
		}
		/// <summary>
		/// Method twins of the static count properties, returning the same 1 and 1.
		/// </summary>
		internal static int GetDrugDescriptionMinCount()
		{
			return 1;
		}
		internal static int GetDrugDescriptionMaxCount()
		{
			return 1;
		}
		/// <summary>
		/// Same live count as the DrugDescriptionCount property; both ask DomChildCount for the
		/// element name.
		/// </summary>
		internal int GetDrugDescriptionCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}
		/// <summary>
		/// True as soon as one DrugDescription child exists under this element.
		/// </summary>
		internal bool HasDrugDescription()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}
		/// <summary>
		/// Returns an empty value object that is not tied to any node. It has to be filled and
		/// passed to AddDrugDescription or InsertDrugDescriptionAt before anything appears in the
		/// XML.
		/// </summary>
		internal an__105M NewDrugDescription()
		{
			return new an__105M();
		}
		/// <summary>
		/// Reads the text of the index-th DrugDescription child through GetDomNodeValue and builds
		/// a new value object from that string. The object holds only text, so changes to it reach
		/// the XML only through ReplaceDrugDescriptionAt.
		/// </summary>
		internal an__105M GetDrugDescriptionAt(int index)
		{
			return new an__105M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
		}
		/// <summary>
		/// Starts a cursor walk. Pass each returned node to GetAdvancedDrugDescriptionCursor until
		/// it yields null, and read each node with GetDrugDescriptionValueAtCursor.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDrugDescriptionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}
		/// <summary>
		/// Returns the next DrugDescription sibling after curNode, or null once the last one has
		/// been passed.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedDrugDescriptionCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
		}
		/// <summary>
		/// Takes the node's InnerText directly instead of going through GetDomNodeValue as the
		/// index getter does.
		/// </summary>
		internal an__105M GetDrugDescriptionValueAtCursor(System.Xml.XmlNode curNode)
		{
			// A null cursor marks the end of a walk. Reading a value from it throws
			// XmlException("Out of range") instead of returning an empty value.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new an__105M(curNode.InnerText);
		}
		/// <summary>
		/// Method form of the DrugDescription property; both read index 0.
		/// </summary>
		internal an__105M GetDrugDescription()
		{
			return GetDrugDescriptionAt(0);
		}
		/// <summary>
		/// Deletes the index-th DrugDescription child. The indexes of later DrugDescription
		/// siblings drop by one after the removal.
		/// </summary>
		internal void RemoveDrugDescriptionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
		}
		/// <summary>
		/// Removes only the first occurrence, which is all that a maximum of 1 permits.
		/// </summary>
		internal void RemoveDrugDescription()
		{
			RemoveDrugDescriptionAt(0);
		}
		/// <summary>
		/// Appends a DrugDescription child holding newValue's string form and returns the node that
		/// AppendDomChild hands back. When newValue.IsNull() is true nothing is added and the
		/// result is null, so a null return here means the value was skipped.
		/// </summary>
		internal System.Xml.XmlNode AddDrugDescription(an__105M newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Inserts a text child at position index among the existing DrugDescription children. A
		/// value whose IsNull is true is skipped without any signal.
		/// </summary>
		internal void InsertDrugDescriptionAt(an__105M newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
		}
		/// <summary>
		/// Writes newValue.ToString() as the text of the index-th DrugDescription child, keeping
		/// its position among siblings.
		/// </summary>
		internal void ReplaceDrugDescriptionAt(an__105M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
		}
		/// <summary>
		/// DrugCoded is optional and single: a minimum of 0 and a maximum of 1.
		/// </summary>
		internal static int DrugCodedMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int DrugCodedMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// A live DOM count of DrugCoded children. It is 0 for a medication without coded drug
		/// data, which the minimum allows.
		/// </summary>
		internal int DrugCodedCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
			}
		}
		/// <summary>
		/// Returns a DrugCodedType built on the first DrugCoded node itself, not on its text. This
		/// differs from the text-valued children such as DrugDescription.
		/// </summary>
		internal DrugCodedType DrugCoded
		{
			get
			{
				return GetDrugCodedAt(0);
			}
		}
		internal static int GetDrugCodedMinCount()
		{
			return 0;
		}
		internal static int GetDrugCodedMaxCount()
		{
			return 1;
		}
		internal int GetDrugCodedCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}
		/// <summary>
		/// Use this before DrugCoded or GetDrugCoded, since the element is optional.
		/// </summary>
		internal bool HasDrugCoded()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}
		/// <summary>
		/// Creates a DrugCoded element in the owning document and the messaging namespace but does
		/// not attach it; XmlDocument.CreateElement never inserts the node anywhere. Populate the
		/// wrapper, then pass it to AddDrugCoded, InsertDrugCodedAt or ReplaceDrugCodedAt. This
		/// requires domNode to have an owner document, so it fails on an instance built from an
		/// XmlDocument.
		/// </summary>
		internal DrugCodedType NewDrugCoded()
		{
			return new DrugCodedType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Wraps the index-th DrugCoded child node. Each call builds a fresh wrapper over the same
		/// node.
		/// </summary>
		internal DrugCodedType GetDrugCodedAt(int index)
		{
			return new DrugCodedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
		}
		/// <summary>
		/// Cursor walk over DrugCoded children. With a maximum of 1, the walk normally visits at
		/// most one node.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDrugCodedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}
		internal System.Xml.XmlNode GetAdvancedDrugCodedCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
		}
		/// <summary>
		/// Wraps the cursor node directly; a null cursor throws XmlException.
		/// </summary>
		internal DrugCodedType GetDrugCodedValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new DrugCodedType(curNode);
		}
		internal DrugCodedType GetDrugCoded()
		{
			return GetDrugCodedAt(0);
		}
		internal void RemoveDrugCodedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
		}
		/// <summary>
		/// Removes the first, and normally the only, DrugCoded child.
		/// </summary>
		internal void RemoveDrugCoded()
		{
			RemoveDrugCodedAt(0);
		}
		/// <summary>
		/// Structured children go through AppendDomElement with the wrapper, not through
		/// AppendDomChild with a string. No IsNull test applies on this path.
		/// </summary>
		internal System.Xml.XmlNode AddDrugCoded(DrugCodedType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
		}
		/// <summary>
		/// Inserts the wrapper's element at position index among the DrugCoded children.
		/// </summary>
		internal void InsertDrugCodedAt(DrugCodedType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}
		/// <summary>
		/// Puts the wrapper's element in place of the index-th DrugCoded child.
		/// </summary>
		internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}
		/// <summary>
		/// Quantity is required and single: minimum 1, maximum 1. It is a structured child, so its
		/// accessors deal in QuantityType wrappers rather than strings.
		/// </summary>
		internal static int QuantityMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int QuantityMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// A live count of Quantity children. For a document that meets the schema it reads 1.
		/// </summary>
		internal int QuantityCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
			}
		}
		/// <summary>
		/// The first Quantity child, wrapped in a QuantityType built on that node.
		/// </summary>
		internal QuantityType Quantity
		{
			get
			{
				return GetQuantityAt(0);
			}
		}
		internal static int GetQuantityMinCount()
		{
			return 1;
		}
		internal static int GetQuantityMaxCount()
		{
			return 1;
		}
		internal int GetQuantityCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}
		/// <summary>
		/// Presence test. Although Quantity is required, documents being built up may not contain
		/// it yet.
		/// </summary>
		internal bool HasQuantity()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}
		/// <summary>
		/// Makes a detached Quantity element in the messaging namespace from domNode's owner
		/// document. It appears in the XML only after AddQuantity or InsertQuantityAt.
		/// </summary>
		internal QuantityType NewQuantity()
		{
			return new QuantityType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// A wrapper over the index-th Quantity node, rebuilt on each call.
		/// </summary>
		internal QuantityType GetQuantityAt(int index)
		{
			return new QuantityType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
		}
		/// <summary>
		/// First Quantity node, or null if none exists, which lets a cursor loop end before it
		/// starts.
		/// </summary>
		internal System.Xml.XmlNode GetStartingQuantityCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}
		internal System.Xml.XmlNode GetAdvancedQuantityCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
		}
		/// <summary>
		/// Wraps the node the cursor points at; a null cursor raises XmlException("Out of range").
		/// </summary>
		internal QuantityType GetQuantityValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new QuantityType(curNode);
		}
		internal QuantityType GetQuantity()
		{
			return GetQuantityAt(0);
		}
		internal void RemoveQuantityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
		}
		/// <summary>
		/// Removes index 0 only; any further Quantity children would stay.
		/// </summary>
		internal void RemoveQuantity()
		{
			RemoveQuantityAt(0);
		}
		/// <summary>
		/// Appends the QuantityType's element under this node via AppendDomElement and returns the
		/// node it reports.
		/// </summary>
		internal System.Xml.XmlNode AddQuantity(QuantityType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
		}
		/// <summary>
		/// Inserts at position index among the existing Quantity children.
		/// </summary>
		internal void InsertQuantityAt(QuantityType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}
		/// <summary>
		/// Replaces the index-th Quantity child with the given wrapper's element.
		/// </summary>
		internal void ReplaceQuantityAt(QuantityType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}
		/// <summary>
		/// DaysSupply is optional and single: zero or one text element.
		/// </summary>
		internal static int DaysSupplyMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int DaysSupplyMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Live count of DaysSupply children, either 0 or 1 in a document that meets the schema.
		/// </summary>
		internal int DaysSupplyCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
			}
		}
		/// <summary>
		/// The first DaysSupply text converted into an n__3M, built from the string returned by
		/// GetDomNodeValue.
		/// </summary>
		internal n__3M DaysSupply
		{
			get
			{
				return GetDaysSupplyAt(0);
			}
		}
		internal static int GetDaysSupplyMinCount()
		{
			return 0;
		}
		internal static int GetDaysSupplyMaxCount()
		{
			return 1;
		}
		internal int GetDaysSupplyCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}
		/// <summary>
		/// Check this before reading DaysSupply, since the element may be absent.
		/// </summary>
		internal bool HasDaysSupply()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}
		/// <summary>
		/// A fresh n__3M with no link to the DOM; it has to be passed to AddDaysSupply to be
		/// stored.
		/// </summary>
		internal n__3M NewDaysSupply()
		{
			return new n__3M();
		}
		/// <summary>
		/// Converts the index-th DaysSupply text into an n__3M; later edits to the DOM do not
		/// update the returned object.
		/// </summary>
		internal n__3M GetDaysSupplyAt(int index)
		{
			return new n__3M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
		}
		/// <summary>
		/// Starting node for a DaysSupply cursor walk, null when the element is absent.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDaysSupplyCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}
		internal System.Xml.XmlNode GetAdvancedDaysSupplyCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
		}
		/// <summary>
		/// Uses InnerText of the cursor node; a null cursor throws XmlException.
		/// </summary>
		internal n__3M GetDaysSupplyValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new n__3M(curNode.InnerText);
		}
		internal n__3M GetDaysSupply()
		{
			return GetDaysSupplyAt(0);
		}
		internal void RemoveDaysSupplyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
		}
		/// <summary>
		/// Removes the first DaysSupply child.
		/// </summary>
		internal void RemoveDaysSupply()
		{
			RemoveDaysSupplyAt(0);
		}
		/// <summary>
		/// Appends newValue.ToString() as a new DaysSupply element. Null values are skipped and the
		/// method returns null.
		/// </summary>
		internal System.Xml.XmlNode AddDaysSupply(n__3M newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Inserts a DaysSupply text element at index, unless newValue reports IsNull.
		/// </summary>
		internal void InsertDaysSupplyAt(n__3M newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
		}
		/// <summary>
		/// Overwrites the index-th DaysSupply text with newValue.ToString().
		/// </summary>
		internal void ReplaceDaysSupplyAt(n__3M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
		}
		/// <summary>
		/// Directions is required and single, and it is stored as text.
		/// </summary>
		internal static int DirectionsMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int DirectionsMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Live count of Directions elements, expected to be exactly 1.
		/// </summary>
		internal int DirectionsCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
			}
		}
		/// <summary>
		/// First Directions text as an an__140M, built through GetDirectionsAt(0).
		/// </summary>
		internal an__140M Directions
		{
			get
			{
				return GetDirectionsAt(0);
			}
		}
		internal static int GetDirectionsMinCount()
		{
			return 1;
		}
		internal static int GetDirectionsMaxCount()
		{
			return 1;
		}
		internal int GetDirectionsCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}
		/// <summary>
		/// Presence test for the required Directions element.
		/// </summary>
		internal bool HasDirections()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}
		/// <summary>
		/// Detached empty an__140M. Fill it and add it, or the XML stays unchanged.
		/// </summary>
		internal an__140M NewDirections()
		{
			return new an__140M();
		}
		/// <summary>
		/// Reads the index-th Directions text via GetDomNodeValue into a new an__140M.
		/// </summary>
		internal an__140M GetDirectionsAt(int index)
		{
			return new an__140M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
		}
		/// <summary>
		/// Cursor start for Directions; combine it with GetAdvancedDirectionsCursor until null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDirectionsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}
		internal System.Xml.XmlNode GetAdvancedDirectionsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
		}
		/// <summary>
		/// Builds the value from InnerText; a null cursor is rejected with XmlException("Out of
		/// range").
		/// </summary>
		internal an__140M GetDirectionsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new an__140M(curNode.InnerText);
		}
		internal an__140M GetDirections()
		{
			return GetDirectionsAt(0);
		}
		internal void RemoveDirectionsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
		}
		/// <summary>
		/// Drops the first Directions child, leaving the required element missing until a new one
		/// is added.
		/// </summary>
		internal void RemoveDirections()
		{
			RemoveDirectionsAt(0);
		}
		/// <summary>
		/// Appends a Directions text child, or returns null without changing the DOM when
		/// newValue.IsNull() is true.
		/// </summary>
		internal System.Xml.XmlNode AddDirections(an__140M newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Inserts a Directions text child at index; null values leave the DOM untouched.
		/// </summary>
		internal void InsertDirectionsAt(an__140M newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
		}
		/// <summary>
		/// Replaces the text of the index-th Directions element with newValue's string form.
		/// </summary>
		internal void ReplaceDirectionsAt(an__140M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
		}
		/// <summary>
		/// Note is optional and single, held as text.
		/// </summary>
		internal static int NoteMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int NoteMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Live count of Note children: 0 for no note, 1 when one is present.
		/// </summary>
		internal int NoteCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
			}
		}
		/// <summary>
		/// The first Note text as an an__210.
		/// </summary>
		internal an__210 Note
		{
			get
			{
				return GetNoteAt(0);
			}
		}
		internal static int GetNoteMinCount()
		{
			return 0;
		}
		internal static int GetNoteMaxCount()
		{
			return 1;
		}
		internal int GetNoteCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}
		/// <summary>
		/// Presence test for the optional Note.
		/// </summary>
		internal bool HasNote()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}
		/// <summary>
		/// Detached empty an__210 for building a Note to add.
		/// </summary>
		internal an__210 NewNote()
		{
			return new an__210();
		}
		/// <summary>
		/// Converts the index-th Note text into a new an__210 value.
		/// </summary>
		internal an__210 GetNoteAt(int index)
		{
			return new an__210(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
		}
		internal System.Xml.XmlNode GetStartingNoteCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}
		internal System.Xml.XmlNode GetAdvancedNoteCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
		}
		/// <summary>
		/// Cursor read of a Note from its InnerText; a null node throws XmlException.
		/// </summary>
		internal an__210 GetNoteValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new an__210(curNode.InnerText);
		}
		internal an__210 GetNote()
		{
			return GetNoteAt(0);
		}
		internal void RemoveNoteAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
		}
		/// <summary>
		/// Removes the first Note child.
		/// </summary>
		internal void RemoveNote()
		{
			RemoveNoteAt(0);
		}
		/// <summary>
		/// Appends a Note text element; a null value is skipped and the method returns null.
		/// </summary>
		internal System.Xml.XmlNode AddNote(an__210 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Inserts a Note at index; null values are ignored.
		/// </summary>
		internal void InsertNoteAt(an__210 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
		}
		/// <summary>
		/// Writes newValue.ToString() over the index-th Note text.
		/// </summary>
		internal void ReplaceNoteAt(an__210 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
		}
		/// <summary>
		/// Refills is required and single, and it is structured (RefillsType2).
		/// </summary>
		internal static int RefillsMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int RefillsMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Live count of Refills children, which a document meeting the schema keeps at 1.
		/// </summary>
		internal int RefillsCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
			}
		}
		/// <summary>
		/// Returns a RefillsType2 built on the first Refills node.
		/// </summary>
		internal RefillsType2 Refills
		{
			get
			{
				return GetRefillsAt(0);
			}
		}
		internal static int GetRefillsMinCount()
		{
			return 1;
		}
		internal static int GetRefillsMaxCount()
		{
			return 1;
		}
		internal int GetRefillsCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}
		/// <summary>
		/// Presence test for Refills.
		/// </summary>
		internal bool HasRefills()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}
		/// <summary>
		/// Creates a detached Refills element for a RefillsType2 to fill in. Attach it with
		/// AddRefills or ReplaceRefillsAt.
		/// </summary>
		internal RefillsType2 NewRefills()
		{
			return new RefillsType2((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Wraps the index-th Refills node.
		/// </summary>
		internal RefillsType2 GetRefillsAt(int index)
		{
			return new RefillsType2(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
		}
		internal System.Xml.XmlNode GetStartingRefillsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}
		internal System.Xml.XmlNode GetAdvancedRefillsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
		}
		/// <summary>
		/// Wraps the cursor node; a null cursor throws XmlException.
		/// </summary>
		internal RefillsType2 GetRefillsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new RefillsType2(curNode);
		}
		internal RefillsType2 GetRefills()
		{
			return GetRefillsAt(0);
		}
		internal void RemoveRefillsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
		}
		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void RemoveRefills()
		{
			RemoveRefillsAt(0);
		}
		/// <summary>
		/// Appends the RefillsType2's element via AppendDomElement.
		/// </summary>
		internal System.Xml.XmlNode AddRefills(RefillsType2 newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
		}
		/// <summary>
		/// Places the wrapper's element at position index among the Refills children.
		/// </summary>
		internal void InsertRefillsAt(RefillsType2 newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}
		/// <summary>
		/// Replaces the index-th Refills element with the wrapper's element.
		/// </summary>
		internal void ReplaceRefillsAt(RefillsType2 newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}
		/// <summary>
		/// Substitutions is required and single. Although its value type is a class, the element is
		/// handled as text here.
		/// </summary>
		internal static int SubstitutionsMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int SubstitutionsMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Live count of Substitutions children.
		/// </summary>
		internal int SubstitutionsCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
			}
		}
		/// <summary>
		/// First Substitutions text as a SubstitutionsType3, converted through
		/// GetSubstitutionsAt(0).
		/// </summary>
		internal SubstitutionsType3 Substitutions
		{
			get
			{
				return GetSubstitutionsAt(0);
			}
		}
		internal static int GetSubstitutionsMinCount()
		{
			return 1;
		}
		internal static int GetSubstitutionsMaxCount()
		{
			return 1;
		}
		internal int GetSubstitutionsCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}
		/// <summary>
		/// Presence test for Substitutions.
		/// </summary>
		internal bool HasSubstitutions()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}
		/// <summary>
		/// Returns a blank SubstitutionsType3 built without any node. This differs from the
		/// structured New* methods, which create DOM elements.
		/// </summary>
		internal SubstitutionsType3 NewSubstitutions()
		{
			return new SubstitutionsType3();
		}
		/// <summary>
		/// Reads the index-th Substitutions text via GetDomNodeValue and builds a
		/// SubstitutionsType3 from that string.
		/// </summary>
		internal SubstitutionsType3 GetSubstitutionsAt(int index)
		{
			return new SubstitutionsType3(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
		}
		internal System.Xml.XmlNode GetStartingSubstitutionsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}
		internal System.Xml.XmlNode GetAdvancedSubstitutionsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
		}
		/// <summary>
		/// Builds the value from the cursor node's InnerText; a null cursor throws XmlException.
		/// </summary>
		internal SubstitutionsType3 GetSubstitutionsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new SubstitutionsType3(curNode.InnerText);
		}
		internal SubstitutionsType3 GetSubstitutions()
		{
			return GetSubstitutionsAt(0);
		}
		internal void RemoveSubstitutionsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
		}
		/// <summary>
		/// Removes the first Substitutions child.
		/// </summary>
		internal void RemoveSubstitutions()
		{
			RemoveSubstitutionsAt(0);
		}
		/// <summary>
		/// Appends a Substitutions text child only when newValue is not null, otherwise returns
		/// null.
		/// </summary>
		internal System.Xml.XmlNode AddSubstitutions(SubstitutionsType3 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Inserts at index, skipping null values.
		/// </summary>
		internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
		}
		/// <summary>
		/// Overwrites the index-th Substitutions text with newValue.ToString().
		/// </summary>
		internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
		}
		/// <summary>
		/// WrittenDate is required and single, structured as DateType.
		/// </summary>
		internal static int WrittenDateMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int WrittenDateMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Live count of WrittenDate elements, expected to be 1.
		/// </summary>
		internal int WrittenDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
			}
		}
		/// <summary>
		/// A DateType built on the first WrittenDate node.
		/// </summary>
		internal DateType WrittenDate
		{
			get
			{
				return GetWrittenDateAt(0);
			}
		}
		internal static int GetWrittenDateMinCount()
		{
			return 1;
		}
		internal static int GetWrittenDateMaxCount()
		{
			return 1;
		}
		internal int GetWrittenDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}
		/// <summary>
		/// Presence test for WrittenDate.
		/// </summary>
		internal bool HasWrittenDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}
		/// <summary>
		/// Creates a detached element named WrittenDate. All seven date children share DateType,
		/// but each New* method differs in the element name it creates, so pair each one with its
		/// own Add or Insert.
		/// </summary>
		internal DateType NewWrittenDate()
		{
			return new DateType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Wraps the index-th WrittenDate node in a new DateType.
		/// </summary>
		internal DateType GetWrittenDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
		}
		internal System.Xml.XmlNode GetStartingWrittenDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}
		internal System.Xml.XmlNode GetAdvancedWrittenDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
		}
		/// <summary>
		/// Wraps the cursor node; a null node throws XmlException("Out of range").
		/// </summary>
		internal DateType GetWrittenDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new DateType(curNode);
		}
		internal DateType GetWrittenDate()
		{
			return GetWrittenDateAt(0);
		}
		internal void RemoveWrittenDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
		}
		/// <summary>
		/// Removes the first WrittenDate.
		/// </summary>
		internal void RemoveWrittenDate()
		{
			RemoveWrittenDateAt(0);
		}
		/// <summary>
		/// Appends the DateType's element as a WrittenDate child through AppendDomElement.
		/// </summary>
		internal System.Xml.XmlNode AddWrittenDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
		}
		/// <summary>
		/// Inserts at position index among WrittenDate children.
		/// </summary>
		internal void InsertWrittenDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}
		/// <summary>
		/// Replaces the index-th WrittenDate element.
		/// </summary>
		internal void ReplaceWrittenDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}
		/// <summary>
		/// LastFillDate is optional and single, and it uses DateType like the other date children.
		/// </summary>
		internal static int LastFillDateMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int LastFillDateMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Live count of LastFillDate children, 0 or 1.
		/// </summary>
		internal int LastFillDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
			}
		}
		/// <summary>
		/// DateType over the first LastFillDate node; check HasLastFillDate first since it may be
		/// absent.
		/// </summary>
		internal DateType LastFillDate
		{
			get
			{
				return GetLastFillDateAt(0);
			}
		}
		internal static int GetLastFillDateMinCount()
		{
			return 0;
		}
		internal static int GetLastFillDateMaxCount()
		{
			return 1;
		}
		internal int GetLastFillDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}
		internal bool HasLastFillDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}
		/// <summary>
		/// Detached element named LastFillDate for a new DateType; attach it with AddLastFillDate.
		/// </summary>
		internal DateType NewLastFillDate()
		{
			return new DateType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Wraps the index-th LastFillDate node.
		/// </summary>
		internal DateType GetLastFillDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
		}
		internal System.Xml.XmlNode GetStartingLastFillDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}
		internal System.Xml.XmlNode GetAdvancedLastFillDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
		}
		/// <summary>
		/// Cursor read of a LastFillDate; null throws XmlException.
		/// </summary>
		internal DateType GetLastFillDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new DateType(curNode);
		}
		internal DateType GetLastFillDate()
		{
			return GetLastFillDateAt(0);
		}
		internal void RemoveLastFillDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
		}
		/// <summary>
		/// Removes the first LastFillDate.
		/// </summary>
		internal void RemoveLastFillDate()
		{
			RemoveLastFillDateAt(0);
		}
		/// <summary>
		/// Appends the wrapper's element under the LastFillDate name.
		/// </summary>
		internal System.Xml.XmlNode AddLastFillDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue);
		}
		internal void InsertLastFillDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}
		internal void ReplaceLastFillDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}
		/// <summary>
		/// ExpirationDate: optional, single, DateType.
		/// </summary>
		internal static int ExpirationDateMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int ExpirationDateMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int ExpirationDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
			}
		}
		/// <summary>
		/// DateType over the first ExpirationDate node.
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
			return 0;
		}
		internal static int GetExpirationDateMaxCount()
		{
			return 1;
		}
		internal int GetExpirationDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}
		internal bool HasExpirationDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}
		/// <summary>
		/// Detached ExpirationDate element, created from domNode's owner document.
		/// </summary>
		internal DateType NewExpirationDate()
		{
			return new DateType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
		}
		internal DateType GetExpirationDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
		}
		internal System.Xml.XmlNode GetStartingExpirationDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}
		internal System.Xml.XmlNode GetAdvancedExpirationDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
		}
		/// <summary>
		/// Wraps the ExpirationDate node under the cursor; a null cursor throws.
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
		internal void RemoveExpirationDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
		}
		/// <summary>
		/// Removes the first ExpirationDate child.
		/// </summary>
		internal void RemoveExpirationDate()
		{
			RemoveExpirationDateAt(0);
		}
		/// <summary>
		/// Appends the DateType's element as an ExpirationDate child.
		/// </summary>
		internal System.Xml.XmlNode AddExpirationDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
		}
		internal void InsertExpirationDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}
		internal void ReplaceExpirationDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}
		/// <summary>
		/// EffectiveDate: optional, single, DateType.
		/// </summary>
		internal static int EffectiveDateMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int EffectiveDateMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int EffectiveDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
			}
		}
		/// <summary>
		/// DateType over the first EffectiveDate node.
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
			return 0;
		}
		internal static int GetEffectiveDateMaxCount()
		{
			return 1;
		}
		internal int GetEffectiveDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}
		internal bool HasEffectiveDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}
		/// <summary>
		/// Detached EffectiveDate element ready to be wrapped, filled and added.
		/// </summary>
		internal DateType NewEffectiveDate()
		{
			return new DateType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
		}
		internal DateType GetEffectiveDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
		}
		internal System.Xml.XmlNode GetStartingEffectiveDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}
		internal System.Xml.XmlNode GetAdvancedEffectiveDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
		}
		/// <summary>
		/// Wraps the EffectiveDate node at the cursor; a null cursor throws XmlException.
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
		internal void RemoveEffectiveDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
		}
		/// <summary>
		/// Removes the first EffectiveDate.
		/// </summary>
		internal void RemoveEffectiveDate()
		{
			RemoveEffectiveDateAt(0);
		}
		/// <summary>
		/// Appends the wrapper's element as an EffectiveDate child.
		/// </summary>
		internal System.Xml.XmlNode AddEffectiveDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
		}
		internal void InsertEffectiveDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}
		internal void ReplaceEffectiveDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}
		/// <summary>
		/// PeriodEnd: optional, single, DateType.
		/// </summary>
		internal static int PeriodEndMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int PeriodEndMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int PeriodEndCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
			}
		}
		/// <summary>
		/// DateType over the first PeriodEnd node.
		/// </summary>
		internal DateType PeriodEnd
		{
			get
			{
				return GetPeriodEndAt(0);
			}
		}
		internal static int GetPeriodEndMinCount()
		{
			return 0;
		}
		internal static int GetPeriodEndMaxCount()
		{
			return 1;
		}
		internal int GetPeriodEndCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}
		internal bool HasPeriodEnd()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}
		/// <summary>
		/// Detached PeriodEnd element in the messaging namespace.
		/// </summary>
		internal DateType NewPeriodEnd()
		{
			return new DateType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"));
		}
		internal DateType GetPeriodEndAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
		}
		internal System.Xml.XmlNode GetStartingPeriodEndCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}
		internal System.Xml.XmlNode GetAdvancedPeriodEndCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
		}
		/// <summary>
		/// Wraps the PeriodEnd node at the cursor; null is rejected.
		/// </summary>
		internal DateType GetPeriodEndValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new DateType(curNode);
		}
		internal DateType GetPeriodEnd()
		{
			return GetPeriodEndAt(0);
		}
		internal void RemovePeriodEndAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
		}
		/// <summary>
		/// Removes the first PeriodEnd.
		/// </summary>
		internal void RemovePeriodEnd()
		{
			RemovePeriodEndAt(0);
		}
		/// <summary>
		/// Appends the wrapper's element as a PeriodEnd child.
		/// </summary>
		internal System.Xml.XmlNode AddPeriodEnd(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue);
		}
		internal void InsertPeriodEndAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}
		internal void ReplacePeriodEndAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}
		/// <summary>
		/// DeliveredOnDate: optional, single, DateType.
		/// </summary>
		internal static int DeliveredOnDateMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int DeliveredOnDateMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int DeliveredOnDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
			}
		}
		/// <summary>
		/// DateType over the first DeliveredOnDate node.
		/// </summary>
		internal DateType DeliveredOnDate
		{
			get
			{
				return GetDeliveredOnDateAt(0);
			}
		}
		internal static int GetDeliveredOnDateMinCount()
		{
			return 0;
		}
		internal static int GetDeliveredOnDateMaxCount()
		{
			return 1;
		}
		internal int GetDeliveredOnDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}
		internal bool HasDeliveredOnDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}
		/// <summary>
		/// Detached DeliveredOnDate element for a new DateType.
		/// </summary>
		internal DateType NewDeliveredOnDate()
		{
			return new DateType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"));
		}
		internal DateType GetDeliveredOnDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
		}
		internal System.Xml.XmlNode GetStartingDeliveredOnDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}
		internal System.Xml.XmlNode GetAdvancedDeliveredOnDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
		}
		/// <summary>
		/// Wraps the cursor node; a null cursor throws XmlException.
		/// </summary>
		internal DateType GetDeliveredOnDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new DateType(curNode);
		}
		internal DateType GetDeliveredOnDate()
		{
			return GetDeliveredOnDateAt(0);
		}
		internal void RemoveDeliveredOnDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
		}
		/// <summary>
		/// Removes the first DeliveredOnDate.
		/// </summary>
		internal void RemoveDeliveredOnDate()
		{
			RemoveDeliveredOnDateAt(0);
		}
		/// <summary>
		/// Appends the wrapper's element as a DeliveredOnDate child.
		/// </summary>
		internal System.Xml.XmlNode AddDeliveredOnDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
		}
		internal void InsertDeliveredOnDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}
		internal void ReplaceDeliveredOnDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}
		/// <summary>
		/// DateValidated, the last of the seven date children: optional, single, DateType.
		/// </summary>
		internal static int DateValidatedMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int DateValidatedMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int DateValidatedCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
			}
		}
		/// <summary>
		/// DateType over the first DateValidated node.
		/// </summary>
		internal DateType DateValidated
		{
			get
			{
				return GetDateValidatedAt(0);
			}
		}
		internal static int GetDateValidatedMinCount()
		{
			return 0;
		}
		internal static int GetDateValidatedMaxCount()
		{
			return 1;
		}
		internal int GetDateValidatedCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}
		internal bool HasDateValidated()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}
		/// <summary>
		/// Detached DateValidated element.
		/// </summary>
		internal DateType NewDateValidated()
		{
			return new DateType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"));
		}
		internal DateType GetDateValidatedAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
		}
		internal System.Xml.XmlNode GetStartingDateValidatedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}
		internal System.Xml.XmlNode GetAdvancedDateValidatedCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
		}
		/// <summary>
		/// Wraps the DateValidated node at the cursor; null throws XmlException.
		/// </summary>
		internal DateType GetDateValidatedValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new DateType(curNode);
		}
		internal DateType GetDateValidated()
		{
			return GetDateValidatedAt(0);
		}
		internal void RemoveDateValidatedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
		}
		/// <summary>
		/// Removes the first DateValidated child.
		/// </summary>
		internal void RemoveDateValidated()
		{
			RemoveDateValidatedAt(0);
		}
		/// <summary>
		/// Appends the wrapper's element as a DateValidated child.
		/// </summary>
		internal System.Xml.XmlNode AddDateValidated(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue);
		}
		internal void InsertDateValidatedAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}
		internal void ReplaceDateValidatedAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}
		/// <summary>
		/// Diagnosis is optional and may repeat up to twice: minimum 0, maximum 2. Nothing in the
		/// Add or Insert methods stops a third from being added.
		/// </summary>
		internal static int DiagnosisMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// The upper bound of 2 is what separates Diagnosis from the single-occurrence children
		/// above.
		/// </summary>
		internal static int DiagnosisMaxCount
		{
			get
			{
				return 2;
			}
		}
		/// <summary>
		/// Live count of Diagnosis children: 0, 1 or 2 in a document that meets the schema.
		/// </summary>
		internal int DiagnosisCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
			}
		}
		/// <summary>
		/// Only the first Diagnosis; use GetDiagnosisAt(1) or the collection to reach the second.
		/// </summary>
		internal DiagnosisType2 Diagnosis
		{
			get
			{
				return GetDiagnosisAt(0);
			}
		}
		internal static int GetDiagnosisMinCount()
		{
			return 0;
		}
		internal static int GetDiagnosisMaxCount()
		{
			return 2;
		}
		internal int GetDiagnosisCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}
		internal bool HasDiagnosis()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}
		/// <summary>
		/// Detached Diagnosis element wrapped in DiagnosisType2, waiting for AddDiagnosis or
		/// InsertDiagnosisAt.
		/// </summary>
		internal DiagnosisType2 NewDiagnosis()
		{
			return new DiagnosisType2((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Wraps the index-th Diagnosis node. With two present, index 0 is the first in document
		/// order and index 1 the second.
		/// </summary>
		internal DiagnosisType2 GetDiagnosisAt(int index)
		{
			return new DiagnosisType2(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
		}
		internal System.Xml.XmlNode GetStartingDiagnosisCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}
		internal System.Xml.XmlNode GetAdvancedDiagnosisCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
		}
		/// <summary>
		/// Wraps the cursor node; a null cursor throws XmlException("Out of range").
		/// </summary>
		internal DiagnosisType2 GetDiagnosisValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new DiagnosisType2(curNode);
		}
		internal DiagnosisType2 GetDiagnosis()
		{
			return GetDiagnosisAt(0);
		}
		/// <summary>
		/// Deletes one Diagnosis. If index 0 is removed when two exist, the former second becomes
		/// index 0.
		/// </summary>
		internal void RemoveDiagnosisAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
		}
		/// <summary>
		/// Clears every Diagnosis child, not just the first, because this element may repeat.
		/// </summary>
		internal void RemoveDiagnosis()
		{
			// Deletes index 0 until none remain. With two present it runs twice: first the
			// original index 0, then the shifted former index 1.
			while (HasDiagnosis())
				RemoveDiagnosisAt(0);
		}
		/// <summary>
		/// Appends another Diagnosis element after any existing ones.
		/// </summary>
		internal System.Xml.XmlNode AddDiagnosis(DiagnosisType2 newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
		}
		/// <summary>
		/// Inserts at position index. For example, index 0 with one Diagnosis present puts the new
		/// element in front of the existing one.
		/// </summary>
		internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}
		/// <summary>
		/// Replaces the index-th Diagnosis element; the count stays the same.
		/// </summary>
		internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}
		/// <summary>
		/// PriorAuthorization is optional and single, structured as PriorAuthorizationType.
		/// </summary>
		internal static int PriorAuthorizationMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int PriorAuthorizationMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int PriorAuthorizationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
			}
		}
		/// <summary>
		/// PriorAuthorizationType over the first PriorAuthorization node.
		/// </summary>
		internal PriorAuthorizationType PriorAuthorization
		{
			get
			{
				return GetPriorAuthorizationAt(0);
			}
		}
		internal static int GetPriorAuthorizationMinCount()
		{
			return 0;
		}
		internal static int GetPriorAuthorizationMaxCount()
		{
			return 1;
		}
		internal int GetPriorAuthorizationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}
		internal bool HasPriorAuthorization()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}
		/// <summary>
		/// Detached PriorAuthorization element, which appears in the XML only after being added.
		/// </summary>
		internal PriorAuthorizationType NewPriorAuthorization()
		{
			return new PriorAuthorizationType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Wraps the index-th PriorAuthorization node.
		/// </summary>
		internal PriorAuthorizationType GetPriorAuthorizationAt(int index)
		{
			return new PriorAuthorizationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
		}
		internal System.Xml.XmlNode GetStartingPriorAuthorizationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}
		internal System.Xml.XmlNode GetAdvancedPriorAuthorizationCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
		}
		/// <summary>
		/// Wraps the cursor node; a null cursor throws.
		/// </summary>
		internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new PriorAuthorizationType(curNode);
		}
		internal PriorAuthorizationType GetPriorAuthorization()
		{
			return GetPriorAuthorizationAt(0);
		}
		internal void RemovePriorAuthorizationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
		}
		/// <summary>
		/// Removes the first PriorAuthorization only.
		/// </summary>
		internal void RemovePriorAuthorization()
		{
			RemovePriorAuthorizationAt(0);
		}
		/// <summary>
		/// Appends the wrapper's element through AppendDomElement.
		/// </summary>
		internal System.Xml.XmlNode AddPriorAuthorization(PriorAuthorizationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
		}
		/// <summary>
		/// Inserts at index among PriorAuthorization children.
		/// </summary>
		internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}
		internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}
		/// <summary>
		/// DrugUseEvaluation is optional and may repeat up to five times.
		/// </summary>
		internal static int DrugUseEvaluationMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// Upper bound of 5, the same as DrugCoverageStatusCode.
		/// </summary>
		internal static int DrugUseEvaluationMaxCount
		{
			get
			{
				return 5;
			}
		}
		/// <summary>
		/// Live count of DrugUseEvaluation children, from 0 to 5 in a document that meets the
		/// schema.
		/// </summary>
		internal int DrugUseEvaluationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
			}
		}
		/// <summary>
		/// Only the first DrugUseEvaluation; use the collection or GetDrugUseEvaluationAt to reach
		/// the rest.
		/// </summary>
		internal DrugUseEvaluationType DrugUseEvaluation
		{
			get
			{
				return GetDrugUseEvaluationAt(0);
			}
		}
		internal static int GetDrugUseEvaluationMinCount()
		{
			return 0;
		}
		internal static int GetDrugUseEvaluationMaxCount()
		{
			return 5;
		}
		internal int GetDrugUseEvaluationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}
		internal bool HasDrugUseEvaluation()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}
		/// <summary>
		/// Detached DrugUseEvaluation element in a DrugUseEvaluationType wrapper.
		/// </summary>
		internal DrugUseEvaluationType NewDrugUseEvaluation()
		{
			return new DrugUseEvaluationType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Wraps the index-th DrugUseEvaluation node, where index 0 is the first in document order.
		/// </summary>
		internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index)
		{
			return new DrugUseEvaluationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
		}
		internal System.Xml.XmlNode GetStartingDrugUseEvaluationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}
		internal System.Xml.XmlNode GetAdvancedDrugUseEvaluationCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
		}
		/// <summary>
		/// Wraps the cursor node; a null cursor throws XmlException.
		/// </summary>
		internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new DrugUseEvaluationType(curNode);
		}
		internal DrugUseEvaluationType GetDrugUseEvaluation()
		{
			return GetDrugUseEvaluationAt(0);
		}
		/// <summary>
		/// Removes one DrugUseEvaluation; those after it shift down by one index.
		/// </summary>
		internal void RemoveDrugUseEvaluationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
		}
		/// <summary>
		/// Removes every DrugUseEvaluation by repeatedly deleting index 0. With five present the
		/// loop body runs five times.
		/// </summary>
		internal void RemoveDrugUseEvaluation()
		{
			while (HasDrugUseEvaluation())
				RemoveDrugUseEvaluationAt(0);
		}
		/// <summary>
		/// Appends another DrugUseEvaluation after the existing ones.
		/// </summary>
		internal System.Xml.XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
		}
		/// <summary>
		/// Inserts at index among the existing DrugUseEvaluation children.
		/// </summary>
		internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}
		internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}
		/// <summary>
		/// DrugCoverageStatusCode is optional, may repeat up to five times, and is held as text.
		/// </summary>
		internal static int DrugCoverageStatusCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// Same upper bound of 5 as DrugUseEvaluation.
		/// </summary>
		internal static int DrugCoverageStatusCodeMaxCount
		{
			get
			{
				return 5;
			}
		}
		internal int DrugCoverageStatusCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
			}
		}
		/// <summary>
		/// First code as a DrugCoverageStatusCodeType2 built from the element's text.
		/// </summary>
		internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode
		{
			get
			{
				return GetDrugCoverageStatusCodeAt(0);
			}
		}
		internal static int GetDrugCoverageStatusCodeMinCount()
		{
			return 0;
		}
		internal static int GetDrugCoverageStatusCodeMaxCount()
		{
			return 5;
		}
		internal int GetDrugCoverageStatusCodeCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}
		internal bool HasDrugCoverageStatusCode()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}
		/// <summary>
		/// Blank DrugCoverageStatusCodeType2 with no DOM link.
		/// </summary>
		internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode()
		{
			return new DrugCoverageStatusCodeType2();
		}
		/// <summary>
		/// Reads the index-th code via GetDomNodeValue into a new value object.
		/// </summary>
		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index)
		{
			return new DrugCoverageStatusCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
		}
		internal System.Xml.XmlNode GetStartingDrugCoverageStatusCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}
		internal System.Xml.XmlNode GetAdvancedDrugCoverageStatusCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
		}
		/// <summary>
		/// Reads the code from the cursor node's InnerText; a null cursor throws.
		/// </summary>
		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new DrugCoverageStatusCodeType2(curNode.InnerText);
		}
		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode()
		{
			return GetDrugCoverageStatusCodeAt(0);
		}
		internal void RemoveDrugCoverageStatusCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
		}
		/// <summary>
		/// Clears all codes by deleting index 0 until HasDrugCoverageStatusCode is false; with
		/// three codes that takes three passes.
		/// </summary>
		internal void RemoveDrugCoverageStatusCode()
		{
			while (HasDrugCoverageStatusCode())
				RemoveDrugCoverageStatusCodeAt(0);
		}
		/// <summary>
		/// Appends a code as text, or returns null without touching the DOM when newValue.IsNull()
		/// is true.
		/// </summary>
		internal System.Xml.XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Inserts a code at index; null values are skipped.
		/// </summary>
		internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
		}
		/// <summary>
		/// Replaces the text of the index-th code with newValue.ToString().
		/// </summary>
		internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
		}
		/// <summary>
		/// PriorAuthorizationStatus is optional and single, held as text.
		/// </summary>
		internal static int PriorAuthorizationStatusMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int PriorAuthorizationStatusMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int PriorAuthorizationStatusCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
			}
		}
		/// <summary>
		/// First PriorAuthorizationStatus text as a PriorAuthorizationStatusType value.
		/// </summary>
		internal PriorAuthorizationStatusType PriorAuthorizationStatus
		{
			get
			{
				return GetPriorAuthorizationStatusAt(0);
			}
		}
		internal static int GetPriorAuthorizationStatusMinCount()
		{
			return 0;
		}
		internal static int GetPriorAuthorizationStatusMaxCount()
		{
			return 1;
		}
		internal int GetPriorAuthorizationStatusCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}
		internal bool HasPriorAuthorizationStatus()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}
		/// <summary>
		/// Blank PriorAuthorizationStatusType, not bound to any node.
		/// </summary>
		internal PriorAuthorizationStatusType NewPriorAuthorizationStatus()
		{
			return new PriorAuthorizationStatusType();
		}
		/// <summary>
		/// Converts the index-th status text into a new value object.
		/// </summary>
		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index)
		{
			return new PriorAuthorizationStatusType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
		}
		internal System.Xml.XmlNode GetStartingPriorAuthorizationStatusCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}
		internal System.Xml.XmlNode GetAdvancedPriorAuthorizationStatusCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
		}
		/// <summary>
		/// Reads the status from InnerText at the cursor; null throws XmlException.
		/// </summary>
		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new PriorAuthorizationStatusType(curNode.InnerText);
		}
		internal PriorAuthorizationStatusType GetPriorAuthorizationStatus()
		{
			return GetPriorAuthorizationStatusAt(0);
		}
		internal void RemovePriorAuthorizationStatusAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
		}
		/// <summary>
		/// Removes the first PriorAuthorizationStatus.
		/// </summary>
		internal void RemovePriorAuthorizationStatus()
		{
			RemovePriorAuthorizationStatusAt(0);
		}
		/// <summary>
		/// Appends status text only for a value that is not null; otherwise returns null.
		/// </summary>
		internal System.Xml.XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Inserts status text at index unless the value is null.
		/// </summary>
		internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
		}
		/// <summary>
		/// Overwrites the index-th status text.
		/// </summary>
		internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
		}
		/// <summary>
		/// DoNotFill is optional and single, held as text.
		/// </summary>
		internal static int DoNotFillMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int DoNotFillMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int DoNotFillCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoNotFill");
			}
		}
		/// <summary>
		/// First DoNotFill text as a DoNotFillType value.
		/// </summary>
		internal DoNotFillType DoNotFill
		{
			get
			{
				return GetDoNotFillAt(0);
			}
		}
		internal static int GetDoNotFillMinCount()
		{
			return 0;
		}
		internal static int GetDoNotFillMaxCount()
		{
			return 1;
		}
		internal int GetDoNotFillCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DoNotFill");
		}
		internal bool HasDoNotFill()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoNotFill");
		}
		/// <summary>
		/// Blank DoNotFillType for building a value to add.
		/// </summary>
		internal DoNotFillType NewDoNotFill()
		{
			return new DoNotFillType();
		}
		/// <summary>
		/// Converts the index-th DoNotFill text via GetDomNodeValue.
		/// </summary>
		internal DoNotFillType GetDoNotFillAt(int index)
		{
			return new DoNotFillType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoNotFill", index)));
		}
		internal System.Xml.XmlNode GetStartingDoNotFillCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoNotFill");
		}
		internal System.Xml.XmlNode GetAdvancedDoNotFillCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoNotFill", curNode);
		}
		/// <summary>
		/// Reads DoNotFill from the cursor node's InnerText; a null cursor throws.
		/// </summary>
		internal DoNotFillType GetDoNotFillValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new DoNotFillType(curNode.InnerText);
		}
		internal DoNotFillType GetDoNotFill()
		{
			return GetDoNotFillAt(0);
		}
		internal void RemoveDoNotFillAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoNotFill", index);
		}
		/// <summary>
		/// Removes the first DoNotFill child.
		/// </summary>
		internal void RemoveDoNotFill()
		{
			RemoveDoNotFillAt(0);
		}
		/// <summary>
		/// Appends DoNotFill text, or returns null for a null value.
		/// </summary>
		internal System.Xml.XmlNode AddDoNotFill(DoNotFillType newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DoNotFill", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Inserts DoNotFill text at index, skipping null values.
		/// </summary>
		internal void InsertDoNotFillAt(DoNotFillType newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoNotFill", index, newValue.ToString());
		}
		/// <summary>
		/// Replaces the index-th DoNotFill text.
		/// </summary>
		internal void ReplaceDoNotFillAt(DoNotFillType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DoNotFill", index, newValue.ToString());
		}
		/// <summary>
		/// NeededNoLaterThan is optional and single. It is stored as text and converted through
		/// UtcDateType, unlike the DateType children, which are wrapped nodes.
		/// </summary>
		internal static int NeededNoLaterThanMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int NeededNoLaterThanMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int NeededNoLaterThanCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan");
			}
		}
		/// <summary>
		/// First NeededNoLaterThan text parsed into a UtcDateType.
		/// </summary>
		internal UtcDateType NeededNoLaterThan
		{
			get
			{
				return GetNeededNoLaterThanAt(0);
			}
		}
		internal static int GetNeededNoLaterThanMinCount()
		{
			return 0;
		}
		internal static int GetNeededNoLaterThanMaxCount()
		{
			return 1;
		}
		internal int GetNeededNoLaterThanCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan");
		}
		internal bool HasNeededNoLaterThan()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan");
		}
		/// <summary>
		/// Blank UtcDateType with no DOM link.
		/// </summary>
		internal UtcDateType NewNeededNoLaterThan()
		{
			return new UtcDateType();
		}
		/// <summary>
		/// Builds a UtcDateType from the index-th NeededNoLaterThan text.
		/// </summary>
		internal UtcDateType GetNeededNoLaterThanAt(int index)
		{
			return new UtcDateType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", index)));
		}
		internal System.Xml.XmlNode GetStartingNeededNoLaterThanCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan");
		}
		internal System.Xml.XmlNode GetAdvancedNeededNoLaterThanCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", curNode);
		}
		/// <summary>
		/// Builds the value from the cursor's InnerText; a null cursor throws XmlException.
		/// </summary>
		internal UtcDateType GetNeededNoLaterThanValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new UtcDateType(curNode.InnerText);
		}
		internal UtcDateType GetNeededNoLaterThan()
		{
			return GetNeededNoLaterThanAt(0);
		}
		internal void RemoveNeededNoLaterThanAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", index);
		}
		/// <summary>
		/// Removes the first NeededNoLaterThan.
		/// </summary>
		internal void RemoveNeededNoLaterThan()
		{
			RemoveNeededNoLaterThanAt(0);
		}
		/// <summary>
		/// Writes newValue.ToString() as a new NeededNoLaterThan element, so the XML text is
		/// whatever UtcDateType renders. A null value adds nothing and returns null.
		/// </summary>
		internal System.Xml.XmlNode AddNeededNoLaterThan(UtcDateType newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Inserts at index unless the value is null.
		/// </summary>
		internal void InsertNeededNoLaterThanAt(UtcDateType newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", index, newValue.ToString());
		}
		/// <summary>
		/// Replaces the index-th NeededNoLaterThan text with newValue's string form.
		/// </summary>
		internal void ReplaceNeededNoLaterThanAt(UtcDateType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", index, newValue.ToString());
		}
		/// <summary>
		/// TimeZone is optional and single, structured as TimeZoneType.
		/// </summary>
		internal static int TimeZoneMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int TimeZoneMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int TimeZoneCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone");
			}
		}
		/// <summary>
		/// TimeZoneType over the first TimeZone node.
		/// </summary>
		internal TimeZoneType TimeZone
		{
			get
			{
				return GetTimeZoneAt(0);
			}
		}
		internal static int GetTimeZoneMinCount()
		{
			return 0;
		}
		internal static int GetTimeZoneMaxCount()
		{
			return 1;
		}
		internal int GetTimeZoneCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone");
		}
		internal bool HasTimeZone()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone");
		}
		/// <summary>
		/// Detached TimeZone element wrapped in TimeZoneType; it needs AddTimeZone to appear in the
		/// XML.
		/// </summary>
		internal TimeZoneType NewTimeZone()
		{
			return new TimeZoneType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("TimeZone", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Wraps the index-th TimeZone node.
		/// </summary>
		internal TimeZoneType GetTimeZoneAt(int index)
		{
			return new TimeZoneType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone", index));
		}
		internal System.Xml.XmlNode GetStartingTimeZoneCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone");
		}
		internal System.Xml.XmlNode GetAdvancedTimeZoneCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone", curNode);
		}
		/// <summary>
		/// Wraps the cursor node; a null cursor throws XmlException.
		/// </summary>
		internal TimeZoneType GetTimeZoneValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new TimeZoneType(curNode);
		}
		internal TimeZoneType GetTimeZone()
		{
			return GetTimeZoneAt(0);
		}
		internal void RemoveTimeZoneAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone", index);
		}
		/// <summary>
		/// Removes the first TimeZone.
		/// </summary>
		internal void RemoveTimeZone()
		{
			RemoveTimeZoneAt(0);
		}
		/// <summary>
		/// Appends the TimeZoneType's element through AppendDomElement.
		/// </summary>
		internal System.Xml.XmlNode AddTimeZone(TimeZoneType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "TimeZone", newValue);
		}
		/// <summary>
		/// Inserts the wrapper's element at index.
		/// </summary>
		internal void InsertTimeZoneAt(TimeZoneType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "TimeZone", index, newValue);
		}
		/// <summary>
		/// Replaces the index-th TimeZone element.
		/// </summary>
		internal void ReplaceTimeZoneAt(TimeZoneType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "TimeZone", index, newValue);
		}
		/// <summary>
		/// NeededNoLaterThanReason is optional and single, held as text.
		/// </summary>
		internal static int NeededNoLaterThanReasonMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int NeededNoLaterThanReasonMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int NeededNoLaterThanReasonCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason");
			}
		}
		/// <summary>
		/// First reason text as an an__70.
		/// </summary>
		internal an__70 NeededNoLaterThanReason
		{
			get
			{
				return GetNeededNoLaterThanReasonAt(0);
			}
		}
		internal static int GetNeededNoLaterThanReasonMinCount()
		{
			return 0;
		}
		internal static int GetNeededNoLaterThanReasonMaxCount()
		{
			return 1;
		}
		internal int GetNeededNoLaterThanReasonCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason");
		}
		internal bool HasNeededNoLaterThanReason()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason");
		}
		/// <summary>
		/// Detached empty an__70.
		/// </summary>
		internal an__70 NewNeededNoLaterThanReason()
		{
			return new an__70();
		}
		/// <summary>
		/// Converts the index-th reason text into a new an__70.
		/// </summary>
		internal an__70 GetNeededNoLaterThanReasonAt(int index)
		{
			return new an__70(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", index)));
		}
		internal System.Xml.XmlNode GetStartingNeededNoLaterThanReasonCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason");
		}
		internal System.Xml.XmlNode GetAdvancedNeededNoLaterThanReasonCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", curNode);
		}
		/// <summary>
		/// Reads the reason from InnerText at the cursor; null throws XmlException.
		/// </summary>
		internal an__70 GetNeededNoLaterThanReasonValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new an__70(curNode.InnerText);
		}
		internal an__70 GetNeededNoLaterThanReason()
		{
			return GetNeededNoLaterThanReasonAt(0);
		}
		internal void RemoveNeededNoLaterThanReasonAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", index);
		}
		/// <summary>
		/// Removes the first NeededNoLaterThanReason.
		/// </summary>
		internal void RemoveNeededNoLaterThanReason()
		{
			RemoveNeededNoLaterThanReasonAt(0);
		}
		/// <summary>
		/// Appends reason text, or returns null when newValue.IsNull() is true.
		/// </summary>
		internal System.Xml.XmlNode AddNeededNoLaterThanReason(an__70 newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Inserts reason text at index unless the value is null.
		/// </summary>
		internal void InsertNeededNoLaterThanReasonAt(an__70 newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", index, newValue.ToString());
		}
		/// <summary>
		/// Overwrites the index-th reason text.
		/// </summary>
		internal void ReplaceNeededNoLaterThanReasonAt(an__70 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", index, newValue.ToString());
		}
		/// <summary>
		/// StructuredSIG is optional and unbounded: minimum 0, maximum Int32.MaxValue.
		/// </summary>
		internal static int StructuredSIGMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// Int32.MaxValue serves here as the unbounded maximum, not as a real limit on the number
		/// of elements.
		/// </summary>
		internal static int StructuredSIGMaxCount
		{
			get
			{
				return Int32.MaxValue;
			}
		}
		/// <summary>
		/// Live count of StructuredSIG children, with no fixed ceiling.
		/// </summary>
		internal int StructuredSIGCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
			}
		}
		/// <summary>
		/// Only the first StructuredSIG, wrapped in SIGType; the others are reached by index,
		/// cursor or collection.
		/// </summary>
		internal SIGType StructuredSIG
		{
			get
			{
				return GetStructuredSIGAt(0);
			}
		}
		internal static int GetStructuredSIGMinCount()
		{
			return 0;
		}
		internal static int GetStructuredSIGMaxCount()
		{
			return Int32.MaxValue;
		}
		internal int GetStructuredSIGCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}
		internal bool HasStructuredSIG()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}
		/// <summary>
		/// Detached StructuredSIG element in a SIGType wrapper, ready to fill and add.
		/// </summary>
		internal SIGType NewStructuredSIG()
		{
			return new SIGType((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Wraps the index-th StructuredSIG node in a fresh SIGType.
		/// </summary>
		internal SIGType GetStructuredSIGAt(int index)
		{
			return new SIGType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
		}
		/// <summary>
		/// A cursor walk suits this unbounded element: advance from the previous node until null
		/// instead of looping over indexes.
		/// </summary>
		internal System.Xml.XmlNode GetStartingStructuredSIGCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}
		/// <summary>
		/// Returns the following StructuredSIG sibling, or null after the last one.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedStructuredSIGCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
		}
		/// <summary>
		/// Wraps the cursor node; a null cursor throws XmlException("Out of range").
		/// </summary>
		internal SIGType GetStructuredSIGValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new SIGType(curNode);
		}
		internal SIGType GetStructuredSIG()
		{
			return GetStructuredSIGAt(0);
		}
		/// <summary>
		/// Deletes one StructuredSIG; every later one moves down an index.
		/// </summary>
		internal void RemoveStructuredSIGAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
		}
		/// <summary>
		/// Removes all StructuredSIG children, however many exist.
		/// </summary>
		internal void RemoveStructuredSIG()
		{
			// Always deletes index 0, so with four children the loop runs four times and leaves
			// none.
			while (HasStructuredSIG())
				RemoveStructuredSIGAt(0);
		}
		/// <summary>
		/// Appends another StructuredSIG after the existing ones.
		/// </summary>
		internal System.Xml.XmlNode AddStructuredSIG(SIGType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
		}
		/// <summary>
		/// Inserts at position index among StructuredSIG children.
		/// </summary>
		internal void InsertStructuredSIGAt(SIGType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}
		/// <summary>
		/// Replaces the index-th StructuredSIG element.
		/// </summary>
		internal void ReplaceStructuredSIGAt(SIGType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}
		/// <summary>
		/// Enumerable view over DrugDescription children. It stores only the parent, so each
		/// enumeration reads the DOM as it is at that moment.
		/// </summary>
		internal class DrugDescriptionCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Set once by SetCollectionParents; it stays null if that call is skipped.
			/// </summary>
			NewRxPrescribedMedicationType parent;
			/// <summary>
			/// Write-only; only the owning instance sets it.
			/// </summary>
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			/// <summary>
			/// Forwards the non-generic interface call to the typed GetEnumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			/// <summary>
			/// Returns a new enumerator on each call, so separate loops keep separate positions.
			/// </summary>
			internal DrugDescriptionEnumerator GetEnumerator()
			{
				return new DrugDescriptionEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based enumerator. It keeps an index, not a node, and asks the parent for the
		/// element at that index on each read.
		/// </summary>
		internal class DrugDescriptionEnumerator : System.Collections.IEnumerator
		{
			/// <summary>
			/// The wrapper whose DrugDescription children are walked.
			/// </summary>
			private readonly NewRxPrescribedMedicationType parent;
			/// <summary>
			/// Current position; -1 means before the first element.
			/// </summary>
			private int nIndex;

			/// <summary>
			/// Starts before the first element, so the first MoveNext lands on index 0.
			/// </summary>
			internal DrugDescriptionEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Looks up the element at nIndex every time it is read, so reading Current twice
			/// builds two separate value objects.
			/// </summary>
			internal an__105M Current
			{
				get
				{
					return parent.GetDrugDescriptionAt(nIndex);
				}
			}

			/// <summary>
			/// Returns to the starting position so the next MoveNext begins again at index 0.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances first, then compares against a freshly read count. With one
			/// DrugDescription, the first call gives index 0 and true, and the second gives index 1
			/// and false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DrugDescriptionCount);
			}

			/// <summary>
			/// Non-generic access returning the same typed value, boxed as object.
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
		/// Enumerable view over DrugCoded children, wired by SetCollectionParents.
		/// </summary>
		internal class DrugCodedCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal DrugCodedEnumerator GetEnumerator()
			{
				return new DrugCodedEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks DrugCoded by index from -1 upward.
		/// </summary>
		internal class DrugCodedEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal DrugCodedEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new DrugCodedType over the node at nIndex on each read.
			/// </summary>
			internal DrugCodedType Current
			{
				get
				{
					return parent.GetDrugCodedAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Re-reads DrugCodedCount on every step; with no DrugCoded present, the first call
			/// moves to 0 and returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DrugCodedCount);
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
		/// Enumerable view over Quantity children.
		/// </summary>
		internal class QuantityCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal QuantityEnumerator GetEnumerator()
			{
				return new QuantityEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over Quantity children.
		/// </summary>
		internal class QuantityEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal QuantityEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Wraps the Quantity node at the current index in a fresh QuantityType.
			/// </summary>
			internal QuantityType Current
			{
				get
				{
					return parent.GetQuantityAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Returns true while the index is below the live Quantity count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.QuantityCount);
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
		/// Enumerable view over DaysSupply text elements.
		/// </summary>
		internal class DaysSupplyCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal DaysSupplyEnumerator GetEnumerator()
			{
				return new DaysSupplyEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks DaysSupply values by index.
		/// </summary>
		internal class DaysSupplyEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal DaysSupplyEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Converts the text at the current index into a new n__3M on each read.
			/// </summary>
			internal n__3M Current
			{
				get
				{
					return parent.GetDaysSupplyAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Stops once the index reaches the live DaysSupply count; with none present, it
			/// returns false at once.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DaysSupplyCount);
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
		/// Enumerable view over Directions text elements.
		/// </summary>
		internal class DirectionsCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal DirectionsEnumerator GetEnumerator()
			{
				return new DirectionsEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over Directions.
		/// </summary>
		internal class DirectionsEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal DirectionsEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Reads the Directions text at the current index into a new an__140M.
			/// </summary>
			internal an__140M Current
			{
				get
				{
					return parent.GetDirectionsAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Compares the advanced index with DirectionsCount, which is read afresh every step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DirectionsCount);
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
		/// Enumerable view over Note text elements.
		/// </summary>
		internal class NoteCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal NoteEnumerator GetEnumerator()
			{
				return new NoteEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over Note values.
		/// </summary>
		internal class NoteEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal NoteEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// A new an__210 built from the Note text at nIndex.
			/// </summary>
			internal an__210 Current
			{
				get
				{
					return parent.GetNoteAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// True while nIndex is below NoteCount; for the optional Note this may be false on the
			/// first call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.NoteCount);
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
		/// Enumerable view over Refills children.
		/// </summary>
		internal class RefillsCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal RefillsEnumerator GetEnumerator()
			{
				return new RefillsEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over Refills wrappers.
		/// </summary>
		internal class RefillsEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal RefillsEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Wraps the Refills node at nIndex in a RefillsType2.
			/// </summary>
			internal RefillsType2 Current
			{
				get
				{
					return parent.GetRefillsAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Checks against the live RefillsCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.RefillsCount);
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
		/// Enumerable view over Substitutions text elements.
		/// </summary>
		internal class SubstitutionsCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal SubstitutionsEnumerator GetEnumerator()
			{
				return new SubstitutionsEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over Substitutions values.
		/// </summary>
		internal class SubstitutionsEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal SubstitutionsEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a SubstitutionsType3 from the text at nIndex.
			/// </summary>
			internal SubstitutionsType3 Current
			{
				get
				{
					return parent.GetSubstitutionsAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Returns true while nIndex is below SubstitutionsCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.SubstitutionsCount);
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
		/// Enumerable view over WrittenDate children.
		/// </summary>
		internal class WrittenDateCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal WrittenDateEnumerator GetEnumerator()
			{
				return new WrittenDateEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over WrittenDate wrappers.
		/// </summary>
		internal class WrittenDateEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal WrittenDateEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Wraps the WrittenDate node at nIndex in a new DateType.
			/// </summary>
			internal DateType Current
			{
				get
				{
					return parent.GetWrittenDateAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances and checks the live WrittenDate count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.WrittenDateCount);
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
		/// Enumerable view over LastFillDate children.
		/// </summary>
		internal class LastFillDateCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal LastFillDateEnumerator GetEnumerator()
			{
				return new LastFillDateEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over LastFillDate.
		/// </summary>
		internal class LastFillDateEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal LastFillDateEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// DateType over the LastFillDate node at nIndex.
			/// </summary>
			internal DateType Current
			{
				get
				{
					return parent.GetLastFillDateAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Bounded by LastFillDateCount, read on each step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.LastFillDateCount);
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
		/// Enumerable view over ExpirationDate children.
		/// </summary>
		internal class ExpirationDateCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal ExpirationDateEnumerator GetEnumerator()
			{
				return new ExpirationDateEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over ExpirationDate.
		/// </summary>
		internal class ExpirationDateEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal ExpirationDateEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// DateType over the ExpirationDate node at nIndex.
			/// </summary>
			internal DateType Current
			{
				get
				{
					return parent.GetExpirationDateAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Bounded by the live ExpirationDate count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ExpirationDateCount);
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
		/// Enumerable view over EffectiveDate children.
		/// </summary>
		internal class EffectiveDateCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal EffectiveDateEnumerator GetEnumerator()
			{
				return new EffectiveDateEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over EffectiveDate.
		/// </summary>
		internal class EffectiveDateEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal EffectiveDateEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// DateType over the EffectiveDate node at nIndex.
			/// </summary>
			internal DateType Current
			{
				get
				{
					return parent.GetEffectiveDateAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Stops once nIndex reaches EffectiveDateCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.EffectiveDateCount);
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
		/// Enumerable view over PeriodEnd children.
		/// </summary>
		internal class PeriodEndCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal PeriodEndEnumerator GetEnumerator()
			{
				return new PeriodEndEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over PeriodEnd.
		/// </summary>
		internal class PeriodEndEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal PeriodEndEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// DateType over the PeriodEnd node at nIndex.
			/// </summary>
			internal DateType Current
			{
				get
				{
					return parent.GetPeriodEndAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Bounded by the live PeriodEnd count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PeriodEndCount);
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
		/// Enumerable view over DeliveredOnDate children.
		/// </summary>
		internal class DeliveredOnDateCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal DeliveredOnDateEnumerator GetEnumerator()
			{
				return new DeliveredOnDateEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over DeliveredOnDate.
		/// </summary>
		internal class DeliveredOnDateEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal DeliveredOnDateEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// DateType over the DeliveredOnDate node at nIndex.
			/// </summary>
			internal DateType Current
			{
				get
				{
					return parent.GetDeliveredOnDateAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Stops at DeliveredOnDateCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DeliveredOnDateCount);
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
		/// Enumerable view over DateValidated children.
		/// </summary>
		internal class DateValidatedCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal DateValidatedEnumerator GetEnumerator()
			{
				return new DateValidatedEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over DateValidated.
		/// </summary>
		internal class DateValidatedEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal DateValidatedEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// DateType over the DateValidated node at nIndex.
			/// </summary>
			internal DateType Current
			{
				get
				{
					return parent.GetDateValidatedAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Bounded by the live DateValidated count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DateValidatedCount);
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
		/// Enumerable view over up to two Diagnosis children.
		/// </summary>
		internal class DiagnosisCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal DiagnosisEnumerator GetEnumerator()
			{
				return new DiagnosisEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over Diagnosis wrappers.
		/// </summary>
		internal class DiagnosisEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal DiagnosisEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Wraps the Diagnosis node at nIndex in a DiagnosisType2.
			/// </summary>
			internal DiagnosisType2 Current
			{
				get
				{
					return parent.GetDiagnosisAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// With two Diagnosis children the calls return true at index 0, true at 1 and false at
			/// 2. Removing one during the loop lowers the count that the next call sees.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DiagnosisCount);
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
		/// Enumerable view over PriorAuthorization children.
		/// </summary>
		internal class PriorAuthorizationCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal PriorAuthorizationEnumerator GetEnumerator()
			{
				return new PriorAuthorizationEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over PriorAuthorization.
		/// </summary>
		internal class PriorAuthorizationEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal PriorAuthorizationEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Wraps the PriorAuthorization node at nIndex.
			/// </summary>
			internal PriorAuthorizationType Current
			{
				get
				{
					return parent.GetPriorAuthorizationAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Bounded by the live PriorAuthorization count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PriorAuthorizationCount);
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
		/// Enumerable view over up to five DrugUseEvaluation children.
		/// </summary>
		internal class DrugUseEvaluationCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal DrugUseEvaluationEnumerator GetEnumerator()
			{
				return new DrugUseEvaluationEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over DrugUseEvaluation.
		/// </summary>
		internal class DrugUseEvaluationEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal DrugUseEvaluationEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Wraps the DrugUseEvaluation node at nIndex.
			/// </summary>
			internal DrugUseEvaluationType Current
			{
				get
				{
					return parent.GetDrugUseEvaluationAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Re-reads the count each step. If an element is inserted ahead of the current index
			/// mid-loop, the current item is visited again on the next step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DrugUseEvaluationCount);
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
		/// Enumerable view over up to five DrugCoverageStatusCode text elements.
		/// </summary>
		internal class DrugCoverageStatusCodeCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal DrugCoverageStatusCodeEnumerator GetEnumerator()
			{
				return new DrugCoverageStatusCodeEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over coverage status codes.
		/// </summary>
		internal class DrugCoverageStatusCodeEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal DrugCoverageStatusCodeEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a DrugCoverageStatusCodeType2 from the text at nIndex.
			/// </summary>
			internal DrugCoverageStatusCodeType2 Current
			{
				get
				{
					return parent.GetDrugCoverageStatusCodeAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// True while nIndex is below the live code count; for three codes that means indexes
			/// 0, 1 and 2.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DrugCoverageStatusCodeCount);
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
		/// Enumerable view over PriorAuthorizationStatus text elements.
		/// </summary>
		internal class PriorAuthorizationStatusCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal PriorAuthorizationStatusEnumerator GetEnumerator()
			{
				return new PriorAuthorizationStatusEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over status values.
		/// </summary>
		internal class PriorAuthorizationStatusEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal PriorAuthorizationStatusEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Converts the status text at nIndex into a new value object.
			/// </summary>
			internal PriorAuthorizationStatusType Current
			{
				get
				{
					return parent.GetPriorAuthorizationStatusAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Bounded by PriorAuthorizationStatusCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PriorAuthorizationStatusCount);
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
		/// Enumerable view over DoNotFill text elements.
		/// </summary>
		internal class DoNotFillCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal DoNotFillEnumerator GetEnumerator()
			{
				return new DoNotFillEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over DoNotFill values.
		/// </summary>
		internal class DoNotFillEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal DoNotFillEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a DoNotFillType from the text at nIndex.
			/// </summary>
			internal DoNotFillType Current
			{
				get
				{
					return parent.GetDoNotFillAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Bounded by the live DoNotFill count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DoNotFillCount);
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
		/// Enumerable view over NeededNoLaterThan text elements.
		/// </summary>
		internal class NeededNoLaterThanCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal NeededNoLaterThanEnumerator GetEnumerator()
			{
				return new NeededNoLaterThanEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over NeededNoLaterThan values.
		/// </summary>
		internal class NeededNoLaterThanEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal NeededNoLaterThanEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a UtcDateType from the text at nIndex.
			/// </summary>
			internal UtcDateType Current
			{
				get
				{
					return parent.GetNeededNoLaterThanAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Stops at NeededNoLaterThanCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.NeededNoLaterThanCount);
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
		/// Enumerable view over TimeZone children.
		/// </summary>
		internal class TimeZoneCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal TimeZoneEnumerator GetEnumerator()
			{
				return new TimeZoneEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over TimeZone wrappers.
		/// </summary>
		internal class TimeZoneEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal TimeZoneEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Wraps the TimeZone node at nIndex in a TimeZoneType.
			/// </summary>
			internal TimeZoneType Current
			{
				get
				{
					return parent.GetTimeZoneAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Bounded by the live TimeZone count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.TimeZoneCount);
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
		/// Enumerable view over NeededNoLaterThanReason text elements.
		/// </summary>
		internal class NeededNoLaterThanReasonCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal NeededNoLaterThanReasonEnumerator GetEnumerator()
			{
				return new NeededNoLaterThanReasonEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over reason values.
		/// </summary>
		internal class NeededNoLaterThanReasonEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal NeededNoLaterThanReasonEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds an an__70 from the reason text at nIndex.
			/// </summary>
			internal an__70 Current
			{
				get
				{
					return parent.GetNeededNoLaterThanReasonAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Bounded by NeededNoLaterThanReasonCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.NeededNoLaterThanReasonCount);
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
		/// Enumerable view over the unbounded StructuredSIG children.
		/// </summary>
		internal class StructuredSIGCollection : System.Collections.IEnumerable
		{
			NewRxPrescribedMedicationType parent;
			internal NewRxPrescribedMedicationType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal StructuredSIGEnumerator GetEnumerator()
			{
				return new StructuredSIGEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based walk over StructuredSIG wrappers.
		/// </summary>
		internal class StructuredSIGEnumerator : System.Collections.IEnumerator
		{
			private readonly NewRxPrescribedMedicationType parent;
			private int nIndex;

			internal StructuredSIGEnumerator(NewRxPrescribedMedicationType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Wraps the StructuredSIG node at nIndex in a new SIGType.
			/// </summary>
			internal SIGType Current
			{
				get
				{
					return parent.GetStructuredSIGAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Uses the live count, so removing the current item mid-loop skips one. With three
			/// SIGs, removing index 0 moves the old second to 0, and the next step moves to index
			/// 1, which is the old third.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.StructuredSIGCount);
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

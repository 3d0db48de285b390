/*
 * Wraps one XML element in the Surescripts messaging namespace and gives typed read, write and
 * enumerate access to its 24 named child elements, from DrugDescription through HistorySource.
 * Every accessor calls a helper on the base Node class at the moment it runs. The only state kept
 * here is the set of per-child collection objects, and each holds just a back reference that
 * SetCollectionParents sets in every constructor. Complex children are returned as wrapper types
 * built over the child node itself. Primitive children are read as a string value and written back
 * from the wrapper's ToString. AdjustPrefix walks the same children and recurses into complex
 * ones, and SetXsiType stamps an xsi:type attribute on the element.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	
	#pragma warning disable 1591
	/// <summary>
	/// Keeps no DOM data of its own beyond what the base Node holds. The 24 collection fields below
	/// exist only so the child elements can be enumerated with foreach, and they work only after a
	/// constructor has run SetCollectionParents.
	/// </summary>
	internal  class HistoryPrescribedMedicationType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		
		/// <summary>
		/// Enumerates DrugDescription children through the parent. The field is created during
		/// field initialization, before any constructor body runs, so SetCollectionParents always
		/// finds a non-null object to wire up.
		/// </summary>
		internal HistoryPrescribedMedicationType.DrugDescriptionCollection MyDrugDescriptions = new HistoryPrescribedMedicationType.DrugDescriptionCollection();
		internal HistoryPrescribedMedicationType.DrugCodedCollection MyDrugCodeds = new HistoryPrescribedMedicationType.DrugCodedCollection();
		/// <summary>
		/// Yields whatever number of Quantity elements the DOM holds when enumeration runs; the
		/// collection itself does not apply the limit of two from QuantityMaxCount.
		/// </summary>
		internal HistoryPrescribedMedicationType.QuantityCollection MyQuantitys = new HistoryPrescribedMedicationType.QuantityCollection();
		internal HistoryPrescribedMedicationType.DaysSupplyCollection MyDaysSupplys = new HistoryPrescribedMedicationType.DaysSupplyCollection();
		internal HistoryPrescribedMedicationType.DirectionsCollection MyDirectionss = new HistoryPrescribedMedicationType.DirectionsCollection();
		internal HistoryPrescribedMedicationType.NoteCollection MyNotes = new HistoryPrescribedMedicationType.NoteCollection();
		internal HistoryPrescribedMedicationType.RefillsCollection MyRefillss = new HistoryPrescribedMedicationType.RefillsCollection();
		internal HistoryPrescribedMedicationType.SubstitutionsCollection MySubstitutionss = new HistoryPrescribedMedicationType.SubstitutionsCollection();
		/// <summary>
		/// The seven date collections, WrittenDate through DateValidated, all yield DateType
		/// values, so code that treats dates generically can enumerate any of them the same way.
		/// </summary>
		internal HistoryPrescribedMedicationType.WrittenDateCollection MyWrittenDates = new HistoryPrescribedMedicationType.WrittenDateCollection();
		internal HistoryPrescribedMedicationType.LastFillDateCollection MyLastFillDates = new HistoryPrescribedMedicationType.LastFillDateCollection();
		internal HistoryPrescribedMedicationType.ExpirationDateCollection MyExpirationDates = new HistoryPrescribedMedicationType.ExpirationDateCollection();
		internal HistoryPrescribedMedicationType.EffectiveDateCollection MyEffectiveDates = new HistoryPrescribedMedicationType.EffectiveDateCollection();
		internal HistoryPrescribedMedicationType.PeriodEndCollection MyPeriodEnds = new HistoryPrescribedMedicationType.PeriodEndCollection();
		internal HistoryPrescribedMedicationType.DeliveredOnDateCollection MyDeliveredOnDates = new HistoryPrescribedMedicationType.DeliveredOnDateCollection();
		internal HistoryPrescribedMedicationType.DateValidatedCollection MyDateValidateds = new HistoryPrescribedMedicationType.DateValidatedCollection();
		/// <summary>
		/// Diagnosis is one of the six repeating children (with Quantity, Refills,
		/// DrugUseEvaluation, DrugCoverageStatusCode and StructuredSIG), so this collection can
		/// yield more than one item.
		/// </summary>
		internal HistoryPrescribedMedicationType.DiagnosisCollection MyDiagnosiss = new HistoryPrescribedMedicationType.DiagnosisCollection();
		internal HistoryPrescribedMedicationType.PriorAuthorizationCollection MyPriorAuthorizations = new HistoryPrescribedMedicationType.PriorAuthorizationCollection();
		internal HistoryPrescribedMedicationType.PharmacyCollection MyPharmacys = new HistoryPrescribedMedicationType.PharmacyCollection();
		internal HistoryPrescribedMedicationType.PrescriberCollection MyPrescribers = new HistoryPrescribedMedicationType.PrescriberCollection();
		internal HistoryPrescribedMedicationType.DrugUseEvaluationCollection MyDrugUseEvaluations = new HistoryPrescribedMedicationType.DrugUseEvaluationCollection();
		internal HistoryPrescribedMedicationType.DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new HistoryPrescribedMedicationType.DrugCoverageStatusCodeCollection();
		internal HistoryPrescribedMedicationType.PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new HistoryPrescribedMedicationType.PriorAuthorizationStatusCollection();
		/// <summary>
		/// StructuredSIG is the one child whose maximum is int.MaxValue, so this collection has no
		/// schema ceiling at all.
		/// </summary>
		internal HistoryPrescribedMedicationType.StructuredSIGCollection MyStructuredSIGs = new HistoryPrescribedMedicationType.StructuredSIGCollection();
		internal HistoryPrescribedMedicationType.HistorySourceCollection MyHistorySources = new HistoryPrescribedMedicationType.HistorySourceCollection();

		// Standard Constructors
		internal HistoryPrescribedMedicationType(System.Xml.XmlDocument doc) : base(doc)
		{
			// Links every collection field back to this instance. Without this call each
			// collection's parent stays null, and the first MoveNext on any of its enumerators
			// throws NullReferenceException when it reads the parent's count.
			SetCollectionParents();
		}
		internal HistoryPrescribedMedicationType(System.Xml.XmlNode node) : base(node)
		{
			// Same wiring as the document overload: a wrapper built over a raw XmlNode must
			// enumerate exactly like one built any other way, so every overload ends with this
			// call.
			SetCollectionParents();
		}
		internal HistoryPrescribedMedicationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			// Building from another Node still creates a fresh set of collections for this
			// instance; they point at the new wrapper, not at the node that was passed in.
			SetCollectionParents();
		}
		internal HistoryPrescribedMedicationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			// The overload that takes a namespace, prefix and name goes through the base
			// constructor first, so the collections are wired only after the base has set up the
			// underlying node.
			SetCollectionParents();
		}
		
		
		/// <summary>
		/// Visits each known child element kind in schema order and applies InternalAdjustPrefix to
		/// it. For complex children it also builds the matching wrapper and calls that wrapper's
		/// AdjustPrefix, so the adjustment descends the whole subtree. Children with other names,
		/// or in another namespace, are not visited by this method.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Starts at the first DrugDescription child and advances by name until the helper
			// returns null. DrugDescription is read as a primitive value elsewhere, so it has no
			// deeper level to recurse into.
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", Item))
			{
				// The second argument is true for every child kind handled in this method.
				InternalAdjustPrefix(Item, true);
			}
			// DrugCoded has children of its own, so this loop does two things per element: adjust
			// the element itself, then recurse into it.
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", Item))
			{
				InternalAdjustPrefix(Item, true);
				// A throwaway DrugCodedType wrapper is built over the same node just to run its
				// AdjustPrefix; the wrapper is not kept once the call returns.
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType(Item).AdjustPrefix();
			}
			// Quantity can repeat up to twice, and each occurrence is adjusted and recursed into
			// separately, so a message holding both gets two HistoryQuantityType passes.
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", Item))
			{
				InternalAdjustPrefix(Item, true);
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType(Item).AdjustPrefix();
			}
			// DaysSupply, Directions, Note and Substitutions are handled as flat values here:
			// prefix adjustment only, no wrapper, which matches their primitive-wrapper accessors
			// further down.
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", Item))
			{
				InternalAdjustPrefix(Item, true);
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", Item))
			{
				InternalAdjustPrefix(Item, true);
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", Item))
			{
				InternalAdjustPrefix(Item, true);
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", Item))
			{
				InternalAdjustPrefix(Item, true);
				// Refills elements recurse through MedicationHistoryRefillsType, the same wrapper
				// type the Refills accessors return.
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType(Item).AdjustPrefix();
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", Item))
			{
				InternalAdjustPrefix(Item, true);
			}
			// WrittenDate opens the run of seven date children; each one gets prefix adjustment
			// and then recursion through a DateType wrapper.
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", Item))
			{
				InternalAdjustPrefix(Item, true);
				// The DateType pass reaches whatever the date element holds inside, which the flat
				// adjustment above would leave untouched.
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(Item).AdjustPrefix();
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", Item))
			{
				InternalAdjustPrefix(Item, true);
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(Item).AdjustPrefix();
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", Item))
			{
				InternalAdjustPrefix(Item, true);
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(Item).AdjustPrefix();
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", Item))
			{
				InternalAdjustPrefix(Item, true);
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(Item).AdjustPrefix();
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", Item))
			{
				InternalAdjustPrefix(Item, true);
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(Item).AdjustPrefix();
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", Item))
			{
				InternalAdjustPrefix(Item, true);
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(Item).AdjustPrefix();
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", Item))
			{
				InternalAdjustPrefix(Item, true);
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(Item).AdjustPrefix();
			}
			// Diagnosis repeats up to twice; each element is recursed into through DiagnosisType2.
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", Item))
			{
				InternalAdjustPrefix(Item, true);
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2(Item).AdjustPrefix();
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", Item))
			{
				InternalAdjustPrefix(Item, true);
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType(Item).AdjustPrefix();
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", Item))
			{
				InternalAdjustPrefix(Item, true);
				// The Pharmacy child is recursed into as OptionalPharmacyType, the same type the
				// Pharmacy accessors return.
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType(Item).AdjustPrefix();
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", Item))
			{
				InternalAdjustPrefix(Item, true);
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType(Item).AdjustPrefix();
			}
			// Up to five DrugUseEvaluation elements may be present; each gets its own
			// HistoryDrugUseEvaluationType pass.
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", Item))
			{
				InternalAdjustPrefix(Item, true);
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType(Item).AdjustPrefix();
			}
			// DrugCoverageStatusCode repeats up to five times but is a primitive value, so each
			// occurrence gets prefix adjustment only, with no recursion.
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", Item))
			{
				InternalAdjustPrefix(Item, true);
			}
			// PriorAuthorizationStatus is also primitive, so it gets no recursion either.
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", Item))
			{
				InternalAdjustPrefix(Item, true);
			}
			// StructuredSIG has no upper bound, so this loop can run any number of times; each
			// element recurses through SIGType.
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", Item))
			{
				InternalAdjustPrefix(Item, true);
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType(Item).AdjustPrefix();
			}
			for (System.Xml.XmlNode Item = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource"); Item != null; Item = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource", Item))
			{
				InternalAdjustPrefix(Item, true);
				// HistorySource is the last child kind visited; its wrapper pass finishes the walk
				// for this element.
				new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType(Item).AdjustPrefix();
			}
		}
		
		/// <summary>
		/// Marks the wrapped element with an xsi:type attribute whose value is this type's name.
		/// The attribute goes into the XML Schema instance namespace by URI, and the value written
		/// carries no namespace prefix.
		/// </summary>
		internal void SetXsiType()
		{
			// The explicit cast throws InvalidCastException if the wrapped node is not an
			// XmlElement.
			System.Xml.XmlElement domElement = (System.Xml.XmlElement) domNode;
			// XmlElement.SetAttribute overwrites an existing attribute with the same local name
			// and namespace, so calling this twice still leaves a single xsi:type attribute.
			domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "HistoryPrescribedMedicationType");
		}
		
		/// <summary>
		/// Assigns this instance as the parent of all 24 collections. Each collection passes that
		/// parent to every enumerator it creates, and the enumerators read counts and items from
		/// it, so this must run before any foreach over a My... field.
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
			MyPharmacys.Parent = this;
			MyPrescribers.Parent = this;
			MyDrugUseEvaluations.Parent = this;
			MyDrugCoverageStatusCodes.Parent = this;
			MyPriorAuthorizationStatuss.Parent = this;
			MyStructuredSIGs.Parent = this;
			MyHistorySources.Parent = this;
		}
		
		
		// Child: DrugDescription (Cardinality is 1..1)
		static internal int DrugDescriptionMinCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Together with the minimum of 1, this makes DrugDescription required and single. These
		/// bounds are informational only: AddDrugDescription does not read them, so a second
		/// DrugDescription can still be appended.
		/// </summary>
		static internal int DrugDescriptionMaxCount
		{
			get
			{
				// Must stay equal to GetDrugDescriptionMaxCount; the property and method forms are
				// separate literals and both need changing if the cardinality changes.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Asks the base helper for element children named DrugDescription in the messaging
		/// namespace each time it is read. The enumerator uses it as the exclusive upper bound on
		/// indexes, so with one child the only valid index is 0.
		/// </summary>
		internal int DrugDescriptionCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
			}
		}
		
		// Accessor for the child element DrugDescription
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__105M DrugDescription
		{
			get
			{
				// Shortcut for index 0, the same as GetDrugDescription(); every read builds a new
				// an__105M.
				return GetDrugDescriptionAt(0);
			}
		}
		
		/// <summary>
		/// Method twin of DrugDescriptionMinCount, returning the schema minimum of 1.
		/// </summary>
		static internal int GetDrugDescriptionMinCount()
		{
			return 1;
		}
		
		static internal int GetDrugDescriptionMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Same query as the DrugDescriptionCount property; both go to the DOM on each call, so a
		/// loop that tests this in its condition pays one count per iteration.
		/// </summary>
		internal int GetDrugDescriptionCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}
		
		/// <summary>
		/// Presence test that builds no wrapper. Check it before calling the index 0 accessors on
		/// an element that may lack DrugDescription, since otherwise those accessors ask the base
		/// helper for an index that has no matching child.
		/// </summary>
		internal bool HasDrugDescription()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}
		
		// Factory method for creating a new element DrugDescription to be added to this node 
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__105M NewDrugDescription()
		{
			// Returns a wrapper made by the parameterless constructor and attached to no node;
			// nothing enters the DOM until the value is passed to AddDrugDescription,
			// InsertDrugDescriptionAt or ReplaceDrugDescriptionAt.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__105M();
		}
		
		// Accessor methods for child element: DrugDescription
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__105M GetDrugDescriptionAt(int index)
		{
			// Locates the index-th DrugDescription child, passes it through GetDomNodeValue, and
			// builds the wrapper from that result. The wrapper receives only that value, not the
			// child node, so ReplaceDrugDescriptionAt is the write path for this child.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__105M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
		}
		
		/// <summary>
		/// Cursor-style access. This returns the first DrugDescription node, which callers then
		/// pass to GetAdvancedDrugDescriptionCursor and GetDrugDescriptionValueAtCursor;
		/// AdjustPrefix walks children with the same pair of base helpers and treats null as the
		/// end.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDrugDescriptionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}
		
		/// <summary>
		/// Steps from curNode to the next DrugDescription sibling. Feed the result back in until it
		/// yields null, as the AdjustPrefix loops do.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedDrugDescriptionCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
		}
		
		/// <summary>
		/// Builds the wrapper from the cursor node's InnerText, not through GetDomNodeValue as
		/// GetDrugDescriptionAt does. For an element that contains markup, InnerText joins the text
		/// of all its descendants.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__105M GetDrugDescriptionValueAtCursor(System.Xml.XmlNode curNode)
		{
			// A null cursor means the walk has run past the last DrugDescription, so this throws
			// XmlException with the message Out of range instead of dereferencing null.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__105M(curNode.InnerText);
		}
		
		// Mutator methods for child element: DrugDescription
		// For cases where wrapper type is a primitive wrapper:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__105M GetDrugDescription()
		{
			// Getter placed among the mutators; it returns the same as the DrugDescription
			// property and GetDrugDescriptionAt(0).
			return GetDrugDescriptionAt(0);
		}
		
		/// <summary>
		/// Removes only the index-th DrugDescription. Later siblings of the same name shift down,
		/// so removing index 0 twice removes the first two.
		/// </summary>
		internal void RemoveDrugDescriptionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
		}
		
		/// <summary>
		/// Removes a single element at index 0. Under the 1..1 cardinality that is the whole child,
		/// but if the DOM held extra copies only the first is removed.
		/// </summary>
		internal void RemoveDrugDescription()
		{
			RemoveDrugDescriptionAt(0);
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal System.Xml.XmlNode AddDrugDescription(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__105M newValue)
		{
			// Writes nothing when the wrapper reports IsNull, so no empty DrugDescription element
			// is created. The method then returns null, which lets callers tell a skipped value
			// from a real append.
			if (!newValue.IsNull())
			{
				// Appends a new DrugDescription element whose content is newValue.ToString() and
				// returns the node the base helper created.
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
			}
			return null;
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void InsertDrugDescriptionAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__105M newValue, int index)
		{
			// Uses the same IsNull rule as AddDrugDescription, but because it returns void the
			// caller gets no sign when the value was skipped.
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
			}
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void ReplaceDrugDescriptionAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__105M newValue, int index)
		{
			// Unlike Add and Insert, Replace has no IsNull guard, so whatever newValue.ToString()
			// returns for a null-state value is written into the index-th DrugDescription.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
		}
		
		// Collection wrapper class
		internal  class DrugDescriptionCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Back reference assigned through Parent by SetCollectionParents; it stays null until
			/// then.
			/// </summary>
			private HistoryPrescribedMedicationType parent;
			/// <summary>
			/// Write-only: the collection never exposes its parent and only passes it to the
			/// enumerators it creates.
			/// </summary>
			internal HistoryPrescribedMedicationType Parent
			{
				set
				{
					parent = value;
				}
			}

			
			/// <summary>
			/// Non-generic IEnumerable entry point. It forwards to the typed GetEnumerator, so
			/// untyped callers get the same enumerator with Current returned as object.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			/// <summary>
			/// Typed entry point that foreach uses inside the assembly, so loop variables come out
			/// as an__105M. Each call makes a fresh enumerator positioned before the first item, so
			/// nested or repeated loops do not interfere.
			/// </summary>
			new internal HistoryPrescribedMedicationType.DrugDescriptionEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.DrugDescriptionEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of DrugDescriptionEnumerator children
		internal  class DrugDescriptionEnumerator : System.Collections.IEnumerator
		{
			/// <summary>
			/// Parent element queried on every step; it is fixed at construction and cannot be
			/// re-pointed.
			/// </summary>
			private readonly HistoryPrescribedMedicationType parent;
			/// <summary>
			/// Position among DrugDescription siblings, where -1 means before the first item.
			/// </summary>
			private int nIndex;
			/// <summary>
			/// Starts at -1 so that the first MoveNext lands on index 0.
			/// </summary>
			internal DrugDescriptionEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			/// <summary>
			/// Goes through the parent on each access, so two reads of Current return two distinct
			/// an__105M objects built from the same index.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__105M Current
			{
				get
				{
					return parent.GetDrugDescriptionAt(nIndex);
				}
			}
			
			/// <summary>
			/// Returns to the before-first position; the next MoveNext starts again at index 0 and
			/// sees the DOM as it is at that moment.
			/// </summary>
			public void  Reset()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// Increments first, then tests against the live count. With one DrugDescription the
			/// first call checks 0 &lt; 1 and returns true, and the second checks 1 &lt; 1 and
			/// returns false.
			/// </summary>
			public bool  MoveNext()
			{
				nIndex++;
				// The count is re-read on every call, so adding or removing DrugDescription
				// children during a loop changes where the loop stops.
				return nIndex < parent.DrugDescriptionCount;
			}

			/// <summary>
			/// Explicit IEnumerator.Current, forwarding to the typed property so non-generic
			/// callers see the same value.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: DrugCoded (Cardinality is 0..1)
		static internal int DrugCodedMinCount
		{
			get
			{
				// DrugCoded is optional: a minimum of 0 means a valid element may contain none, so
				// callers should test HasDrugCoded before reading index 0.
				return 0;
			}
		}
		
		/// <summary>
		/// With a maximum of 1, DrugCoded is optional and single; AddDrugCoded does not read this
		/// value.
		/// </summary>
		static internal int DrugCodedMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of DrugCoded children; on a conforming element the result is 0 or 1.
		/// </summary>
		internal int DrugCodedCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
			}
		}
		
		// Accessor for the child element DrugCoded
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType DrugCoded
		{
			get
			{
				// Reads index 0 whether or not a DrugCoded exists; pair it with HasDrugCoded on
				// elements where DrugCoded may be absent.
				return GetDrugCodedAt(0);
			}
		}
		
		static internal int GetDrugCodedMinCount()
		{
			return 0;
		}
		
		static internal int GetDrugCodedMaxCount()
		{
			return 1;
		}
		
		internal int GetDrugCodedCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}
		
		/// <summary>
		/// Cheaper than comparing DrugCodedCount with zero when only presence matters, and builds
		/// no wrapper.
		/// </summary>
		internal bool HasDrugCoded()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}
		
		// Factory method for creating a new element DrugCoded to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType NewDrugCoded()
		{
			// Creates a detached DrugCoded element in the same owner document and namespace and
			// wraps it. The element is not in the tree until AddDrugCoded, InsertDrugCodedAt or
			// ReplaceDrugCodedAt receives the wrapper, and CreateElement is given no prefix.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: DrugCoded
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType GetDrugCodedAt(int index)
		{
			// Unlike the primitive children, the DrugCodedType wrapper is built over the child
			// node itself, not over a value taken from it.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
		}
		
		internal System.Xml.XmlNode GetStartingDrugCodedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}
		
		internal System.Xml.XmlNode GetAdvancedDrugCodedCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType GetDrugCodedValueAtCursor(System.Xml.XmlNode curNode)
		{
			// Same Out of range guard as the other cursor readers; a null cursor means the
			// DrugCoded walk is finished.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Wraps the cursor node directly; no text is extracted for complex children.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType(curNode);
		}
		
		// Mutator methods for child element: DrugCoded
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType GetDrugCoded()
		{
			return GetDrugCodedAt(0);
		}
		
		internal void RemoveDrugCodedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
		}
		
		internal void RemoveDrugCoded()
		{
			// Single removal at index 0; with a maximum of 1 this clears DrugCoded on a conforming
			// element.
			RemoveDrugCodedAt(0);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddDrugCoded(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType newValue)
		{
			// Complex children have no IsNull check. The wrapper goes whole to AppendDomElement
			// together with the element name and namespace, and the node that helper returns is
			// passed back to the caller.
			return AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertDrugCodedAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType newValue, int index)
		{
			// Places the wrapper's content at position index among DrugCoded siblings through
			// InsertDomElementAt; nothing here checks the index or the maximum of 1.
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceDrugCodedAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType newValue, int index)
		{
			// Swaps the index-th DrugCoded for the given wrapper through ReplaceDomElementAt; the
			// name and namespace stay fixed as DrugCoded in the messaging namespace.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}
		
		// Collection wrapper class
		internal  class DrugCodedCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.DrugCodedEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.DrugCodedEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of DrugCodedEnumerator children
		internal  class DrugCodedEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal DrugCodedEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType Current
			{
				get
				{
					// Builds a DrugCodedType over the child at nIndex on each access; holding the
					// result does not pin the enumerator's position.
					return parent.GetDrugCodedAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// Since DrugCoded allows at most one occurrence, on a conforming element this
				// returns true at most once.
				return nIndex < parent.DrugCodedCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: Quantity (Cardinality is 0..2)
		static internal int QuantityMinCount
		{
			get
			{
				// Quantity is optional, so zero Quantity elements is a valid state and the
				// Quantity property must not be relied on without HasQuantity.
				return 0;
			}
		}
		
		static internal int QuantityMaxCount
		{
			get
			{
				// Quantity may repeat up to 2 times. Both index 0 and index 1 are valid when two
				// are present, but the Quantity property reads only index 0.
				return 2;
			}
		}
		
		
		/// <summary>
		/// Counts Quantity children live; it can return 0, 1 or 2 on a conforming element, and more
		/// if extra copies were appended.
		/// </summary>
		internal int QuantityCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
			}
		}
		
		// Accessor for the child element Quantity
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType Quantity
		{
			get
			{
				// Returns only the first Quantity; reach the second with GetQuantityAt(1) or by
				// enumerating MyQuantitys.
				return GetQuantityAt(0);
			}
		}
		
		static internal int GetQuantityMinCount()
		{
			return 0;
		}
		
		static internal int GetQuantityMaxCount()
		{
			return 2;
		}
		
		internal int GetQuantityCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}
		
		internal bool HasQuantity()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}
		
		// Factory method for creating a new element Quantity to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType NewQuantity()
		{
			// Creates a detached Quantity element and wraps it as HistoryQuantityType; it joins
			// the tree only when passed to AddQuantity, InsertQuantityAt or ReplaceQuantityAt.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: Quantity
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType GetQuantityAt(int index)
		{
			// With two Quantity children, index 0 is the first in document order and index 1 the
			// second.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
		}
		
		internal System.Xml.XmlNode GetStartingQuantityCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}
		
		internal System.Xml.XmlNode GetAdvancedQuantityCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType GetQuantityValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Wraps the cursor node without copying anything out of it.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType(curNode);
		}
		
		// Mutator methods for child element: Quantity
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType GetQuantity()
		{
			return GetQuantityAt(0);
		}
		
		internal void RemoveQuantityAt(int index)
		{
			// Removes one Quantity; removing index 0 when two exist leaves the former index 1 as
			// the new index 0.
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
		}
		
		internal void RemoveQuantity()
		{
			// Clears every Quantity, not just the first: the loop keeps removing index 0 while any
			// remain, so with two Quantity elements it runs twice. Optional single children use a
			// one-shot removal instead.
			while (HasQuantity())
			{
				RemoveQuantityAt(0);
			}
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddQuantity(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType newValue)
		{
			// Appending a third Quantity is not refused here, even though QuantityMaxCount is 2.
			return AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertQuantityAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType newValue, int index)
		{
			// Inserting at index 1 when one Quantity exists places the new element among the
			// Quantity siblings at that index, with no check against the maximum of 2.
			InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceQuantityAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}
		
		// Collection wrapper class
		internal  class QuantityCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.QuantityEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.QuantityEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of QuantityEnumerator children
		internal  class QuantityEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal QuantityEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryQuantityType Current
			{
				get
				{
					// Index-based read through the parent; it stays correct only while the
					// Quantity children keep their positions during the loop.
					return parent.GetQuantityAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// Removing the current item mid-loop skips the next one: with two Quantity
				// children, calling RemoveQuantityAt(0) while at index 0 makes the next check 1 <
				// 1 false.
				return nIndex < parent.QuantityCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: DaysSupply (Cardinality is 0..1)
		static internal int DaysSupplyMinCount
		{
			get
			{
				// DaysSupply is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int DaysSupplyMaxCount
		{
			get
			{
				// At most one DaysSupply; AddDaysSupply does not enforce this.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of DaysSupply children, re-queried on every read.
		/// </summary>
		internal int DaysSupplyCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
			}
		}
		
		// Accessor for the child element DaysSupply
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 DaysSupply
		{
			get
			{
				// Builds an an__35 from the first DaysSupply value on each read; call
				// HasDaysSupply first when DaysSupply may be missing.
				return GetDaysSupplyAt(0);
			}
		}
		
		static internal int GetDaysSupplyMinCount()
		{
			return 0;
		}
		
		static internal int GetDaysSupplyMaxCount()
		{
			return 1;
		}
		
		internal int GetDaysSupplyCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}
		
		internal bool HasDaysSupply()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}
		
		// Factory method for creating a new element DaysSupply to be added to this node 
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 NewDaysSupply()
		{
			// Returns an unattached an__35 from its parameterless constructor; set a value on it
			// before AddDaysSupply, because a wrapper that reports IsNull is skipped there.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35();
		}
		
		// Accessor methods for child element: DaysSupply
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 GetDaysSupplyAt(int index)
		{
			// Takes the DaysSupply value through GetDomNodeValue and builds the an__35 from it;
			// the wrapper holds no link to the node.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
		}
		
		internal System.Xml.XmlNode GetStartingDaysSupplyCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}
		
		internal System.Xml.XmlNode GetAdvancedDaysSupplyCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 GetDaysSupplyValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// The cursor variant reads InnerText rather than GetDomNodeValue, so the two read
			// paths can differ when the element holds more than a single text node.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35(curNode.InnerText);
		}
		
		// Mutator methods for child element: DaysSupply
		// For cases where wrapper type is a primitive wrapper:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 GetDaysSupply()
		{
			return GetDaysSupplyAt(0);
		}
		
		internal void RemoveDaysSupplyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
		}
		
		internal void RemoveDaysSupply()
		{
			// Removes the one DaysSupply at index 0; calling this when none exists still passes
			// index 0 to the base helper.
			RemoveDaysSupplyAt(0);
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal System.Xml.XmlNode AddDaysSupply(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 newValue)
		{
			// A null-state an__35 is dropped without error, and the method returns null instead of
			// a node.
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
			}
			// A null return here means nothing was appended, not that the append failed.
			return null;
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void InsertDaysSupplyAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 newValue, int index)
		{
			// Insert silently does nothing for a null-state value; check IsNull beforehand if the
			// caller needs to know.
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
			}
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void ReplaceDaysSupplyAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 newValue, int index)
		{
			// No IsNull guard: the ToString of whatever an__35 is passed becomes the new
			// DaysSupply content.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
		}
		
		// Collection wrapper class
		internal  class DaysSupplyCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.DaysSupplyEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.DaysSupplyEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of DaysSupplyEnumerator children
		internal  class DaysSupplyEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal DaysSupplyEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 Current
			{
				get
				{
					return parent.GetDaysSupplyAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// With at most one DaysSupply, MoveNext returns true once at most on a conforming
				// element.
				return nIndex < parent.DaysSupplyCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: Directions (Cardinality is 0..1)
		static internal int DirectionsMinCount
		{
			get
			{
				// Directions is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int DirectionsMaxCount
		{
			get
			{
				// Single occurrence at most; the maximum is 1, and it is not enforced by the
				// mutators.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Recounted from the DOM each time it is read.
		/// </summary>
		internal int DirectionsCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
			}
		}
		
		// Accessor for the child element Directions
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__140 Directions
		{
			get
			{
				// Returns an an__140 built from the first Directions value; guard with
				// HasDirections when Directions may be absent.
				return GetDirectionsAt(0);
			}
		}
		
		static internal int GetDirectionsMinCount()
		{
			return 0;
		}
		
		static internal int GetDirectionsMaxCount()
		{
			return 1;
		}
		
		internal int GetDirectionsCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}
		
		internal bool HasDirections()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}
		
		// Factory method for creating a new element Directions to be added to this node 
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__140 NewDirections()
		{
			// Parameterless an__140 attached to no node; nothing is written until it is added,
			// inserted or used in a replace.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__140();
		}
		
		// Accessor methods for child element: Directions
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__140 GetDirectionsAt(int index)
		{
			// Directions is read through GetDomNodeValue, like the other primitive children.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__140(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
		}
		
		internal System.Xml.XmlNode GetStartingDirectionsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}
		
		internal System.Xml.XmlNode GetAdvancedDirectionsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__140 GetDirectionsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Reads curNode.InnerText, so any markup nested inside Directions contributes its text
			// to the value.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__140(curNode.InnerText);
		}
		
		// Mutator methods for child element: Directions
		// For cases where wrapper type is a primitive wrapper:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__140 GetDirections()
		{
			return GetDirectionsAt(0);
		}
		
		internal void RemoveDirectionsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
		}
		
		internal void RemoveDirections()
		{
			// One-shot removal at index 0, which fits the maximum of 1.
			RemoveDirectionsAt(0);
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal System.Xml.XmlNode AddDirections(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__140 newValue)
		{
			// Skips a null-state an__140 and returns null; only a value whose IsNull is false
			// produces a Directions element.
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
			}
			return null;
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void InsertDirectionsAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__140 newValue, int index)
		{
			// Same IsNull skip as AddDirections, with no return value to show the skip.
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
			}
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void ReplaceDirectionsAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__140 newValue, int index)
		{
			// Writes newValue.ToString() over the index-th Directions with no IsNull guard.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
		}
		
		// Collection wrapper class
		internal  class DirectionsCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.DirectionsEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.DirectionsEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of DirectionsEnumerator children
		internal  class DirectionsEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal DirectionsEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__140 Current
			{
				get
				{
					// Each access builds a new an__140 for the current index.
					return parent.GetDirectionsAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// Stops when nIndex reaches DirectionsCount; on a conforming element at most one
				// item is yielded.
				return nIndex < parent.DirectionsCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: Note (Cardinality is 0..1)
		static internal int NoteMinCount
		{
			get
			{
				// Note is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int NoteMaxCount
		{
			get
			{
				// At most one Note, though AddNote does not check this.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of Note children.
		/// </summary>
		internal int NoteCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
			}
		}
		
		// Accessor for the child element Note
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__210 Note
		{
			get
			{
				// Reads the first Note as an__210; guard with HasNote if Note may be absent.
				return GetNoteAt(0);
			}
		}
		
		static internal int GetNoteMinCount()
		{
			return 0;
		}
		
		static internal int GetNoteMaxCount()
		{
			return 1;
		}
		
		internal int GetNoteCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}
		
		internal bool HasNote()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}
		
		// Factory method for creating a new element Note to be added to this node 
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__210 NewNote()
		{
			// Unattached an__210 from the parameterless constructor.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__210();
		}
		
		// Accessor methods for child element: Note
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__210 GetNoteAt(int index)
		{
			// Extracts the Note value with GetDomNodeValue and builds the an__210 from it.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__210(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
		}
		
		internal System.Xml.XmlNode GetStartingNoteCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}
		
		internal System.Xml.XmlNode GetAdvancedNoteCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__210 GetNoteValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// The InnerText-based cursor read for Note, which can differ from the GetDomNodeValue
			// path on mixed content.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__210(curNode.InnerText);
		}
		
		// Mutator methods for child element: Note
		// For cases where wrapper type is a primitive wrapper:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__210 GetNote()
		{
			return GetNoteAt(0);
		}
		
		internal void RemoveNoteAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
		}
		
		internal void RemoveNote()
		{
			// Removes only index 0; with the maximum of 1 that clears Note on a conforming
			// element.
			RemoveNoteAt(0);
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal System.Xml.XmlNode AddNote(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__210 newValue)
		{
			// A null-state an__210 produces no Note element, and the method returns null.
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
			}
			return null;
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void InsertNoteAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__210 newValue, int index)
		{
			// Insert skips null-state values without any signal to the caller.
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
			}
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void ReplaceNoteAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__210 newValue, int index)
		{
			// Replace writes ToString without checking IsNull.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
		}
		
		// Collection wrapper class
		internal  class NoteCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.NoteEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.NoteEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of NoteEnumerator children
		internal  class NoteEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal NoteEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__210 Current
			{
				get
				{
					// Builds a fresh an__210 on every access for the current index.
					return parent.GetNoteAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// Re-reads NoteCount on each call, so a Note added mid-loop is picked up if it
				// lands past the current index.
				return nIndex < parent.NoteCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: Refills (Cardinality is 0..2)
		static internal int RefillsMinCount
		{
			get
			{
				// Refills is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int RefillsMaxCount
		{
			get
			{
				// Refills may repeat up to 2 times; as with Quantity, only index 0 is reachable
				// through the Refills property.
				return 2;
			}
		}
		
		
		/// <summary>
		/// Counts Refills children live; 0, 1 or 2 on a conforming element.
		/// </summary>
		internal int RefillsCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
			}
		}
		
		// Accessor for the child element Refills
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType Refills
		{
			get
			{
				// Returns the first Refills only; use GetRefillsAt(1) or MyRefillss for the
				// second.
				return GetRefillsAt(0);
			}
		}
		
		static internal int GetRefillsMinCount()
		{
			return 0;
		}
		
		static internal int GetRefillsMaxCount()
		{
			return 2;
		}
		
		internal int GetRefillsCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}
		
		internal bool HasRefills()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}
		
		// Factory method for creating a new element Refills to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType NewRefills()
		{
			// Creates a detached Refills element wrapped as MedicationHistoryRefillsType; it
			// enters the tree only through AddRefills, InsertRefillsAt or ReplaceRefillsAt.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: Refills
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType GetRefillsAt(int index)
		{
			// Wraps the index-th Refills node itself rather than a value taken from it.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
		}
		
		internal System.Xml.XmlNode GetStartingRefillsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}
		
		internal System.Xml.XmlNode GetAdvancedRefillsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType GetRefillsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Wraps the cursor node directly, since Refills is a complex child.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType(curNode);
		}
		
		// Mutator methods for child element: Refills
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType GetRefills()
		{
			return GetRefillsAt(0);
		}
		
		internal void RemoveRefillsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
		}
		
		internal void RemoveRefills()
		{
			// Removes all Refills: the loop repeats removal at index 0 while HasRefills is true,
			// so two Refills elements take two passes.
			while (HasRefills())
			{
				RemoveRefillsAt(0);
			}
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddRefills(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType newValue)
		{
			// No count check: a third Refills is appended even though RefillsMaxCount is 2.
			return AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertRefillsAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType newValue, int index)
		{
			// Inserts the wrapper at the given index among Refills siblings through
			// InsertDomElementAt.
			InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceRefillsAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType newValue, int index)
		{
			// Replaces the index-th Refills with the wrapper's element; the name and namespace are
			// fixed here.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}
		
		// Collection wrapper class
		internal  class RefillsCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.RefillsEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.RefillsEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of RefillsEnumerator children
		internal  class RefillsEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal RefillsEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MedicationHistoryRefillsType Current
			{
				get
				{
					// Reads through the parent by index; each access builds a new
					// MedicationHistoryRefillsType.
					return parent.GetRefillsAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// With two Refills children, this returns true for indexes 0 and 1 and false at 2.
				return nIndex < parent.RefillsCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: Substitutions (Cardinality is 0..1)
		static internal int SubstitutionsMinCount
		{
			get
			{
				// Substitutions is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int SubstitutionsMaxCount
		{
			get
			{
				// At most one Substitutions; the mutators do not enforce this.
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
		
		// Accessor for the child element Substitutions
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SubstitutionsType2 Substitutions
		{
			get
			{
				// Substitutions is handled as a primitive value here, so the property returns a
				// SubstitutionsType2 built from text rather than a wrapper over the node.
				return GetSubstitutionsAt(0);
			}
		}
		
		static internal int GetSubstitutionsMinCount()
		{
			return 0;
		}
		
		static internal int GetSubstitutionsMaxCount()
		{
			return 1;
		}
		
		internal int GetSubstitutionsCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}
		
		internal bool HasSubstitutions()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}
		
		// Factory method for creating a new element Substitutions to be added to this node 
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SubstitutionsType2 NewSubstitutions()
		{
			// Unattached SubstitutionsType2 from the parameterless constructor; nothing is in the
			// DOM until it is added.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SubstitutionsType2();
		}
		
		// Accessor methods for child element: Substitutions
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SubstitutionsType2 GetSubstitutionsAt(int index)
		{
			// Builds SubstitutionsType2 from the GetDomNodeValue result, matching the flat
			// treatment Substitutions gets in AdjustPrefix.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SubstitutionsType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
		}
		
		internal System.Xml.XmlNode GetStartingSubstitutionsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}
		
		internal System.Xml.XmlNode GetAdvancedSubstitutionsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SubstitutionsType2 GetSubstitutionsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// The cursor path uses InnerText rather than GetDomNodeValue.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SubstitutionsType2(curNode.InnerText);
		}
		
		// Mutator methods for child element: Substitutions
		// For cases where wrapper type is a primitive wrapper:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SubstitutionsType2 GetSubstitutions()
		{
			return GetSubstitutionsAt(0);
		}
		
		internal void RemoveSubstitutionsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
		}
		
		internal void RemoveSubstitutions()
		{
			// Single removal at index 0.
			RemoveSubstitutionsAt(0);
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal System.Xml.XmlNode AddSubstitutions(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SubstitutionsType2 newValue)
		{
			// A null-state SubstitutionsType2 is skipped, and the method returns null.
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
			}
			return null;
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void InsertSubstitutionsAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SubstitutionsType2 newValue, int index)
		{
			// Skips null-state values silently.
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
			}
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void ReplaceSubstitutionsAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SubstitutionsType2 newValue, int index)
		{
			// Writes ToString with no IsNull check.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
		}
		
		// Collection wrapper class
		internal  class SubstitutionsCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.SubstitutionsEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.SubstitutionsEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of SubstitutionsEnumerator children
		internal  class SubstitutionsEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal SubstitutionsEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SubstitutionsType2 Current
			{
				get
				{
					// A fresh SubstitutionsType2 is built from the current index on every access.
					return parent.GetSubstitutionsAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// At most one step returns true on a conforming element.
				return nIndex < parent.SubstitutionsCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: WrittenDate (Cardinality is 1..1)
		static internal int WrittenDateMinCount
		{
			get
			{
				// WrittenDate is required: the minimum is 1, unlike the other six date children,
				// which are optional.
				return 1;
			}
		}
		
		static internal int WrittenDateMaxCount
		{
			get
			{
				// Exactly one WrittenDate is expected; nothing in AddWrittenDate prevents a
				// second.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count; 1 on a conforming element.
		/// </summary>
		internal int WrittenDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
			}
		}
		
		// Accessor for the child element WrittenDate
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType WrittenDate
		{
			get
			{
				// Because WrittenDate is required, a conforming element always has an index 0 for
				// this property to read.
				return GetWrittenDateAt(0);
			}
		}
		
		static internal int GetWrittenDateMinCount()
		{
			return 1;
		}
		
		static internal int GetWrittenDateMaxCount()
		{
			return 1;
		}
		
		internal int GetWrittenDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}
		
		internal bool HasWrittenDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}
		
		// Factory method for creating a new element WrittenDate to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType NewWrittenDate()
		{
			// Creates a detached WrittenDate element wrapped as DateType; it joins the tree only
			// when passed to a mutator.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: WrittenDate
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetWrittenDateAt(int index)
		{
			// The DateType is built over the WrittenDate node itself.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
		}
		
		internal System.Xml.XmlNode GetStartingWrittenDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}
		
		internal System.Xml.XmlNode GetAdvancedWrittenDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetWrittenDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Wraps the cursor node directly; a null cursor is rejected just above with Out of
			// range.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(curNode);
		}
		
		// Mutator methods for child element: WrittenDate
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetWrittenDate()
		{
			return GetWrittenDateAt(0);
		}
		
		internal void RemoveWrittenDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
		}
		
		internal void RemoveWrittenDate()
		{
			// Removes the WrittenDate at index 0, which on a conforming element leaves none;
			// nothing here checks the minimum of 1.
			RemoveWrittenDateAt(0);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddWrittenDate(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue)
		{
			// Appends the DateType's element as WrittenDate through AppendDomElement and returns
			// the resulting node.
			return AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertWrittenDateAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Inserts at the given index among WrittenDate siblings, with no check against the
			// 1..1 cardinality.
			InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceWrittenDateAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Replacing index 0 is the way to change WrittenDate while keeping exactly one.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}
		
		// Collection wrapper class
		internal  class WrittenDateCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.WrittenDateEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.WrittenDateEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of WrittenDateEnumerator children
		internal  class WrittenDateEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal WrittenDateEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType Current
			{
				get
				{
					// Each access builds a new DateType over the current WrittenDate.
					return parent.GetWrittenDateAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// With exactly one WrittenDate, MoveNext returns true once and then false.
				return nIndex < parent.WrittenDateCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: LastFillDate (Cardinality is 0..1)
		static internal int LastFillDateMinCount
		{
			get
			{
				// LastFillDate is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int LastFillDateMaxCount
		{
			get
			{
				// At most one LastFillDate.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of LastFillDate children.
		/// </summary>
		internal int LastFillDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
			}
		}
		
		// Accessor for the child element LastFillDate
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType LastFillDate
		{
			get
			{
				// Reads index 0 as DateType; check HasLastFillDate first, since LastFillDate may
				// be absent.
				return GetLastFillDateAt(0);
			}
		}
		
		static internal int GetLastFillDateMinCount()
		{
			return 0;
		}
		
		static internal int GetLastFillDateMaxCount()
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
		
		// Factory method for creating a new element LastFillDate to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType NewLastFillDate()
		{
			// Detached LastFillDate element wrapped as DateType, attached only by a mutator.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: LastFillDate
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetLastFillDateAt(int index)
		{
			// Wraps the index-th LastFillDate node itself.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
		}
		
		internal System.Xml.XmlNode GetStartingLastFillDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}
		
		internal System.Xml.XmlNode GetAdvancedLastFillDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetLastFillDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read for LastFillDate; it wraps the node without copying.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(curNode);
		}
		
		// Mutator methods for child element: LastFillDate
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetLastFillDate()
		{
			return GetLastFillDateAt(0);
		}
		
		internal void RemoveLastFillDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
		}
		
		internal void RemoveLastFillDate()
		{
			// One-shot removal at index 0.
			RemoveLastFillDateAt(0);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddLastFillDate(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue)
		{
			// No IsNull check for complex children; the DateType is appended as given.
			return AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertLastFillDateAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Inserts the DateType's element at index among LastFillDate siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceLastFillDateAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Replaces the index-th LastFillDate.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}
		
		// Collection wrapper class
		internal  class LastFillDateCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.LastFillDateEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.LastFillDateEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of LastFillDateEnumerator children
		internal  class LastFillDateEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal LastFillDateEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType Current
			{
				get
				{
					// Returns a new DateType for the current index on each access.
					return parent.GetLastFillDateAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// At most one true result on a conforming element.
				return nIndex < parent.LastFillDateCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: ExpirationDate (Cardinality is 0..1)
		static internal int ExpirationDateMinCount
		{
			get
			{
				// ExpirationDate is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int ExpirationDateMaxCount
		{
			get
			{
				// At most one ExpirationDate.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Counts ExpirationDate children live.
		/// </summary>
		internal int ExpirationDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
			}
		}
		
		// Accessor for the child element ExpirationDate
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType ExpirationDate
		{
			get
			{
				// Index 0 read; guard with HasExpirationDate when it may be absent.
				return GetExpirationDateAt(0);
			}
		}
		
		static internal int GetExpirationDateMinCount()
		{
			return 0;
		}
		
		static internal int GetExpirationDateMaxCount()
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
		
		// Factory method for creating a new element ExpirationDate to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType NewExpirationDate()
		{
			// Detached ExpirationDate element wrapped as DateType.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: ExpirationDate
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetExpirationDateAt(int index)
		{
			// Wraps the index-th ExpirationDate node.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
		}
		
		internal System.Xml.XmlNode GetStartingExpirationDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}
		
		internal System.Xml.XmlNode GetAdvancedExpirationDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetExpirationDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read that wraps the ExpirationDate node as found.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(curNode);
		}
		
		// Mutator methods for child element: ExpirationDate
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetExpirationDate()
		{
			return GetExpirationDateAt(0);
		}
		
		internal void RemoveExpirationDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
		}
		
		internal void RemoveExpirationDate()
		{
			// Removes the single ExpirationDate at index 0.
			RemoveExpirationDateAt(0);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddExpirationDate(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue)
		{
			// Appends the DateType as ExpirationDate, with no count check.
			return AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertExpirationDateAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Inserts at the given position among ExpirationDate siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceExpirationDateAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Replaces the index-th ExpirationDate.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}
		
		// Collection wrapper class
		internal  class ExpirationDateCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.ExpirationDateEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.ExpirationDateEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of ExpirationDateEnumerator children
		internal  class ExpirationDateEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal ExpirationDateEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType Current
			{
				get
				{
					// A new DateType is built on each access.
					return parent.GetExpirationDateAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// Stops once nIndex reaches ExpirationDateCount.
				return nIndex < parent.ExpirationDateCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: EffectiveDate (Cardinality is 0..1)
		static internal int EffectiveDateMinCount
		{
			get
			{
				// EffectiveDate is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int EffectiveDateMaxCount
		{
			get
			{
				// At most one EffectiveDate.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of EffectiveDate children.
		/// </summary>
		internal int EffectiveDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
			}
		}
		
		// Accessor for the child element EffectiveDate
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType EffectiveDate
		{
			get
			{
				// Reads index 0; guard with HasEffectiveDate when EffectiveDate may be absent.
				return GetEffectiveDateAt(0);
			}
		}
		
		static internal int GetEffectiveDateMinCount()
		{
			return 0;
		}
		
		static internal int GetEffectiveDateMaxCount()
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
		
		// Factory method for creating a new element EffectiveDate to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType NewEffectiveDate()
		{
			// Detached EffectiveDate element wrapped as DateType.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: EffectiveDate
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetEffectiveDateAt(int index)
		{
			// Wraps the index-th EffectiveDate node itself.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
		}
		
		internal System.Xml.XmlNode GetStartingEffectiveDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}
		
		internal System.Xml.XmlNode GetAdvancedEffectiveDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetEffectiveDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read for EffectiveDate.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(curNode);
		}
		
		// Mutator methods for child element: EffectiveDate
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetEffectiveDate()
		{
			return GetEffectiveDateAt(0);
		}
		
		internal void RemoveEffectiveDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
		}
		
		internal void RemoveEffectiveDate()
		{
			// Single removal at index 0.
			RemoveEffectiveDateAt(0);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddEffectiveDate(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue)
		{
			// Appends without any IsNull or count check.
			return AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertEffectiveDateAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Inserts at index among EffectiveDate siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceEffectiveDateAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Replaces the index-th EffectiveDate.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}
		
		// Collection wrapper class
		internal  class EffectiveDateCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.EffectiveDateEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.EffectiveDateEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of EffectiveDateEnumerator children
		internal  class EffectiveDateEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal EffectiveDateEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType Current
			{
				get
				{
					// Each access builds a fresh DateType.
					return parent.GetEffectiveDateAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// On a conforming element this yields at most one EffectiveDate.
				return nIndex < parent.EffectiveDateCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: PeriodEnd (Cardinality is 0..1)
		static internal int PeriodEndMinCount
		{
			get
			{
				// PeriodEnd is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int PeriodEndMaxCount
		{
			get
			{
				// At most one PeriodEnd.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of PeriodEnd children.
		/// </summary>
		internal int PeriodEndCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
			}
		}
		
		// Accessor for the child element PeriodEnd
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType PeriodEnd
		{
			get
			{
				// Reads index 0; check HasPeriodEnd first when PeriodEnd may be absent.
				return GetPeriodEndAt(0);
			}
		}
		
		static internal int GetPeriodEndMinCount()
		{
			return 0;
		}
		
		static internal int GetPeriodEndMaxCount()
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
		
		// Factory method for creating a new element PeriodEnd to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType NewPeriodEnd()
		{
			// Detached PeriodEnd element wrapped as DateType.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: PeriodEnd
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetPeriodEndAt(int index)
		{
			// Wraps the index-th PeriodEnd node.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
		}
		
		internal System.Xml.XmlNode GetStartingPeriodEndCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}
		
		internal System.Xml.XmlNode GetAdvancedPeriodEndCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetPeriodEndValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read for PeriodEnd that wraps the node directly.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(curNode);
		}
		
		// Mutator methods for child element: PeriodEnd
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetPeriodEnd()
		{
			return GetPeriodEndAt(0);
		}
		
		internal void RemovePeriodEndAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
		}
		
		internal void RemovePeriodEnd()
		{
			// One-shot removal at index 0.
			RemovePeriodEndAt(0);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddPeriodEnd(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue)
		{
			// Appends the DateType as PeriodEnd without checking the maximum.
			return AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertPeriodEndAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Inserts at index among PeriodEnd siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplacePeriodEndAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Replaces the index-th PeriodEnd.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}
		
		// Collection wrapper class
		internal  class PeriodEndCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.PeriodEndEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.PeriodEndEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of PeriodEndEnumerator children
		internal  class PeriodEndEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal PeriodEndEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType Current
			{
				get
				{
					// Fresh DateType per access.
					return parent.GetPeriodEndAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// Compares against the live PeriodEndCount on every step.
				return nIndex < parent.PeriodEndCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: DeliveredOnDate (Cardinality is 0..1)
		static internal int DeliveredOnDateMinCount
		{
			get
			{
				// DeliveredOnDate is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int DeliveredOnDateMaxCount
		{
			get
			{
				// At most one DeliveredOnDate.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of DeliveredOnDate children.
		/// </summary>
		internal int DeliveredOnDateCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
			}
		}
		
		// Accessor for the child element DeliveredOnDate
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType DeliveredOnDate
		{
			get
			{
				// Reads index 0; guard with HasDeliveredOnDate when it may be absent.
				return GetDeliveredOnDateAt(0);
			}
		}
		
		static internal int GetDeliveredOnDateMinCount()
		{
			return 0;
		}
		
		static internal int GetDeliveredOnDateMaxCount()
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
		
		// Factory method for creating a new element DeliveredOnDate to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType NewDeliveredOnDate()
		{
			// Detached DeliveredOnDate element wrapped as DateType.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: DeliveredOnDate
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetDeliveredOnDateAt(int index)
		{
			// Wraps the index-th DeliveredOnDate node.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
		}
		
		internal System.Xml.XmlNode GetStartingDeliveredOnDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}
		
		internal System.Xml.XmlNode GetAdvancedDeliveredOnDateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetDeliveredOnDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read for DeliveredOnDate.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(curNode);
		}
		
		// Mutator methods for child element: DeliveredOnDate
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetDeliveredOnDate()
		{
			return GetDeliveredOnDateAt(0);
		}
		
		internal void RemoveDeliveredOnDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
		}
		
		internal void RemoveDeliveredOnDate()
		{
			// Removes the single DeliveredOnDate at index 0.
			RemoveDeliveredOnDateAt(0);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddDeliveredOnDate(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue)
		{
			// Appends as DeliveredOnDate with no count check.
			return AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertDeliveredOnDateAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Inserts at the given index among DeliveredOnDate siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceDeliveredOnDateAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Replaces the index-th DeliveredOnDate.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}
		
		// Collection wrapper class
		internal  class DeliveredOnDateCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.DeliveredOnDateEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.DeliveredOnDateEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of DeliveredOnDateEnumerator children
		internal  class DeliveredOnDateEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal DeliveredOnDateEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType Current
			{
				get
				{
					// A new DateType is built on each access.
					return parent.GetDeliveredOnDateAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// Yields at most one DeliveredOnDate on a conforming element.
				return nIndex < parent.DeliveredOnDateCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: DateValidated (Cardinality is 0..1)
		static internal int DateValidatedMinCount
		{
			get
			{
				// DateValidated is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int DateValidatedMaxCount
		{
			get
			{
				// At most one DateValidated.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of DateValidated children.
		/// </summary>
		internal int DateValidatedCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
			}
		}
		
		// Accessor for the child element DateValidated
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType DateValidated
		{
			get
			{
				// Reads index 0; check HasDateValidated when DateValidated may be absent.
				return GetDateValidatedAt(0);
			}
		}
		
		static internal int GetDateValidatedMinCount()
		{
			return 0;
		}
		
		static internal int GetDateValidatedMaxCount()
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
		
		// Factory method for creating a new element DateValidated to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType NewDateValidated()
		{
			// Detached DateValidated element wrapped as DateType.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: DateValidated
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetDateValidatedAt(int index)
		{
			// Wraps the index-th DateValidated node.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
		}
		
		internal System.Xml.XmlNode GetStartingDateValidatedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}
		
		internal System.Xml.XmlNode GetAdvancedDateValidatedCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetDateValidatedValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read for DateValidated.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(curNode);
		}
		
		// Mutator methods for child element: DateValidated
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType GetDateValidated()
		{
			return GetDateValidatedAt(0);
		}
		
		internal void RemoveDateValidatedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
		}
		
		internal void RemoveDateValidated()
		{
			// One-shot removal at index 0.
			RemoveDateValidatedAt(0);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddDateValidated(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue)
		{
			// Appends the DateType as DateValidated.
			return AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertDateValidatedAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Inserts at index among DateValidated siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceDateValidatedAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType newValue, int index)
		{
			// Replaces the index-th DateValidated.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}
		
		// Collection wrapper class
		internal  class DateValidatedCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.DateValidatedEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.DateValidatedEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of DateValidatedEnumerator children
		internal  class DateValidatedEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal DateValidatedEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType Current
			{
				get
				{
					// Fresh DateType per access.
					return parent.GetDateValidatedAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// Stops when nIndex reaches the live DateValidatedCount.
				return nIndex < parent.DateValidatedCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: Diagnosis (Cardinality is 0..2)
		static internal int DiagnosisMinCount
		{
			get
			{
				// Diagnosis is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int DiagnosisMaxCount
		{
			get
			{
				// Diagnosis may repeat up to 2 times; the Diagnosis property reaches only the
				// first.
				return 2;
			}
		}
		
		
		/// <summary>
		/// Live count of Diagnosis children; 0, 1 or 2 on a conforming element.
		/// </summary>
		internal int DiagnosisCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
			}
		}
		
		// Accessor for the child element Diagnosis
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2 Diagnosis
		{
			get
			{
				// Returns the first Diagnosis only; use GetDiagnosisAt(1) or MyDiagnosiss for the
				// second.
				return GetDiagnosisAt(0);
			}
		}
		
		static internal int GetDiagnosisMinCount()
		{
			return 0;
		}
		
		static internal int GetDiagnosisMaxCount()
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
		
		// Factory method for creating a new element Diagnosis to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2 NewDiagnosis()
		{
			// Detached Diagnosis element wrapped as DiagnosisType2, attached only through a
			// mutator.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: Diagnosis
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2 GetDiagnosisAt(int index)
		{
			// Wraps the index-th Diagnosis node itself.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
		}
		
		internal System.Xml.XmlNode GetStartingDiagnosisCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}
		
		internal System.Xml.XmlNode GetAdvancedDiagnosisCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2 GetDiagnosisValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read that wraps the Diagnosis node directly.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2(curNode);
		}
		
		// Mutator methods for child element: Diagnosis
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2 GetDiagnosis()
		{
			return GetDiagnosisAt(0);
		}
		
		internal void RemoveDiagnosisAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
		}
		
		internal void RemoveDiagnosis()
		{
			// Removes every Diagnosis by repeatedly taking index 0 while any remain; two Diagnosis
			// elements mean two passes.
			while (HasDiagnosis())
			{
				RemoveDiagnosisAt(0);
			}
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddDiagnosis(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2 newValue)
		{
			// A third Diagnosis is not refused here, even though DiagnosisMaxCount is 2.
			return AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertDiagnosisAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2 newValue, int index)
		{
			// Inserts at index among Diagnosis siblings, for example index 0 to place a new one
			// ahead of an existing one.
			InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceDiagnosisAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2 newValue, int index)
		{
			// Replaces the index-th Diagnosis.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}
		
		// Collection wrapper class
		internal  class DiagnosisCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.DiagnosisEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.DiagnosisEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of DiagnosisEnumerator children
		internal  class DiagnosisEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal DiagnosisEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2 Current
			{
				get
				{
					// A new DiagnosisType2 is built on each access.
					return parent.GetDiagnosisAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// With two Diagnosis children, true is returned for indexes 0 and 1, then false at
				// 2.
				return nIndex < parent.DiagnosisCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: PriorAuthorization (Cardinality is 0..1)
		static internal int PriorAuthorizationMinCount
		{
			get
			{
				// PriorAuthorization is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int PriorAuthorizationMaxCount
		{
			get
			{
				// At most one PriorAuthorization.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of PriorAuthorization children.
		/// </summary>
		internal int PriorAuthorizationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
			}
		}
		
		// Accessor for the child element PriorAuthorization
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType PriorAuthorization
		{
			get
			{
				// Reads index 0; guard with HasPriorAuthorization when it may be absent.
				return GetPriorAuthorizationAt(0);
			}
		}
		
		static internal int GetPriorAuthorizationMinCount()
		{
			return 0;
		}
		
		static internal int GetPriorAuthorizationMaxCount()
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
		
		// Factory method for creating a new element PriorAuthorization to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType NewPriorAuthorization()
		{
			// Detached PriorAuthorization element wrapped as PriorAuthorizationType.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: PriorAuthorization
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType GetPriorAuthorizationAt(int index)
		{
			// Wraps the index-th PriorAuthorization node.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
		}
		
		internal System.Xml.XmlNode GetStartingPriorAuthorizationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}
		
		internal System.Xml.XmlNode GetAdvancedPriorAuthorizationCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType GetPriorAuthorizationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read for PriorAuthorization.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType(curNode);
		}
		
		// Mutator methods for child element: PriorAuthorization
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType GetPriorAuthorization()
		{
			return GetPriorAuthorizationAt(0);
		}
		
		internal void RemovePriorAuthorizationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
		}
		
		internal void RemovePriorAuthorization()
		{
			// Single removal at index 0.
			RemovePriorAuthorizationAt(0);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddPriorAuthorization(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType newValue)
		{
			// Appends without a count check.
			return AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertPriorAuthorizationAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType newValue, int index)
		{
			// Inserts at index among PriorAuthorization siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplacePriorAuthorizationAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType newValue, int index)
		{
			// Replaces the index-th PriorAuthorization.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}
		
		// Collection wrapper class
		internal  class PriorAuthorizationCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.PriorAuthorizationEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.PriorAuthorizationEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of PriorAuthorizationEnumerator children
		internal  class PriorAuthorizationEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal PriorAuthorizationEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType Current
			{
				get
				{
					// A fresh PriorAuthorizationType is built per access.
					return parent.GetPriorAuthorizationAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// At most one true result on a conforming element.
				return nIndex < parent.PriorAuthorizationCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: Pharmacy (Cardinality is 0..1)
		static internal int PharmacyMinCount
		{
			get
			{
				// Pharmacy is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int PharmacyMaxCount
		{
			get
			{
				// At most one Pharmacy.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of Pharmacy children.
		/// </summary>
		internal int PharmacyCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
			}
		}
		
		// Accessor for the child element Pharmacy
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType Pharmacy
		{
			get
			{
				// Reads index 0 as OptionalPharmacyType; check HasPharmacy first.
				return GetPharmacyAt(0);
			}
		}
		
		static internal int GetPharmacyMinCount()
		{
			return 0;
		}
		
		static internal int GetPharmacyMaxCount()
		{
			return 1;
		}
		
		internal int GetPharmacyCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
		}
		
		internal bool HasPharmacy()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
		}
		
		// Factory method for creating a new element Pharmacy to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType NewPharmacy()
		{
			// Detached Pharmacy element wrapped as OptionalPharmacyType.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("Pharmacy", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: Pharmacy
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType GetPharmacyAt(int index)
		{
			// Wraps the index-th Pharmacy node.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index));
		}
		
		internal System.Xml.XmlNode GetStartingPharmacyCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
		}
		
		internal System.Xml.XmlNode GetAdvancedPharmacyCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType GetPharmacyValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read for Pharmacy.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType(curNode);
		}
		
		// Mutator methods for child element: Pharmacy
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType GetPharmacy()
		{
			return GetPharmacyAt(0);
		}
		
		internal void RemovePharmacyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index);
		}
		
		internal void RemovePharmacy()
		{
			// One-shot removal at index 0.
			RemovePharmacyAt(0);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddPharmacy(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType newValue)
		{
			// Appends the wrapper as Pharmacy without checking the maximum.
			return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacy", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertPharmacyAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType newValue, int index)
		{
			// Inserts at index among Pharmacy siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplacePharmacyAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType newValue, int index)
		{
			// Replaces the index-th Pharmacy.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
		}
		
		// Collection wrapper class
		internal  class PharmacyCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.PharmacyEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.PharmacyEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of PharmacyEnumerator children
		internal  class PharmacyEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal PharmacyEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.OptionalPharmacyType Current
			{
				get
				{
					// A new OptionalPharmacyType is built per access.
					return parent.GetPharmacyAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// Stops once nIndex reaches PharmacyCount.
				return nIndex < parent.PharmacyCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: Prescriber (Cardinality is 0..1)
		static internal int PrescriberMinCount
		{
			get
			{
				// Prescriber is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int PrescriberMaxCount
		{
			get
			{
				// At most one Prescriber.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of Prescriber children.
		/// </summary>
		internal int PrescriberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
			}
		}
		
		// Accessor for the child element Prescriber
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType Prescriber
		{
			get
			{
				// Reads index 0 as HistoryPrescriberType; check HasPrescriber first.
				return GetPrescriberAt(0);
			}
		}
		
		static internal int GetPrescriberMinCount()
		{
			return 0;
		}
		
		static internal int GetPrescriberMaxCount()
		{
			return 1;
		}
		
		internal int GetPrescriberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}
		
		internal bool HasPrescriber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}
		
		// Factory method for creating a new element Prescriber to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType NewPrescriber()
		{
			// Detached Prescriber element wrapped as HistoryPrescriberType.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("Prescriber", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: Prescriber
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType GetPrescriberAt(int index)
		{
			// Wraps the index-th Prescriber node.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));
		}
		
		internal System.Xml.XmlNode GetStartingPrescriberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}
		
		internal System.Xml.XmlNode GetAdvancedPrescriberCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType GetPrescriberValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read for Prescriber.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType(curNode);
		}
		
		// Mutator methods for child element: Prescriber
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType GetPrescriber()
		{
			return GetPrescriberAt(0);
		}
		
		internal void RemovePrescriberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index);
		}
		
		internal void RemovePrescriber()
		{
			// Single removal at index 0.
			RemovePrescriberAt(0);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddPrescriber(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType newValue)
		{
			// Appends without a count check.
			return AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertPrescriberAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType newValue, int index)
		{
			// Inserts at index among Prescriber siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplacePrescriberAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType newValue, int index)
		{
			// Replaces the index-th Prescriber.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
		}
		
		// Collection wrapper class
		internal  class PrescriberCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.PrescriberEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.PrescriberEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of PrescriberEnumerator children
		internal  class PrescriberEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal PrescriberEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryPrescriberType Current
			{
				get
				{
					// A fresh HistoryPrescriberType is built per access.
					return parent.GetPrescriberAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// At most one Prescriber is yielded on a conforming element.
				return nIndex < parent.PrescriberCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: DrugUseEvaluation (Cardinality is 0..5)
		static internal int DrugUseEvaluationMinCount
		{
			get
			{
				// DrugUseEvaluation is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int DrugUseEvaluationMaxCount
		{
			get
			{
				// DrugUseEvaluation may repeat up to 5 times, the largest finite maximum among
				// these children.
				return 5;
			}
		}
		
		
		/// <summary>
		/// Live count, from 0 to 5 on a conforming element.
		/// </summary>
		internal int DrugUseEvaluationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
			}
		}
		
		// Accessor for the child element DrugUseEvaluation
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType DrugUseEvaluation
		{
			get
			{
				// Returns only the first DrugUseEvaluation; the others are reached by index or
				// through MyDrugUseEvaluations.
				return GetDrugUseEvaluationAt(0);
			}
		}
		
		static internal int GetDrugUseEvaluationMinCount()
		{
			return 0;
		}
		
		static internal int GetDrugUseEvaluationMaxCount()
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
		
		// Factory method for creating a new element DrugUseEvaluation to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType NewDrugUseEvaluation()
		{
			// Detached DrugUseEvaluation element wrapped as HistoryDrugUseEvaluationType.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: DrugUseEvaluation
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType GetDrugUseEvaluationAt(int index)
		{
			// Valid indexes run from 0 to DrugUseEvaluationCount - 1; with five present, that is 0
			// through 4.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
		}
		
		internal System.Xml.XmlNode GetStartingDrugUseEvaluationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}
		
		internal System.Xml.XmlNode GetAdvancedDrugUseEvaluationCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read for DrugUseEvaluation.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType(curNode);
		}
		
		// Mutator methods for child element: DrugUseEvaluation
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType GetDrugUseEvaluation()
		{
			return GetDrugUseEvaluationAt(0);
		}
		
		internal void RemoveDrugUseEvaluationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
		}
		
		internal void RemoveDrugUseEvaluation()
		{
			// Removes all DrugUseEvaluation children; with five present the loop removes index 0
			// five times.
			while (HasDrugUseEvaluation())
			{
				RemoveDrugUseEvaluationAt(0);
			}
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddDrugUseEvaluation(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType newValue)
		{
			// A sixth DrugUseEvaluation is not refused here.
			return AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertDrugUseEvaluationAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType newValue, int index)
		{
			// Inserts at index among DrugUseEvaluation siblings, with no check against the maximum
			// of 5.
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceDrugUseEvaluationAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType newValue, int index)
		{
			// Replaces the index-th DrugUseEvaluation.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}
		
		// Collection wrapper class
		internal  class DrugUseEvaluationCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.DrugUseEvaluationEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.DrugUseEvaluationEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of DrugUseEvaluationEnumerator children
		internal  class DrugUseEvaluationEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal DrugUseEvaluationEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistoryDrugUseEvaluationType Current
			{
				get
				{
					// A new HistoryDrugUseEvaluationType is built per access.
					return parent.GetDrugUseEvaluationAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// With five children this returns true for indexes 0 to 4 and false at 5.
				return nIndex < parent.DrugUseEvaluationCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: DrugCoverageStatusCode (Cardinality is 0..5)
		static internal int DrugCoverageStatusCodeMinCount
		{
			get
			{
				// DrugCoverageStatusCode is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int DrugCoverageStatusCodeMaxCount
		{
			get
			{
				// Up to 5 DrugCoverageStatusCode values; this is the only repeating child handled
				// as a primitive.
				return 5;
			}
		}
		
		
		/// <summary>
		/// Live count, from 0 to 5 on a conforming element.
		/// </summary>
		internal int DrugCoverageStatusCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
			}
		}
		
		// Accessor for the child element DrugCoverageStatusCode
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCoverageStatusCodeType2 DrugCoverageStatusCode
		{
			get
			{
				// Reads the first value as DrugCoverageStatusCodeType2; the others need an index
				// or the collection.
				return GetDrugCoverageStatusCodeAt(0);
			}
		}
		
		static internal int GetDrugCoverageStatusCodeMinCount()
		{
			return 0;
		}
		
		static internal int GetDrugCoverageStatusCodeMaxCount()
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
		
		// Factory method for creating a new element DrugCoverageStatusCode to be added to this node 
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode()
		{
			// Parameterless DrugCoverageStatusCodeType2 attached to no node.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCoverageStatusCodeType2();
		}
		
		// Accessor methods for child element: DrugCoverageStatusCode
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index)
		{
			// Builds the wrapper from GetDomNodeValue of the index-th DrugCoverageStatusCode.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCoverageStatusCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
		}
		
		internal System.Xml.XmlNode GetStartingDrugCoverageStatusCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}
		
		internal System.Xml.XmlNode GetAdvancedDrugCoverageStatusCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// The cursor path reads InnerText instead of GetDomNodeValue.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCoverageStatusCodeType2(curNode.InnerText);
		}
		
		// Mutator methods for child element: DrugCoverageStatusCode
		// For cases where wrapper type is a primitive wrapper:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode()
		{
			return GetDrugCoverageStatusCodeAt(0);
		}
		
		internal void RemoveDrugCoverageStatusCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
		}
		
		internal void RemoveDrugCoverageStatusCode()
		{
			// Clears all DrugCoverageStatusCode values by removing index 0 while any remain; three
			// present means three passes.
			while (HasDrugCoverageStatusCode())
			{
				RemoveDrugCoverageStatusCodeAt(0);
			}
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal System.Xml.XmlNode AddDrugCoverageStatusCode(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCoverageStatusCodeType2 newValue)
		{
			// A null-state value is skipped and null is returned, so repeated adds of empty
			// wrappers leave the count unchanged.
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
			}
			return null;
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void InsertDrugCoverageStatusCodeAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCoverageStatusCodeType2 newValue, int index)
		{
			// Insert skips null-state values without any signal to the caller.
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
			}
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void ReplaceDrugCoverageStatusCodeAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCoverageStatusCodeType2 newValue, int index)
		{
			// Replace writes ToString without checking IsNull.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
		}
		
		// Collection wrapper class
		internal  class DrugCoverageStatusCodeCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.DrugCoverageStatusCodeEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.DrugCoverageStatusCodeEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of DrugCoverageStatusCodeEnumerator children
		internal  class DrugCoverageStatusCodeEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal DrugCoverageStatusCodeEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCoverageStatusCodeType2 Current
			{
				get
				{
					// A fresh DrugCoverageStatusCodeType2 is built per access.
					return parent.GetDrugCoverageStatusCodeAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// With three values, MoveNext returns true for indexes 0, 1 and 2 and false at 3.
				return nIndex < parent.DrugCoverageStatusCodeCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: PriorAuthorizationStatus (Cardinality is 0..1)
		static internal int PriorAuthorizationStatusMinCount
		{
			get
			{
				// PriorAuthorizationStatus is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int PriorAuthorizationStatusMaxCount
		{
			get
			{
				// At most one PriorAuthorizationStatus.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of PriorAuthorizationStatus children.
		/// </summary>
		internal int PriorAuthorizationStatusCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
			}
		}
		
		// Accessor for the child element PriorAuthorizationStatus
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationStatusType PriorAuthorizationStatus
		{
			get
			{
				// Reads index 0 as PriorAuthorizationStatusType; check HasPriorAuthorizationStatus
				// first.
				return GetPriorAuthorizationStatusAt(0);
			}
		}
		
		static internal int GetPriorAuthorizationStatusMinCount()
		{
			return 0;
		}
		
		static internal int GetPriorAuthorizationStatusMaxCount()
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
		
		// Factory method for creating a new element PriorAuthorizationStatus to be added to this node 
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationStatusType NewPriorAuthorizationStatus()
		{
			// Unattached PriorAuthorizationStatusType from the parameterless constructor.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationStatusType();
		}
		
		// Accessor methods for child element: PriorAuthorizationStatus
		// For cases where wrapper type is a primitive wrapper: 
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index)
		{
			// Built from the GetDomNodeValue result of the index-th child.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationStatusType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
		}
		
		internal System.Xml.XmlNode GetStartingPriorAuthorizationStatusCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}
		
		internal System.Xml.XmlNode GetAdvancedPriorAuthorizationStatusCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read through InnerText.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationStatusType(curNode.InnerText);
		}
		
		// Mutator methods for child element: PriorAuthorizationStatus
		// For cases where wrapper type is a primitive wrapper:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationStatusType GetPriorAuthorizationStatus()
		{
			return GetPriorAuthorizationStatusAt(0);
		}
		
		internal void RemovePriorAuthorizationStatusAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
		}
		
		internal void RemovePriorAuthorizationStatus()
		{
			// Single removal at index 0.
			RemovePriorAuthorizationStatusAt(0);
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal System.Xml.XmlNode AddPriorAuthorizationStatus(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationStatusType newValue)
		{
			// A null-state value is skipped and null is returned.
			if (!newValue.IsNull())
			{
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
			}
			return null;
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void InsertPriorAuthorizationStatusAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationStatusType newValue, int index)
		{
			// Insert skips null-state values silently.
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
			}
		}
		
		// For cases where wrapper type is a primitive wrapper: 
		internal void ReplacePriorAuthorizationStatusAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationStatusType newValue, int index)
		{
			// Replace has no IsNull guard.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
		}
		
		// Collection wrapper class
		internal  class PriorAuthorizationStatusCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.PriorAuthorizationStatusEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.PriorAuthorizationStatusEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of PriorAuthorizationStatusEnumerator children
		internal  class PriorAuthorizationStatusEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal PriorAuthorizationStatusEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationStatusType Current
			{
				get
				{
					// A new PriorAuthorizationStatusType is built per access.
					return parent.GetPriorAuthorizationStatusAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// At most one true result on a conforming element.
				return nIndex < parent.PriorAuthorizationStatusCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: StructuredSIG (Cardinality is 0..unbounded)
		static internal int StructuredSIGMinCount
		{
			get
			{
				// StructuredSIG is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int StructuredSIGMaxCount
		{
			get
			{
				// int.MaxValue stands for an unbounded maximum, so any count check based on this
				// value always allows another StructuredSIG.
				return int.MaxValue;
			}
		}
		
		
		/// <summary>
		/// Live count of StructuredSIG children, with no schema ceiling.
		/// </summary>
		internal int StructuredSIGCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
			}
		}
		
		// Accessor for the child element StructuredSIG
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType StructuredSIG
		{
			get
			{
				// Returns only the first StructuredSIG; enumerate MyStructuredSIGs for the rest.
				return GetStructuredSIGAt(0);
			}
		}
		
		static internal int GetStructuredSIGMinCount()
		{
			return 0;
		}
		
		static internal int GetStructuredSIGMaxCount()
		{
			// Method twin of StructuredSIGMaxCount, also int.MaxValue.
			return int.MaxValue;
		}
		
		internal int GetStructuredSIGCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}
		
		internal bool HasStructuredSIG()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}
		
		// Factory method for creating a new element StructuredSIG to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType NewStructuredSIG()
		{
			// Detached StructuredSIG element wrapped as SIGType, attached only through a mutator.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: StructuredSIG
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType GetStructuredSIGAt(int index)
		{
			// Wraps the index-th StructuredSIG node itself.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
		}
		
		internal System.Xml.XmlNode GetStartingStructuredSIGCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}
		
		internal System.Xml.XmlNode GetAdvancedStructuredSIGCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType GetStructuredSIGValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read for StructuredSIG; with many entries, walking by cursor avoids looking
			// each one up by index.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType(curNode);
		}
		
		// Mutator methods for child element: StructuredSIG
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType GetStructuredSIG()
		{
			return GetStructuredSIGAt(0);
		}
		
		internal void RemoveStructuredSIGAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
		}
		
		internal void RemoveStructuredSIG()
		{
			// Removes every StructuredSIG by taking index 0 until none remain; the number of
			// passes equals the starting count.
			while (HasStructuredSIG())
			{
				RemoveStructuredSIGAt(0);
			}
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddStructuredSIG(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType newValue)
		{
			// Appends without any count check, which fits the unbounded maximum.
			return AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertStructuredSIGAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType newValue, int index)
		{
			// Inserts at index among StructuredSIG siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceStructuredSIGAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType newValue, int index)
		{
			// Replaces the index-th StructuredSIG.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}
		
		// Collection wrapper class
		internal  class StructuredSIGCollection : System.Collections.IEnumerable
		{
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.StructuredSIGEnumerator GetEnumerator()
			{
				return new HistoryPrescribedMedicationType.StructuredSIGEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of StructuredSIGEnumerator children
		internal  class StructuredSIGEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal StructuredSIGEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType Current
			{
				get
				{
					// A fresh SIGType is built per access.
					return parent.GetStructuredSIGAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// Recounts on each step, so a long StructuredSIG list costs one count query per
				// item.
				return nIndex < parent.StructuredSIGCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
		

		// Child: HistorySource (Cardinality is 0..1)
		static internal int HistorySourceMinCount
		{
			get
			{
				// HistorySource is optional, with a minimum of 0.
				return 0;
			}
		}
		
		static internal int HistorySourceMaxCount
		{
			get
			{
				// At most one HistorySource.
				return 1;
			}
		}
		
		
		/// <summary>
		/// Live count of HistorySource children.
		/// </summary>
		internal int HistorySourceCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource");
			}
		}
		
		// Accessor for the child element HistorySource
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType HistorySource
		{
			get
			{
				// Reads index 0 as HistorySourceType; check HasHistorySource first.
				return GetHistorySourceAt(0);
			}
		}
		
		static internal int GetHistorySourceMinCount()
		{
			return 0;
		}
		
		static internal int GetHistorySourceMaxCount()
		{
			return 1;
		}
		
		internal int GetHistorySourceCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource");
		}
		
		internal bool HasHistorySource()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource");
		}
		
		// Factory method for creating a new element HistorySource to be added to this node 
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType NewHistorySource()
		{
			// Detached HistorySource element wrapped as HistorySourceType.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType((System.Xml.XmlNode) (domNode.OwnerDocument.CreateElement("HistorySource", "http://www.surescripts.com/messaging")));
		}
		
		// Accessor methods for child element: HistorySource
		// For cases where the wrapper type is a standard complex type
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType GetHistorySourceAt(int index)
		{
			// Wraps the index-th HistorySource node.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource", index));
		}
		
		internal System.Xml.XmlNode GetStartingHistorySourceCursor()
		{
			// First HistorySource node, or the end-of-walk value when there is none.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource");
		}
		
		internal System.Xml.XmlNode GetAdvancedHistorySourceCursor(System.Xml.XmlNode curNode)
		{
			// Next HistorySource sibling after curNode.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource", curNode);
		}
		
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType GetHistorySourceValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Cursor read for HistorySource; a null cursor was already rejected just above.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType(curNode);
		}
		
		// Mutator methods for child element: HistorySource
		// For cases where wrapper type is a standard complex type:
		internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType GetHistorySource()
		{
			return GetHistorySourceAt(0);
		}
		
		internal void RemoveHistorySourceAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource", index);
		}
		
		internal void RemoveHistorySource()
		{
			// One-shot removal at index 0.
			RemoveHistorySourceAt(0);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal System.Xml.XmlNode AddHistorySource(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType newValue)
		{
			// Appends the wrapper as HistorySource without a count check.
			return AppendDomElement("http://www.surescripts.com/messaging", "HistorySource", newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void InsertHistorySourceAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType newValue, int index)
		{
			// Inserts at index among HistorySource siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "HistorySource", index, newValue);
		}
		
		// For cases where wrapper type is a standard complex type: 
		internal void ReplaceHistorySourceAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType newValue, int index)
		{
			// Replaces the index-th HistorySource.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "HistorySource", index, newValue);
		}
		
		// Collection wrapper class
		internal  class HistorySourceCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Set by SetCollectionParents; enumerating before that fails on a null parent.
			/// </summary>
			private HistoryPrescribedMedicationType parent;
			internal HistoryPrescribedMedicationType Parent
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
			
			new internal HistoryPrescribedMedicationType.HistorySourceEnumerator GetEnumerator()
			{
				// Each call makes a new enumerator starting before the first HistorySource.
				return new HistoryPrescribedMedicationType.HistorySourceEnumerator(parent);
			}
		}
			
		// Inner class for enumeration of HistorySourceEnumerator children
		internal  class HistorySourceEnumerator : System.Collections.IEnumerator
		{
			private readonly HistoryPrescribedMedicationType parent;
			private int nIndex;
			internal HistorySourceEnumerator(HistoryPrescribedMedicationType par)
			{
				parent = par;
				// Starting at -1 puts the first MoveNext on index 0.
				nIndex = -1;
			}
			
			internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.HistorySourceType Current
			{
				get
				{
					// A new HistorySourceType is built per access.
					return parent.GetHistorySourceAt(nIndex);
				}
			}
			
			public void  Reset()
			{
				// Resets to before the first HistorySource.
				nIndex = -1;
			}
			
			public bool  MoveNext()
			{
				nIndex++;
				// With one HistorySource, the first call checks 0 < 1 and returns true, and the
				// next checks 1 < 1 and returns false.
				return nIndex < parent.HistorySourceCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					// Non-generic Current, forwarding to the typed property.
					return this.Current;
				}
			}
		}
		
		
	}
}

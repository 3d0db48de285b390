/*
 * Wraps one XML element of the prescribed-medication shape and gives typed, index-based read and
 * write access to its 21 kinds of named child element, all in one fixed messaging namespace. Every
 * accessor works directly on the underlying DOM through base-class helpers, so counts, reads and
 * edits reflect the live tree, and nothing is cached in this class. Child kinds that hold plain
 * text are read into value objects built from the element's text. Structured kinds are returned as
 * node wrappers built over the child element itself. Each kind also has a nested collection and
 * enumerator pair, and these only work once the constructors have pointed the collections back at
 * this instance. AdjustPrefix walks the children kind by kind, fixing each element's prefix and
 * descending into the structured ones.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using System.Xml;

	using Utils.Xml;

	/// <summary>
	/// Keeps no DOM state beyond what Utils.Xml.Node holds. Every count, read and edit below goes
	/// through base helpers keyed by element kind and namespace. The only instance fields are the
	/// 21 collection objects, each declared beside the accessors it serves.
	/// </summary>
	internal class PrescribedMedicationType :
		Utils.Xml.Node
	{
		#region Constructors

		/// <summary>
		/// All four constructors pass their argument to the matching base constructor and then call
		/// SetCollectionParents. The collection fields are created by their initializers, which run
		/// before any constructor body, so they already exist at this point. Only their
		/// back-references are missing until the call.
		/// </summary>
		internal PrescribedMedicationType(System.Xml.XmlDocument doc) :
			base(doc)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps an existing DOM node. The parent wiring is repeated in every constructor because,
		/// without it, the collections' parent stays null and the first MoveNext on any of their
		/// enumerators throws a NullReferenceException.
		/// </summary>
		internal PrescribedMedicationType(System.Xml.XmlNode node) :
			base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Takes another Node wrapper. The collections still point at this new instance, not at the
		/// wrapper passed in.
		/// </summary>
		internal PrescribedMedicationType(Utils.Xml.Node node) :
			base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Takes a document plus a namespace, a prefix and an element name, passes all four
		/// unchanged to the base constructor, and then wires the collections.
		/// </summary>
		internal PrescribedMedicationType(Utils.Xml.Document doc, string namespaceURI, string prefix, string name) :
			base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		#endregion

		/// <summary>
		/// Walks the child element kinds in a fixed order, with one loop per kind, and calls
		/// InternalAdjustPrefix on every matching element. Fourteen kinds are structured:
		/// DrugCoded, Quantity, Refills, the seven dates, Diagnosis, PriorAuthorization,
		/// DrugUseEvaluation and StructuredSIG. Those are also wrapped and asked to adjust their
		/// own children, so the change reaches the whole subtree. The seven text-valued kinds stop
		/// at the element itself.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Each loop starts from the first child with this local name in the messaging
			// namespace and moves past the current node each time, ending when the base returns
			// null. When no such child exists, the body never runs. The same first/next pair backs
			// the cursor methods further down.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode))
			{
				// DrugDescription is read as text elsewhere in this class, so only its own element
				// is adjusted and nothing beneath it is visited.
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode))
			{
				// The element's own prefix is adjusted first. Then a DrugCodedType wrapper over
				// the same node adjusts the levels below, so at every depth a parent is handled
				// before its children.
				InternalAdjustPrefix(curNode, true);
				new DrugCodedType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Quantity elements get the same two steps, with QuantityType handling the inner
				// levels.
				new QuantityType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode))
			{
				// DaysSupply, Directions, Note and Substitutions are read as text values elsewhere
				// in this class, so their loops stop after each element's own prefix.
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Refills is structured and is descended into through RefillsType.
				new RefillsType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// WrittenDate and the six date kinds after it all share DateType, so one
				// DateType.AdjustPrefix handles each of them and only the element name differs
				// between these seven loops.
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Diagnosis, PriorAuthorization and DrugUseEvaluation have max counts of 2, 1 and
				// 5. Every occurrence is adjusted because each loop runs to the last matching
				// sibling rather than stopping at the first.
				new DiagnosisType2(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new PriorAuthorizationType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				new DrugUseEvaluationType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode))
			{
				// DrugCoverageStatusCode and PriorAuthorizationStatus are text-valued kinds, so no
				// wrapper is built and only the element's own prefix changes.
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
			     curNode != null;
			     curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// StructuredSIG has no upper bound, so this loop can visit any number of siblings,
				// each of them descended into through SIGType.
				new SIGType(curNode).AdjustPrefix();
			}
		}

		/// <summary>
		/// Sets an xsi:type attribute naming PrescribedMedicationType on the underlying element, in
		/// the XML Schema instance namespace, which lets a schema-aware reader take the element as
		/// this type. The cast throws InvalidCastException if the wrapped node is not an element,
		/// such as a document node.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement elemNode = (XmlElement)domNode;
			// SetAttribute with a namespace URI overwrites an existing attribute with the same
			// local name and namespace, so calling this twice still leaves one attribute.
			elemNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PrescribedMedicationType");
		}

		/// <summary>
		/// Gives each of the 21 collection objects a back-reference to this instance. The
		/// collections store no items; their enumerators ask this object for counts and elements.
		/// This link is therefore all they need, and it must be in place before anything is
		/// enumerated.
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
			MyStructuredSIGs.Parent = this;
		}

		#region MyDrugDescriptions wrapper
		/// <summary>
		/// Enumerable view over the DrugDescription children with no storage of its own. Each
		/// GetEnumerator call builds a fresh enumerator bound to the parent that
		/// SetCollectionParents assigned.
		/// </summary>
		internal class DrugDescriptionCollection :
			System.Collections.IEnumerable
		{
			/// <summary>
			/// Write-only back-reference; the collection reads it only to seed new enumerators, so
			/// a null here only surfaces once enumeration starts.
			/// </summary>
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			/// <summary>
			/// Explicit interface form for non-generic callers. A foreach inside the assembly binds
			/// to the typed GetEnumerator below instead, so Current comes back as an__105M with no
			/// cast.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal DrugDescriptionEnumerator GetEnumerator()
			{
				return new DrugDescriptionEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based enumerator over the live DOM. MoveNext counts the DrugDescription children
		/// again on every step, and Current reads the element at the index again, so no snapshot is
		/// ever taken.
		/// </summary>
		internal class DrugDescriptionEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			/// <summary>
			/// Starts at -1 so that the first MoveNext lands on index 0; Reset sets it back to -1.
			/// </summary>
			private int								nIndex;
			internal DrugDescriptionEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Meaningful only after MoveNext has returned true. It builds a new an__105M from the
			/// element's value on every read, so two reads give two separate objects.
			/// </summary>
			internal an__105M Current
			{
				get
				{
					return (parent.GetDrugDescriptionAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Increments first, then compares with the current count. With one DrugDescription,
			/// the first call gives index 0 &lt; 1 and returns true, and the second gives 1 &lt; 1
			/// and returns false. Later calls keep raising the index and keep returning false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DrugDescriptionCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		/// <summary>
		/// Created by its field initializer and linked to this instance in SetCollectionParents.
		/// </summary>
		internal DrugDescriptionCollection MyDrugDescriptions =
			new DrugDescriptionCollection();
		#endregion

		#region DrugDescription accessor methods
		/// <summary>
		/// DrugDescription is required exactly once: min 1, max 1. These bounds are only reported.
		/// The add and insert methods below never consult them, so staying within them is up to the
		/// caller.
		/// </summary>
		internal static int DrugDescriptionMinCount { get { return (1); } }
		internal static int DrugDescriptionMaxCount { get { return (1); } }
		/// <summary>
		/// Counts matching child elements in the DOM on each access. The enumerator compares its
		/// index against this value.
		/// </summary>
		internal int DrugDescriptionCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"));
			}
		}

		/// <summary>
		/// Shorthand for index 0, the same as GetDrugDescription(). What happens when the element
		/// is absent depends on GetDomChildAt in the base.
		/// </summary>
		internal an__105M DrugDescription
		{
			get
			{
				return (GetDrugDescriptionAt(0));
			}
		}

        /// <summary>
        /// Method forms of the static bounds above, returning the same constants. A change to the
        /// bounds has to be made in both the property and the method.
        /// </summary>
        internal static int GetDrugDescriptionMinCount()
        {
            return (1);
        }

        internal static int GetDrugDescriptionMaxCount()
        {
            return (1);
        }

        /// <summary>
        /// Same DOM count as the DrugDescriptionCount property.
        /// </summary>
        internal int GetDrugDescriptionCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"));
        }

        /// <summary>
        /// Existence check for this kind. The multi-occurrence kinds further down use the same Has
        /// form to end their remove-all loops.
        /// </summary>
        internal bool HasDrugDescription()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"));
        }

        /// <summary>
        /// Returns a fresh an__105M built with no argument. It is not tied to any element until it
        /// is passed to AddDrugDescription or InsertDrugDescriptionAt.
        /// </summary>
        internal an__105M NewDrugDescription()
        {
            return (new an__105M());
        }

        /// <summary>
        /// Finds the index-th DrugDescription element, takes its value through Node.GetDomNodeValue
        /// and builds an an__105M from that value. The result holds the value, not the element, so
        /// edits reach the document only through ReplaceDrugDescriptionAt.
        /// </summary>
        internal an__105M GetDrugDescriptionAt(int index)
        {
            return (new an__105M(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index))));
        }

        /// <summary>
        /// Cursor walk, an alternative to indexes. Start with this call, which gives null when
        /// there is no DrugDescription, advance with GetAdvancedDrugDescriptionCursor, and read
        /// with GetDrugDescriptionValueAtCursor until the cursor is null.
        /// </summary>
        internal XmlNode GetStartingDrugDescriptionCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }

        /// <summary>
        /// Returns the next DrugDescription sibling after curNode, or null at the end; the
        /// AdjustPrefix loops depend on that null to stop.
        /// </summary>
        internal XmlNode GetAdvancedDrugDescriptionCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription",curNode);
        }

        /// <summary>
        /// Reads the cursor's InnerText directly, whereas GetDrugDescriptionAt goes through
        /// Node.GetDomNodeValue. A null cursor, which marks the end of the walk, raises
        /// XmlException instead of returning a value.
        /// </summary>
        internal an__105M GetDrugDescriptionValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new an__105M(curNode.InnerText));
        }

        /// <summary>
        /// Same result as the DrugDescription property.
        /// </summary>
        internal an__105M GetDrugDescription()
        {
            return GetDrugDescriptionAt(0);

        }

        /// <summary>
        /// Removes the index-th DrugDescription child from the DOM. Because counts are live, any
        /// later siblings of this kind move down one index.
        /// </summary>
        internal void RemoveDrugDescriptionAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
        }

        /// <summary>
        /// Removes only the first DrugDescription. With max 1 that is normally the only one.
        /// </summary>
        internal void RemoveDrugDescription()
        {
            RemoveDrugDescriptionAt(0);
        }

        /// <summary>
        /// Appends a new DrugDescription element holding newValue.ToString() and returns the
        /// created node. When newValue reports IsNull(), nothing is written and null is returned,
        /// so callers must check the result before using it.
        /// </summary>
        internal XmlNode AddDrugDescription(an__105M newValue)
        {
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
            }
            else
            {
                return (null);
            }
        }


        /// <summary>
        /// Uses the same IsNull guard as AddDrugDescription, but here the skip is silent because
        /// nothing is returned. How the index is handled is up to the base InsertDomChildAt.
        /// </summary>
        internal void InsertDrugDescriptionAt(an__105M newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
            }
        }
 
        /// <summary>
        /// Overwrites the index-th DrugDescription with newValue.ToString(). Unlike Add and Insert,
        /// there is no IsNull check, so whatever text ToString gives is written.
        /// </summary>
        internal void ReplaceDrugDescriptionAt(an__105M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
		}
		#endregion

		#region MyDrugCodeds wrapper
		/// <summary>
		/// Enumerable view over the DrugCoded children, built like the DrugDescription one except
		/// that its enumerator yields DrugCodedType node wrappers instead of text values.
		/// </summary>
		internal class DrugCodedCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal DrugCodedEnumerator GetEnumerator()
			{
				return new DrugCodedEnumerator(parent);
			}
		}

		/// <summary>
		/// Live enumerator: each step counts the DrugCoded children again, so adding or removing
		/// one during a walk shifts the indexes of the rest.
		/// </summary>
		internal class DrugCodedEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal DrugCodedEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Built over the child element itself rather than over its text, which is how every
			/// structured kind in this class differs from the text-valued ones.
			/// </summary>
			internal DrugCodedType Current
			{
				get
				{
					return (parent.GetDrugCodedAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// DrugCoded is optional. With none present, the first call compares 0 &lt; 0 and
			/// returns false, so a foreach runs zero times.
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
					return (Current);
				}
			}

		}

		internal DrugCodedCollection MyDrugCodeds =
			new DrugCodedCollection();
		#endregion

		#region DrugCoded accessor methods
		/// <summary>
		/// Optional and at most once: min 0, max 1. As with every kind here, the bounds are
		/// reported but not checked by the add methods.
		/// </summary>
		internal static int DrugCodedMinCount { get { return (0); } }
		internal static int DrugCodedMaxCount { get { return (1); } }
		internal int DrugCodedCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"));
			}
		}

		/// <summary>
		/// Still calls GetDrugCodedAt(0) when no DrugCoded is present. Check HasDrugCoded or
		/// DrugCodedCount first, because the base decides what an out-of-range index does.
		/// </summary>
		internal DrugCodedType DrugCoded
		{
			get
			{
				return (GetDrugCodedAt(0));
			}
		}

        internal static int GetDrugCodedMinCount()
        {
            return (0);
        }

        internal static int GetDrugCodedMaxCount()
        {
            return (1);
        }

        internal int GetDrugCodedCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"));
        }

        internal bool HasDrugCoded()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"));
        }

        /// <summary>
        /// Creates a DrugCoded element in the owning document and wraps it, but does not attach it
        /// anywhere. Fill it through the wrapper, then pass it to AddDrugCoded, InsertDrugCodedAt
        /// or ReplaceDrugCodedAt. The element must come from the owner document because the .NET
        /// DOM only inserts nodes that belong to the same document.
        /// </summary>
        internal DrugCodedType NewDrugCoded()
        {
            return (new DrugCodedType((XmlNode)domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging")));
        }

        /// <summary>
        /// Finds the index-th DrugCoded element through the base and wraps that node in a
        /// DrugCodedType.
        /// </summary>
        internal DrugCodedType GetDrugCodedAt(int index)
        {
            return (new DrugCodedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index)));
        }

        internal XmlNode GetStartingDrugCodedCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }

        internal XmlNode GetAdvancedDrugCodedCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded",curNode);
        }

        /// <summary>
        /// Wraps the cursor node directly. It throws the same XmlException on a null cursor as the
        /// other cursor readers.
        /// </summary>
        internal DrugCodedType GetDrugCodedValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new DrugCodedType(curNode));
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
        /// Removes only the element at index 0.
        /// </summary>
        internal void RemoveDrugCoded()
        {
            RemoveDrugCodedAt(0);
        }

        /// <summary>
        /// Passes the wrapper to the base AppendDomElement under the DrugCoded name and returns the
        /// resulting node. Structured kinds have no IsNull guard like the text-valued ones.
        /// </summary>
        internal XmlNode AddDrugCoded(DrugCodedType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
        }


        /// <summary>
        /// Insert and replace for structured kinds go through the base element helpers and pass the
        /// wrapper itself rather than a string.
        /// </summary>
        internal void InsertDrugCodedAt(DrugCodedType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }

        internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}
		#endregion

		#region MyQuantitys wrapper
		/// <summary>
		/// Collection and enumerator for Quantity follow the DrugCoded pattern and yield
		/// QuantityType wrappers over the live children.
		/// </summary>
		internal class QuantityCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal QuantityEnumerator GetEnumerator()
			{
				return new QuantityEnumerator(parent);
			}
		}

		internal class QuantityEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal QuantityEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal QuantityType Current
			{
				get
				{
					return (parent.GetQuantityAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Quantity is required once, so on a well-formed element this yields one item: first 0
			/// &lt; 1, then 1 &lt; 1 ends the walk.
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
					return (Current);
				}
			}

		}

		internal QuantityCollection MyQuantitys =
			new QuantityCollection();
		#endregion

		#region Quantity accessor methods
		/// <summary>
		/// Required exactly once, like DrugDescription: min 1, max 1.
		/// </summary>
		internal static int QuantityMinCount { get { return (1); } }
		internal static int QuantityMaxCount { get { return (1); } }
		internal int QuantityCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"));
			}
		}

		/// <summary>
		/// Reads index 0 through GetQuantityAt; with the single required Quantity, that is the
		/// whole content of this kind.
		/// </summary>
		internal QuantityType Quantity
		{
			get
			{
				return (GetQuantityAt(0));
			}
		}

        internal static int GetQuantityMinCount()
        {
            return (1);
        }

        internal static int GetQuantityMaxCount()
        {
            return (1);
        }

        internal int GetQuantityCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"));
        }

        internal bool HasQuantity()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"));
        }

        /// <summary>
        /// Detached QuantityType over a new Quantity element from the owner document. It becomes
        /// part of the tree only through AddQuantity, InsertQuantityAt or ReplaceQuantityAt.
        /// </summary>
        internal QuantityType NewQuantity()
        {
            return (new QuantityType((XmlNode)domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging")));
        }

        internal QuantityType GetQuantityAt(int index)
        {
            return (new QuantityType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index)));
        }

        internal XmlNode GetStartingQuantityCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }

        internal XmlNode GetAdvancedQuantityCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity",curNode);
        }

        /// <summary>
        /// Throws XmlException on a null cursor and otherwise wraps the node without reading its
        /// text.
        /// </summary>
        internal QuantityType GetQuantityValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new QuantityType(curNode));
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
        /// Removing the only Quantity leaves this element below its min count of 1, and nothing
        /// here stops that.
        /// </summary>
        internal void RemoveQuantity()
        {
            RemoveQuantityAt(0);
        }

        /// <summary>
        /// Appends the wrapper as a Quantity child through AppendDomElement and returns the node
        /// the base gives back.
        /// </summary>
        internal XmlNode AddQuantity(QuantityType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
        }


        internal void InsertQuantityAt(QuantityType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }

        internal void ReplaceQuantityAt(QuantityType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}
		#endregion

		#region MyDaysSupplys wrapper
		/// <summary>
		/// DaysSupply collection and enumerator mirror the DrugDescription pair, but Current yields
		/// n__3M values read from text.
		/// </summary>
		internal class DaysSupplyCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal DaysSupplyEnumerator GetEnumerator()
			{
				return new DaysSupplyEnumerator(parent);
			}
		}

		internal class DaysSupplyEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal DaysSupplyEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new n__3M from the element's value on each access.
			/// </summary>
			internal n__3M Current
			{
				get
				{
					return (parent.GetDaysSupplyAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DaysSupplyCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal DaysSupplyCollection MyDaysSupplys =
			new DaysSupplyCollection();
		#endregion

		#region DaysSupply accessor methods
		/// <summary>
		/// Optional and at most once: min 0, max 1.
		/// </summary>
		internal static int DaysSupplyMinCount { get { return (0); } }
		internal static int DaysSupplyMaxCount { get { return (1); } }
		internal int DaysSupplyCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"));
			}
		}

		/// <summary>
		/// Index 0 shorthand. Use HasDaysSupply first, since this kind may be absent.
		/// </summary>
		internal n__3M DaysSupply
		{
			get
			{
				return (GetDaysSupplyAt(0));
			}
		}

        internal static int GetDaysSupplyMinCount()
        {
            return (0);
        }

        internal static int GetDaysSupplyMaxCount()
        {
            return (1);
        }

        internal int GetDaysSupplyCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"));
        }

        internal bool HasDaysSupply()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"));
        }

        /// <summary>
        /// Returns a plain n__3M with no ties to the DOM.
        /// </summary>
        internal n__3M NewDaysSupply()
        {
            return (new n__3M());
        }

        /// <summary>
        /// Reads the index-th DaysSupply value through Node.GetDomNodeValue and builds an n__3M
        /// from it. The result is detached from the element.
        /// </summary>
        internal n__3M GetDaysSupplyAt(int index)
        {
            return (new n__3M(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index))));
        }

        internal XmlNode GetStartingDaysSupplyCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }

        internal XmlNode GetAdvancedDaysSupplyCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply",curNode);
        }

        /// <summary>
        /// The cursor read uses the node's InnerText, and a null cursor throws XmlException.
        /// </summary>
        internal n__3M GetDaysSupplyValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new n__3M(curNode.InnerText));
        }

        internal n__3M GetDaysSupply()
        {
            return GetDaysSupplyAt(0);

        }

        internal void RemoveDaysSupplyAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
        }

        internal void RemoveDaysSupply()
        {
            RemoveDaysSupplyAt(0);
        }

        /// <summary>
        /// Appends only when newValue is not IsNull(). Otherwise it returns null and leaves the
        /// document unchanged.
        /// </summary>
        internal XmlNode AddDaysSupply(n__3M newValue)
        {
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
            }
            else
            {
                return (null);
            }
        }


        /// <summary>
        /// Silently skips an IsNull() value, so the count of DaysSupply children stays the same in
        /// that case.
        /// </summary>
        internal void InsertDaysSupplyAt(n__3M newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
            }
        }
 
        /// <summary>
        /// No IsNull check here, so an n__3M that reports IsNull() still has its ToString text
        /// written over the existing element.
        /// </summary>
        internal void ReplaceDaysSupplyAt(n__3M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
		}
		#endregion

		#region MyDirectionss wrapper
		/// <summary>
		/// Collection over the Directions children, yielding an__140M text values through the same
		/// live-index enumerator.
		/// </summary>
		internal class DirectionsCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal DirectionsEnumerator GetEnumerator()
			{
				return new DirectionsEnumerator(parent);
			}
		}

		internal class DirectionsEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal DirectionsEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new an__140M from the element's value each time it is read.
			/// </summary>
			internal an__140M Current
			{
				get
				{
					return (parent.GetDirectionsAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DirectionsCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal DirectionsCollection MyDirectionss =
			new DirectionsCollection();
		#endregion

		#region Directions accessor methods
		/// <summary>
		/// Required exactly once: min 1, max 1.
		/// </summary>
		internal static int DirectionsMinCount { get { return (1); } }
		internal static int DirectionsMaxCount { get { return (1); } }
		internal int DirectionsCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"));
			}
		}

		internal an__140M Directions
		{
			get
			{
				return (GetDirectionsAt(0));
			}
		}

        internal static int GetDirectionsMinCount()
        {
            return (1);
        }

        internal static int GetDirectionsMaxCount()
        {
            return (1);
        }

        internal int GetDirectionsCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"));
        }

        internal bool HasDirections()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"));
        }

        /// <summary>
        /// Returns an unattached an__140M; it is written only when passed to an add, insert or
        /// replace method.
        /// </summary>
        internal an__140M NewDirections()
        {
            return (new an__140M());
        }

        /// <summary>
        /// Takes the value through Node.GetDomNodeValue and holds it in an an__140M. Changes are
        /// written back with ReplaceDirectionsAt.
        /// </summary>
        internal an__140M GetDirectionsAt(int index)
        {
            return (new an__140M(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index))));
        }

        internal XmlNode GetStartingDirectionsCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }

        internal XmlNode GetAdvancedDirectionsCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions",curNode);
        }

        /// <summary>
        /// Reads InnerText from the cursor node. Check the cursor for null first to avoid the
        /// XmlException.
        /// </summary>
        internal an__140M GetDirectionsValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new an__140M(curNode.InnerText));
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
        /// Removes only index 0. That leaves the required Directions missing unless a replacement
        /// is added.
        /// </summary>
        internal void RemoveDirections()
        {
            RemoveDirectionsAt(0);
        }

        /// <summary>
        /// Text-valued add: writes newValue.ToString() as a new Directions element, or writes
        /// nothing and returns null when newValue is IsNull().
        /// </summary>
        internal XmlNode AddDirections(an__140M newValue)
        {
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
            }
            else
            {
                return (null);
            }
        }


        internal void InsertDirectionsAt(an__140M newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
            }
        }
 
        /// <summary>
        /// Writes the ToString text at the index with no IsNull check.
        /// </summary>
        internal void ReplaceDirectionsAt(an__140M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
		}
		#endregion

		#region MyNotes wrapper
		/// <summary>
		/// Collection over the Note children, yielding an__210 values.
		/// </summary>
		internal class NoteCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal NoteEnumerator GetEnumerator()
			{
				return new NoteEnumerator(parent);
			}
		}

		internal class NoteEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal NoteEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__210 Current
			{
				get
				{
					return (parent.GetNoteAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Note is optional, so an element without one gives an empty walk: index 0 &lt; 0
			/// fails at once.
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
					return (Current);
				}
			}

		}

		internal NoteCollection MyNotes =
			new NoteCollection();
		#endregion

		#region Note accessor methods
		/// <summary>
		/// Optional and at most once: min 0, max 1.
		/// </summary>
		internal static int NoteMinCount { get { return (0); } }
		internal static int NoteMaxCount { get { return (1); } }
		internal int NoteCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note"));
			}
		}

		internal an__210 Note
		{
			get
			{
				return (GetNoteAt(0));
			}
		}

        internal static int GetNoteMinCount()
        {
            return (0);
        }

        internal static int GetNoteMaxCount()
        {
            return (1);
        }

        internal int GetNoteCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note"));
        }

        internal bool HasNote()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note"));
        }

        internal an__210 NewNote()
        {
            return (new an__210());
        }

        /// <summary>
        /// Reads the Note's value through Node.GetDomNodeValue into a new an__210 that holds the
        /// text, not the node.
        /// </summary>
        internal an__210 GetNoteAt(int index)
        {
            return (new an__210(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index))));
        }

        internal XmlNode GetStartingNoteCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }

        internal XmlNode GetAdvancedNoteCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note",curNode);
        }

        internal an__210 GetNoteValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new an__210(curNode.InnerText));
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
        /// Removes only the first Note. Because nothing enforces max 1, a second Note would survive
        /// this call.
        /// </summary>
        internal void RemoveNote()
        {
            RemoveNoteAt(0);
        }

        /// <summary>
        /// Returns the appended node, or null when newValue is IsNull() and nothing was written.
        /// </summary>
        internal XmlNode AddNote(an__210 newValue)
        {
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
            }
            else
            {
                return (null);
            }
        }


        /// <summary>
        /// Skips an IsNull() value without any signal to the caller.
        /// </summary>
        internal void InsertNoteAt(an__210 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
            }
        }
 
        internal void ReplaceNoteAt(an__210 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
		}
		#endregion

		#region MyRefillss wrapper
		/// <summary>
		/// Collection over the Refills children, yielding RefillsType wrappers over the live
		/// elements.
		/// </summary>
		internal class RefillsCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal RefillsEnumerator GetEnumerator()
			{
				return new RefillsEnumerator(parent);
			}
		}

		internal class RefillsEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal RefillsEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Built over the element at the index, not over its text.
			/// </summary>
			internal RefillsType Current
			{
				get
				{
					return (parent.GetRefillsAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.RefillsCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal RefillsCollection MyRefillss =
			new RefillsCollection();
		#endregion

		#region Refills accessor methods
		/// <summary>
		/// Required exactly once: min 1, max 1.
		/// </summary>
		internal static int RefillsMinCount { get { return (1); } }
		internal static int RefillsMaxCount { get { return (1); } }
		internal int RefillsCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"));
			}
		}

		internal RefillsType Refills
		{
			get
			{
				return (GetRefillsAt(0));
			}
		}

        internal static int GetRefillsMinCount()
        {
            return (1);
        }

        internal static int GetRefillsMaxCount()
        {
            return (1);
        }

        internal int GetRefillsCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"));
        }

        internal bool HasRefills()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"));
        }

        /// <summary>
        /// Creates an unattached Refills element from the owner document, wrapped as RefillsType,
        /// ready to be filled and then added, inserted or used as a replacement.
        /// </summary>
        internal RefillsType NewRefills()
        {
            return (new RefillsType((XmlNode)domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging")));
        }

        internal RefillsType GetRefillsAt(int index)
        {
            return (new RefillsType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index)));
        }

        internal XmlNode GetStartingRefillsCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }

        internal XmlNode GetAdvancedRefillsCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills",curNode);
        }

        /// <summary>
        /// Wraps the cursor node, or throws XmlException when the cursor is null.
        /// </summary>
        internal RefillsType GetRefillsValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new RefillsType(curNode));
        }

        internal RefillsType GetRefills()
        {
            return GetRefillsAt(0);

        }

        internal void RemoveRefillsAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
        }

        /// <summary>
        /// Removes index 0, which is the single required Refills on a well-formed element.
        /// </summary>
        internal void RemoveRefills()
        {
            RemoveRefillsAt(0);
        }

        /// <summary>
        /// Appends the wrapper's element under the Refills name through the base.
        /// </summary>
        internal XmlNode AddRefills(RefillsType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
        }


        internal void InsertRefillsAt(RefillsType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }

        internal void ReplaceRefillsAt(RefillsType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}
		#endregion

		#region MySubstitutionss wrapper
		/// <summary>
		/// Collection over the Substitutions children, yielding SubstitutionsType3 values.
		/// </summary>
		internal class SubstitutionsCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal SubstitutionsEnumerator GetEnumerator()
			{
				return new SubstitutionsEnumerator(parent);
			}
		}

		internal class SubstitutionsEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal SubstitutionsEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current is a SubstitutionsType3 built from the element's text, so this kind follows
			/// the text-valued pattern and not the node-wrapper one.
			/// </summary>
			internal SubstitutionsType3 Current
			{
				get
				{
					return (parent.GetSubstitutionsAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.SubstitutionsCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal SubstitutionsCollection MySubstitutionss =
			new SubstitutionsCollection();
		#endregion

		#region Substitutions accessor methods
		/// <summary>
		/// Required exactly once: min 1, max 1.
		/// </summary>
		internal static int SubstitutionsMinCount { get { return (1); } }
		internal static int SubstitutionsMaxCount { get { return (1); } }
		internal int SubstitutionsCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"));
			}
		}

		internal SubstitutionsType3 Substitutions
		{
			get
			{
				return (GetSubstitutionsAt(0));
			}
		}

        internal static int GetSubstitutionsMinCount()
        {
            return (1);
        }

        internal static int GetSubstitutionsMaxCount()
        {
            return (1);
        }

        internal int GetSubstitutionsCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"));
        }

        internal bool HasSubstitutions()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"));
        }

        /// <summary>
        /// Builds an empty SubstitutionsType3 with no DOM ties.
        /// </summary>
        internal SubstitutionsType3 NewSubstitutions()
        {
            return (new SubstitutionsType3());
        }

        /// <summary>
        /// Reads the value through Node.GetDomNodeValue and builds a SubstitutionsType3 from it.
        /// The result is detached from the element.
        /// </summary>
        internal SubstitutionsType3 GetSubstitutionsAt(int index)
        {
            return (new SubstitutionsType3(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index))));
        }

        internal XmlNode GetStartingSubstitutionsCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }

        internal XmlNode GetAdvancedSubstitutionsCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions",curNode);
        }

        internal SubstitutionsType3 GetSubstitutionsValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            // Builds the value from InnerText, not from the node.
            return (new SubstitutionsType3(curNode.InnerText));
        }

        internal SubstitutionsType3 GetSubstitutions()
        {
            return GetSubstitutionsAt(0);

        }

        internal void RemoveSubstitutionsAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
        }

        internal void RemoveSubstitutions()
        {
            RemoveSubstitutionsAt(0);
        }

        /// <summary>
        /// Writes newValue.ToString() as a new element, or returns null with no change when
        /// newValue is IsNull().
        /// </summary>
        internal XmlNode AddSubstitutions(SubstitutionsType3 newValue)
        {
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
            }
            else
            {
                return (null);
            }
        }


        internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
            }
        }
 
        /// <summary>
        /// The ToString text is written at the index with no IsNull check.
        /// </summary>
        internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
		}
		#endregion

		#region MyWrittenDates wrapper
		/// <summary>
		/// Collection over the WrittenDate children, yielding DateType wrappers.
		/// </summary>
		internal class WrittenDateCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal WrittenDateEnumerator GetEnumerator()
			{
				return new WrittenDateEnumerator(parent);
			}
		}

		internal class WrittenDateEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal WrittenDateEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Wraps the WrittenDate element at the index each time it is read.
			/// </summary>
			internal DateType Current
			{
				get
				{
					return (parent.GetWrittenDateAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.WrittenDateCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal WrittenDateCollection MyWrittenDates =
			new WrittenDateCollection();
		#endregion

		#region WrittenDate accessor methods
		/// <summary>
		/// Required exactly once. The other six date kinds in this class are all optional.
		/// </summary>
		internal static int WrittenDateMinCount { get { return (1); } }
		internal static int WrittenDateMaxCount { get { return (1); } }
		internal int WrittenDateCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"));
			}
		}

		internal DateType WrittenDate
		{
			get
			{
				return (GetWrittenDateAt(0));
			}
		}

        internal static int GetWrittenDateMinCount()
        {
            return (1);
        }

        internal static int GetWrittenDateMaxCount()
        {
            return (1);
        }

        internal int GetWrittenDateCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"));
        }

        internal bool HasWrittenDate()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"));
        }

        /// <summary>
        /// Creates a WrittenDate element wrapped as DateType. The same DateType wrapper serves all
        /// seven date kinds, and only the element name tells them apart, so the name chosen here
        /// decides which kind it becomes.
        /// </summary>
        internal DateType NewWrittenDate()
        {
            return (new DateType((XmlNode)domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging")));
        }

        internal DateType GetWrittenDateAt(int index)
        {
            return (new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index)));
        }

        internal XmlNode GetStartingWrittenDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }

        internal XmlNode GetAdvancedWrittenDateCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate",curNode);
        }

        /// <summary>
        /// Throws XmlException on a null cursor and otherwise wraps the node.
        /// </summary>
        internal DateType GetWrittenDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new DateType(curNode));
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
        /// Removes index 0, leaving the required WrittenDate missing until one is added again.
        /// </summary>
        internal void RemoveWrittenDate()
        {
            RemoveWrittenDateAt(0);
        }

        /// <summary>
        /// Appends under the WrittenDate name. A DateType made by another date kind's New method
        /// still becomes a WrittenDate here, since the name passed in decides.
        /// </summary>
        internal XmlNode AddWrittenDate(DateType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
        }


        internal void InsertWrittenDateAt(DateType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }

        internal void ReplaceWrittenDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}
		#endregion

		#region MyLastFillDates wrapper
		/// <summary>
		/// Collection over the LastFillDate children, yielding DateType wrappers.
		/// </summary>
		internal class LastFillDateCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal LastFillDateEnumerator GetEnumerator()
			{
				return new LastFillDateEnumerator(parent);
			}
		}

		internal class LastFillDateEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal LastFillDateEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get
				{
					return (parent.GetLastFillDateAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// LastFillDate is optional, so an empty walk is normal: 0 < 0 returns false on the
				// first call.
				return (nIndex < parent.LastFillDateCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal LastFillDateCollection MyLastFillDates =
			new LastFillDateCollection();
		#endregion

		#region LastFillDate accessor methods
		/// <summary>
		/// Optional and at most once: min 0, max 1.
		/// </summary>
		internal static int LastFillDateMinCount { get { return (0); } }
		internal static int LastFillDateMaxCount { get { return (1); } }
		internal int LastFillDateCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"));
			}
		}

		internal DateType LastFillDate
		{
			get
			{
				return (GetLastFillDateAt(0));
			}
		}

        internal static int GetLastFillDateMinCount()
        {
            return (0);
        }

        internal static int GetLastFillDateMaxCount()
        {
            return (1);
        }

        internal int GetLastFillDateCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"));
        }

        internal bool HasLastFillDate()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"));
        }

        /// <summary>
        /// Unattached LastFillDate element from the owner document, wrapped as DateType.
        /// </summary>
        internal DateType NewLastFillDate()
        {
            return (new DateType((XmlNode)domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging")));
        }

        internal DateType GetLastFillDateAt(int index)
        {
            return (new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index)));
        }

        internal XmlNode GetStartingLastFillDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }

        internal XmlNode GetAdvancedLastFillDateCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate",curNode);
        }

        internal DateType GetLastFillDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new DateType(curNode));
        }

        internal DateType GetLastFillDate()
        {
            return GetLastFillDateAt(0);

        }

        internal void RemoveLastFillDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
        }

        internal void RemoveLastFillDate()
        {
            RemoveLastFillDateAt(0);
        }

        /// <summary>
        /// Appends under the LastFillDate name through the base element helper.
        /// </summary>
        internal XmlNode AddLastFillDate(DateType newValue)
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
		#endregion

		#region MyExpirationDates wrapper
		/// <summary>
		/// Collection over the ExpirationDate children, yielding DateType wrappers.
		/// </summary>
		internal class ExpirationDateCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal ExpirationDateEnumerator GetEnumerator()
			{
				return new ExpirationDateEnumerator(parent);
			}
		}

		internal class ExpirationDateEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal ExpirationDateEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get
				{
					return (parent.GetExpirationDateAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ExpirationDateCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal ExpirationDateCollection MyExpirationDates =
			new ExpirationDateCollection();
		#endregion

		#region ExpirationDate accessor methods
		/// <summary>
		/// Optional and at most once: min 0, max 1.
		/// </summary>
		internal static int ExpirationDateMinCount { get { return (0); } }
		internal static int ExpirationDateMaxCount { get { return (1); } }
		internal int ExpirationDateCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"));
			}
		}

		internal DateType ExpirationDate
		{
			get
			{
				return (GetExpirationDateAt(0));
			}
		}

        internal static int GetExpirationDateMinCount()
        {
            return (0);
        }

        internal static int GetExpirationDateMaxCount()
        {
            return (1);
        }

        internal int GetExpirationDateCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"));
        }

        internal bool HasExpirationDate()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"));
        }

        /// <summary>
        /// Unattached ExpirationDate element, wrapped as DateType until it is added or inserted.
        /// </summary>
        internal DateType NewExpirationDate()
        {
            return (new DateType((XmlNode)domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging")));
        }

        internal DateType GetExpirationDateAt(int index)
        {
            return (new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index)));
        }

        internal XmlNode GetStartingExpirationDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }

        internal XmlNode GetAdvancedExpirationDateCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate",curNode);
        }

        internal DateType GetExpirationDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new DateType(curNode));
        }

        internal DateType GetExpirationDate()
        {
            return GetExpirationDateAt(0);

        }

        /// <summary>
        /// Removes the index-th ExpirationDate; later siblings of this kind move down one index.
        /// </summary>
        internal void RemoveExpirationDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
        }

        internal void RemoveExpirationDate()
        {
            RemoveExpirationDateAt(0);
        }

        internal XmlNode AddExpirationDate(DateType newValue)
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
		#endregion

		#region MyEffectiveDates wrapper
		/// <summary>
		/// Collection over the EffectiveDate children, yielding DateType wrappers.
		/// </summary>
		internal class EffectiveDateCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal EffectiveDateEnumerator GetEnumerator()
			{
				return new EffectiveDateEnumerator(parent);
			}
		}

		internal class EffectiveDateEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal EffectiveDateEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get
				{
					return (parent.GetEffectiveDateAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.EffectiveDateCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal EffectiveDateCollection MyEffectiveDates =
			new EffectiveDateCollection();
		#endregion

		#region EffectiveDate accessor methods
		/// <summary>
		/// Optional and at most once: min 0, max 1.
		/// </summary>
		internal static int EffectiveDateMinCount { get { return (0); } }
		internal static int EffectiveDateMaxCount { get { return (1); } }
		internal int EffectiveDateCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"));
			}
		}

		internal DateType EffectiveDate
		{
			get
			{
				return (GetEffectiveDateAt(0));
			}
		}

        internal static int GetEffectiveDateMinCount()
        {
            return (0);
        }

        internal static int GetEffectiveDateMaxCount()
        {
            return (1);
        }

        internal int GetEffectiveDateCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"));
        }

        internal bool HasEffectiveDate()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"));
        }

        /// <summary>
        /// Unattached EffectiveDate element from the owner document, wrapped as DateType.
        /// </summary>
        internal DateType NewEffectiveDate()
        {
            return (new DateType((XmlNode)domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging")));
        }

        internal DateType GetEffectiveDateAt(int index)
        {
            return (new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index)));
        }

        internal XmlNode GetStartingEffectiveDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }

        internal XmlNode GetAdvancedEffectiveDateCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate",curNode);
        }

        internal DateType GetEffectiveDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new DateType(curNode));
        }

        internal DateType GetEffectiveDate()
        {
            return GetEffectiveDateAt(0);

        }

        internal void RemoveEffectiveDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
        }

        internal void RemoveEffectiveDate()
        {
            RemoveEffectiveDateAt(0);
        }

        internal XmlNode AddEffectiveDate(DateType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
        }


        internal void InsertEffectiveDateAt(DateType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }

        /// <summary>
        /// Replaces the element at the index with the wrapper's element through the base helper.
        /// </summary>
        internal void ReplaceEffectiveDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}
		#endregion

		#region MyPeriodEnds wrapper
		/// <summary>
		/// Collection over the PeriodEnd children, yielding DateType wrappers.
		/// </summary>
		internal class PeriodEndCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal PeriodEndEnumerator GetEnumerator()
			{
				return new PeriodEndEnumerator(parent);
			}
		}

		internal class PeriodEndEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal PeriodEndEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get
				{
					return (parent.GetPeriodEndAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PeriodEndCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal PeriodEndCollection MyPeriodEnds =
			new PeriodEndCollection();
		#endregion

		#region PeriodEnd accessor methods
		/// <summary>
		/// Optional and at most once: min 0, max 1.
		/// </summary>
		internal static int PeriodEndMinCount { get { return (0); } }
		internal static int PeriodEndMaxCount { get { return (1); } }
		internal int PeriodEndCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"));
			}
		}

		internal DateType PeriodEnd
		{
			get
			{
				return (GetPeriodEndAt(0));
			}
		}

        internal static int GetPeriodEndMinCount()
        {
            return (0);
        }

        internal static int GetPeriodEndMaxCount()
        {
            return (1);
        }

        internal int GetPeriodEndCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"));
        }

        internal bool HasPeriodEnd()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"));
        }

        /// <summary>
        /// Unattached PeriodEnd element, wrapped as DateType.
        /// </summary>
        internal DateType NewPeriodEnd()
        {
            return (new DateType((XmlNode)domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging")));
        }

        internal DateType GetPeriodEndAt(int index)
        {
            return (new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index)));
        }

        internal XmlNode GetStartingPeriodEndCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }

        internal XmlNode GetAdvancedPeriodEndCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd",curNode);
        }

        internal DateType GetPeriodEndValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new DateType(curNode));
        }

        internal DateType GetPeriodEnd()
        {
            return GetPeriodEndAt(0);

        }

        internal void RemovePeriodEndAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
        }

        internal void RemovePeriodEnd()
        {
            RemovePeriodEndAt(0);
        }

        internal XmlNode AddPeriodEnd(DateType newValue)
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
		#endregion

		#region MyDeliveredOnDates wrapper
		/// <summary>
		/// Collection over the DeliveredOnDate children, yielding DateType wrappers.
		/// </summary>
		internal class DeliveredOnDateCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal DeliveredOnDateEnumerator GetEnumerator()
			{
				return new DeliveredOnDateEnumerator(parent);
			}
		}

		internal class DeliveredOnDateEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal DeliveredOnDateEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get
				{
					return (parent.GetDeliveredOnDateAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DeliveredOnDateCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal DeliveredOnDateCollection MyDeliveredOnDates =
			new DeliveredOnDateCollection();
		#endregion

		#region DeliveredOnDate accessor methods
		/// <summary>
		/// Optional and at most once: min 0, max 1.
		/// </summary>
		internal static int DeliveredOnDateMinCount { get { return (0); } }
		internal static int DeliveredOnDateMaxCount { get { return (1); } }
		internal int DeliveredOnDateCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"));
			}
		}

		internal DateType DeliveredOnDate
		{
			get
			{
				return (GetDeliveredOnDateAt(0));
			}
		}

        internal static int GetDeliveredOnDateMinCount()
        {
            return (0);
        }

        internal static int GetDeliveredOnDateMaxCount()
        {
            return (1);
        }

        internal int GetDeliveredOnDateCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"));
        }

        internal bool HasDeliveredOnDate()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"));
        }

        /// <summary>
        /// Unattached DeliveredOnDate element, wrapped as DateType.
        /// </summary>
        internal DateType NewDeliveredOnDate()
        {
            return (new DateType((XmlNode)domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging")));
        }

        internal DateType GetDeliveredOnDateAt(int index)
        {
            return (new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index)));
        }

        internal XmlNode GetStartingDeliveredOnDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }

        internal XmlNode GetAdvancedDeliveredOnDateCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate",curNode);
        }

        internal DateType GetDeliveredOnDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new DateType(curNode));
        }

        internal DateType GetDeliveredOnDate()
        {
            return GetDeliveredOnDateAt(0);

        }

        internal void RemoveDeliveredOnDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
        }

        internal void RemoveDeliveredOnDate()
        {
            RemoveDeliveredOnDateAt(0);
        }

        internal XmlNode AddDeliveredOnDate(DateType newValue)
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
		#endregion

		#region MyDateValidateds wrapper
		/// <summary>
		/// Collection over the DateValidated children, yielding DateType wrappers.
		/// </summary>
		internal class DateValidatedCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal DateValidatedEnumerator GetEnumerator()
			{
				return new DateValidatedEnumerator(parent);
			}
		}

		internal class DateValidatedEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal DateValidatedEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get
				{
					return (parent.GetDateValidatedAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DateValidatedCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal DateValidatedCollection MyDateValidateds =
			new DateValidatedCollection();
		#endregion

		#region DateValidated accessor methods
		/// <summary>
		/// Optional and at most once: min 0, max 1.
		/// </summary>
		internal static int DateValidatedMinCount { get { return (0); } }
		internal static int DateValidatedMaxCount { get { return (1); } }
		internal int DateValidatedCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"));
			}
		}

		internal DateType DateValidated
		{
			get
			{
				return (GetDateValidatedAt(0));
			}
		}

        internal static int GetDateValidatedMinCount()
        {
            return (0);
        }

        internal static int GetDateValidatedMaxCount()
        {
            return (1);
        }

        internal int GetDateValidatedCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"));
        }

        internal bool HasDateValidated()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"));
        }

        internal DateType NewDateValidated()
        {
            return (new DateType((XmlNode)domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging")));
        }

        /// <summary>
        /// Wraps the index-th DateValidated element. Check DateValidatedCount before indexing,
        /// since this kind may be absent.
        /// </summary>
        internal DateType GetDateValidatedAt(int index)
        {
            return (new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index)));
        }

        internal XmlNode GetStartingDateValidatedCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }

        internal XmlNode GetAdvancedDateValidatedCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated",curNode);
        }

        internal DateType GetDateValidatedValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new DateType(curNode));
        }

        internal DateType GetDateValidated()
        {
            return GetDateValidatedAt(0);

        }

        internal void RemoveDateValidatedAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
        }

        internal void RemoveDateValidated()
        {
            RemoveDateValidatedAt(0);
        }

        internal XmlNode AddDateValidated(DateType newValue)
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
		#endregion

		#region MyDiagnosiss wrapper
		/// <summary>
		/// Collection over the Diagnosis children, yielding DiagnosisType2 wrappers; this kind may
		/// repeat.
		/// </summary>
		internal class DiagnosisCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal DiagnosisEnumerator GetEnumerator()
			{
				return new DiagnosisEnumerator(parent);
			}
		}

		internal class DiagnosisEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal DiagnosisEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DiagnosisType2 Current
			{
				get
				{
					return (parent.GetDiagnosisAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Removing items during a walk skips some of them. With two Diagnosis elements,
				// removing index 0 while at index 0 leaves a count of 1. The next MoveNext gives 1
				// < 1, false, so the remaining element is never visited.
				return (nIndex < parent.DiagnosisCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal DiagnosisCollection MyDiagnosiss =
			new DiagnosisCollection();
		#endregion

		#region Diagnosis accessor methods
		internal static int DiagnosisMinCount { get { return (0); } }
		/// <summary>
		/// Optional, up to two: min 0, max 2. This is the first kind here whose max exceeds 1,
		/// which is why its remove method loops.
		/// </summary>
		internal static int DiagnosisMaxCount { get { return (2); } }
		internal int DiagnosisCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"));
			}
		}

		/// <summary>
		/// Returns only the first Diagnosis. Use the collection, the cursor or GetDiagnosisAt to
		/// reach the second.
		/// </summary>
		internal DiagnosisType2 Diagnosis
		{
			get
			{
				return (GetDiagnosisAt(0));
			}
		}

        internal static int GetDiagnosisMinCount()
        {
            return (0);
        }

        internal static int GetDiagnosisMaxCount()
        {
            return (2);
        }

        internal int GetDiagnosisCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"));
        }

        internal bool HasDiagnosis()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"));
        }

        internal DiagnosisType2 NewDiagnosis()
        {
            // Unattached Diagnosis element from the owner document, wrapped as DiagnosisType2.
            return (new DiagnosisType2((XmlNode)domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging")));
        }

        internal DiagnosisType2 GetDiagnosisAt(int index)
        {
            return (new DiagnosisType2(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index)));
        }

        internal XmlNode GetStartingDiagnosisCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }

        internal XmlNode GetAdvancedDiagnosisCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis",curNode);
        }

        internal DiagnosisType2 GetDiagnosisValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new DiagnosisType2(curNode));
        }

        internal DiagnosisType2 GetDiagnosis()
        {
            return GetDiagnosisAt(0);

        }

        internal void RemoveDiagnosisAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
        }

        /// <summary>
        /// Removes every Diagnosis, not just one. With two present, Has is true, so index 0 is
        /// removed; Has is still true, so index 0 is removed again; Has is now false and the loop
        /// ends.
        /// </summary>
        internal void RemoveDiagnosis()
        {
            while (HasDiagnosis())
               RemoveDiagnosisAt(0);
        }

        /// <summary>
        /// Appends another Diagnosis regardless of how many exist already; the max of 2 is not
        /// checked.
        /// </summary>
        internal XmlNode AddDiagnosis(DiagnosisType2 newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
        }


        internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }

        internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}
		#endregion

		#region MyPriorAuthorizations wrapper
		/// <summary>
		/// Collection over the PriorAuthorization children, yielding PriorAuthorizationType
		/// wrappers.
		/// </summary>
		internal class PriorAuthorizationCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal PriorAuthorizationEnumerator GetEnumerator()
			{
				return new PriorAuthorizationEnumerator(parent);
			}
		}

		internal class PriorAuthorizationEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal PriorAuthorizationEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal PriorAuthorizationType Current
			{
				get
				{
					return (parent.GetPriorAuthorizationAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PriorAuthorizationCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal PriorAuthorizationCollection MyPriorAuthorizations =
			new PriorAuthorizationCollection();
		#endregion

		#region PriorAuthorization accessor methods
		/// <summary>
		/// Optional and at most once: min 0, max 1.
		/// </summary>
		internal static int PriorAuthorizationMinCount { get { return (0); } }
		internal static int PriorAuthorizationMaxCount { get { return (1); } }
		internal int PriorAuthorizationCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"));
			}
		}

		internal PriorAuthorizationType PriorAuthorization
		{
			get
			{
				return (GetPriorAuthorizationAt(0));
			}
		}

        internal static int GetPriorAuthorizationMinCount()
        {
            return (0);
        }

        internal static int GetPriorAuthorizationMaxCount()
        {
            return (1);
        }

        internal int GetPriorAuthorizationCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"));
        }

        internal bool HasPriorAuthorization()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"));
        }

        /// <summary>
        /// Unattached PriorAuthorization element, wrapped as PriorAuthorizationType.
        /// </summary>
        internal PriorAuthorizationType NewPriorAuthorization()
        {
            return (new PriorAuthorizationType((XmlNode)domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging")));
        }

        internal PriorAuthorizationType GetPriorAuthorizationAt(int index)
        {
            return (new PriorAuthorizationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index)));
        }

        internal XmlNode GetStartingPriorAuthorizationCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }

        internal XmlNode GetAdvancedPriorAuthorizationCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization",curNode);
        }

        internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new PriorAuthorizationType(curNode));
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
        /// Removes only index 0. Because this kind has a max of 1, its remove method does not loop
        /// as the Diagnosis one does.
        /// </summary>
        internal void RemovePriorAuthorization()
        {
            RemovePriorAuthorizationAt(0);
        }

        internal XmlNode AddPriorAuthorization(PriorAuthorizationType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
        }


        internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }

        internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}
		#endregion

		#region MyDrugUseEvaluations wrapper
		/// <summary>
		/// Collection over the DrugUseEvaluation children, yielding DrugUseEvaluationType wrappers.
		/// </summary>
		internal class DrugUseEvaluationCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal DrugUseEvaluationEnumerator GetEnumerator()
			{
				return new DrugUseEvaluationEnumerator(parent);
			}
		}

		internal class DrugUseEvaluationEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal DrugUseEvaluationEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DrugUseEvaluationType Current
			{
				get
				{
					return (parent.GetDrugUseEvaluationAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DrugUseEvaluationCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal DrugUseEvaluationCollection MyDrugUseEvaluations =
			new DrugUseEvaluationCollection();
		#endregion

		#region DrugUseEvaluation accessor methods
		internal static int DrugUseEvaluationMinCount { get { return (0); } }
		/// <summary>
		/// Optional, up to five: min 0, max 5.
		/// </summary>
		internal static int DrugUseEvaluationMaxCount { get { return (5); } }
		internal int DrugUseEvaluationCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"));
			}
		}

		internal DrugUseEvaluationType DrugUseEvaluation
		{
			get
			{
				return (GetDrugUseEvaluationAt(0));
			}
		}

        internal static int GetDrugUseEvaluationMinCount()
        {
            return (0);
        }

        internal static int GetDrugUseEvaluationMaxCount()
        {
            return (5);
        }

        internal int GetDrugUseEvaluationCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"));
        }

        internal bool HasDrugUseEvaluation()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"));
        }

        internal DrugUseEvaluationType NewDrugUseEvaluation()
        {
            // Unattached DrugUseEvaluation element, wrapped as DrugUseEvaluationType.
            return (new DrugUseEvaluationType((XmlNode)domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging")));
        }

        internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index)
        {
            return (new DrugUseEvaluationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index)));
        }

        internal XmlNode GetStartingDrugUseEvaluationCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }

        internal XmlNode GetAdvancedDrugUseEvaluationCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation",curNode);
        }

        internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new DrugUseEvaluationType(curNode));
        }

        internal DrugUseEvaluationType GetDrugUseEvaluation()
        {
            return GetDrugUseEvaluationAt(0);

        }

        internal void RemoveDrugUseEvaluationAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
        }

        /// <summary>
        /// Removes all DrugUseEvaluation children, one at index 0 per pass, until
        /// HasDrugUseEvaluation is false. With five present, this takes five removals.
        /// </summary>
        internal void RemoveDrugUseEvaluation()
        {
            while (HasDrugUseEvaluation())
               RemoveDrugUseEvaluationAt(0);
        }

        internal XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue)
        {
            // Appends without checking the max of 5.
            return AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
        }


        internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }

        internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}
		#endregion

		#region MyDrugCoverageStatusCodes wrapper
		/// <summary>
		/// Collection over the DrugCoverageStatusCode children, yielding
		/// DrugCoverageStatusCodeType2 values read from text.
		/// </summary>
		internal class DrugCoverageStatusCodeCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal DrugCoverageStatusCodeEnumerator GetEnumerator()
			{
				return new DrugCoverageStatusCodeEnumerator(parent);
			}
		}

		internal class DrugCoverageStatusCodeEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal DrugCoverageStatusCodeEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new DrugCoverageStatusCodeType2 from the element's value each time it is
			/// read.
			/// </summary>
			internal DrugCoverageStatusCodeType2 Current
			{
				get
				{
					return (parent.GetDrugCoverageStatusCodeAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.DrugCoverageStatusCodeCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes =
			new DrugCoverageStatusCodeCollection();
		#endregion

		#region DrugCoverageStatusCode accessor methods
		internal static int DrugCoverageStatusCodeMinCount { get { return (0); } }
		/// <summary>
		/// Optional, up to five: min 0, max 5. This is the only repeating kind here that is
		/// text-valued.
		/// </summary>
		internal static int DrugCoverageStatusCodeMaxCount { get { return (5); } }
		internal int DrugCoverageStatusCodeCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"));
			}
		}

		internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode
		{
			get
			{
				return (GetDrugCoverageStatusCodeAt(0));
			}
		}

        internal static int GetDrugCoverageStatusCodeMinCount()
        {
            return (0);
        }

        internal static int GetDrugCoverageStatusCodeMaxCount()
        {
            return (5);
        }

        internal int GetDrugCoverageStatusCodeCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"));
        }

        internal bool HasDrugCoverageStatusCode()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"));
        }

        internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode()
        {
            // Builds an empty DrugCoverageStatusCodeType2 with no DOM ties.
            return (new DrugCoverageStatusCodeType2());
        }

        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index)
        {
            // Takes the value through Node.GetDomNodeValue and builds a
            // DrugCoverageStatusCodeType2 from it. The result is detached from the element.
            return (new DrugCoverageStatusCodeType2(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index))));
        }

        internal XmlNode GetStartingDrugCoverageStatusCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }

        internal XmlNode GetAdvancedDrugCoverageStatusCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode",curNode);
        }

        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new DrugCoverageStatusCodeType2(curNode.InnerText));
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
        /// Removes every DrugCoverageStatusCode by taking index 0 until none is left, like the
        /// Diagnosis remove.
        /// </summary>
        internal void RemoveDrugCoverageStatusCode()
        {
            while (HasDrugCoverageStatusCode())
               RemoveDrugCoverageStatusCodeAt(0);
        }

        /// <summary>
        /// Appends the ToString text, or returns null with no change when newValue is IsNull().
        /// </summary>
        internal XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue)
        {
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
            }
            else
            {
                return (null);
            }
        }


        internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
            }
        }
 
        /// <summary>
        /// No IsNull check, so the ToString text is always written at the index.
        /// </summary>
        internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
		}
		#endregion

		#region MyPriorAuthorizationStatuss wrapper
		/// <summary>
		/// Collection over the PriorAuthorizationStatus children, yielding
		/// PriorAuthorizationStatusType values read from text.
		/// </summary>
		internal class PriorAuthorizationStatusCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal PriorAuthorizationStatusEnumerator GetEnumerator()
			{
				return new PriorAuthorizationStatusEnumerator(parent);
			}
		}

		internal class PriorAuthorizationStatusEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal PriorAuthorizationStatusEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal PriorAuthorizationStatusType Current
			{
				get
				{
					return (parent.GetPriorAuthorizationStatusAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PriorAuthorizationStatusCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss =
			new PriorAuthorizationStatusCollection();
		#endregion

		#region PriorAuthorizationStatus accessor methods
		/// <summary>
		/// Optional and at most once: min 0, max 1.
		/// </summary>
		internal static int PriorAuthorizationStatusMinCount { get { return (0); } }
		internal static int PriorAuthorizationStatusMaxCount { get { return (1); } }
		internal int PriorAuthorizationStatusCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"));
			}
		}

		internal PriorAuthorizationStatusType PriorAuthorizationStatus
		{
			get
			{
				return (GetPriorAuthorizationStatusAt(0));
			}
		}

        internal static int GetPriorAuthorizationStatusMinCount()
        {
            return (0);
        }

        internal static int GetPriorAuthorizationStatusMaxCount()
        {
            return (1);
        }

        internal int GetPriorAuthorizationStatusCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"));
        }

        internal bool HasPriorAuthorizationStatus()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"));
        }

        internal PriorAuthorizationStatusType NewPriorAuthorizationStatus()
        {
            return (new PriorAuthorizationStatusType());
        }

        /// <summary>
        /// Reads the value through Node.GetDomNodeValue into a new PriorAuthorizationStatusType
        /// that holds the text, not the node.
        /// </summary>
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index)
        {
            return (new PriorAuthorizationStatusType(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index))));
        }

        internal XmlNode GetStartingPriorAuthorizationStatusCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }

        internal XmlNode GetAdvancedPriorAuthorizationStatusCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus",curNode);
        }

        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new PriorAuthorizationStatusType(curNode.InnerText));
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
        /// Removes only index 0, since the max is 1.
        /// </summary>
        internal void RemovePriorAuthorizationStatus()
        {
            RemovePriorAuthorizationStatusAt(0);
        }

        /// <summary>
        /// Returns the new node, or null when newValue is IsNull() and nothing was appended.
        /// </summary>
        internal XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue)
        {
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
            }
            else
            {
                return (null);
            }
        }


        internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
            }
        }
 
        internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
		}
		#endregion

		#region MyStructuredSIGs wrapper
		/// <summary>
		/// Collection over the StructuredSIG children, yielding SIGType wrappers; this kind may
		/// repeat without limit.
		/// </summary>
		internal class StructuredSIGCollection :
			System.Collections.IEnumerable
		{
			private PrescribedMedicationType parent;
			internal PrescribedMedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

			internal StructuredSIGEnumerator GetEnumerator()
			{
				return new StructuredSIGEnumerator(parent);
			}
		}

		internal class StructuredSIGEnumerator :
			System.Collections.IEnumerator
		{
			private readonly PrescribedMedicationType	parent;
			private int								nIndex;
			internal StructuredSIGEnumerator(PrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal SIGType Current
			{
				get
				{
					return (parent.GetStructuredSIGAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Counts the StructuredSIG children again on every call, so with many of them each
				// step pays for a full count.
				return (nIndex < parent.StructuredSIGCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

		}

		internal StructuredSIGCollection MyStructuredSIGs =
			new StructuredSIGCollection();
		#endregion

		#region StructuredSIG accessor methods
		internal static int StructuredSIGMinCount { get { return (0); } }
		/// <summary>
		/// Optional and unbounded: min 0, with a max of int.MaxValue (2147483647), which stands for
		/// no practical limit.
		/// </summary>
		internal static int StructuredSIGMaxCount { get { return (2147483647); } }
		internal int StructuredSIGCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"));
			}
		}

		internal SIGType StructuredSIG
		{
			get
			{
				return (GetStructuredSIGAt(0));
			}
		}

        internal static int GetStructuredSIGMinCount()
        {
            return (0);
        }

        internal static int GetStructuredSIGMaxCount()
        {
            return (2147483647);
        }

        internal int GetStructuredSIGCount()
        {
            return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"));
        }

        internal bool HasStructuredSIG()
        {
            return (HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"));
        }

        internal SIGType NewStructuredSIG()
        {
            // Unattached StructuredSIG element from the owner document, wrapped as SIGType.
            return (new SIGType((XmlNode)domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging")));
        }

        internal SIGType GetStructuredSIGAt(int index)
        {
            return (new SIGType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index)));
        }

        internal XmlNode GetStartingStructuredSIGCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }

        internal XmlNode GetAdvancedStructuredSIGCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG",curNode);
        }

        internal SIGType GetStructuredSIGValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new SIGType(curNode));
        }

        internal SIGType GetStructuredSIG()
        {
            return GetStructuredSIGAt(0);

        }

        internal void RemoveStructuredSIGAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
        }

        /// <summary>
        /// Removes every StructuredSIG, taking index 0 until HasStructuredSIG is false, so the
        /// number of passes equals the number of children present.
        /// </summary>
        internal void RemoveStructuredSIG()
        {
            while (HasStructuredSIG())
               RemoveStructuredSIGAt(0);
        }

        /// <summary>
        /// Appends another StructuredSIG; with no upper bound, nothing limits how many are added.
        /// </summary>
        internal XmlNode AddStructuredSIG(SIGType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
        }


        internal void InsertStructuredSIGAt(SIGType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }

        internal void ReplaceStructuredSIGAt(SIGType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}
		#endregion
	}

}

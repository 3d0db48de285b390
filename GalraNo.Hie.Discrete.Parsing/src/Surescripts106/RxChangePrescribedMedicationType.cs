/*
 * Wraps one prescribed-medication element of an XML DOM and gives typed access to its 21 child
 * element kinds, each found by local name in a single messaging namespace. The methods that count,
 * read, add, insert, replace or remove children call Node helpers on the wrapped node, so they
 * work on the live DOM rather than on a cached copy. Nested collection and enumerator pairs give
 * foreach access to each child kind. Every constructor ends with SetCollectionParents, which
 * points each collection at its owner, and each enumerator re-reads the live count on every step.
 * AdjustPrefix walks the same child kinds in a fixed order and recurses into the kinds that have
 * element wrapper types.
 */
using System.Xml;
using System.Xml.Schema;
using System.Collections;

using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
	/// <summary>
	/// Builds on Node: the wrapped node is the inherited domNode, and every child lookup below
	/// passes the messaging namespace URI plus an element name to a Node helper. Children are
	/// stored in two ways. DrugDescription, DaysSupply, Directions, Note, Substitutions,
	/// DrugCoverageStatusCode and PriorAuthorizationStatus are read as text and written with
	/// ToString(). The other fourteen kinds are wrapped as element objects and written with the
	/// Dom*Element helpers.
	/// </summary>
	internal class RxChangePrescribedMedicationType : Node {
		

		/// <summary>
		/// Holds no elements of its own, only a back-reference to the owning instance. Each
		/// GetEnumerator call returns a new DrugDescriptionEnumerator, so nested or parallel loops
		/// each keep their own position. Until the Parent setter runs, the reference is null;
		/// SetCollectionParents sets it in every constructor.
		/// </summary>
		internal class DrugDescriptionCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			/// <summary>
			/// Write-only: the collection has no getter, so the owner cannot be read back through
			/// it.
			/// </summary>
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			/// <summary>
			/// The non-generic interface is implemented explicitly and forwards to the typed
			/// GetEnumerator. A foreach over the collection type binds to the typed method by
			/// pattern and yields an__105M items without a cast, while code that holds only
			/// IEnumerable still works.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.DrugDescriptionEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.DrugDescriptionEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Index cursor over the owner's DrugDescription children. nIndex starts at -1 so the first
		/// MoveNext lands on 0. Trace with one child: MoveNext makes nIndex 0, and 0 &lt; 1 is
		/// true; Current reads index 0; the next MoveNext makes it 1, 1 &lt; 1 is false, and the
		/// loop ends.
		/// </summary>
		internal class DrugDescriptionEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal DrugDescriptionEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Each read of Current calls GetDrugDescriptionAt again, so every read builds a new
			/// an__105M from the child's value instead of returning a stored item.
			/// </summary>
			internal an__105M Current {
				get {
					return parent.GetDrugDescriptionAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			/// <summary>
			/// The bound is read from DrugDescriptionCount on every step, not captured when the
			/// loop starts, so adding or removing DrugDescription children inside a loop changes
			/// how far it runs.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.DrugDescriptionCount);
			}
			/// <summary>
			/// The explicit IEnumerator.Current boxes the typed Current, so both paths end in
			/// GetDrugDescriptionAt.
			/// </summary>
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		/// <summary>
		/// C# runs field initializers before the base constructor, so this adapter already exists
		/// when the constructor body calls SetCollectionParents to give it its owner.
		/// </summary>
		internal  DrugDescriptionCollection MyDrugDescriptions = new DrugDescriptionCollection();

		/// <summary>
		/// Same adapter shape as DrugDescriptionCollection, for the DrugCoded children; it yields
		/// DrugCodedType wrappers.
		/// </summary>
		internal class DrugCodedCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.DrugCodedEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.DrugCodedEnumerator(this.parent);
			}
		}

		/// <summary>
		/// DrugCoded is optional (min 0). With no DrugCoded child, DrugCodedCount is 0 and the
		/// first MoveNext returns false, so a foreach body never runs.
		/// </summary>
		internal class DrugCodedEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal DrugCodedEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Unlike the text-valued kinds, Current wraps the child node found by GetDrugCodedAt
			/// in a DrugCodedType rather than building a value from the element's text.
			/// </summary>
			internal DrugCodedType Current {
				get {
					return parent.GetDrugCodedAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.DrugCodedCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		/// <summary>
		/// Created per instance by the field initializer and given its owner in
		/// SetCollectionParents.
		/// </summary>
		internal  DrugCodedCollection MyDrugCodeds = new DrugCodedCollection();

		internal class QuantityCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.QuantityEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.QuantityEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Required kind with max 1, so a conforming element yields exactly one QuantityType. The
		/// bound still comes from the live QuantityCount.
		/// </summary>
		internal class QuantityEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal QuantityEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Wraps the Quantity element node itself, the same way as the other structured kinds.
			/// </summary>
			internal QuantityType Current {
				get {
					return parent.GetQuantityAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.QuantityCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  QuantityCollection MyQuantitys = new QuantityCollection();

		internal class DaysSupplyCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.DaysSupplyEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.DaysSupplyEnumerator(this.parent);
			}
		}

		/// <summary>
		/// DaysSupply is optional and text-valued, so the loop runs zero or one time on conforming
		/// data and yields an n__3M built from the element's value.
		/// </summary>
		internal class DaysSupplyEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal DaysSupplyEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Each read builds an n__3M through GetDaysSupplyAt from the node's value; the DOM
			/// node itself is not handed out.
			/// </summary>
			internal n__3M Current {
				get {
					return parent.GetDaysSupplyAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.DaysSupplyCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  DaysSupplyCollection MyDaysSupplys = new DaysSupplyCollection();

		internal class DirectionsCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.DirectionsEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.DirectionsEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Directions is required and text-valued; the enumerator yields an__140M values built from
		/// text.
		/// </summary>
		internal class DirectionsEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal DirectionsEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal an__140M Current {
				get {
					return parent.GetDirectionsAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.DirectionsCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  DirectionsCollection MyDirectionss = new DirectionsCollection();

		internal class NoteCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.NoteEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.NoteEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Note is optional, so an element without Note makes the first MoveNext return false at
		/// once.
		/// </summary>
		internal class NoteEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal NoteEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Each Current builds an an__210 from the Note element's value through GetNoteAt.
			/// </summary>
			internal an__210 Current {
				get {
					return parent.GetNoteAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.NoteCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  NoteCollection MyNotes = new NoteCollection();

		internal class RefillsCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.RefillsEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.RefillsEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Refills is required and structured, so each step yields a RefillsType9 over the element
		/// node.
		/// </summary>
		internal class RefillsEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal RefillsEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal RefillsType9 Current {
				get {
					return parent.GetRefillsAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.RefillsCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  RefillsCollection MyRefillss = new RefillsCollection();

		internal class SubstitutionsCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.SubstitutionsEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.SubstitutionsEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Substitutions is text-valued even though its value type is named like a wrapper: Current
		/// builds a SubstitutionsType3 from the value, not from the node.
		/// </summary>
		internal class SubstitutionsEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal SubstitutionsEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal SubstitutionsType3 Current {
				get {
					return parent.GetSubstitutionsAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.SubstitutionsCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  SubstitutionsCollection MySubstitutionss = new SubstitutionsCollection();

		internal class WrittenDateCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.WrittenDateEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.WrittenDateEnumerator(this.parent);
			}
		}

		/// <summary>
		/// The seven date enumerators that follow all yield DateType wrappers; they differ only in
		/// the element name each count and lookup passes to the Node helpers.
		/// </summary>
		internal class WrittenDateEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal WrittenDateEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Wraps the WrittenDate element node via GetWrittenDateAt.
			/// </summary>
			internal DateType Current {
				get {
					return parent.GetWrittenDateAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.WrittenDateCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  WrittenDateCollection MyWrittenDates = new WrittenDateCollection();

		internal class LastFillDateCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.LastFillDateEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.LastFillDateEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Iterates LastFillDate children, bounded by LastFillDateCount.
		/// </summary>
		internal class LastFillDateEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal LastFillDateEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal DateType Current {
				get {
					return parent.GetLastFillDateAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.LastFillDateCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  LastFillDateCollection MyLastFillDates = new LastFillDateCollection();

		internal class ExpirationDateCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.ExpirationDateEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.ExpirationDateEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Iterates ExpirationDate children, bounded by ExpirationDateCount.
		/// </summary>
		internal class ExpirationDateEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal ExpirationDateEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal DateType Current {
				get {
					return parent.GetExpirationDateAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.ExpirationDateCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  ExpirationDateCollection MyExpirationDates = new ExpirationDateCollection();

		internal class EffectiveDateCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.EffectiveDateEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.EffectiveDateEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Iterates EffectiveDate children, bounded by EffectiveDateCount.
		/// </summary>
		internal class EffectiveDateEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal EffectiveDateEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal DateType Current {
				get {
					return parent.GetEffectiveDateAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.EffectiveDateCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  EffectiveDateCollection MyEffectiveDates = new EffectiveDateCollection();

		internal class PeriodEndCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.PeriodEndEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.PeriodEndEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Iterates PeriodEnd children, bounded by PeriodEndCount.
		/// </summary>
		internal class PeriodEndEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal PeriodEndEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal DateType Current {
				get {
					return parent.GetPeriodEndAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.PeriodEndCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  PeriodEndCollection MyPeriodEnds = new PeriodEndCollection();

		internal class DeliveredOnDateCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.DeliveredOnDateEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.DeliveredOnDateEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Iterates DeliveredOnDate children, bounded by DeliveredOnDateCount.
		/// </summary>
		internal class DeliveredOnDateEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal DeliveredOnDateEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal DateType Current {
				get {
					return parent.GetDeliveredOnDateAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.DeliveredOnDateCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  DeliveredOnDateCollection MyDeliveredOnDates = new DeliveredOnDateCollection();

		internal class DateValidatedCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.DateValidatedEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.DateValidatedEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Iterates DateValidated children, bounded by DateValidatedCount.
		/// </summary>
		internal class DateValidatedEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal DateValidatedEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal DateType Current {
				get {
					return parent.GetDateValidatedAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.DateValidatedCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  DateValidatedCollection MyDateValidateds = new DateValidatedCollection();

		internal class DiagnosisCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.DiagnosisEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.DiagnosisEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Diagnosis allows up to two children, so this is one of the few enumerators that can take
		/// more than one step on conforming data. Trace with two: indexes 0 and 1 are read, then
		/// MoveNext makes nIndex 2, 2 &lt; 2 is false, and the loop stops.
		/// </summary>
		internal class DiagnosisEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal DiagnosisEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal DiagnosisType2 Current {
				get {
					return parent.GetDiagnosisAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.DiagnosisCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  DiagnosisCollection MyDiagnosiss = new DiagnosisCollection();

		internal class PriorAuthorizationCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.PriorAuthorizationEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.PriorAuthorizationEnumerator(this.parent);
			}
		}

		/// <summary>
		/// PriorAuthorization is optional with max 1; the enumerator yields PriorAuthorizationType
		/// wrappers.
		/// </summary>
		internal class PriorAuthorizationEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal PriorAuthorizationEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal PriorAuthorizationType Current {
				get {
					return parent.GetPriorAuthorizationAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.PriorAuthorizationCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();

		internal class DrugUseEvaluationCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.DrugUseEvaluationEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.DrugUseEvaluationEnumerator(this.parent);
			}
		}

		/// <summary>
		/// DrugUseEvaluation allows up to five children, each wrapped as a DrugUseEvaluationType
		/// over its node.
		/// </summary>
		internal class DrugUseEvaluationEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal DrugUseEvaluationEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal DrugUseEvaluationType Current {
				get {
					return parent.GetDrugUseEvaluationAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.DrugUseEvaluationCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  DrugUseEvaluationCollection MyDrugUseEvaluations = new DrugUseEvaluationCollection();

		internal class DrugCoverageStatusCodeCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.DrugCoverageStatusCodeEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.DrugCoverageStatusCodeEnumerator(this.parent);
			}
		}

		/// <summary>
		/// DrugCoverageStatusCode allows up to five children but is text-valued, so each step
		/// builds a new DrugCoverageStatusCodeType2 from an element's value.
		/// </summary>
		internal class DrugCoverageStatusCodeEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal DrugCoverageStatusCodeEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal DrugCoverageStatusCodeType2 Current {
				get {
					return parent.GetDrugCoverageStatusCodeAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.DrugCoverageStatusCodeCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new DrugCoverageStatusCodeCollection();

		internal class PriorAuthorizationStatusCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.PriorAuthorizationStatusEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.PriorAuthorizationStatusEnumerator(this.parent);
			}
		}

		/// <summary>
		/// PriorAuthorizationStatus is optional and text-valued; the enumerator yields values built
		/// from the element's text.
		/// </summary>
		internal class PriorAuthorizationStatusEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal PriorAuthorizationStatusEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal PriorAuthorizationStatusType Current {
				get {
					return parent.GetPriorAuthorizationStatusAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.PriorAuthorizationStatusCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		internal  PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new PriorAuthorizationStatusCollection();

		internal class StructuredSIGCollection : System.Collections.IEnumerable {
			private RxChangePrescribedMedicationType parent;
			internal RxChangePrescribedMedicationType Parent {set {parent = value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal  RxChangePrescribedMedicationType.StructuredSIGEnumerator GetEnumerator() {
				return new RxChangePrescribedMedicationType.StructuredSIGEnumerator(this.parent);
			}
		}

		/// <summary>
		/// StructuredSIG has no upper bound (max int.MaxValue), so this is the enumerator whose run
		/// length depends entirely on the document; each step wraps a node as a SIGType.
		/// </summary>
		internal class StructuredSIGEnumerator : System.Collections.IEnumerator {
			private RxChangePrescribedMedicationType parent;
			private int nIndex;
			internal StructuredSIGEnumerator(RxChangePrescribedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal SIGType Current {
				get {
					return parent.GetStructuredSIGAt(nIndex);
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.StructuredSIGCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return (object)this.Current;
				}
			}
		}


		/// <summary>
		/// The last of the 21 adapters; SetCollectionParents wires it together with the rest.
		/// </summary>
		internal  StructuredSIGCollection MyStructuredSIGs = new StructuredSIGCollection();


		/// <summary>
		/// The four constructors match the base Node constructors and each one calls
		/// SetCollectionParents last, after the base constructor has run. A new constructor that
		/// leaves out that call would leave every adapter's parent null, and any foreach over one
		/// would throw NullReferenceException on the first MoveNext.
		/// </summary>
		internal  RxChangePrescribedMedicationType(XmlDocument doc):base(doc)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Wraps an existing XmlNode, typically a child found in a parsed document; the collections
		/// are wired the same way.
		/// </summary>
		internal  RxChangePrescribedMedicationType(XmlNode node):base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Builds from another Node wrapper; what is shared with that wrapper is settled by the
		/// base constructor.
		/// </summary>
		internal  RxChangePrescribedMedicationType(Node node):base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Creates a new element from a Document, namespace URI, prefix and local name, all passed
		/// to the base constructor, then wires the collections.
		/// </summary>
		internal  RxChangePrescribedMedicationType(Document doc, string namespaceURI, string prefix, string name):base(doc,namespaceURI,prefix,name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Visits the child kinds in the order the accessors below declare them, passing each
		/// matching element to InternalAdjustPrefix with true. For the kinds that have wrapper
		/// types (DrugCoded, Quantity, Refills, the seven DateType dates, Diagnosis,
		/// PriorAuthorization, DrugUseEvaluation and StructuredSIG), it then wraps the node and
		/// calls that wrapper's AdjustPrefix, carrying the pass into grandchildren. The seven
		/// text-valued kinds stop at one level.
		/// </summary>
		internal override void AdjustPrefix() {
			// Cursor loop: start from GetDomFirstChild, move on with GetDomNextChild from the
			// current node, and stop when it yields null. With no DrugDescription element the body
			// never runs.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			// The DrugCoded element itself is handled first and its contents second, through a
			// temporary DrugCodedType that is dropped after the call.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new DrugCodedType(curNode).AdjustPrefix();
			}
			// Quantity is handled the same two-step way through a temporary QuantityType.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new QuantityType(curNode).AdjustPrefix();
			}
			// DaysSupply, Directions, Note and Substitutions get only the element-level call,
			// matching how their accessors treat them as text.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			// Refills recurses through RefillsType9.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new RefillsType9(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			// Each of the seven date kinds gets a new DateType per matching node; only the element
			// name differs from loop to loop.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new DateType(curNode).AdjustPrefix();
			}
			// Diagnosis may match twice, and each match recurses through its own DiagnosisType2.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new DiagnosisType2(curNode).AdjustPrefix();
			}
			// PriorAuthorization and DrugUseEvaluation each recurse through their wrapper types,
			// DrugUseEvaluation for up to five matches on conforming data.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new PriorAuthorizationType(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new DrugUseEvaluationType(curNode).AdjustPrefix();
			}
			// DrugCoverageStatusCode and PriorAuthorizationStatus are text-valued, so they get no
			// wrapper call.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			// StructuredSIG comes last and can match any number of times; each match recurses
			// through SIGType.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new SIGType(curNode).AdjustPrefix();
			}
		}
		/// <summary>
		/// Writes an xsi:type attribute whose value is this type's name. It uses
		/// XmlElement.SetAttribute(localName, namespaceURI, value), so the attribute sits in the
		/// XML Schema instance namespace, and an existing attribute with the same local name and
		/// namespace gets its value replaced, leaving one attribute after repeated calls. The cast
		/// throws InvalidCastException when domNode is not an XmlElement.
		/// </summary>
		internal void SetXsiType() {
			XmlElement dummy = (XmlElement)domNode;
			dummy.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RxChangePrescribedMedicationType");
		}

		/// <summary>
		/// Points all 21 collection adapters at this instance; every constructor calls it. A new
		/// child kind needs its collection field, a line here, a loop in AdjustPrefix, and its own
		/// accessor block.
		/// </summary>
		private void SetCollectionParents() {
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
		/// <summary>
		/// Cardinality constants for DrugDescription: exactly one (min 1, max 1). They only report
		/// the limits. No Add or Insert method in this class checks them, so nothing here stops a
		/// second DrugDescription from being added.
		/// </summary>
		internal static int DrugDescriptionMinCount {
			get {
				return 1;
			}
		}

		internal static int DrugDescriptionMaxCount {
			get {
				return 1;
			}
		}




		/// <summary>
		/// Live count taken from the DOM on every read; it is the bound
		/// DrugDescriptionEnumerator.MoveNext uses, and it matches GetDrugDescriptionCount below.
		/// </summary>
		internal int DrugDescriptionCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
			}
		}

		/// <summary>
		/// Shorthand for index 0, the only position the max count of 1 allows. A missing child is
		/// handled however GetDomChildAt handles it, so code that may meet an absent element can
		/// check HasDrugDescription first.
		/// </summary>
		internal an__105M DrugDescription {
			get {
				return GetDrugDescriptionAt(0);
			}
		}
	

		/// <summary>
		/// Method forms of the two static properties above; they return the same constants.
		/// </summary>
		internal static int GetDrugDescriptionMinCount() {
			return 1;
		}

		internal static int GetDrugDescriptionMaxCount() {
			return 1;
		}


		internal int GetDrugDescriptionCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}
		/// <summary>
		/// Tests for at least one DrugDescription element in the messaging namespace; use it before
		/// an index-0 read on input that may be incomplete.
		/// </summary>
		internal bool HasDrugDescription() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}

		/// <summary>
		/// Returns a default an__105M that is attached to nothing; it reaches the DOM only when
		/// passed to AddDrugDescription, InsertDrugDescriptionAt or ReplaceDrugDescriptionAt.
		/// </summary>
		internal an__105M NewDrugDescription() {
			return new an__105M();
		}

		/// <summary>
		/// Finds the index-th DrugDescription element, passes it through GetDomNodeValue and builds
		/// an an__105M from the result. The value is built from the element's value, not from the
		/// node, so to change the stored text, write back with ReplaceDrugDescriptionAt.
		/// </summary>
		internal an__105M GetDrugDescriptionAt(int index) {
			return new an__105M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
		}

		/// <summary>
		/// Start of a manual cursor walk. Pass the node returned here to
		/// GetAdvancedDrugDescriptionCursor, and keep passing each result back in until it returns
		/// null; this is the same loop shape AdjustPrefix uses.
		/// </summary>
		internal XmlNode GetStartingDrugDescriptionCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}

		/// <summary>
		/// Moves from curNode to the next DrugDescription sibling; other child kinds between them
		/// are passed over because the name and namespace are part of the lookup.
		/// </summary>
		internal XmlNode GetAdvancedDrugDescriptionCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
		}

		/// <summary>
		/// Unlike GetDrugDescriptionAt, this reads InnerText directly from the cursor node. The
		/// cast throws InvalidCastException for a non-element node, and InnerText joins the text of
		/// all descendants. A null cursor, which is what the advance call gives past the end,
		/// raises XmlException with the message Out of range.
		/// </summary>
		internal an__105M GetDrugDescriptionValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new an__105M((((XmlElement)curNode).InnerText));
		}

		/// <summary>
		/// Method twin of the DrugDescription property; both read index 0.
		/// </summary>
		internal an__105M GetDrugDescription() {
			return GetDrugDescriptionAt(0);
		}

			// Remove Methods

		internal void RemoveDrugDescriptionAt(int index) {
			// The index is passed together with the element name and namespace, so it is taken
			// among DrugDescription elements only.
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
		}

		internal void RemoveDrugDescription() {
			// Removes position 0 only. For a kind capped at one, that clears a conforming element;
			// the kinds that allow several children (Diagnosis, DrugUseEvaluation,
			// DrugCoverageStatusCode, StructuredSIG) loop instead.
			RemoveDrugDescriptionAt(0);
		}

			// Add methods:

		internal XmlNode AddDrugDescription(an__105M newValue) {
			// Null values are skipped: when newValue.IsNull() is true, nothing is appended and the
			// method returns null, so a caller must read null as not added. Otherwise the
			// ToString() text becomes a new DrugDescription element and that node is returned.
			if (!newValue.IsNull()) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
			}
			return null;
		}

		internal void InsertDrugDescriptionAt(an__105M newValue,int index) {
			// Same null rule as AddDrugDescription, but with a void return, so an IsNull value is
			// dropped with no sign to the caller.
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
			}
		}

		internal void ReplaceDrugDescriptionAt(an__105M newValue, int index) {
			// Has no IsNull check, unlike Add and Insert, so whatever newValue.ToString() returns
			// is written to the element at index.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
		}

		/// <summary>
		/// DrugCoded is optional: zero or one.
		/// </summary>
		internal static int DrugCodedMinCount {
			get {
				return 0;
			}
		}

		internal static int DrugCodedMaxCount {
			get {
				return 1;
			}
		}




		/// <summary>
		/// Counts DrugCoded elements live; 0 is a valid result here, unlike the required kinds.
		/// </summary>
		internal int DrugCodedCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
			}
		}

		/// <summary>
		/// Reads index 0 even though DrugCoded may be absent; whether that fails or returns an
		/// empty wrapper depends on GetDomChildAt, so HasDrugCoded is the guard.
		/// </summary>
		internal DrugCodedType DrugCoded {
			get {
				return GetDrugCodedAt(0);
			}
		}
	

		internal static int GetDrugCodedMinCount() {
			return 0;
		}

		internal static int GetDrugCodedMaxCount() {
			return 1;
		}


		internal int GetDrugCodedCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}
		internal bool HasDrugCoded() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}

		/// <summary>
		/// Creates a DrugCoded element in the owner document under the messaging namespace and
		/// wraps it in a DrugCodedType. The element is not yet in the tree; it joins only when
		/// passed to AddDrugCoded, InsertDrugCodedAt or ReplaceDrugCodedAt. CreateElement with an
		/// unprefixed name gives it no prefix.
		/// </summary>
		internal DrugCodedType NewDrugCoded() {
			return new DrugCodedType(domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the located child node itself rather than copying its text, which is the main
		/// difference from the text-valued kinds.
		/// </summary>
		internal DrugCodedType GetDrugCodedAt(int index) {
			return new DrugCodedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
		}

		internal XmlNode GetStartingDrugCodedCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}

		internal XmlNode GetAdvancedDrugCodedCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
		}

		/// <summary>
		/// The cursor node is wrapped directly without an XmlElement cast; only null is rejected,
		/// with XmlException.
		/// </summary>
		internal DrugCodedType GetDrugCodedValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DrugCodedType(curNode);
		}

		/// <summary>
		/// Method twin of the DrugCoded property.
		/// </summary>
		internal DrugCodedType GetDrugCoded() {
			return GetDrugCodedAt(0);
		}

			// Remove Methods

		internal void RemoveDrugCodedAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
		}

		internal void RemoveDrugCoded() {
			// Removes index 0 only, which clears the single DrugCoded a conforming element can
			// hold.
			RemoveDrugCodedAt(0);
		}

			// Add methods:

		internal XmlNode AddDrugCoded(DrugCodedType newValue) {
			// Element-valued add: the wrapper goes to AppendDomElement under the DrugCoded name
			// with no IsNull filter, and the result is cast to XmlNode for the caller.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
		}

		internal void InsertDrugCodedAt(DrugCodedType newValue,int index) {
			// Inserts the wrapper's element at index among DrugCoded siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}

		internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index) {
			// Swaps the DrugCoded at index for the wrapper's element.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}

		/// <summary>
		/// Quantity is required and single: min 1, max 1.
		/// </summary>
		internal static int QuantityMinCount {
			get {
				return 1;
			}
		}

		internal static int QuantityMaxCount {
			get {
				return 1;
			}
		}




		internal int QuantityCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
			}
		}

		internal QuantityType Quantity {
			get {
				return GetQuantityAt(0);
			}
		}
	

		internal static int GetQuantityMinCount() {
			return 1;
		}

		internal static int GetQuantityMaxCount() {
			return 1;
		}


		internal int GetQuantityCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}
		internal bool HasQuantity() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}

		/// <summary>
		/// Creates a detached Quantity element wrapped as QuantityType; it joins the tree only
		/// through AddQuantity, InsertQuantityAt or ReplaceQuantityAt.
		/// </summary>
		internal QuantityType NewQuantity() {
			return new QuantityType(domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the index-th Quantity node in place.
		/// </summary>
		internal QuantityType GetQuantityAt(int index) {
			return new QuantityType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
		}

		internal XmlNode GetStartingQuantityCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}

		internal XmlNode GetAdvancedQuantityCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException; any non-null node is wrapped as given.
		/// </summary>
		internal QuantityType GetQuantityValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new QuantityType(curNode);
		}

		internal QuantityType GetQuantity() {
			return GetQuantityAt(0);
		}

			// Remove Methods

		internal void RemoveQuantityAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
		}

		internal void RemoveQuantity() {
			// Clears position 0, enough for a kind capped at one element.
			RemoveQuantityAt(0);
		}

			// Add methods:

		internal XmlNode AddQuantity(QuantityType newValue) {
			// Appends the Quantity wrapper's element; there is no null filter on the element path.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
		}

		internal void InsertQuantityAt(QuantityType newValue,int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}

		internal void ReplaceQuantityAt(QuantityType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}

		/// <summary>
		/// DaysSupply is optional (min 0, max 1) and stored as text.
		/// </summary>
		internal static int DaysSupplyMinCount {
			get {
				return 0;
			}
		}

		internal static int DaysSupplyMaxCount {
			get {
				return 1;
			}
		}




		internal int DaysSupplyCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
			}
		}

		/// <summary>
		/// Index-0 shortcut; with no DaysSupply child, check HasDaysSupply before relying on it.
		/// </summary>
		internal n__3M DaysSupply {
			get {
				return GetDaysSupplyAt(0);
			}
		}
	

		internal static int GetDaysSupplyMinCount() {
			return 0;
		}

		internal static int GetDaysSupplyMaxCount() {
			return 1;
		}


		internal int GetDaysSupplyCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}
		internal bool HasDaysSupply() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}

		internal n__3M NewDaysSupply() {
			// Returns a default n__3M that is attached to nothing; AddDaysSupply stores it only
			// when IsNull() is false.
			return new n__3M();
		}

		internal n__3M GetDaysSupplyAt(int index) {
			// Builds an n__3M from the DaysSupply element's value via GetDomNodeValue; the node
			// itself is not kept.
			return new n__3M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
		}

		internal XmlNode GetStartingDaysSupplyCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}

		internal XmlNode GetAdvancedDaysSupplyCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
		}

		internal n__3M GetDaysSupplyValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			// Reads InnerText from the cursor element, so the cursor must be an XmlElement; null
			// raises XmlException.
			return new n__3M((((XmlElement)curNode).InnerText));
		}

		internal n__3M GetDaysSupply() {
			return GetDaysSupplyAt(0);
		}

			// Remove Methods

		internal void RemoveDaysSupplyAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
		}

		internal void RemoveDaysSupply() {
			RemoveDaysSupplyAt(0);
		}

			// Add methods:

		internal XmlNode AddDaysSupply(n__3M newValue) {
			// Example: an n__3M whose IsNull() is true leaves the element unchanged and returns
			// null; a non-null one appends a DaysSupply element holding its ToString() text and
			// returns that node.
			if (!newValue.IsNull()) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
			}
			return null;
		}

		internal void InsertDaysSupplyAt(n__3M newValue,int index) {
			if (!newValue.IsNull()) {
				// Inserts the text at index only for non-null values; a null value is dropped
				// silently.
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
			}
		}

		internal void ReplaceDaysSupplyAt(n__3M newValue, int index) {
			// Overwrites the text at index with no null check.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
		}

		/// <summary>
		/// Directions is required and single, and stored as text.
		/// </summary>
		internal static int DirectionsMinCount {
			get {
				return 1;
			}
		}

		internal static int DirectionsMaxCount {
			get {
				return 1;
			}
		}




		internal int DirectionsCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
			}
		}

		/// <summary>
		/// Index-0 read of the required Directions text, built as an an__140M.
		/// </summary>
		internal an__140M Directions {
			get {
				return GetDirectionsAt(0);
			}
		}
	

		internal static int GetDirectionsMinCount() {
			return 1;
		}

		internal static int GetDirectionsMaxCount() {
			return 1;
		}


		internal int GetDirectionsCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}
		internal bool HasDirections() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}

		internal an__140M NewDirections() {
			// Returns a default an__140M that is attached to nothing.
			return new an__140M();
		}

		internal an__140M GetDirectionsAt(int index) {
			// Builds the an__140M from the element's value, not from the node.
			return new an__140M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
		}

		internal XmlNode GetStartingDirectionsCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}

		internal XmlNode GetAdvancedDirectionsCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
		}

		internal an__140M GetDirectionsValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			// InnerText of the cursor element, wrapped as an__140M; a null cursor raises
			// XmlException.
			return new an__140M((((XmlElement)curNode).InnerText));
		}

		internal an__140M GetDirections() {
			return GetDirectionsAt(0);
		}

			// Remove Methods

		internal void RemoveDirectionsAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
		}

		internal void RemoveDirections() {
			// Clears the first Directions only.
			RemoveDirectionsAt(0);
		}

			// Add methods:

		internal XmlNode AddDirections(an__140M newValue) {
			if (!newValue.IsNull()) {
				// Appends only when IsNull() is false; otherwise returns null and leaves the
				// element unchanged.
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
			}
			return null;
		}

		internal void InsertDirectionsAt(an__140M newValue,int index) {
			if (!newValue.IsNull()) {
				// Insert counterpart with the same silent skip for null values.
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
			}
		}

		internal void ReplaceDirectionsAt(an__140M newValue, int index) {
			// Always writes ToString() at index, with no IsNull check.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
		}

		/// <summary>
		/// Note is optional and single, stored as text.
		/// </summary>
		internal static int NoteMinCount {
			get {
				return 0;
			}
		}

		internal static int NoteMaxCount {
			get {
				return 1;
			}
		}




		internal int NoteCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
			}
		}

		/// <summary>
		/// Reads the first Note; the element may be absent, so HasNote is the guard.
		/// </summary>
		internal an__210 Note {
			get {
				return GetNoteAt(0);
			}
		}
	

		internal static int GetNoteMinCount() {
			return 0;
		}

		internal static int GetNoteMaxCount() {
			return 1;
		}


		internal int GetNoteCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}
		internal bool HasNote() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}

		internal an__210 NewNote() {
			// Returns a default an__210 that is attached to nothing.
			return new an__210();
		}

		internal an__210 GetNoteAt(int index) {
			// Builds an an__210 from the Note element's value.
			return new an__210(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
		}

		internal XmlNode GetStartingNoteCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}

		internal XmlNode GetAdvancedNoteCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
		}

		internal an__210 GetNoteValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			// Cursor read of the Note element's InnerText; a null cursor raises XmlException.
			return new an__210((((XmlElement)curNode).InnerText));
		}

		internal an__210 GetNote() {
			return GetNoteAt(0);
		}

			// Remove Methods

		internal void RemoveNoteAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
		}

		internal void RemoveNote() {
			// Clears the first Note only.
			RemoveNoteAt(0);
		}

			// Add methods:

		internal XmlNode AddNote(an__210 newValue) {
			if (!newValue.IsNull()) {
				// A non-null value becomes a Note element holding its ToString() text, and that
				// node is returned; a null value gives a null return.
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
			}
			return null;
		}

		internal void InsertNoteAt(an__210 newValue,int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
			}
		}

		internal void ReplaceNoteAt(an__210 newValue, int index) {
			// Unlike AddNote, writes even an IsNull value's text.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
		}

		/// <summary>
		/// Refills is required and single, stored as a structured RefillsType9.
		/// </summary>
		internal static int RefillsMinCount {
			get {
				return 1;
			}
		}

		internal static int RefillsMaxCount {
			get {
				return 1;
			}
		}




		internal int RefillsCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
			}
		}

		/// <summary>
		/// Index-0 wrapper over the single Refills element.
		/// </summary>
		internal RefillsType9 Refills {
			get {
				return GetRefillsAt(0);
			}
		}
	

		internal static int GetRefillsMinCount() {
			return 1;
		}

		internal static int GetRefillsMaxCount() {
			return 1;
		}


		internal int GetRefillsCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}
		internal bool HasRefills() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}

		internal RefillsType9 NewRefills() {
			// Detached Refills element in the owner document, wrapped for filling in before
			// AddRefills or ReplaceRefillsAt puts it in the tree.
			return new RefillsType9(domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"));
		}

		internal RefillsType9 GetRefillsAt(int index) {
			// Wraps the index-th Refills node directly.
			return new RefillsType9(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
		}

		internal XmlNode GetStartingRefillsCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}

		internal XmlNode GetAdvancedRefillsCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
		}

		internal RefillsType9 GetRefillsValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			// Null cursor raises XmlException; otherwise the node is wrapped as given.
			return new RefillsType9(curNode);
		}

		internal RefillsType9 GetRefills() {
			return GetRefillsAt(0);
		}

			// Remove Methods

		internal void RemoveRefillsAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
		}

		internal void RemoveRefills() {
			// Removes the first Refills only.
			RemoveRefillsAt(0);
		}

			// Add methods:

		internal XmlNode AddRefills(RefillsType9 newValue) {
			// Element append with no null filter; the new node is returned.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
		}

		internal void InsertRefillsAt(RefillsType9 newValue,int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}

		internal void ReplaceRefillsAt(RefillsType9 newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}

		/// <summary>
		/// Substitutions is required and single; despite its wrapper-style type name it is stored
		/// as text.
		/// </summary>
		internal static int SubstitutionsMinCount {
			get {
				return 1;
			}
		}

		internal static int SubstitutionsMaxCount {
			get {
				return 1;
			}
		}




		internal int SubstitutionsCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
			}
		}

		/// <summary>
		/// Index-0 read built from text, not a live node wrapper.
		/// </summary>
		internal SubstitutionsType3 Substitutions {
			get {
				return GetSubstitutionsAt(0);
			}
		}
	

		internal static int GetSubstitutionsMinCount() {
			return 1;
		}

		internal static int GetSubstitutionsMaxCount() {
			return 1;
		}


		internal int GetSubstitutionsCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}
		internal bool HasSubstitutions() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}

		internal SubstitutionsType3 NewSubstitutions() {
			// Returns a default SubstitutionsType3 attached to nothing, not a new element as the
			// structured New methods return.
			return new SubstitutionsType3();
		}

		internal SubstitutionsType3 GetSubstitutionsAt(int index) {
			// Builds a SubstitutionsType3 from the element's value via GetDomNodeValue.
			return new SubstitutionsType3(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
		}

		internal XmlNode GetStartingSubstitutionsCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}

		internal XmlNode GetAdvancedSubstitutionsCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
		}

		internal SubstitutionsType3 GetSubstitutionsValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			// InnerText from the cursor element; a null cursor raises XmlException.
			return new SubstitutionsType3((((XmlElement)curNode).InnerText));
		}

		internal SubstitutionsType3 GetSubstitutions() {
			return GetSubstitutionsAt(0);
		}

			// Remove Methods

		internal void RemoveSubstitutionsAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
		}

		internal void RemoveSubstitutions() {
			// Removes the first Substitutions only.
			RemoveSubstitutionsAt(0);
		}

			// Add methods:

		internal XmlNode AddSubstitutions(SubstitutionsType3 newValue) {
			if (!newValue.IsNull()) {
				// An IsNull value gives a null return; any other value is written as text in a new
				// Substitutions element.
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
			}
			return null;
		}

		internal void InsertSubstitutionsAt(SubstitutionsType3 newValue,int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
			}
		}

		internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index) {
			// No null check: the ToString() text replaces the element at index as it is.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
		}

		/// <summary>
		/// WrittenDate is optional and single, stored as a DateType wrapper.
		/// </summary>
		internal static int WrittenDateMinCount {
			get {
				return 0;
			}
		}

		internal static int WrittenDateMaxCount {
			get {
				return 1;
			}
		}




		internal int WrittenDateCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
			}
		}

		/// <summary>
		/// Index-0 read; WrittenDate may be missing, so test HasWrittenDate first.
		/// </summary>
		internal DateType WrittenDate {
			get {
				return GetWrittenDateAt(0);
			}
		}
	

		internal static int GetWrittenDateMinCount() {
			return 0;
		}

		internal static int GetWrittenDateMaxCount() {
			return 1;
		}


		internal int GetWrittenDateCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}
		internal bool HasWrittenDate() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}

		internal DateType NewWrittenDate() {
			// Detached WrittenDate element wrapped as DateType, outside the tree until added,
			// inserted or used to replace.
			return new DateType(domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetWrittenDateAt(int index) {
			// Wraps the located WrittenDate node in place.
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
		}

		internal XmlNode GetStartingWrittenDateCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}

		internal XmlNode GetAdvancedWrittenDateCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
		}

		internal DateType GetWrittenDateValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			// Null cursor raises XmlException; any other node is wrapped.
			return new DateType(curNode);
		}

		internal DateType GetWrittenDate() {
			return GetWrittenDateAt(0);
		}

			// Remove Methods

		internal void RemoveWrittenDateAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
		}

		internal void RemoveWrittenDate() {
			// Clears the single WrittenDate at position 0.
			RemoveWrittenDateAt(0);
		}

			// Add methods:

		internal XmlNode AddWrittenDate(DateType newValue) {
			// Appends the DateType's element as WrittenDate; no null filter.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
		}

		internal void InsertWrittenDateAt(DateType newValue,int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}

		internal void ReplaceWrittenDateAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}

		/// <summary>
		/// LastFillDate is optional and single, a DateType.
		/// </summary>
		internal static int LastFillDateMinCount {
			get {
				return 0;
			}
		}

		internal static int LastFillDateMaxCount {
			get {
				return 1;
			}
		}




		internal int LastFillDateCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
			}
		}

		/// <summary>
		/// Reads the first LastFillDate; guard with HasLastFillDate.
		/// </summary>
		internal DateType LastFillDate {
			get {
				return GetLastFillDateAt(0);
			}
		}
	

		internal static int GetLastFillDateMinCount() {
			return 0;
		}

		internal static int GetLastFillDateMaxCount() {
			return 1;
		}


		internal int GetLastFillDateCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}
		internal bool HasLastFillDate() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}

		internal DateType NewLastFillDate() {
			// Detached LastFillDate element wrapped as DateType.
			return new DateType(domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetLastFillDateAt(int index) {
			// Wraps the located LastFillDate node in place.
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
		}

		internal XmlNode GetStartingLastFillDateCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}

		internal XmlNode GetAdvancedLastFillDateCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
		}

		internal DateType GetLastFillDateValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetLastFillDate() {
			return GetLastFillDateAt(0);
		}

			// Remove Methods

		internal void RemoveLastFillDateAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
		}

		internal void RemoveLastFillDate() {
			RemoveLastFillDateAt(0);
		}

			// Add methods:

		internal XmlNode AddLastFillDate(DateType newValue) {
			// Appends under the LastFillDate name; the same DateType wrapper can back any of the
			// seven date kinds, and only the name passed here decides which.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue);
		}

		internal void InsertLastFillDateAt(DateType newValue,int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}

		internal void ReplaceLastFillDateAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}

		/// <summary>
		/// ExpirationDate is optional and single, a DateType.
		/// </summary>
		internal static int ExpirationDateMinCount {
			get {
				return 0;
			}
		}

		internal static int ExpirationDateMaxCount {
			get {
				return 1;
			}
		}




		internal int ExpirationDateCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
			}
		}

		internal DateType ExpirationDate {
			get {
				return GetExpirationDateAt(0);
			}
		}
	

		internal static int GetExpirationDateMinCount() {
			return 0;
		}

		internal static int GetExpirationDateMaxCount() {
			return 1;
		}


		internal int GetExpirationDateCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}
		internal bool HasExpirationDate() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}

		internal DateType NewExpirationDate() {
			// Detached ExpirationDate element wrapped as DateType.
			return new DateType(domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetExpirationDateAt(int index) {
			// Wraps the located ExpirationDate node in place.
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
		}

		internal XmlNode GetStartingExpirationDateCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}

		internal XmlNode GetAdvancedExpirationDateCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
		}

		internal DateType GetExpirationDateValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetExpirationDate() {
			return GetExpirationDateAt(0);
		}

			// Remove Methods

		internal void RemoveExpirationDateAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
		}

		internal void RemoveExpirationDate() {
			RemoveExpirationDateAt(0);
		}

			// Add methods:

		internal XmlNode AddExpirationDate(DateType newValue) {
			// Appends the wrapper's element under the ExpirationDate name.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
		}

		internal void InsertExpirationDateAt(DateType newValue,int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}

		internal void ReplaceExpirationDateAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}

		/// <summary>
		/// EffectiveDate is optional and single, a DateType.
		/// </summary>
		internal static int EffectiveDateMinCount {
			get {
				return 0;
			}
		}

		internal static int EffectiveDateMaxCount {
			get {
				return 1;
			}
		}




		internal int EffectiveDateCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
			}
		}

		internal DateType EffectiveDate {
			get {
				return GetEffectiveDateAt(0);
			}
		}
	

		internal static int GetEffectiveDateMinCount() {
			return 0;
		}

		internal static int GetEffectiveDateMaxCount() {
			return 1;
		}


		internal int GetEffectiveDateCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}
		internal bool HasEffectiveDate() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}

		internal DateType NewEffectiveDate() {
			// Detached EffectiveDate element wrapped as DateType.
			return new DateType(domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetEffectiveDateAt(int index) {
			// Wraps the located EffectiveDate node in place.
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
		}

		internal XmlNode GetStartingEffectiveDateCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}

		internal XmlNode GetAdvancedEffectiveDateCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
		}

		internal DateType GetEffectiveDateValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetEffectiveDate() {
			return GetEffectiveDateAt(0);
		}

			// Remove Methods

		internal void RemoveEffectiveDateAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
		}

		internal void RemoveEffectiveDate() {
			RemoveEffectiveDateAt(0);
		}

			// Add methods:

		internal XmlNode AddEffectiveDate(DateType newValue) {
			// Appends under the EffectiveDate name.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
		}

		internal void InsertEffectiveDateAt(DateType newValue,int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}

		internal void ReplaceEffectiveDateAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}

		/// <summary>
		/// PeriodEnd is optional and single, a DateType.
		/// </summary>
		internal static int PeriodEndMinCount {
			get {
				return 0;
			}
		}

		internal static int PeriodEndMaxCount {
			get {
				return 1;
			}
		}




		internal int PeriodEndCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
			}
		}

		internal DateType PeriodEnd {
			get {
				return GetPeriodEndAt(0);
			}
		}
	

		internal static int GetPeriodEndMinCount() {
			return 0;
		}

		internal static int GetPeriodEndMaxCount() {
			return 1;
		}


		internal int GetPeriodEndCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}
		internal bool HasPeriodEnd() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}

		internal DateType NewPeriodEnd() {
			// Detached PeriodEnd element wrapped as DateType.
			return new DateType(domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetPeriodEndAt(int index) {
			// Wraps the located PeriodEnd node in place.
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
		}

		internal XmlNode GetStartingPeriodEndCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}

		internal XmlNode GetAdvancedPeriodEndCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
		}

		internal DateType GetPeriodEndValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetPeriodEnd() {
			return GetPeriodEndAt(0);
		}

			// Remove Methods

		internal void RemovePeriodEndAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
		}

		internal void RemovePeriodEnd() {
			RemovePeriodEndAt(0);
		}

			// Add methods:

		internal XmlNode AddPeriodEnd(DateType newValue) {
			// Appends under the PeriodEnd name.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue);
		}

		internal void InsertPeriodEndAt(DateType newValue,int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}

		internal void ReplacePeriodEndAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}

		/// <summary>
		/// DeliveredOnDate is optional and single, a DateType.
		/// </summary>
		internal static int DeliveredOnDateMinCount {
			get {
				return 0;
			}
		}

		internal static int DeliveredOnDateMaxCount {
			get {
				return 1;
			}
		}




		internal int DeliveredOnDateCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
			}
		}

		internal DateType DeliveredOnDate {
			get {
				return GetDeliveredOnDateAt(0);
			}
		}
	

		internal static int GetDeliveredOnDateMinCount() {
			return 0;
		}

		internal static int GetDeliveredOnDateMaxCount() {
			return 1;
		}


		internal int GetDeliveredOnDateCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}
		internal bool HasDeliveredOnDate() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}

		internal DateType NewDeliveredOnDate() {
			// Detached DeliveredOnDate element wrapped as DateType.
			return new DateType(domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetDeliveredOnDateAt(int index) {
			// Wraps the located DeliveredOnDate node in place.
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
		}

		internal XmlNode GetStartingDeliveredOnDateCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}

		internal XmlNode GetAdvancedDeliveredOnDateCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
		}

		internal DateType GetDeliveredOnDateValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetDeliveredOnDate() {
			return GetDeliveredOnDateAt(0);
		}

			// Remove Methods

		internal void RemoveDeliveredOnDateAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
		}

		internal void RemoveDeliveredOnDate() {
			RemoveDeliveredOnDateAt(0);
		}

			// Add methods:

		internal XmlNode AddDeliveredOnDate(DateType newValue) {
			// Appends under the DeliveredOnDate name.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
		}

		internal void InsertDeliveredOnDateAt(DateType newValue,int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}

		internal void ReplaceDeliveredOnDateAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}

		/// <summary>
		/// DateValidated is optional and single, the last of the seven date kinds.
		/// </summary>
		internal static int DateValidatedMinCount {
			get {
				return 0;
			}
		}

		internal static int DateValidatedMaxCount {
			get {
				return 1;
			}
		}




		internal int DateValidatedCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
			}
		}

		internal DateType DateValidated {
			get {
				return GetDateValidatedAt(0);
			}
		}
	

		internal static int GetDateValidatedMinCount() {
			return 0;
		}

		internal static int GetDateValidatedMaxCount() {
			return 1;
		}


		internal int GetDateValidatedCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}
		internal bool HasDateValidated() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}

		internal DateType NewDateValidated() {
			// Detached DateValidated element wrapped as DateType.
			return new DateType(domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"));
		}

		internal DateType GetDateValidatedAt(int index) {
			// Wraps the located DateValidated node in place.
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
		}

		internal XmlNode GetStartingDateValidatedCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}

		internal XmlNode GetAdvancedDateValidatedCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
		}

		internal DateType GetDateValidatedValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetDateValidated() {
			return GetDateValidatedAt(0);
		}

			// Remove Methods

		internal void RemoveDateValidatedAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
		}

		internal void RemoveDateValidated() {
			RemoveDateValidatedAt(0);
		}

			// Add methods:

		internal XmlNode AddDateValidated(DateType newValue) {
			// Appends under the DateValidated name.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue);
		}

		internal void InsertDateValidatedAt(DateType newValue,int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}

		internal void ReplaceDateValidatedAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}

		/// <summary>
		/// Diagnosis allows zero to two children, the first kind here with a maximum above one.
		/// </summary>
		internal static int DiagnosisMinCount {
			get {
				return 0;
			}
		}

		/// <summary>
		/// Max 2: a caller that adds Diagnosis elements must keep its own count, since AddDiagnosis
		/// does not check this value.
		/// </summary>
		internal static int DiagnosisMaxCount {
			get {
				return 2;
			}
		}




		internal int DiagnosisCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
			}
		}

		/// <summary>
		/// Returns only the first Diagnosis; reach a second one with GetDiagnosisAt(1) or by
		/// enumerating MyDiagnosiss.
		/// </summary>
		internal DiagnosisType2 Diagnosis {
			get {
				return GetDiagnosisAt(0);
			}
		}
	

		internal static int GetDiagnosisMinCount() {
			return 0;
		}

		internal static int GetDiagnosisMaxCount() {
			return 2;
		}


		internal int GetDiagnosisCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}
		internal bool HasDiagnosis() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}

		internal DiagnosisType2 NewDiagnosis() {
			// Detached Diagnosis element wrapped as DiagnosisType2.
			return new DiagnosisType2(domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"));
		}

		internal DiagnosisType2 GetDiagnosisAt(int index) {
			// Index 0 or 1 is valid on conforming data; the wrapper sits over the live node.
			return new DiagnosisType2(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
		}

		internal XmlNode GetStartingDiagnosisCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}

		internal XmlNode GetAdvancedDiagnosisCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
		}

		internal DiagnosisType2 GetDiagnosisValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DiagnosisType2(curNode);
		}

		internal DiagnosisType2 GetDiagnosis() {
			return GetDiagnosisAt(0);
		}

			// Remove Methods

		internal void RemoveDiagnosisAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
		}

		/// <summary>
		/// Removes every Diagnosis by deleting index 0 while any remains. With two children the
		/// loop runs twice, the second moving into position 0 after the first removal, and then
		/// HasDiagnosis is false.
		/// </summary>
		internal void RemoveDiagnosis() {
			while (HasDiagnosis()) RemoveDiagnosisAt(0);
		}

			// Add methods:

		internal XmlNode AddDiagnosis(DiagnosisType2 newValue) {
			// Appends a Diagnosis element with no check against the max count of 2.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
		}

		internal void InsertDiagnosisAt(DiagnosisType2 newValue,int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}

		internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}

		/// <summary>
		/// PriorAuthorization is optional and single, a structured wrapper.
		/// </summary>
		internal static int PriorAuthorizationMinCount {
			get {
				return 0;
			}
		}

		internal static int PriorAuthorizationMaxCount {
			get {
				return 1;
			}
		}




		internal int PriorAuthorizationCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
			}
		}

		internal PriorAuthorizationType PriorAuthorization {
			get {
				return GetPriorAuthorizationAt(0);
			}
		}
	

		internal static int GetPriorAuthorizationMinCount() {
			return 0;
		}

		internal static int GetPriorAuthorizationMaxCount() {
			return 1;
		}


		internal int GetPriorAuthorizationCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}
		internal bool HasPriorAuthorization() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}

		internal PriorAuthorizationType NewPriorAuthorization() {
			// Detached PriorAuthorization element wrapped as PriorAuthorizationType.
			return new PriorAuthorizationType(domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"));
		}

		internal PriorAuthorizationType GetPriorAuthorizationAt(int index) {
			// Wraps the located PriorAuthorization node in place.
			return new PriorAuthorizationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
		}

		internal XmlNode GetStartingPriorAuthorizationCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}

		internal XmlNode GetAdvancedPriorAuthorizationCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
		}

		internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new PriorAuthorizationType(curNode);
		}

		internal PriorAuthorizationType GetPriorAuthorization() {
			return GetPriorAuthorizationAt(0);
		}

			// Remove Methods

		internal void RemovePriorAuthorizationAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
		}

		internal void RemovePriorAuthorization() {
			// Removes index 0 only, unlike the looping removers for the multi-valued kinds.
			RemovePriorAuthorizationAt(0);
		}

			// Add methods:

		internal XmlNode AddPriorAuthorization(PriorAuthorizationType newValue) {
			// Element append with no null filter.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
		}

		internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue,int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}

		internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}

		/// <summary>
		/// DrugUseEvaluation allows zero to five structured children.
		/// </summary>
		internal static int DrugUseEvaluationMinCount {
			get {
				return 0;
			}
		}

		internal static int DrugUseEvaluationMaxCount {
			get {
				return 5;
			}
		}




		internal int DrugUseEvaluationCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
			}
		}

		/// <summary>
		/// Only the first of up to five; use GetDrugUseEvaluationAt or the MyDrugUseEvaluations
		/// collection for the rest.
		/// </summary>
		internal DrugUseEvaluationType DrugUseEvaluation {
			get {
				return GetDrugUseEvaluationAt(0);
			}
		}
	

		internal static int GetDrugUseEvaluationMinCount() {
			return 0;
		}

		internal static int GetDrugUseEvaluationMaxCount() {
			return 5;
		}


		internal int GetDrugUseEvaluationCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}
		internal bool HasDrugUseEvaluation() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}

		internal DrugUseEvaluationType NewDrugUseEvaluation() {
			// Detached DrugUseEvaluation element wrapped as DrugUseEvaluationType.
			return new DrugUseEvaluationType(domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"));
		}

		internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index) {
			// Valid indexes on conforming data run from 0 to 4.
			return new DrugUseEvaluationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
		}

		internal XmlNode GetStartingDrugUseEvaluationCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}

		internal XmlNode GetAdvancedDrugUseEvaluationCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
		}

		internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DrugUseEvaluationType(curNode);
		}

		internal DrugUseEvaluationType GetDrugUseEvaluation() {
			return GetDrugUseEvaluationAt(0);
		}

			// Remove Methods

		internal void RemoveDrugUseEvaluationAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
		}

		/// <summary>
		/// Clears all DrugUseEvaluation children by removing index 0 until HasDrugUseEvaluation is
		/// false; five children take five passes.
		/// </summary>
		internal void RemoveDrugUseEvaluation() {
			while (HasDrugUseEvaluation()) RemoveDrugUseEvaluationAt(0);
		}

			// Add methods:

		internal XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue) {
			// Appends with no check against the limit of five.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
		}

		internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue,int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}

		internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}

		/// <summary>
		/// DrugCoverageStatusCode allows zero to five children, all stored as text.
		/// </summary>
		internal static int DrugCoverageStatusCodeMinCount {
			get {
				return 0;
			}
		}

		internal static int DrugCoverageStatusCodeMaxCount {
			get {
				return 5;
			}
		}




		internal int DrugCoverageStatusCodeCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
			}
		}

		/// <summary>
		/// First code only, built from its text.
		/// </summary>
		internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode {
			get {
				return GetDrugCoverageStatusCodeAt(0);
			}
		}
	

		internal static int GetDrugCoverageStatusCodeMinCount() {
			return 0;
		}

		internal static int GetDrugCoverageStatusCodeMaxCount() {
			return 5;
		}


		internal int GetDrugCoverageStatusCodeCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}
		internal bool HasDrugCoverageStatusCode() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}

		internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode() {
			// Returns a default value attached to nothing, since this kind is text-valued.
			return new DrugCoverageStatusCodeType2();
		}

		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index) {
			// Builds a DrugCoverageStatusCodeType2 from the index-th element's value.
			return new DrugCoverageStatusCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
		}

		internal XmlNode GetStartingDrugCoverageStatusCodeCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}

		internal XmlNode GetAdvancedDrugCoverageStatusCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
		}

		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			// InnerText of the cursor element; a null cursor raises XmlException.
			return new DrugCoverageStatusCodeType2((((XmlElement)curNode).InnerText));
		}

		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode() {
			return GetDrugCoverageStatusCodeAt(0);
		}

			// Remove Methods

		internal void RemoveDrugCoverageStatusCodeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
		}

		/// <summary>
		/// Removes every DrugCoverageStatusCode, one index-0 removal per remaining element.
		/// </summary>
		internal void RemoveDrugCoverageStatusCode() {
			while (HasDrugCoverageStatusCode()) RemoveDrugCoverageStatusCodeAt(0);
		}

			// Add methods:

		internal XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue) {
			if (!newValue.IsNull()) {
				// A non-null value is appended as a new text element; an IsNull value is dropped
				// and null is returned.
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
			}
			return null;
		}

		internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue,int index) {
			if (!newValue.IsNull()) {
				// Silent skip for null values, as in the other text-valued inserts.
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
			}
		}

		internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index) {
			// No null check on replace.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
		}

		/// <summary>
		/// PriorAuthorizationStatus is optional and single, stored as text.
		/// </summary>
		internal static int PriorAuthorizationStatusMinCount {
			get {
				return 0;
			}
		}

		internal static int PriorAuthorizationStatusMaxCount {
			get {
				return 1;
			}
		}




		internal int PriorAuthorizationStatusCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
			}
		}

		internal PriorAuthorizationStatusType PriorAuthorizationStatus {
			get {
				return GetPriorAuthorizationStatusAt(0);
			}
		}
	

		internal static int GetPriorAuthorizationStatusMinCount() {
			return 0;
		}

		internal static int GetPriorAuthorizationStatusMaxCount() {
			return 1;
		}


		internal int GetPriorAuthorizationStatusCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}
		internal bool HasPriorAuthorizationStatus() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}

		internal PriorAuthorizationStatusType NewPriorAuthorizationStatus() {
			// Returns a default PriorAuthorizationStatusType attached to nothing.
			return new PriorAuthorizationStatusType();
		}

		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index) {
			// Builds the value from the element's value, not from the node.
			return new PriorAuthorizationStatusType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
		}

		internal XmlNode GetStartingPriorAuthorizationStatusCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}

		internal XmlNode GetAdvancedPriorAuthorizationStatusCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
		}

		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			// Cursor read of InnerText; a null cursor raises XmlException.
			return new PriorAuthorizationStatusType((((XmlElement)curNode).InnerText));
		}

		internal PriorAuthorizationStatusType GetPriorAuthorizationStatus() {
			return GetPriorAuthorizationStatusAt(0);
		}

			// Remove Methods

		internal void RemovePriorAuthorizationStatusAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
		}

		internal void RemovePriorAuthorizationStatus() {
			// Removes the first PriorAuthorizationStatus only.
			RemovePriorAuthorizationStatusAt(0);
		}

			// Add methods:

		internal XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue) {
			if (!newValue.IsNull()) {
				// Appends text only for non-null values; returns null otherwise.
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
			}
			return null;
		}

		internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue,int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
			}
		}

		internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
			// Writes ToString() at index regardless of IsNull.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
		}

		/// <summary>
		/// StructuredSIG allows any number of children, from zero up.
		/// </summary>
		internal static int StructuredSIGMinCount {
			get {
				return 0;
			}
		}

		/// <summary>
		/// int.MaxValue marks the kind as unbounded.
		/// </summary>
		internal static int StructuredSIGMaxCount {
			get {
				return int.MaxValue;
			}
		}




		internal int StructuredSIGCount {

			get { 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
			}
		}

		/// <summary>
		/// First StructuredSIG only; there may be none or many.
		/// </summary>
		internal SIGType StructuredSIG {
			get {
				return GetStructuredSIGAt(0);
			}
		}
	

		internal static int GetStructuredSIGMinCount() {
			return 0;
		}

		internal static int GetStructuredSIGMaxCount() {
			return int.MaxValue;
		}


		internal int GetStructuredSIGCount() {

			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}
		internal bool HasStructuredSIG() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}

		internal SIGType NewStructuredSIG() {
			// Detached StructuredSIG element wrapped as SIGType, ready to fill in and add.
			return new SIGType(domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"));
		}

		internal SIGType GetStructuredSIGAt(int index) {
			// Wraps the index-th StructuredSIG node in place.
			return new SIGType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
		}

		internal XmlNode GetStartingStructuredSIGCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}

		internal XmlNode GetAdvancedStructuredSIGCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
		}

		internal SIGType GetStructuredSIGValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			// Null cursor raises XmlException; any other node is wrapped as a SIGType.
			return new SIGType(curNode);
		}

		internal SIGType GetStructuredSIG() {
			return GetStructuredSIGAt(0);
		}

			// Remove Methods

		internal void RemoveStructuredSIGAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
		}

		/// <summary>
		/// Removes every StructuredSIG by repeated index-0 removal, so the number of passes equals
		/// however many the document holds.
		/// </summary>
		internal void RemoveStructuredSIG() {
			while (HasStructuredSIG()) RemoveStructuredSIGAt(0);
		}

			// Add methods:

		internal XmlNode AddStructuredSIG(SIGType newValue) {
			// Appends a StructuredSIG element; with no upper bound, repeated calls keep adding
			// siblings.
			return (XmlNode)AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
		}

		internal void InsertStructuredSIGAt(SIGType newValue,int index) {
			// Inserts at index among StructuredSIG siblings.
			InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}

		internal void ReplaceStructuredSIGAt(SIGType newValue, int index) {
			// Replaces the StructuredSIG at index with the wrapper's element.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}
	}
}

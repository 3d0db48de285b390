/*
 * Wraps one XML element as a typed view whose child elements, all in one namespace URI, are read
 * and edited in the live DOM through the Node base helpers rather than being held in fields. Each
 * child name gets its own accessor block: fixed min and max counts, a count taken from the DOM,
 * indexed get, insert, replace and remove, append, and a cursor pair for walking same-named
 * siblings. Nested collection and enumerator pairs let callers use foreach over each child kind,
 * and every constructor links them to this object through SetCollectionParents. Text-valued
 * children are turned into value objects from their text and written back with ToString, while
 * structured children are wrapped as typed objects over the child XmlNode itself. AdjustPrefix
 * walks all children and recurses into the structured ones.
 */
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Types;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using System.Collections.Generic;
	using GalraNo.Hie.Discrete.Parsing.Types;

	/// <summary>
	/// Holds no child data of its own beyond the collection objects; each accessor passes the same
	/// namespace URI plus a per-child local name to the base helpers. If a local name or the
	/// namespace string is changed in one place but not in the matching accessor, cursor,
	/// enumerator count or AdjustPrefix loop, those paths will disagree about which elements exist.
	/// </summary>
	internal class RxChangeResponseMedicationType: Node
	{
		/// <summary>
		/// Foreach source for the DrugDescription children. It stores no items, only the
		/// back-reference to the owning object, and each GetEnumerator call starts a fresh
		/// enumerator that reads the owner's DOM as it goes.
		/// </summary>
		internal class DrugDescriptionCollection: IEnumerable
		{
			/// <summary>
			/// Stays null until the owner's constructor runs SetCollectionParents; an enumerator
			/// built while it is null throws NullReferenceException on its first MoveNext, because
			/// MoveNext reads the count through it.
			/// </summary>
			RxChangeResponseMedicationType parent;
			/// <summary>
			/// Write-only on purpose of use here: only SetCollectionParents assigns it, once per
			/// constructed owner.
			/// </summary>
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			/// <summary>
			/// C# foreach binds to the typed GetEnumerator below by pattern, so code holding the
			/// concrete collection gets an__105M items directly; this explicit interface method
			/// only serves callers that see the object as a plain IEnumerable.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			/// <summary>
			/// Each call returns a new enumerator positioned before the first element, so two
			/// foreach loops over the same collection do not share a position.
			/// </summary>
			internal DrugDescriptionEnumerator GetEnumerator()
			{
				return new DrugDescriptionEnumerator(parent);
			}
		}
		/// <summary>
		/// Index-based enumerator over the owner's DrugDescription children. Nothing is cached:
		/// MoveNext recounts the children in the DOM and Current fetches the element at the index
		/// on each read, so adding or removing children during a loop changes what the loop sees.
		/// </summary>
		internal class DrugDescriptionEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			/// <summary>
			/// Position among the DrugDescription children; -1 stands for before the first one.
			/// </summary>
			int nIndex;

			internal DrugDescriptionEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				// Starting at -1 lets the first MoveNext land on index 0, as IEnumerator requires.
				nIndex = -1;
			}

			/// <summary>
			/// Typed Current that foreach uses; a new an__105M is built from the element text on
			/// every access, so reading it twice gives two separate objects.
			/// </summary>
			internal an__105M Current
			{
				// Reading this before the first MoveNext, or after MoveNext returned false, passes
				// an index with no matching element to GetDrugDescriptionAt.
				get { return ( parent.GetDrugDescriptionAt(nIndex) ); }
			}

			/// <summary>
			/// Returns to the before-first position; the next MoveNext starts again at index 0.
			/// </summary>
			public void Reset()
			{ 
				nIndex = -1;
			}

			/// <summary>
			/// Advances first and then tests, so the index is already moved when false comes back.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				// Example: with one DrugDescription child, the first call sets nIndex to 0 and
				// returns true, the second sets it to 1 and returns false since 1 is not below a
				// count of 1. Further calls keep increasing nIndex and keep returning false.
				return (nIndex < parent.DrugDescriptionCount);
			}

			/// <summary>
			/// Non-generic Current for IEnumerator users; it simply returns the typed Current as
			/// object.
			/// </summary>
			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for DrugCoded children, built the same way as the DrugDescription
		/// collection but yielding DrugCodedType wrappers.
		/// </summary>
		internal class DrugCodedCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			/// <summary>
			/// Serves interface-typed callers; foreach on the concrete type uses the typed
			/// GetEnumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal DrugCodedEnumerator GetEnumerator()
			{
				return new DrugCodedEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks DrugCoded children by index; each Current is a wrapper over the live child node,
		/// so edits made through it land in the document.
		/// </summary>
		internal class DrugCodedEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal DrugCodedEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				// Before-first position; the first MoveNext moves to index 0.
				nIndex = -1;
			}

			internal DrugCodedType Current
			{
				// Uses GetDrugCodedAt, which wraps the node rather than copying text.
				get { return ( parent.GetDrugCodedAt(nIndex) ); }
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The count is read again on every call; with DrugCoded absent the first call
				// gives nIndex 0 against a count of 0 and returns false, so the loop body never
				// runs.
				return (nIndex < parent.DrugCodedCount);
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for Quantity children, yielding QuantityType wrappers over the child
		/// nodes.
		/// </summary>
		internal class QuantityCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal QuantityEnumerator GetEnumerator()
			{
				return new QuantityEnumerator(parent);
			}
		}
		/// <summary>
		/// Index-based walk over Quantity children with the same move-then-compare rule as the
		/// other enumerators.
		/// </summary>
		internal class QuantityEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal QuantityEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal QuantityType Current
			{
				// A new QuantityType wrapper over the node at nIndex on each read.
				get { return ( parent.GetQuantityAt(nIndex) ); }
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// With the expected single Quantity the loop runs exactly once: index 0 passes
				// against a count of 1, index 1 does not.
				return (nIndex < parent.QuantityCount);
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for DaysSupply children, which are text-valued and come back as n__3M
		/// values.
		/// </summary>
		internal class DaysSupplyCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal DaysSupplyEnumerator GetEnumerator()
			{
				return new DaysSupplyEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks DaysSupply children; each Current is rebuilt from element text, so changing the
		/// returned value does not change the document.
		/// </summary>
		internal class DaysSupplyEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal DaysSupplyEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal n__3M Current
			{
				// Goes through GetDaysSupplyAt, which reads the text with GetDomNodeValue.
				get { return ( parent.GetDaysSupplyAt(nIndex) ); }
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// DaysSupply is optional, so a count of 0 is normal and makes the first MoveNext
				// return false.
				return (nIndex < parent.DaysSupplyCount);
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for Directions children, yielding an__140M values built from text.
		/// </summary>
		internal class DirectionsCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal DirectionsEnumerator GetEnumerator()
			{
				return new DirectionsEnumerator(parent);
			}
		}
		/// <summary>
		/// Index-based walk over Directions children; results are values from text, not live nodes.
		/// </summary>
		internal class DirectionsEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal DirectionsEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__140M Current
			{
				get { return ( parent.GetDirectionsAt(nIndex) ); }
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Compares with the live Directions count, so removing the current element
				// mid-loop shortens the walk.
				return (nIndex < parent.DirectionsCount);
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for Note children, yielding an__210 values.
		/// </summary>
		internal class NoteCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal NoteEnumerator GetEnumerator()
			{
				return new NoteEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks Note children by index, building a new an__210 from the element text on each
		/// Current read.
		/// </summary>
		internal class NoteEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal NoteEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__210 Current
			{
				get { return ( parent.GetNoteAt(nIndex) ); }
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Note is optional; with none present the loop body is skipped.
				return (nIndex < parent.NoteCount);
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for Refills children, yielding RefillsType10 wrappers over the nodes.
		/// </summary>
		internal class RefillsCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal RefillsEnumerator GetEnumerator()
			{
				return new RefillsEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks Refills children; Current wraps the live node, so nested edits through it change
		/// the document.
		/// </summary>
		internal class RefillsEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal RefillsEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal RefillsType10 Current
			{
				get { return ( parent.GetRefillsAt(nIndex) ); }
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Same move-then-compare rule: index 0 against a count of 1 yields one item.
				return (nIndex < parent.RefillsCount);
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for Substitutions children, which are text-valued and come back as
		/// SubstitutionsType3 values.
		/// </summary>
		internal class SubstitutionsCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal SubstitutionsEnumerator GetEnumerator()
			{
				return new SubstitutionsEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks Substitutions children, rebuilding a SubstitutionsType3 from text on each Current
		/// read.
		/// </summary>
		internal class SubstitutionsEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal SubstitutionsEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal SubstitutionsType3 Current
			{
				get { return ( parent.GetSubstitutionsAt(nIndex) ); }
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The expected count here is 1, but the test uses the actual DOM count, so extra
				// elements would also be visited.
				return (nIndex < parent.SubstitutionsCount);
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for WrittenDate children as DateType wrappers.
		/// </summary>
		internal class WrittenDateCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal WrittenDateEnumerator GetEnumerator()
			{
				return new WrittenDateEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks WrittenDate children; Current wraps the live node through GetWrittenDateAt.
		/// </summary>
		internal class WrittenDateEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal WrittenDateEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get { return ( parent.GetWrittenDateAt(nIndex) ); }
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// WrittenDate is optional; a count of 0 ends the loop on the first call.
				return (nIndex < parent.WrittenDateCount);
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for LastFillDate children as DateType wrappers.
		/// </summary>
		internal class LastFillDateCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal LastFillDateEnumerator GetEnumerator()
			{
				return new LastFillDateEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks LastFillDate children with the shared index scheme; the date wrapper type is the
		/// same one used by the other date children.
		/// </summary>
		internal class LastFillDateEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal LastFillDateEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get { return ( parent.GetLastFillDateAt(nIndex) ); }
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.LastFillDateCount);
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for ExpirationDate children as DateType wrappers.
		/// </summary>
		internal class ExpirationDateCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal ExpirationDateEnumerator GetEnumerator()
			{
				return new ExpirationDateEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks ExpirationDate children; each Current read creates a new wrapper over the same
		/// node.
		/// </summary>
		internal class ExpirationDateEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal ExpirationDateEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get { return ( parent.GetExpirationDateAt(nIndex) ); }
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

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for EffectiveDate children as DateType wrappers.
		/// </summary>
		internal class EffectiveDateCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal EffectiveDateEnumerator GetEnumerator()
			{
				return new EffectiveDateEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks EffectiveDate children by index against the live count.
		/// </summary>
		internal class EffectiveDateEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal EffectiveDateEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get { return ( parent.GetEffectiveDateAt(nIndex) ); }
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

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for PeriodEnd children as DateType wrappers.
		/// </summary>
		internal class PeriodEndCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal PeriodEndEnumerator GetEnumerator()
			{
				return new PeriodEndEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks PeriodEnd children by index against the live count.
		/// </summary>
		internal class PeriodEndEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal PeriodEndEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get { return ( parent.GetPeriodEndAt(nIndex) ); }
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

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for DeliveredOnDate children as DateType wrappers.
		/// </summary>
		internal class DeliveredOnDateCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal DeliveredOnDateEnumerator GetEnumerator()
			{
				return new DeliveredOnDateEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks DeliveredOnDate children by index against the live count.
		/// </summary>
		internal class DeliveredOnDateEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal DeliveredOnDateEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get { return ( parent.GetDeliveredOnDateAt(nIndex) ); }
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

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for DateValidated children as DateType wrappers.
		/// </summary>
		internal class DateValidatedCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal DateValidatedEnumerator GetEnumerator()
			{
				return new DateValidatedEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks DateValidated children by index against the live count.
		/// </summary>
		internal class DateValidatedEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal DateValidatedEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DateType Current
			{
				get { return ( parent.GetDateValidatedAt(nIndex) ); }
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

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for Diagnosis children, the first child kind here whose max count is
		/// above 1.
		/// </summary>
		internal class DiagnosisCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal DiagnosisEnumerator GetEnumerator()
			{
				return new DiagnosisEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks Diagnosis children, wrapping each live node as DiagnosisType2.
		/// </summary>
		internal class DiagnosisEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal DiagnosisEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DiagnosisType2 Current
			{
				get { return ( parent.GetDiagnosisAt(nIndex) ); }
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Example with two Diagnosis children: calls return true at index 0, true at 1,
				// then false at 2.
				return (nIndex < parent.DiagnosisCount);
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for PriorAuthorization children as PriorAuthorizationType wrappers.
		/// </summary>
		internal class PriorAuthorizationCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal PriorAuthorizationEnumerator GetEnumerator()
			{
				return new PriorAuthorizationEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks PriorAuthorization children by index against the live count.
		/// </summary>
		internal class PriorAuthorizationEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal PriorAuthorizationEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal PriorAuthorizationType Current
			{
				get { return ( parent.GetPriorAuthorizationAt(nIndex) ); }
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

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for DrugUseEvaluation children, of which up to five are expected.
		/// </summary>
		internal class DrugUseEvaluationCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal DrugUseEvaluationEnumerator GetEnumerator()
			{
				return new DrugUseEvaluationEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks DrugUseEvaluation children, wrapping each live node as DrugUseEvaluationType.
		/// </summary>
		internal class DrugUseEvaluationEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal DrugUseEvaluationEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DrugUseEvaluationType Current
			{
				get { return ( parent.GetDrugUseEvaluationAt(nIndex) ); }
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// With five children the loop yields indexes 0 through 4; the sixth call returns
				// false because 5 is not below 5.
				return (nIndex < parent.DrugUseEvaluationCount);
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for DrugCoverageStatusCode children, which are text-valued and come back
		/// as DrugCoverageStatusCodeType2 values.
		/// </summary>
		internal class DrugCoverageStatusCodeCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal DrugCoverageStatusCodeEnumerator GetEnumerator()
			{
				return new DrugCoverageStatusCodeEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks DrugCoverageStatusCode children, building a fresh value from text on each Current
		/// read.
		/// </summary>
		internal class DrugCoverageStatusCodeEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal DrugCoverageStatusCodeEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DrugCoverageStatusCodeType2 Current
			{
				// A value built from the element text, not a live node, so writing back goes
				// through ReplaceDrugCoverageStatusCodeAt.
				get { return ( parent.GetDrugCoverageStatusCodeAt(nIndex) ); }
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

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for PriorAuthorizationStatus children, text-valued as
		/// PriorAuthorizationStatusType.
		/// </summary>
		internal class PriorAuthorizationStatusCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal PriorAuthorizationStatusEnumerator GetEnumerator()
			{
				return new PriorAuthorizationStatusEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks PriorAuthorizationStatus children, rebuilding the value from text on each read.
		/// </summary>
		internal class PriorAuthorizationStatusEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal PriorAuthorizationStatusEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal PriorAuthorizationStatusType Current
			{
				get { return ( parent.GetPriorAuthorizationStatusAt(nIndex) ); }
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

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// Foreach source for StructuredSIG children, the one kind here with no fixed upper count.
		/// </summary>
		internal class StructuredSIGCollection: IEnumerable
		{
			RxChangeResponseMedicationType parent;
			internal RxChangeResponseMedicationType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}

			internal StructuredSIGEnumerator GetEnumerator()
			{
				return new StructuredSIGEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks StructuredSIG children, wrapping each live node as SIGType.
		/// </summary>
		internal class StructuredSIGEnumerator: IEnumerator
		{
			readonly RxChangeResponseMedicationType parent;
			int nIndex;

			internal StructuredSIGEnumerator(RxChangeResponseMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal SIGType Current
			{
				get { return ( parent.GetStructuredSIGAt(nIndex) ); }
			}

			public void Reset()
			{ 
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Because the count is read per call, appending a StructuredSIG inside the loop
				// makes the loop reach the new element too.
				return (nIndex < parent.StructuredSIGCount);
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}


		/// <summary>
		/// Field initializers run before the base constructor, so these objects exist from the
		/// start, but their parent stays null until the constructor body calls
		/// SetCollectionParents.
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
		internal DiagnosisCollection MyDiagnosiss = new DiagnosisCollection();
		internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();
		internal DrugUseEvaluationCollection MyDrugUseEvaluations = new DrugUseEvaluationCollection();
		internal DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new DrugCoverageStatusCodeCollection();
		internal PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new PriorAuthorizationStatusCollection();
		/// <summary>
		/// The last of the 21 collections, one per child kind, matching the 21 assignments in
		/// SetCollectionParents.
		/// </summary>
		internal StructuredSIGCollection MyStructuredSIGs = new StructuredSIGCollection();


		/// <summary>
		/// The four constructors differ only in what they pass to the Node base; each then links
		/// the collections so that foreach over them works.
		/// </summary>
		internal RxChangeResponseMedicationType(XmlDocument doc): base(doc)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Wraps an existing XmlNode, the form the accessors of enclosing types use for child
		/// elements.
		/// </summary>
		internal RxChangeResponseMedicationType(XmlNode node): base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Builds from another Node instance through the base constructor, then links the
		/// collections to this new object rather than the source.
		/// </summary>
		internal RxChangeResponseMedicationType(Node node): base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Passes document, namespace, prefix and name to the base to create the element; the
		/// collections are linked afterwards as in the other constructors.
		/// </summary>
		internal RxChangeResponseMedicationType(Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}



		/// <summary>
		/// Visits all 21 child kinds in declaration order and calls InternalAdjustPrefix with true
		/// on each matching element. For the 14 kinds handled as typed element wrappers, it then
		/// builds a wrapper over the same node and calls its AdjustPrefix so the call reaches that
		/// child's own children; the 7 text-valued kinds get only the single call.
		/// </summary>
		internal override void AdjustPrefix()
		{	
			// Cursor pattern used throughout: start from the first child with this name, stop when
			// the helper returns null, and advance from the current node, so each loop touches
			// only its own name and skips other children.
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode) )
			{
				InternalAdjustPrefix(curNode, true);
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				// A short-lived wrapper over the same node, created only to reach the nested
				// children of DrugCoded.
				new DrugCodedType(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				// Quantity is structured, so its own children are adjusted through the
				// QuantityType wrapper.
				new QuantityType(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode) )
			{
				// DaysSupply is text-valued here, so no recursive call follows.
				InternalAdjustPrefix(curNode, true);
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode) )
			{
				InternalAdjustPrefix(curNode, true);
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode) )
			{
				InternalAdjustPrefix(curNode, true);
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				// Refills is handled as a structured element and recurses through RefillsType10.
				new RefillsType10(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode) )
			{
				// Substitutions is text-valued in this class, so it gets only the single
				// adjustment.
				InternalAdjustPrefix(curNode, true);
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				// The seven date children all recurse through DateType, so a change to
				// DateType.AdjustPrefix affects each of these loops.
				new DateType(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				new DateType(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				new DateType(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				new DateType(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				new DateType(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				new DateType(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				new DateType(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				// Diagnosis may appear twice; the loop handles each occurrence through its own
				// wrapper.
				new DiagnosisType2(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				new PriorAuthorizationType(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				// Up to five DrugUseEvaluation children, each adjusted and then recursed into.
				new DrugUseEvaluationType(curNode).AdjustPrefix();		
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode) )
			{
				// DrugCoverageStatusCode and PriorAuthorizationStatus are text-valued here, so
				// neither loop recurses.
				InternalAdjustPrefix(curNode, true);
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode) )
			{
				InternalAdjustPrefix(curNode, true);
			}			
			for ( XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode) )
			{
				InternalAdjustPrefix(curNode, true);		
				// The final loop recurses into every StructuredSIG, of which there may be any
				// number.
				new SIGType(curNode).AdjustPrefix();		
			}			
		}

		/// <summary>
		/// Sets an xsi:type attribute naming this type on the element. The cast requires domNode to
		/// be an XmlElement and throws InvalidCastException otherwise; XmlElement.SetAttribute
		/// replaces an existing attribute with the same local name and namespace, so repeated calls
		/// leave one attribute.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement el = (XmlElement)domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RxChangeResponseMedicationType");
		}

		/// <summary>
		/// Gives each collection its back-reference; every constructor calls this, and a new
		/// constructor that skipped it would leave foreach over any My* collection throwing
		/// NullReferenceException.
		/// </summary>
		void SetCollectionParents()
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

								

		#region DrugDescription accessor methods

		/// <summary>
		/// Exactly one DrugDescription is expected. None of the add or insert methods in this class
		/// reads these limits, so they describe the expected shape rather than enforce it.
		/// </summary>
		internal static int DrugDescriptionMinCount { get { return 1; } }
		internal static int DrugDescriptionMaxCount { get { return 1; } }

		/// <summary>
		/// Recounted from the DOM on every read; the DrugDescription enumerator compares against
		/// this value.
		/// </summary>
		internal int DrugDescriptionCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); } }		
		/// <summary>
		/// Shortcut for index 0, identical in effect to GetDrugDescription.
		/// </summary>
		internal an__105M DrugDescription { get { return GetDrugDescriptionAt((int)0); } }
		/// <summary>
		/// Static method forms of the same fixed limits as the properties above, returning the same
		/// numbers.
		/// </summary>
		internal static int GetDrugDescriptionMinCount() { return (1); }
		internal static int GetDrugDescriptionMaxCount() { return (1); }
		/// <summary>
		/// Same result as DrugDescriptionCount, in method form.
		/// </summary>
		internal int GetDrugDescriptionCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}

		/// <summary>
		/// Tests for at least one DrugDescription without building a value; use it before the
		/// index-0 getters when the element may be missing.
		/// </summary>
		internal bool HasDrugDescription()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}

		/// <summary>
		/// Returns an empty value from the parameterless constructor that is not in the DOM; it
		/// takes effect only when passed to AddDrugDescription, InsertDrugDescriptionAt or
		/// ReplaceDrugDescriptionAt, and Add or Insert skip it while IsNull reports true.
		/// </summary>
		internal an__105M NewDrugDescription()
		{
			return new an__105M();
		}

		/// <summary>
		/// Finds the element at index among DrugDescription children, reads its text with
		/// GetDomNodeValue and builds a new an__105M from it; since the result comes from text,
		/// changes to it reach the document only through ReplaceDrugDescriptionAt.
		/// </summary>
		internal an__105M GetDrugDescriptionAt(int index)
		{
			return new an__105M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
		}

		/// <summary>
		/// Returns null when no DrugDescription exists, which ends a cursor walk before it starts.
		/// </summary>
		internal XmlNode GetStartingDrugDescriptionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription" );
		}
		/// <summary>
		/// Moves to the next DrugDescription after curNode, or null past the last one.
		/// </summary>
		internal XmlNode GetAdvancedDrugDescriptionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode );
		}

		/// <summary>
		/// Throws XmlException for a null cursor, the value a walk reaches past the last match;
		/// this path reads curNode.InnerText directly rather than going through GetDomNodeValue.
		/// </summary>
		internal an__105M GetDrugDescriptionValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new an__105M(curNode.InnerText);
		}

		/// <summary>
		/// Reads index 0; with no DrugDescription present, check HasDrugDescription first.
		/// </summary>
		internal an__105M GetDrugDescription() { return GetDrugDescriptionAt(0); }

		/// <summary>
		/// Removes the element at index among DrugDescription children only; other child names do
		/// not count toward the index.
		/// </summary>
		internal void RemoveDrugDescriptionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
		}

		/// <summary>
		/// Removes only the first DrugDescription; with a max of one this normally clears it.
		/// </summary>
		internal void RemoveDrugDescription() { RemoveDrugDescriptionAt(0); }

		/// <summary>
		/// Appends a DrugDescription whose text is newValue.ToString(). A value whose IsNull
		/// returns true is skipped and null comes back instead of a node, so callers must allow for
		/// a null result.
		/// </summary>
		internal XmlNode AddDrugDescription(an__105M newValue)
		{
			if ( !newValue.IsNull() )
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Same IsNull guard as AddDrugDescription; a skipped value leaves no trace because nothing
		/// is returned.
		/// </summary>
		internal void InsertDrugDescriptionAt(an__105M newValue, int index)
		{
			if ( !newValue.IsNull() )
			InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
		}

		/// <summary>
		/// Overwrites the element at index with newValue.ToString(); this path has no IsNull check,
		/// so the string form is written as given.
		/// </summary>
		internal void ReplaceDrugDescriptionAt(an__105M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
		}

		#endregion

		#region DrugCoded accessor methods

		/// <summary>
		/// DrugCoded is optional, at most one.
		/// </summary>
		internal static int DrugCodedMinCount { get { return 0; } }
		internal static int DrugCodedMaxCount { get { return 1; } }

		/// <summary>
		/// Live count, used by the DrugCoded enumerator to stop.
		/// </summary>
		internal int DrugCodedCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); } }		
		/// <summary>
		/// Index-0 shortcut; check HasDrugCoded or DrugCodedCount first because the element is
		/// optional.
		/// </summary>
		internal DrugCodedType DrugCoded { get { return GetDrugCodedAt((int)0); } }
		internal static int GetDrugCodedMinCount() { return (0); }
		internal static int GetDrugCodedMaxCount() { return (1); }
		internal int GetDrugCodedCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}

		/// <summary>
		/// Cheap presence test for the optional DrugCoded element.
		/// </summary>
		internal bool HasDrugCoded()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}

		/// <summary>
		/// Creates a DrugCoded element in the namespace through the owner document but does not
		/// attach it; fill it in, then hand it to AddDrugCoded, InsertDrugCodedAt or
		/// ReplaceDrugCodedAt.
		/// </summary>
		internal DrugCodedType NewDrugCoded()
		{
			return new DrugCodedType(domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the live child node, so edits through the returned DrugCodedType change the
		/// document directly, unlike the text-valued getters.
		/// </summary>
		internal DrugCodedType GetDrugCodedAt(int index)
		{
			return new DrugCodedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
		}

		/// <summary>
		/// First DrugCoded node or null; start of the cursor walk.
		/// </summary>
		internal XmlNode GetStartingDrugCodedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded" );
		}
		internal XmlNode GetAdvancedDrugCodedCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode );
		}

		/// <summary>
		/// Wraps the cursor node itself; a null cursor throws XmlException.
		/// </summary>
		internal DrugCodedType GetDrugCodedValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new DrugCodedType(curNode);
		}

		internal DrugCodedType GetDrugCoded() { return GetDrugCodedAt(0); }

		/// <summary>
		/// Removal by position among DrugCoded children only.
		/// </summary>
		internal void RemoveDrugCodedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
		}

		/// <summary>
		/// Removes the first DrugCoded only, which with a max of one is the whole set.
		/// </summary>
		internal void RemoveDrugCoded() { RemoveDrugCodedAt(0); }

		/// <summary>
		/// Structured values go through AppendDomElement with the wrapper rather than through a
		/// text string; the returned XmlNode is what that helper gives back.
		/// </summary>
		internal XmlNode AddDrugCoded(DrugCodedType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
		}

		/// <summary>
		/// Places the wrapper at index among DrugCoded children through InsertDomElementAt.
		/// </summary>
		internal void InsertDrugCodedAt(DrugCodedType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}

		/// <summary>
		/// Swaps the DrugCoded at index for the given wrapper's element through
		/// ReplaceDomElementAt.
		/// </summary>
		internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}

		#endregion

		#region Quantity accessor methods

		/// <summary>
		/// Exactly one Quantity is expected; as with the other limits, nothing here enforces it.
		/// </summary>
		internal static int QuantityMinCount { get { return 1; } }
		internal static int QuantityMaxCount { get { return 1; } }

		/// <summary>
		/// Live Quantity count from the DOM.
		/// </summary>
		internal int QuantityCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); } }		
		/// <summary>
		/// Index-0 shortcut for the single expected Quantity.
		/// </summary>
		internal QuantityType Quantity { get { return GetQuantityAt((int)0); } }
		internal static int GetQuantityMinCount() { return (1); }
		internal static int GetQuantityMaxCount() { return (1); }
		internal int GetQuantityCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}

		/// <summary>
		/// Presence test; a document built from scratch has no Quantity until AddQuantity runs.
		/// </summary>
		internal bool HasQuantity()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}

		/// <summary>
		/// Unattached Quantity element from the owner document; it joins the tree only through Add,
		/// Insert or Replace.
		/// </summary>
		internal QuantityType NewQuantity()
		{
			return new QuantityType(domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live Quantity node at index; changes through it go straight into the
		/// document.
		/// </summary>
		internal QuantityType GetQuantityAt(int index)
		{
			return new QuantityType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
		}

		/// <summary>
		/// Cursor start for Quantity; null when absent.
		/// </summary>
		internal XmlNode GetStartingQuantityCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity" );
		}
		internal XmlNode GetAdvancedQuantityCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode );
		}

		/// <summary>
		/// Wraps the given cursor node; null throws XmlException.
		/// </summary>
		internal QuantityType GetQuantityValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new QuantityType(curNode);
		}

		internal QuantityType GetQuantity() { return GetQuantityAt(0); }

		internal void RemoveQuantityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
		}

		/// <summary>
		/// Removes the first Quantity only.
		/// </summary>
		internal void RemoveQuantity() { RemoveQuantityAt(0); }

		/// <summary>
		/// Appends the wrapper's element as a Quantity child.
		/// </summary>
		internal XmlNode AddQuantity(QuantityType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
		}

		/// <summary>
		/// Inserts the wrapper at index among Quantity children.
		/// </summary>
		internal void InsertQuantityAt(QuantityType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}

		/// <summary>
		/// Replaces the Quantity at index with the wrapper's element.
		/// </summary>
		internal void ReplaceQuantityAt(QuantityType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}

		#endregion

		#region DaysSupply accessor methods

		/// <summary>
		/// DaysSupply is optional, at most one, and stored as text.
		/// </summary>
		internal static int DaysSupplyMinCount { get { return 0; } }
		internal static int DaysSupplyMaxCount { get { return 1; } }

		/// <summary>
		/// Live DaysSupply count.
		/// </summary>
		internal int DaysSupplyCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); } }		
		/// <summary>
		/// Index-0 shortcut; DaysSupply may be absent, so test first.
		/// </summary>
		internal n__3M DaysSupply { get { return GetDaysSupplyAt((int)0); } }
		internal static int GetDaysSupplyMinCount() { return (0); }
		internal static int GetDaysSupplyMaxCount() { return (1); }
		internal int GetDaysSupplyCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}

		/// <summary>
		/// Presence test for the optional DaysSupply.
		/// </summary>
		internal bool HasDaysSupply()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}

		/// <summary>
		/// Empty n__3M not tied to the DOM; set it and then add it.
		/// </summary>
		internal n__3M NewDaysSupply()
		{
			return new n__3M();
		}

		/// <summary>
		/// Builds an n__3M from the element text at index; the returned value is separate from the
		/// node.
		/// </summary>
		internal n__3M GetDaysSupplyAt(int index)
		{
			return new n__3M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
		}

		/// <summary>
		/// First DaysSupply node or null.
		/// </summary>
		internal XmlNode GetStartingDaysSupplyCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply" );
		}
		internal XmlNode GetAdvancedDaysSupplyCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode );
		}

		/// <summary>
		/// Builds from curNode.InnerText; null throws XmlException.
		/// </summary>
		internal n__3M GetDaysSupplyValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new n__3M(curNode.InnerText);
		}

		internal n__3M GetDaysSupply() { return GetDaysSupplyAt(0); }

		internal void RemoveDaysSupplyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
		}

		/// <summary>
		/// Removes the first DaysSupply only.
		/// </summary>
		internal void RemoveDaysSupply() { RemoveDaysSupplyAt(0); }

		/// <summary>
		/// Writes newValue.ToString() as a new DaysSupply child; a value reporting IsNull is
		/// skipped and null is returned.
		/// </summary>
		internal XmlNode AddDaysSupply(n__3M newValue)
		{
			if ( !newValue.IsNull() )
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Inserts the text form at index; IsNull values are skipped silently.
		/// </summary>
		internal void InsertDaysSupplyAt(n__3M newValue, int index)
		{
			if ( !newValue.IsNull() )
			InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
		}

		/// <summary>
		/// Writes the text form over the element at index, without an IsNull check.
		/// </summary>
		internal void ReplaceDaysSupplyAt(n__3M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
		}

		#endregion

		#region Directions accessor methods

		/// <summary>
		/// Exactly one Directions is expected, stored as text.
		/// </summary>
		internal static int DirectionsMinCount { get { return 1; } }
		internal static int DirectionsMaxCount { get { return 1; } }

		/// <summary>
		/// Live Directions count.
		/// </summary>
		internal int DirectionsCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); } }		
		/// <summary>
		/// Index-0 shortcut for the single expected Directions.
		/// </summary>
		internal an__140M Directions { get { return GetDirectionsAt((int)0); } }
		internal static int GetDirectionsMinCount() { return (1); }
		internal static int GetDirectionsMaxCount() { return (1); }
		internal int GetDirectionsCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}

		/// <summary>
		/// Presence test for Directions.
		/// </summary>
		internal bool HasDirections()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}

		/// <summary>
		/// Empty an__140M, not in the DOM until added.
		/// </summary>
		internal an__140M NewDirections()
		{
			return new an__140M();
		}

		/// <summary>
		/// Builds an an__140M from the element text at index via GetDomNodeValue.
		/// </summary>
		internal an__140M GetDirectionsAt(int index)
		{
			return new an__140M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
		}

		/// <summary>
		/// First Directions node or null.
		/// </summary>
		internal XmlNode GetStartingDirectionsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions" );
		}
		internal XmlNode GetAdvancedDirectionsCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode );
		}

		/// <summary>
		/// Builds from curNode.InnerText; null throws XmlException.
		/// </summary>
		internal an__140M GetDirectionsValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new an__140M(curNode.InnerText);
		}

		internal an__140M GetDirections() { return GetDirectionsAt(0); }

		internal void RemoveDirectionsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
		}

		/// <summary>
		/// Removes the first Directions only.
		/// </summary>
		internal void RemoveDirections() { RemoveDirectionsAt(0); }

		/// <summary>
		/// Appends the text form; a value reporting IsNull is skipped with a null return.
		/// </summary>
		internal XmlNode AddDirections(an__140M newValue)
		{
			if ( !newValue.IsNull() )
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Inserts the text form at index, skipping IsNull values.
		/// </summary>
		internal void InsertDirectionsAt(an__140M newValue, int index)
		{
			if ( !newValue.IsNull() )
			InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
		}

		/// <summary>
		/// Overwrites the text at index with no IsNull check.
		/// </summary>
		internal void ReplaceDirectionsAt(an__140M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
		}

		#endregion

		#region Note accessor methods

		/// <summary>
		/// Note is optional, at most one, stored as text.
		/// </summary>
		internal static int NoteMinCount { get { return 0; } }
		internal static int NoteMaxCount { get { return 1; } }

		/// <summary>
		/// Live Note count.
		/// </summary>
		internal int NoteCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note"); } }		
		/// <summary>
		/// Index-0 shortcut; test HasNote first since Note is optional.
		/// </summary>
		internal an__210 Note { get { return GetNoteAt((int)0); } }
		internal static int GetNoteMinCount() { return (0); }
		internal static int GetNoteMaxCount() { return (1); }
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
		/// Empty an__210 not tied to the DOM.
		/// </summary>
		internal an__210 NewNote()
		{
			return new an__210();
		}

		/// <summary>
		/// Builds an an__210 from the element text at index.
		/// </summary>
		internal an__210 GetNoteAt(int index)
		{
			return new an__210(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
		}

		/// <summary>
		/// First Note node or null.
		/// </summary>
		internal XmlNode GetStartingNoteCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note" );
		}
		internal XmlNode GetAdvancedNoteCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode );
		}

		/// <summary>
		/// Builds from curNode.InnerText; null throws XmlException.
		/// </summary>
		internal an__210 GetNoteValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new an__210(curNode.InnerText);
		}

		internal an__210 GetNote() { return GetNoteAt(0); }

		internal void RemoveNoteAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
		}

		/// <summary>
		/// Removes the first Note only.
		/// </summary>
		internal void RemoveNote() { RemoveNoteAt(0); }

		/// <summary>
		/// Appends the text form of the note; IsNull values give a null return and no element.
		/// </summary>
		internal XmlNode AddNote(an__210 newValue)
		{
			if ( !newValue.IsNull() )
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Inserts the text form at index, skipping IsNull values.
		/// </summary>
		internal void InsertNoteAt(an__210 newValue, int index)
		{
			if ( !newValue.IsNull() )
			InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
		}

		/// <summary>
		/// Overwrites the Note at index with the text form, no IsNull check.
		/// </summary>
		internal void ReplaceNoteAt(an__210 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
		}

		#endregion

		#region Refills accessor methods

		/// <summary>
		/// Exactly one Refills is expected, handled as a structured element.
		/// </summary>
		internal static int RefillsMinCount { get { return 1; } }
		internal static int RefillsMaxCount { get { return 1; } }

		/// <summary>
		/// Live Refills count.
		/// </summary>
		internal int RefillsCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); } }		
		/// <summary>
		/// Index-0 shortcut for the single expected Refills.
		/// </summary>
		internal RefillsType10 Refills { get { return GetRefillsAt((int)0); } }
		internal static int GetRefillsMinCount() { return (1); }
		internal static int GetRefillsMaxCount() { return (1); }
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
		/// Unattached Refills element from the owner document, wrapped as RefillsType10.
		/// </summary>
		internal RefillsType10 NewRefills()
		{
			return new RefillsType10(domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live Refills node at index.
		/// </summary>
		internal RefillsType10 GetRefillsAt(int index)
		{
			return new RefillsType10(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
		}

		/// <summary>
		/// First Refills node or null.
		/// </summary>
		internal XmlNode GetStartingRefillsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills" );
		}
		internal XmlNode GetAdvancedRefillsCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode );
		}

		/// <summary>
		/// Wraps the cursor node; null throws XmlException.
		/// </summary>
		internal RefillsType10 GetRefillsValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new RefillsType10(curNode);
		}

		internal RefillsType10 GetRefills() { return GetRefillsAt(0); }

		internal void RemoveRefillsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
		}

		/// <summary>
		/// Removes the first Refills only.
		/// </summary>
		internal void RemoveRefills() { RemoveRefillsAt(0); }

		/// <summary>
		/// Appends the wrapper's element as a Refills child.
		/// </summary>
		internal XmlNode AddRefills(RefillsType10 newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
		}

		/// <summary>
		/// Inserts the wrapper at index among Refills children.
		/// </summary>
		internal void InsertRefillsAt(RefillsType10 newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}

		/// <summary>
		/// Replaces the Refills at index with the wrapper's element.
		/// </summary>
		internal void ReplaceRefillsAt(RefillsType10 newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}

		#endregion

		#region Substitutions accessor methods

		/// <summary>
		/// Exactly one Substitutions is expected; here it is stored as text.
		/// </summary>
		internal static int SubstitutionsMinCount { get { return 1; } }
		internal static int SubstitutionsMaxCount { get { return 1; } }

		/// <summary>
		/// Live Substitutions count.
		/// </summary>
		internal int SubstitutionsCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); } }		
		/// <summary>
		/// Index-0 shortcut for the single expected Substitutions.
		/// </summary>
		internal SubstitutionsType3 Substitutions { get { return GetSubstitutionsAt((int)0); } }
		internal static int GetSubstitutionsMinCount() { return (1); }
		internal static int GetSubstitutionsMaxCount() { return (1); }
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
		/// Empty SubstitutionsType3 from the parameterless constructor, unlike the structured kinds
		/// which create an element.
		/// </summary>
		internal SubstitutionsType3 NewSubstitutions()
		{
			return new SubstitutionsType3();
		}

		/// <summary>
		/// Builds a SubstitutionsType3 from the element text at index.
		/// </summary>
		internal SubstitutionsType3 GetSubstitutionsAt(int index)
		{
			return new SubstitutionsType3(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
		}

		/// <summary>
		/// First Substitutions node or null.
		/// </summary>
		internal XmlNode GetStartingSubstitutionsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions" );
		}
		internal XmlNode GetAdvancedSubstitutionsCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode );
		}

		/// <summary>
		/// Builds from curNode.InnerText; null throws XmlException.
		/// </summary>
		internal SubstitutionsType3 GetSubstitutionsValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new SubstitutionsType3(curNode.InnerText);
		}

		internal SubstitutionsType3 GetSubstitutions() { return GetSubstitutionsAt(0); }

		internal void RemoveSubstitutionsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
		}

		/// <summary>
		/// Removes the first Substitutions only.
		/// </summary>
		internal void RemoveSubstitutions() { RemoveSubstitutionsAt(0); }

		/// <summary>
		/// Appends the text form; IsNull values are skipped and null is returned.
		/// </summary>
		internal XmlNode AddSubstitutions(SubstitutionsType3 newValue)
		{
			if ( !newValue.IsNull() )
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Inserts the text form at index, skipping IsNull values.
		/// </summary>
		internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index)
		{
			if ( !newValue.IsNull() )
			InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
		}

		/// <summary>
		/// Overwrites the element text at index, no IsNull check.
		/// </summary>
		internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
		}

		#endregion

		#region WrittenDate accessor methods

		/// <summary>
		/// WrittenDate is optional, at most one, handled as a DateType element.
		/// </summary>
		internal static int WrittenDateMinCount { get { return 0; } }
		internal static int WrittenDateMaxCount { get { return 1; } }

		/// <summary>
		/// Live WrittenDate count.
		/// </summary>
		internal int WrittenDateCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); } }		
		/// <summary>
		/// Index-0 shortcut; test first since the date may be absent.
		/// </summary>
		internal DateType WrittenDate { get { return GetWrittenDateAt((int)0); } }
		internal static int GetWrittenDateMinCount() { return (0); }
		internal static int GetWrittenDateMaxCount() { return (1); }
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
		/// Unattached WrittenDate element wrapped as DateType; the element name given here is what
		/// it keeps once added.
		/// </summary>
		internal DateType NewWrittenDate()
		{
			return new DateType(domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live WrittenDate node at index.
		/// </summary>
		internal DateType GetWrittenDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
		}

		/// <summary>
		/// First WrittenDate node or null.
		/// </summary>
		internal XmlNode GetStartingWrittenDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate" );
		}
		internal XmlNode GetAdvancedWrittenDateCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode );
		}

		/// <summary>
		/// Wraps the cursor node; null throws XmlException.
		/// </summary>
		internal DateType GetWrittenDateValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetWrittenDate() { return GetWrittenDateAt(0); }

		internal void RemoveWrittenDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
		}

		/// <summary>
		/// Removes the first WrittenDate only.
		/// </summary>
		internal void RemoveWrittenDate() { RemoveWrittenDateAt(0); }

		/// <summary>
		/// Appends the DateType wrapper's element under the name WrittenDate.
		/// </summary>
		internal XmlNode AddWrittenDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
		}

		/// <summary>
		/// Inserts at index among WrittenDate children only; other date names are not counted.
		/// </summary>
		internal void InsertWrittenDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}

		/// <summary>
		/// Replaces the WrittenDate at index.
		/// </summary>
		internal void ReplaceWrittenDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}

		#endregion

		#region LastFillDate accessor methods

		/// <summary>
		/// LastFillDate is optional, at most one, shares DateType with the other date children.
		/// </summary>
		internal static int LastFillDateMinCount { get { return 0; } }
		internal static int LastFillDateMaxCount { get { return 1; } }

		/// <summary>
		/// Live LastFillDate count.
		/// </summary>
		internal int LastFillDateCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); } }		
		/// <summary>
		/// Index-0 shortcut; test first since the date may be absent.
		/// </summary>
		internal DateType LastFillDate { get { return GetLastFillDateAt((int)0); } }
		internal static int GetLastFillDateMinCount() { return (0); }
		internal static int GetLastFillDateMaxCount() { return (1); }
		internal int GetLastFillDateCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}

		/// <summary>
		/// Presence test for LastFillDate.
		/// </summary>
		internal bool HasLastFillDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}

		/// <summary>
		/// Unattached LastFillDate element wrapped as DateType.
		/// </summary>
		internal DateType NewLastFillDate()
		{
			return new DateType(domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live LastFillDate node at index.
		/// </summary>
		internal DateType GetLastFillDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
		}

		/// <summary>
		/// First LastFillDate node or null.
		/// </summary>
		internal XmlNode GetStartingLastFillDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate" );
		}
		internal XmlNode GetAdvancedLastFillDateCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode );
		}

		/// <summary>
		/// Wraps the cursor node; null throws XmlException.
		/// </summary>
		internal DateType GetLastFillDateValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetLastFillDate() { return GetLastFillDateAt(0); }

		internal void RemoveLastFillDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
		}

		/// <summary>
		/// Removes the first LastFillDate only.
		/// </summary>
		internal void RemoveLastFillDate() { RemoveLastFillDateAt(0); }

		/// <summary>
		/// Appends the wrapper under the name LastFillDate; the same DateType could be added under
		/// another date name by calling a different Add method.
		/// </summary>
		internal XmlNode AddLastFillDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue);
		}

		/// <summary>
		/// Inserts at index among LastFillDate children.
		/// </summary>
		internal void InsertLastFillDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}

		/// <summary>
		/// Replaces the LastFillDate at index.
		/// </summary>
		internal void ReplaceLastFillDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}

		#endregion

		#region ExpirationDate accessor methods

		/// <summary>
		/// ExpirationDate is optional, at most one, handled as DateType.
		/// </summary>
		internal static int ExpirationDateMinCount { get { return 0; } }
		internal static int ExpirationDateMaxCount { get { return 1; } }

		/// <summary>
		/// Live ExpirationDate count.
		/// </summary>
		internal int ExpirationDateCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); } }		
		/// <summary>
		/// Index-0 shortcut; test first since the date may be absent.
		/// </summary>
		internal DateType ExpirationDate { get { return GetExpirationDateAt((int)0); } }
		internal static int GetExpirationDateMinCount() { return (0); }
		internal static int GetExpirationDateMaxCount() { return (1); }
		internal int GetExpirationDateCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}

		/// <summary>
		/// Presence test for ExpirationDate.
		/// </summary>
		internal bool HasExpirationDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}

		/// <summary>
		/// Unattached ExpirationDate element wrapped as DateType.
		/// </summary>
		internal DateType NewExpirationDate()
		{
			return new DateType(domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live ExpirationDate node at index.
		/// </summary>
		internal DateType GetExpirationDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
		}

		/// <summary>
		/// First ExpirationDate node or null.
		/// </summary>
		internal XmlNode GetStartingExpirationDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate" );
		}
		internal XmlNode GetAdvancedExpirationDateCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode );
		}

		/// <summary>
		/// Wraps the cursor node; null throws XmlException.
		/// </summary>
		internal DateType GetExpirationDateValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetExpirationDate() { return GetExpirationDateAt(0); }

		internal void RemoveExpirationDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
		}

		/// <summary>
		/// Removes the first ExpirationDate only.
		/// </summary>
		internal void RemoveExpirationDate() { RemoveExpirationDateAt(0); }

		/// <summary>
		/// Appends the wrapper under the name ExpirationDate.
		/// </summary>
		internal XmlNode AddExpirationDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
		}

		/// <summary>
		/// Inserts at index among ExpirationDate children.
		/// </summary>
		internal void InsertExpirationDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}

		/// <summary>
		/// Replaces the ExpirationDate at index.
		/// </summary>
		internal void ReplaceExpirationDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}

		#endregion

		#region EffectiveDate accessor methods

		/// <summary>
		/// EffectiveDate is optional, at most one, handled as DateType.
		/// </summary>
		internal static int EffectiveDateMinCount { get { return 0; } }
		internal static int EffectiveDateMaxCount { get { return 1; } }

		/// <summary>
		/// Live EffectiveDate count.
		/// </summary>
		internal int EffectiveDateCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); } }		
		/// <summary>
		/// Index-0 shortcut; test first since the date may be absent.
		/// </summary>
		internal DateType EffectiveDate { get { return GetEffectiveDateAt((int)0); } }
		internal static int GetEffectiveDateMinCount() { return (0); }
		internal static int GetEffectiveDateMaxCount() { return (1); }
		internal int GetEffectiveDateCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}

		/// <summary>
		/// Presence test for EffectiveDate.
		/// </summary>
		internal bool HasEffectiveDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}

		/// <summary>
		/// Unattached EffectiveDate element wrapped as DateType.
		/// </summary>
		internal DateType NewEffectiveDate()
		{
			return new DateType(domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live EffectiveDate node at index.
		/// </summary>
		internal DateType GetEffectiveDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
		}

		/// <summary>
		/// First EffectiveDate node or null.
		/// </summary>
		internal XmlNode GetStartingEffectiveDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate" );
		}
		internal XmlNode GetAdvancedEffectiveDateCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode );
		}

		/// <summary>
		/// Wraps the cursor node; null throws XmlException.
		/// </summary>
		internal DateType GetEffectiveDateValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetEffectiveDate() { return GetEffectiveDateAt(0); }

		internal void RemoveEffectiveDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
		}

		/// <summary>
		/// Removes the first EffectiveDate only.
		/// </summary>
		internal void RemoveEffectiveDate() { RemoveEffectiveDateAt(0); }

		/// <summary>
		/// Appends the wrapper under the name EffectiveDate.
		/// </summary>
		internal XmlNode AddEffectiveDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
		}

		/// <summary>
		/// Inserts at index among EffectiveDate children.
		/// </summary>
		internal void InsertEffectiveDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}

		/// <summary>
		/// Replaces the EffectiveDate at index.
		/// </summary>
		internal void ReplaceEffectiveDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}

		#endregion

		#region PeriodEnd accessor methods

		/// <summary>
		/// PeriodEnd is optional, at most one, handled as DateType.
		/// </summary>
		internal static int PeriodEndMinCount { get { return 0; } }
		internal static int PeriodEndMaxCount { get { return 1; } }

		/// <summary>
		/// Live PeriodEnd count.
		/// </summary>
		internal int PeriodEndCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); } }		
		/// <summary>
		/// Index-0 shortcut; test first since the date may be absent.
		/// </summary>
		internal DateType PeriodEnd { get { return GetPeriodEndAt((int)0); } }
		internal static int GetPeriodEndMinCount() { return (0); }
		internal static int GetPeriodEndMaxCount() { return (1); }
		internal int GetPeriodEndCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}

		/// <summary>
		/// Presence test for PeriodEnd.
		/// </summary>
		internal bool HasPeriodEnd()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}

		/// <summary>
		/// Unattached PeriodEnd element wrapped as DateType.
		/// </summary>
		internal DateType NewPeriodEnd()
		{
			return new DateType(domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live PeriodEnd node at index.
		/// </summary>
		internal DateType GetPeriodEndAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
		}

		/// <summary>
		/// First PeriodEnd node or null.
		/// </summary>
		internal XmlNode GetStartingPeriodEndCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd" );
		}
		internal XmlNode GetAdvancedPeriodEndCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode );
		}

		/// <summary>
		/// Wraps the cursor node; null throws XmlException.
		/// </summary>
		internal DateType GetPeriodEndValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetPeriodEnd() { return GetPeriodEndAt(0); }

		internal void RemovePeriodEndAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
		}

		/// <summary>
		/// Removes the first PeriodEnd only.
		/// </summary>
		internal void RemovePeriodEnd() { RemovePeriodEndAt(0); }

		/// <summary>
		/// Appends the wrapper under the name PeriodEnd.
		/// </summary>
		internal XmlNode AddPeriodEnd(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue);
		}

		/// <summary>
		/// Inserts at index among PeriodEnd children.
		/// </summary>
		internal void InsertPeriodEndAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}

		/// <summary>
		/// Replaces the PeriodEnd at index.
		/// </summary>
		internal void ReplacePeriodEndAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}

		#endregion

		#region DeliveredOnDate accessor methods

		/// <summary>
		/// DeliveredOnDate is optional, at most one, handled as DateType.
		/// </summary>
		internal static int DeliveredOnDateMinCount { get { return 0; } }
		internal static int DeliveredOnDateMaxCount { get { return 1; } }

		/// <summary>
		/// Live DeliveredOnDate count.
		/// </summary>
		internal int DeliveredOnDateCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); } }		
		/// <summary>
		/// Index-0 shortcut; test first since the date may be absent.
		/// </summary>
		internal DateType DeliveredOnDate { get { return GetDeliveredOnDateAt((int)0); } }
		internal static int GetDeliveredOnDateMinCount() { return (0); }
		internal static int GetDeliveredOnDateMaxCount() { return (1); }
		internal int GetDeliveredOnDateCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}

		/// <summary>
		/// Presence test for DeliveredOnDate.
		/// </summary>
		internal bool HasDeliveredOnDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}

		/// <summary>
		/// Unattached DeliveredOnDate element wrapped as DateType.
		/// </summary>
		internal DateType NewDeliveredOnDate()
		{
			return new DateType(domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live DeliveredOnDate node at index.
		/// </summary>
		internal DateType GetDeliveredOnDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
		}

		/// <summary>
		/// First DeliveredOnDate node or null.
		/// </summary>
		internal XmlNode GetStartingDeliveredOnDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate" );
		}
		internal XmlNode GetAdvancedDeliveredOnDateCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode );
		}

		/// <summary>
		/// Wraps the cursor node; null throws XmlException.
		/// </summary>
		internal DateType GetDeliveredOnDateValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetDeliveredOnDate() { return GetDeliveredOnDateAt(0); }

		internal void RemoveDeliveredOnDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
		}

		/// <summary>
		/// Removes the first DeliveredOnDate only.
		/// </summary>
		internal void RemoveDeliveredOnDate() { RemoveDeliveredOnDateAt(0); }

		/// <summary>
		/// Appends the wrapper under the name DeliveredOnDate.
		/// </summary>
		internal XmlNode AddDeliveredOnDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
		}

		/// <summary>
		/// Inserts at index among DeliveredOnDate children.
		/// </summary>
		internal void InsertDeliveredOnDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}

		/// <summary>
		/// Replaces the DeliveredOnDate at index.
		/// </summary>
		internal void ReplaceDeliveredOnDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}

		#endregion

		#region DateValidated accessor methods

		/// <summary>
		/// DateValidated is optional, at most one, handled as DateType.
		/// </summary>
		internal static int DateValidatedMinCount { get { return 0; } }
		internal static int DateValidatedMaxCount { get { return 1; } }

		/// <summary>
		/// Live DateValidated count.
		/// </summary>
		internal int DateValidatedCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); } }		
		/// <summary>
		/// Index-0 shortcut; test first since the date may be absent.
		/// </summary>
		internal DateType DateValidated { get { return GetDateValidatedAt((int)0); } }
		internal static int GetDateValidatedMinCount() { return (0); }
		internal static int GetDateValidatedMaxCount() { return (1); }
		internal int GetDateValidatedCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}

		/// <summary>
		/// Presence test for DateValidated.
		/// </summary>
		internal bool HasDateValidated()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}

		/// <summary>
		/// Unattached DateValidated element wrapped as DateType.
		/// </summary>
		internal DateType NewDateValidated()
		{
			return new DateType(domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live DateValidated node at index.
		/// </summary>
		internal DateType GetDateValidatedAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
		}

		/// <summary>
		/// First DateValidated node or null.
		/// </summary>
		internal XmlNode GetStartingDateValidatedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated" );
		}
		internal XmlNode GetAdvancedDateValidatedCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode );
		}

		/// <summary>
		/// Wraps the cursor node; null throws XmlException.
		/// </summary>
		internal DateType GetDateValidatedValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new DateType(curNode);
		}

		internal DateType GetDateValidated() { return GetDateValidatedAt(0); }

		internal void RemoveDateValidatedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
		}

		/// <summary>
		/// Removes the first DateValidated only.
		/// </summary>
		internal void RemoveDateValidated() { RemoveDateValidatedAt(0); }

		/// <summary>
		/// Appends the wrapper under the name DateValidated.
		/// </summary>
		internal XmlNode AddDateValidated(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue);
		}

		/// <summary>
		/// Inserts at index among DateValidated children.
		/// </summary>
		internal void InsertDateValidatedAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}

		/// <summary>
		/// Replaces the DateValidated at index.
		/// </summary>
		internal void ReplaceDateValidatedAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}

		#endregion

		#region Diagnosis accessor methods

		/// <summary>
		/// Up to two Diagnosis children are expected, none required.
		/// </summary>
		internal static int DiagnosisMinCount { get { return 0; } }
		internal static int DiagnosisMaxCount { get { return 2; } }

		/// <summary>
		/// Live Diagnosis count, the stop value for the Diagnosis enumerator.
		/// </summary>
		internal int DiagnosisCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); } }		
		/// <summary>
		/// Returns only the first Diagnosis; use the indexed getter, cursor or enumerator to reach
		/// the second.
		/// </summary>
		internal DiagnosisType2 Diagnosis { get { return GetDiagnosisAt((int)0); } }
		internal static int GetDiagnosisMinCount() { return (0); }
		internal static int GetDiagnosisMaxCount() { return (2); }
		internal int GetDiagnosisCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}

		/// <summary>
		/// Presence test; the remove-all loop below repeats until this returns false.
		/// </summary>
		internal bool HasDiagnosis()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}

		/// <summary>
		/// Unattached Diagnosis element wrapped as DiagnosisType2.
		/// </summary>
		internal DiagnosisType2 NewDiagnosis()
		{
			return new DiagnosisType2(domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live Diagnosis node at index, 0 or 1 in the expected shape.
		/// </summary>
		internal DiagnosisType2 GetDiagnosisAt(int index)
		{
			return new DiagnosisType2(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
		}

		/// <summary>
		/// First Diagnosis node or null; advancing from it reaches the second one.
		/// </summary>
		internal XmlNode GetStartingDiagnosisCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis" );
		}
		internal XmlNode GetAdvancedDiagnosisCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode );
		}

		/// <summary>
		/// Wraps the cursor node; null throws XmlException.
		/// </summary>
		internal DiagnosisType2 GetDiagnosisValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new DiagnosisType2(curNode);
		}

		internal DiagnosisType2 GetDiagnosis() { return GetDiagnosisAt(0); }

		/// <summary>
		/// Removes the Diagnosis at index; later ones shift down by one.
		/// </summary>
		internal void RemoveDiagnosisAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
		}

		/// <summary>
		/// Removes every Diagnosis, not just the first. Example with two: the test is true, index 0
		/// goes and the former second moves to index 0, the test is true again, it goes, then the
		/// test is false and the loop stops.
		/// </summary>
		internal void RemoveDiagnosis() { while(HasDiagnosis()) RemoveDiagnosisAt(0); }

		/// <summary>
		/// Appends another Diagnosis after the existing ones; the max of two is not checked here.
		/// </summary>
		internal XmlNode AddDiagnosis(DiagnosisType2 newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
		}

		/// <summary>
		/// Inserts at index among Diagnosis children.
		/// </summary>
		internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}

		/// <summary>
		/// Replaces the Diagnosis at index with the wrapper's element.
		/// </summary>
		internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}

		#endregion

		#region PriorAuthorization accessor methods

		/// <summary>
		/// PriorAuthorization is optional, at most one.
		/// </summary>
		internal static int PriorAuthorizationMinCount { get { return 0; } }
		internal static int PriorAuthorizationMaxCount { get { return 1; } }

		/// <summary>
		/// Live PriorAuthorization count.
		/// </summary>
		internal int PriorAuthorizationCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); } }		
		/// <summary>
		/// Index-0 shortcut; test first since the element may be absent.
		/// </summary>
		internal PriorAuthorizationType PriorAuthorization { get { return GetPriorAuthorizationAt((int)0); } }
		internal static int GetPriorAuthorizationMinCount() { return (0); }
		internal static int GetPriorAuthorizationMaxCount() { return (1); }
		internal int GetPriorAuthorizationCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}

		/// <summary>
		/// Presence test for PriorAuthorization.
		/// </summary>
		internal bool HasPriorAuthorization()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}

		/// <summary>
		/// Unattached PriorAuthorization element wrapped as PriorAuthorizationType.
		/// </summary>
		internal PriorAuthorizationType NewPriorAuthorization()
		{
			return new PriorAuthorizationType(domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live PriorAuthorization node at index.
		/// </summary>
		internal PriorAuthorizationType GetPriorAuthorizationAt(int index)
		{
			return new PriorAuthorizationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
		}

		/// <summary>
		/// First PriorAuthorization node or null.
		/// </summary>
		internal XmlNode GetStartingPriorAuthorizationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" );
		}
		internal XmlNode GetAdvancedPriorAuthorizationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode );
		}

		/// <summary>
		/// Wraps the cursor node; null throws XmlException.
		/// </summary>
		internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new PriorAuthorizationType(curNode);
		}

		internal PriorAuthorizationType GetPriorAuthorization() { return GetPriorAuthorizationAt(0); }

		internal void RemovePriorAuthorizationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
		}

		/// <summary>
		/// Removes the first PriorAuthorization only.
		/// </summary>
		internal void RemovePriorAuthorization() { RemovePriorAuthorizationAt(0); }

		/// <summary>
		/// Appends the wrapper's element as a PriorAuthorization child.
		/// </summary>
		internal XmlNode AddPriorAuthorization(PriorAuthorizationType newValue)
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

		/// <summary>
		/// Replaces the PriorAuthorization at index.
		/// </summary>
		internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}

		#endregion

		#region DrugUseEvaluation accessor methods

		/// <summary>
		/// Up to five DrugUseEvaluation children, none required.
		/// </summary>
		internal static int DrugUseEvaluationMinCount { get { return 0; } }
		internal static int DrugUseEvaluationMaxCount { get { return 5; } }

		/// <summary>
		/// Live DrugUseEvaluation count.
		/// </summary>
		internal int DrugUseEvaluationCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); } }		
		/// <summary>
		/// Returns only the first DrugUseEvaluation; use the enumerator or cursor for the rest.
		/// </summary>
		internal DrugUseEvaluationType DrugUseEvaluation { get { return GetDrugUseEvaluationAt((int)0); } }
		internal static int GetDrugUseEvaluationMinCount() { return (0); }
		internal static int GetDrugUseEvaluationMaxCount() { return (5); }
		internal int GetDrugUseEvaluationCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}

		/// <summary>
		/// Presence test driving the remove-all loop below.
		/// </summary>
		internal bool HasDrugUseEvaluation()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}

		/// <summary>
		/// Unattached DrugUseEvaluation element wrapped as DrugUseEvaluationType.
		/// </summary>
		internal DrugUseEvaluationType NewDrugUseEvaluation()
		{
			return new DrugUseEvaluationType(domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live DrugUseEvaluation node at index.
		/// </summary>
		internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index)
		{
			return new DrugUseEvaluationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
		}

		/// <summary>
		/// First DrugUseEvaluation node or null.
		/// </summary>
		internal XmlNode GetStartingDrugUseEvaluationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation" );
		}
		internal XmlNode GetAdvancedDrugUseEvaluationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode );
		}

		/// <summary>
		/// Wraps the cursor node; null throws XmlException.
		/// </summary>
		internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new DrugUseEvaluationType(curNode);
		}

		internal DrugUseEvaluationType GetDrugUseEvaluation() { return GetDrugUseEvaluationAt(0); }

		/// <summary>
		/// Removes the DrugUseEvaluation at index; later ones shift down.
		/// </summary>
		internal void RemoveDrugUseEvaluationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
		}

		/// <summary>
		/// Clears all DrugUseEvaluation children by removing index 0 until none remain; with five
		/// present the loop runs five times.
		/// </summary>
		internal void RemoveDrugUseEvaluation() { while(HasDrugUseEvaluation()) RemoveDrugUseEvaluationAt(0); }

		/// <summary>
		/// Appends after the existing DrugUseEvaluation children; the limit of five is not checked
		/// here.
		/// </summary>
		internal XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
		}

		/// <summary>
		/// Inserts at index among DrugUseEvaluation children.
		/// </summary>
		internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}

		/// <summary>
		/// Replaces the DrugUseEvaluation at index.
		/// </summary>
		internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}

		#endregion

		#region DrugCoverageStatusCode accessor methods

		/// <summary>
		/// Up to five DrugCoverageStatusCode children, none required, stored as text.
		/// </summary>
		internal static int DrugCoverageStatusCodeMinCount { get { return 0; } }
		internal static int DrugCoverageStatusCodeMaxCount { get { return 5; } }

		/// <summary>
		/// Live DrugCoverageStatusCode count.
		/// </summary>
		internal int DrugCoverageStatusCodeCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); } }		
		/// <summary>
		/// Returns only the first code; reach the rest by index, cursor or enumerator.
		/// </summary>
		internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode { get { return GetDrugCoverageStatusCodeAt((int)0); } }
		internal static int GetDrugCoverageStatusCodeMinCount() { return (0); }
		internal static int GetDrugCoverageStatusCodeMaxCount() { return (5); }
		internal int GetDrugCoverageStatusCodeCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}

		/// <summary>
		/// Presence test driving the remove-all loop below.
		/// </summary>
		internal bool HasDrugCoverageStatusCode()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}

		/// <summary>
		/// Empty DrugCoverageStatusCodeType2 from the parameterless constructor, not in the DOM.
		/// </summary>
		internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode()
		{
			return new DrugCoverageStatusCodeType2();
		}

		/// <summary>
		/// Builds a value from the element text at index.
		/// </summary>
		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index)
		{
			return new DrugCoverageStatusCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
		}

		/// <summary>
		/// First DrugCoverageStatusCode node or null.
		/// </summary>
		internal XmlNode GetStartingDrugCoverageStatusCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode" );
		}
		internal XmlNode GetAdvancedDrugCoverageStatusCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode );
		}

		/// <summary>
		/// Builds from curNode.InnerText; null throws XmlException.
		/// </summary>
		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new DrugCoverageStatusCodeType2(curNode.InnerText);
		}

		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode() { return GetDrugCoverageStatusCodeAt(0); }

		/// <summary>
		/// Removes the code at index; later ones shift down.
		/// </summary>
		internal void RemoveDrugCoverageStatusCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
		}

		/// <summary>
		/// Clears all codes by removing index 0 until none remain, the only text-valued kind here
		/// that removes more than one.
		/// </summary>
		internal void RemoveDrugCoverageStatusCode() { while(HasDrugCoverageStatusCode()) RemoveDrugCoverageStatusCodeAt(0); }

		/// <summary>
		/// Appends the text form; IsNull values are skipped with a null return, and the limit of
		/// five is not checked.
		/// </summary>
		internal XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue)
		{
			if ( !newValue.IsNull() )
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Inserts the text form at index, skipping IsNull values.
		/// </summary>
		internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
		{
			if ( !newValue.IsNull() )
			InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
		}

		/// <summary>
		/// Overwrites the code at index with the text form, no IsNull check.
		/// </summary>
		internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
		}

		#endregion

		#region PriorAuthorizationStatus accessor methods

		/// <summary>
		/// PriorAuthorizationStatus is optional, at most one, stored as text.
		/// </summary>
		internal static int PriorAuthorizationStatusMinCount { get { return 0; } }
		internal static int PriorAuthorizationStatusMaxCount { get { return 1; } }

		/// <summary>
		/// Live PriorAuthorizationStatus count.
		/// </summary>
		internal int PriorAuthorizationStatusCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); } }		
		/// <summary>
		/// Index-0 shortcut; test first since the element may be absent.
		/// </summary>
		internal PriorAuthorizationStatusType PriorAuthorizationStatus { get { return GetPriorAuthorizationStatusAt((int)0); } }
		internal static int GetPriorAuthorizationStatusMinCount() { return (0); }
		internal static int GetPriorAuthorizationStatusMaxCount() { return (1); }
		internal int GetPriorAuthorizationStatusCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}

		/// <summary>
		/// Presence test for PriorAuthorizationStatus.
		/// </summary>
		internal bool HasPriorAuthorizationStatus()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}

		/// <summary>
		/// Empty PriorAuthorizationStatusType, not in the DOM.
		/// </summary>
		internal PriorAuthorizationStatusType NewPriorAuthorizationStatus()
		{
			return new PriorAuthorizationStatusType();
		}

		/// <summary>
		/// Builds a value from the element text at index.
		/// </summary>
		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index)
		{
			return new PriorAuthorizationStatusType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
		}

		/// <summary>
		/// First PriorAuthorizationStatus node or null.
		/// </summary>
		internal XmlNode GetStartingPriorAuthorizationStatusCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus" );
		}
		internal XmlNode GetAdvancedPriorAuthorizationStatusCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode );
		}

		/// <summary>
		/// Builds from curNode.InnerText; null throws XmlException.
		/// </summary>
		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new PriorAuthorizationStatusType(curNode.InnerText);
		}

		internal PriorAuthorizationStatusType GetPriorAuthorizationStatus() { return GetPriorAuthorizationStatusAt(0); }

		internal void RemovePriorAuthorizationStatusAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
		}

		/// <summary>
		/// Removes the first PriorAuthorizationStatus only.
		/// </summary>
		internal void RemovePriorAuthorizationStatus() { RemovePriorAuthorizationStatusAt(0); }

		/// <summary>
		/// Appends the text form; IsNull values give a null return and no element.
		/// </summary>
		internal XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue)
		{
			if ( !newValue.IsNull() )
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Inserts the text form at index, skipping IsNull values.
		/// </summary>
		internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
		{
			if ( !newValue.IsNull() )
			InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
		}

		/// <summary>
		/// Overwrites the element at index with the text form, no IsNull check.
		/// </summary>
		internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
		}

		#endregion

		#region StructuredSIG accessor methods

		/// <summary>
		/// No required StructuredSIG and no practical upper limit: int.MaxValue stands in for
		/// unbounded in the count pair.
		/// </summary>
		internal static int StructuredSIGMinCount { get { return 0; } }
		internal static int StructuredSIGMaxCount { get { return int.MaxValue; } }

		/// <summary>
		/// Live StructuredSIG count, used by the StructuredSIG enumerator.
		/// </summary>
		internal int StructuredSIGCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); } }		
		/// <summary>
		/// Returns only the first StructuredSIG; use the enumerator or cursor for all of them.
		/// </summary>
		internal SIGType StructuredSIG { get { return GetStructuredSIGAt((int)0); } }
		internal static int GetStructuredSIGMinCount() { return (0); }
		/// <summary>
		/// Matches StructuredSIGMaxCount; callers comparing a count with it will never reach the
		/// limit in practice.
		/// </summary>
		internal static int GetStructuredSIGMaxCount() { return int.MaxValue; }
		internal int GetStructuredSIGCount() 
		{ 
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}

		/// <summary>
		/// Presence test driving the remove-all loop below.
		/// </summary>
		internal bool HasStructuredSIG()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}

		/// <summary>
		/// Unattached StructuredSIG element wrapped as SIGType.
		/// </summary>
		internal SIGType NewStructuredSIG()
		{
			return new SIGType(domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wrapper over the live StructuredSIG node at index.
		/// </summary>
		internal SIGType GetStructuredSIGAt(int index)
		{
			return new SIGType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
		}

		/// <summary>
		/// First StructuredSIG node or null; the cursor walk avoids repeated index lookups when
		/// there are many.
		/// </summary>
		internal XmlNode GetStartingStructuredSIGCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG" );
		}
		internal XmlNode GetAdvancedStructuredSIGCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode );
		}

		/// <summary>
		/// Wraps the cursor node; null throws XmlException.
		/// </summary>
		internal SIGType GetStructuredSIGValueAtCursor(XmlNode curNode)
		{
			if ( curNode == null ) throw new XmlException("Out of range");
			return new SIGType(curNode);
		}

		internal SIGType GetStructuredSIG() { return GetStructuredSIGAt(0); }

		/// <summary>
		/// Removes the StructuredSIG at index; later ones shift down.
		/// </summary>
		internal void RemoveStructuredSIGAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
		}

		/// <summary>
		/// Clears every StructuredSIG by removing index 0 until HasStructuredSIG is false; with
		/// three present the loop runs three times.
		/// </summary>
		internal void RemoveStructuredSIG() { while(HasStructuredSIG()) RemoveStructuredSIGAt(0); }

		/// <summary>
		/// Appends after the existing StructuredSIG children.
		/// </summary>
		internal XmlNode AddStructuredSIG(SIGType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
		}

		/// <summary>
		/// Inserts at index among StructuredSIG children.
		/// </summary>
		internal void InsertStructuredSIGAt(SIGType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}

		/// <summary>
		/// Replaces the StructuredSIG at index with the wrapper's element.
		/// </summary>
		internal void ReplaceStructuredSIGAt(SIGType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}

		#endregion
	}
}
